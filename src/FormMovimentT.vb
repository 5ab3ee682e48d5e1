' Defines a Windows Forms window that declares its controls (picture boxes, labels, buttons, file
' dialogs, track bars, a combo box and a numeric up-down) and a large set of private fields
' holding extents, scales, counters and fixed-size arrays. The constructor calls
' InitializeComponent before anything else. The Dispose override releases the shared components
' container before handing off to the base form. Every field here starts at its type default
' (zero, Nothing or an array of defaults) until other code assigns it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets procedures attach to these controls' events through Handles clauses, and
    ''' Friend exposes them to the rest of the assembly. Each one is Nothing until it is assigned an
    ''' instance.
    ''' </summary>
    Friend WithEvents ventaplan As PictureBox
    Friend WithEvents ventatu As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents nomplanta As Label
    Friend WithEvents nomseccion As Label
    Friend WithEvents eligeplanta As Button
    Friend WithEvents eligeseccion As Button
    Friend WithEvents desplamash As Button
    Friend WithEvents desplamenosh As Button
    Friend WithEvents salir As Button
    Friend WithEvents iniciar As Button
    ''' <summary>
    ''' Both dialogs are declared only; whatever path a user picks becomes visible to other code
    ''' only after the dialog is shown and its result read.
    ''' </summary>
    Friend WithEvents dialogoplanta As OpenFileDialog
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents textintervalo As TextBox
    Friend WithEvents Combopk As ComboBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txty As Label
    Friend WithEvents txtx As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtaz As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents dialogoseccion As OpenFileDialog
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents textazplantilla As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents textplantilla As Label
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents TrackBar2 As TrackBar
    Friend WithEvents Label4 As Label
    Friend WithEvents textopk As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents textav As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents textdv As Label
    Friend WithEvents numsec As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label

    ''' <summary>
    ''' A class-level Dim is Private, so these values are shared state for this form's own members
    ''' only.
    ''' </summary>
    Dim nomplantatot As String
    Dim nomsecciontot As String
    Dim xminplan As Double
    Dim xmaxplan As Double
    Dim yminplan As Double
    Dim ymaxplan As Double
    Dim escala As Double
    Dim escalatot As Double
    Dim xminfijo As Double
    Dim xminventa As Double
    Dim xmaxfijo As Double
    Dim xmaxventa As Double
    Dim yminfijo As Double
    Dim yminventa As Double
    Dim ymaxfijo As Double
    Dim ymaxventa As Double
    Dim totmedioplan As Integer
    Dim totmediotu As Integer
    Dim zoomant As Integer
    Dim numfichmedioplan As Integer
    Dim numfichmediotu As Integer
    Dim total As Integer
    Dim totcortes As Integer
    Dim totlistapk As Integer
    Dim totlimites As Integer
    Dim totcont As Integer
    Dim perfil As Integer
    Dim increx As Double
    Dim increy As Double
    Dim increxx As Double
    Dim increyy As Double
    Dim xmax As Double
    Dim xmin As Double
    Dim ymax As Double
    Dim ymin As Double
    Dim cotarasan As Double
    Dim valorxp As Double
    Dim valoryp As Double
    Dim valorazp As Double
    Dim regmedioplan As Modul_variables.regismedioplanta
    Dim regmediosecctu As Modul_variables.regismediosecctunel
    ''' <summary>
    ''' VB array bounds are inclusive upper indexes starting at zero, so this allocates 5001 rows by
    ''' 6 columns and index 5000 is valid.
    ''' </summary>
    Dim matcortes(5000, 5) As Double
    Dim mattramos(50, 2) As Double
    Dim matcortesstr(5000, 2) As String
    Dim matpkplano(12) As Integer
    ''' <summary>
    ''' Declared As Object, so each cell can hold any type, and value types stored here are boxed.
    ''' </summary>
    Dim matcorteejestr(5000, 5) As Object
    Dim longitrazo As Double
    Dim radiotrazo As Double
    Dim acimuttrazo As Double
    Dim xxtrazo As Double
    Dim yytrazo As Double
    Dim xxxpos As Double
    Dim yyypos As Double
    Dim xx1 As Double
    Dim yy1 As Double
    Dim pkbus As Double
    Dim pkbus1 As Double
    Dim pkbus2 As Double
    Dim pkbus3 As Double
    Dim pkbus4 As Double
    Dim pkbus5 As Double
    Dim pkbus6 As Double
    Dim pkbus7 As Double
    Dim pkbus8 As Double
    Dim pkbus9 As Double
    Dim pkbus10 As Double
    Dim plantillaant As String
    Dim matlistapkpk(100, 2) As Double
    Dim matlistaplantilla(100) As String
    ''' <summary>
    ''' Single rather than Double halves storage per element but keeps only about seven significant
    ''' digits.
    ''' </summary>
    Dim matvertices(300, 4) As Single
    Dim xminsec As Double
    Dim xmaxsec As Double
    Dim yminsec As Double
    Dim ymaxsec As Double
    Dim centroAZ As Double
    Dim centroX As Double
    Dim centroY As Double
    Dim centroAZotro As Double
    Dim centroXotro As Double
    Dim centroYotro As Double
    Dim difang As Single
    Dim xcero As Single
    Dim ycero As Single
    Dim av As Single
    Dim zini As Single
    Dim dv As Single
    Dim ns As Single
    Dim desplax As Double
    Dim desplay As Double
    Dim matversimil(40, 2) As Single

    ''' <summary>
    ''' Calling InitializeComponent first means control fields are populated before any later
    ''' constructor code could touch them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose, not from the finalizer path, and
        ' the null check covers a form that never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both branches so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub
End Class
