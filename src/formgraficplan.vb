' Defines a Windows Forms window that combines a picture box, three data grids, a track bar, a
' toolbar and a status strip, and keeps as class-level fields the state that its event handlers
' share: coordinate bounds, scale, zoom and wheel values, text fields, fixed-size drawing arrays
' and cartography layer data. All fields are set up when the form is constructed: their
' initializers run before the constructor body, and the constructor then calls only
' InitializeComponent. Dispose releases the components container before handing disposal to the
' base Form.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Color
Imports System.IO.Ports
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses, and
    ''' assigning a new instance to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ventaplan As System.Windows.Forms.PictureBox
    Friend WithEvents graficgridplan As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DialogFondo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolComboPK As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolPrimerPerfil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolMenosPerfil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolMasPerfil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolUltimoPerfil As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolZoomMenos As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomMas As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomTot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomVentana As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolCoordenadas As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolProgres1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolProceso1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ImportarCartografíaDeFondoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarDXFtoolMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolInfo4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents graficgridcarto As System.Windows.Forms.DataGridView
    Friend WithEvents graficgridEje As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents dinamicDist As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents separador As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' The initializer runs as part of construction, before InitializeComponent, so this record
    ''' exists before any control or event handler can reach it.
    ''' </summary>
    Dim regmedioplan As Data_Convert.Modul_variables.regismedioplanta = New Data_Convert.Modul_variables.regismedioplanta
    Dim numfichmedio As Integer
    Dim numfichmedioplan As Integer
    Dim totmedio As Integer, dtipo As Integer
    Dim zoomant As Integer
    Dim zoomanterior As Integer
    ''' <summary>
    ''' As Double fields these start at 0 and keep their last values between handler calls until
    ''' code assigns them again.
    ''' </summary>
    Dim dpk As Double, dxx As Double, dyy As Double, daz As Double, dradio As Double, dparam As Double
    Dim dpkfin As Double, dazfin As Double
    Dim dxxfin As Double, dyyfin As Double, dlongi As Double
    ''' <summary>
    ''' Four separate sets of bounds (plain, ventana, plan and fijo) are kept; each starts at 0, so
    ''' any code that reads them before assigning them sees a zero-width range.
    ''' </summary>
    Dim ymin As Double
    Dim ymax As Double
    Dim xmin As Double
    Dim xmax As Double
    Dim xminventa As Double
    Dim xmaxventa As Double
    Dim yminventa As Double
    Dim ymaxventa As Double
    Dim xminplan As Double
    Dim xmaxplan As Double
    Dim yminplan As Double
    Dim ymaxplan As Double
    Dim increx As Double
    Dim increy As Double
    Dim increxx As Double
    Dim increyy As Double
    Dim xminfijo As Double
    Dim yminfijo As Double
    Dim xmaxfijo As Double
    Dim ymaxfijo As Double
    Dim escala As Double, escalatot As Double
    ''' <summary>
    ''' Integer fields start at 0, so counters and positions begin from zero unless code sets them
    ''' first.
    ''' </summary>
    Dim numfichasc As Integer
    Dim posicio As Integer
    Dim valorrueda As Integer
    Dim valorruedaant As Integer
    Dim conta As Integer
    Dim lineatxt As String
    ''' <summary>
    ''' These strings start as Nothing rather than as empty text until they are assigned.
    ''' </summary>
    Dim ystr As String
    Dim xstr As String
    Dim zstr As String
    Dim pkstr As String
    Dim yendstr As String
    Dim xendstr As String
    Dim zendstr As String
    Dim pkendstr As String
    Dim longitudstr As String
    Dim azimutstr As String
    Dim radistr As String
    Dim radioiniciostr As String
    Dim parametrestr As String
    Dim azimutsalidastr As String
    Dim xcenstr As String
    Dim ycenstr As String
    Dim codicstr As String
    Dim direccionstr As String
    ''' <summary>
    ''' VB array bounds are inclusive upper indices, so this holds 4001 rows (0 to 4000) of 4
    ''' Doubles each (columns 0 to 3), all starting at 0.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double
    ''' <summary>
    ''' Same upper bound as the first dimension of matdibupla, so one index value is valid for both
    ''' arrays; 4001 Integer entries, all 0 at first.
    ''' </summary>
    Dim matdibuplatip(4000) As Integer
    ''' <summary>
    ''' Without an As clause a field is typed Object, because type inference does not apply to
    ''' fields; it holds a boxed Double equal to Math.PI at double precision.
    ''' </summary>
    Dim pi = 3.141592653589793
    ''' <summary>
    ''' frase0 through frase28 are 29 independent String fields, each Nothing until assigned.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String
    Dim frase15 As String
    Dim frase16 As String
    Dim frase17 As String
    Dim frase18 As String
    Dim frase19 As String
    Dim frase20 As String
    Dim frase21 As String
    Dim frase22 As String
    Dim frase23 As String
    Dim frase24 As String
    Dim frase25 As String
    Dim frase26 As String
    Dim frase27 As String
    Dim frase28 As String
    Dim nomfondotot As String
    Dim nomfondo As String
    ''' <summary>
    ''' ArrayList stores elements as Object, so anything read from alist or alisteje must be cast
    ''' back to its element type.
    ''' </summary>
    Dim alist As New ArrayList
    Dim alisteje As New ArrayList
    ''' <summary>
    ''' Starts False, so any check on this flag treats the form as having no background until code
    ''' sets it.
    ''' </summary>
    Dim fondoplantacargado As Boolean = False
    ''' <summary>
    ''' Each of these String fields starts as Nothing until it is assigned.
    ''' </summary>
    Dim AAboton As String
    Dim AAlupamenos As String
    Dim AAlupamas As String
    Dim AAlupaventa As String
    Dim AAlupatot As String
    Dim AAmano As String
    Dim AAconfigura As String
    Dim AADXF As String
    Dim AAmedir As String
    Dim AAfichero As String
    Dim AAcaptura As String
    Dim AAcaptura2 As String

    ''' <summary>
    ''' Starts at 0 when the form is constructed.
    ''' </summary>
    Dim distanciamedida As Double
    Dim tecla As String = ""
    Dim salirclosed As Boolean
    Dim accionmom As Integer

    'estos son los puntos clicados, donde es necesario distinguir entre el punto clicado
    ' y los puntos de la trayectoria del mantenimiento del scroll
    Dim cxx2mom As Double 'coordenada x del punto de la circunferencia momentáneo
    Dim cyy2mom As Double 'coordenada y del punto de la circunferencia momentáneo
    Dim cxx3mom As Double 'coordenada x del punto de la circunferencia momentáneo
    Dim cyy3mom As Double 'coordenada y del punto de la circunferencia momentáneo

    'variables capas cartografía

    Dim elemento As New Modul_variables.regisfondo
    Dim xx1Carto As Double
    Dim yy1Carto As Double
    Dim xx2Carto As Double
    Dim yy2Carto As Double
    ''' <summary>
    ''' Starts False, like the other Boolean flags declared without an initializer value.
    ''' </summary>
    Dim versecmentoCarto As Boolean = False

    ''' <summary>
    ''' Starts at 0, so a loop from 0 to toteje - 1 makes no passes before toteje is set.
    ''' </summary>
    Dim toteje As Integer

    Dim elementoeje As New Modul_variables.regismatplanta_proyec 'registro provisional para proyecciones
    Dim xxpun As Double, yypun As Double
    Dim dista As Double 'distancia a proyectar
    Dim Xproyec As Double 'coordenada x proyectada
    Dim Yproyec As Double 'coordenada y proyectada
    Dim Ntrazo As Double 'posición del tramo
    Dim pkproyec As Double 'pk proyectado
    Dim Acimutproyec As Double 'azimut proyectado
    Dim Radioproyec As Double
    Dim Paramproyec As Double
    Dim tipoelementproyec As Integer 'tipo de tramo 0,1,2,3
    ''' <summary>
    ''' Starts at -1, a value that no zero-based array or grid index can take.
    ''' </summary>
    Dim secmentoselec As Integer = -1
    'variables fondo planta
    Dim capturar As Boolean = False
    Dim enseñafondo As Boolean = False
    ''' <summary>
    ''' Starts at 20 and is an Integer, so any arithmetic that mixes it with Double fields widens it
    ''' to Double.
    ''' </summary>
    Dim Npixels As Integer = 20
    Dim totmediofondo As Integer

    ''' <summary>
    ''' 2001 slots (indices 0 to 2000), each starting as Nothing; totcapas starts at 0, alongside
    ''' it.
    ''' </summary>
    Dim matcapas(2000) As String
    Dim totcapas As Integer = 0

    ''' <summary>
    ''' Field initializers have already run by the time this body executes, so InitializeComponent
    ''' can rely on them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only for an explicit Dispose call, not for finalization; AndAlso skips
        ' the call when components is Nothing, which would otherwise throw.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not components existed, so the base Form always releases its own window
        ' handle and resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
