' Holds the designer part of a Windows Forms window that pairs two picture boxes with two data
' grids, navigation and zoom buttons, a track bar and a combo box. The constructor only calls
' InitializeComponent, which must run before any WithEvents control field is used. Dispose
' releases the designer's component container before the base form. The remaining fields are
' shared form state: view extents, scale and zoom counters, fixed-size arrays of drawing and point
' data, and map projection and datum parameters.
Imports Modul_variables
Imports System.Globalization.CultureInfo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the designer's InitializeComponent; the WithEvents control fields stay Nothing until it
    ''' has run, so no control event handler can fire before then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' form's own window handle is still released.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects must not be touched, so the container is released only on an explicit
            ' Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are designer-created controls; WithEvents lets handlers declared with Handles attach
    ''' to them, and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents textcoory As System.Windows.Forms.Label
    Friend WithEvents textcoorx As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents gendxf As System.Windows.Forms.Button
    Friend WithEvents config As System.Windows.Forms.Button
    Friend WithEvents zoomventana As System.Windows.Forms.Button
    Friend WithEvents zoomdespla As System.Windows.Forms.Button
    Friend WithEvents zoommenos As System.Windows.Forms.Button
    Friend WithEvents zoomtot As System.Windows.Forms.Button
    Friend WithEvents zoommas As System.Windows.Forms.Button
    Friend WithEvents comboNP As System.Windows.Forms.ComboBox
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents primerperfil As System.Windows.Forms.Button
    Friend WithEvents ultimoperfil As System.Windows.Forms.Button
    Friend WithEvents menosperfil As System.Windows.Forms.Button
    Friend WithEvents masperfil As System.Windows.Forms.Button
    Friend WithEvents graficgridpunt As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ventapunt As System.Windows.Forms.PictureBox
    Friend WithEvents ventaplan As System.Windows.Forms.PictureBox
    Friend WithEvents graficgridplan As System.Windows.Forms.DataGridView
    Friend WithEvents genDXFpun As System.Windows.Forms.Button

    ''' <summary>
    ''' This is created with the form, before the constructor body runs, so it is never Nothing once
    ''' InitializeComponent or later code reads it.
    ''' </summary>
    Dim regmedioplan As New regismedioplanta
    Dim numfichmedio As Integer
    Dim numfichmedioplan As Integer
    Dim totmedio, dtipo, zoomant, zoomanterior As Integer
    Dim dpk, dxx, dyy, daz, dradio, dparam, dpkfin, dazfin, dxxfin, dyyfin, dlongi As Double

    Dim ymin, ymax, xmin, xmax, xminventa, xmaxventa, yminventa, ymaxventa, xminplan, xmaxplan, yminplan, ymaxplan As Double
    Dim increx, increy, increxx, increyy As Double
    Dim xminfijo, yminfijo, xmaxfijo, ymaxfijo As Double

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' escala y visualizacion
    Dim escala, escalatot As Double
    Dim numfichasc, posicio, valorrueda, valorruedaant, conta As Integer

    Dim lineatxt As String
    Dim ystr, xstr, zstr, pkstr, yendstr, xendstr, zendstr, pkendstr, longitudstr, azimutstr, radistr, radioiniciostr, parametrestr, _
    azimutsalidastr, xcenstr, ycenstr, codicstr, direccionstr As String

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' matriz de generar dibujos de planta 

    Dim matdibupla(4000, 3) As Double
    ''' <summary>
    ''' Holds one Integer per row of matdibupla; both have upper bound 4000, so there are 4001 rows
    ''' at index 0 to 4000.
    ''' </summary>
    Dim matdibuplatip(4000) As Integer

    ''' <summary>
    ''' With no As clause, a class field is typed Object, so this holds a boxed Double and
    ''' arithmetic with it is resolved at run time.
    ''' </summary>
    Dim pi = 3.141592653589793

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''  DEFINICION VARIABLES FICHERO PLANTILLA ''''''''''''''
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8, frase9, frase10, frase11, frase12 _
    , frase13, frase14, frase15, frase16, frase17, frase18, frase19, _
    frase20, frase21, frase22, frase23 As String

    ''' <summary>
    ''' Both arrays have upper bound 102000 in the first dimension, so rows line up by index: each
    ''' row has two String columns here and three Double columns in matvalxyz.
    ''' </summary>
    Dim matnomcod(102000, 1) As String
    Dim matvalxyz(102000, 2) As Double

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''  DEFINICION VARIABLES FICHERO DE PRIMITIVAS '''''''''''
    Dim facElipAGlobal, facElipBGlobal, facElipALocal, facElipBLocal As Double

    ' PARA TRANSFORMACION DEL SISTEMA DE PROYECCION UTM
    Dim LatitudPositiva, longitudPositiva, tipoproyectadas As Double
    Dim latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg As Double
    Dim falsonorte, falsoeste, factorescala As Double
    Dim paralelo1grad As Double
    Dim metodo As String
    Dim paralelo1min, paralelo1seg As Double
    Dim paralelo2grad, paralelo2min, paralelo2seg As Double
    ''' <summary>
    ''' Seven values per set; the origin set and the destination set below have the same layout.
    ''' </summary>
    Dim dX1, dY1, dZ1, rX1, rY1, rZ1, S1 As Double ' datos origen
    Dim dX2, dY2, dZ2, rX2, rY2, rZ2, S2 As Double ' datos destino
    Dim PaisSelec, DatumSelec As String
End Class
