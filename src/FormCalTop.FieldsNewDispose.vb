' Holds the form's shared state, such as fixed-size string tables, flags and saved text used
' across its handlers; the constructor builds the designer controls, and Dispose releases the
' component container before the base form.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim toolTip1 As New ToolTip()
    Dim tipoGeoide As String = ""

    Dim ListaPtos_ACU As New ArrayList()


    ''' <summary>
    ''' Array bounds are inclusive upper indexes, so this is 15001 rows by 16 columns.
    ''' </summary>
    Dim matResumen(15000, 15) As String

    Dim gridpuntcargado As Boolean = False

    Dim completado As Boolean = False


    Dim mat_estaciones(500, 4) As String
    Dim totEstaciones As Integer = 0
#Region "PROYECTOS "


    Dim tablaPais_Proyeccion(1000, 3) As String
   
    Dim mattabla(1600, 38)

#End Region


    Dim mattablaelipsoides(250, 3)

    Dim modocambio As String = ""
    Dim valoranterior As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
