<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMallas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls are built by this call, so any setup that reads or changes a control has to
    ''' come after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class disposes its handle even when disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so the managed components
            ' are not touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' VB array bounds are upper bounds, so this gives 2 x 2 x 2 = 8 elements with each index
    ''' running from 0 to 1.
    ''' </summary>
    Private matfilcol(,,) As Double = New Double(1, 1, 1) {}

    ''' <summary>
    ''' The single As String at the end applies to every name in the list, so all seventeen fields
    ''' are strings. Each one is Nothing until it is assigned.
    ''' </summary>
    Private frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10, frase11, _
            frase12, frase13, frase14, frase15, frase16 As String

    Private respuesta As Integer
    Private nommalla As String

    ''' <summary>
    ''' Both counts start at 0 until they are set, so a loop bounded by them does not run before
    ''' then.
    ''' </summary>
    Private nfil As Integer
    Private ncol As Integer

    Private combogrados1ant As String
    Private combogrados2ant As String

    Private longradant As Double ' para que al cambiar de dimension geodesica convierta las cartesianas a geodesicas con los parametros elipsoide iniciales
    Private lonminant As Double
    Private lonsegant As Double
    Private latgradant As Double
    Private latminant As Double
    Private latsegant As Double
    Private cotaelipant As Double
    ''' <summary>
    ''' This count is kept apart from nfil, so reading a source file does not change the counts used
    ''' to generate a grid.
    ''' </summary>
    Private nfil2 As Integer 'numero filas fichero malla origen
    Private ncol2 As Integer 'numero columnas fichero malla origen
    Private nomINmalla As String
    Private nomOUTmalla As String

    ''' <summary>
    ''' The bound 100 is an upper bound, so the array holds 101 elements with indices 0 through 100.
    ''' </summary>
    Private matpunt(100) As Single 'matriz de punteros para el progressbar

    ''' <summary>
    ''' Same size as matpunt, 101 elements. The two arrays are separate fields, so writing one does
    ''' not change the other.
    ''' </summary>
    Private matpunt1(100) As Single 'matriz de punteros para el progressbar

    Private cuenta As Integer
    Private total As Integer
    Private AAboton As String 'para acordarse el boton que han pulsado
    Private AAcarpeta As String 'para acordarse de la carpeta de donde ha sacado elfichero de entrada
    Private lineasdesechables As Integer ' lineas superiores a desechar del fichero de datos
End Class
