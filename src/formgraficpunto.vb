' Declares a Windows Forms window class: its child controls and the form-level state its other
' code shares. The constructor runs InitializeComponent, which creates the controls behind the
' WithEvents fields. Dispose releases the components container and then hands off to the base
' form. The other fields last as long as the window and hold drawing bounds and zoom values, large
' fixed-size coordinate and code arrays, projection and transformation parameters, interface text
' strings, background settings and capture state.
#Region "Imports"

Imports System


Imports System.Math

Imports Microsoft.VisualBasic.PowerPacks


#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any code touches the control fields, because until then
    ''' they are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True. On the finalizer path
            ' (False) they are left alone, and components is Nothing when nothing was added to the
            ' container.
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
    ''' WithEvents lets methods in the class bind to these controls' events through Handles clauses,
    ''' and assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents graficgridpunt As System.Windows.Forms.DataGridView
    Friend WithEvents ventapunt As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolComboNP As System.Windows.Forms.ToolStripComboBox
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
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCentrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ImportarCartografíaDeFondoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarDXFtoolMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolCoordenadas As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolProgres1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolProceso1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents dinamicDist As System.Windows.Forms.Label

#Region "Declaraciones de variables"

    ''' <summary>
    ''' Created with the form, so it is not Nothing when the form's code first reads it.
    ''' </summary>
    Dim regmedioplan As New regismedioplanta

    Dim numfichmedio, numfichmedioplan, totmedio, dtipo As Integer

    Dim zoomant, zoomanterior As Integer

    Dim dxx, dyy, dcota As Double

    Dim ymin, ymax, xmin, xmax As Double

    Dim xminventa, xmaxventa, yminventa, ymaxventa As Double

    Dim xminpun, xmaxpun, yminpun, ymaxpun As Double

    Dim increx, increy, increxx, increyy As Double

    Dim xminfijo, yminfijo, xmaxfijo, ymaxfijo, escala, escalatot As Double

    Dim numfichasc, posicio, valorrueda, valorruedaant, conta As Integer

    ''' <summary>
    ''' These String fields hold Nothing until they are first assigned.
    ''' </summary>
    Dim lineatxt, ystr, xstr, zstr, pkstr, yendstr, xendstr, zendstr, pkendstr, longitudstr, azimutstr, radistr, radioiniciostr, parametrestr, azimutsalidastr, xcenstr, ycenstr, codicstr, direccionstr As String

    ''' <summary>
    ''' VB array bounds are inclusive upper limits, so this holds 4001 rows of 4 Double columns
    ''' (indices 0 to 3). Any index above 4000 raises IndexOutOfRangeException.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double

    ''' <summary>
    ''' Has the same 4001-entry row count as matdibupla, so one row index can address both arrays in
    ''' step.
    ''' </summary>
    Dim matdibuplatip(4000) As Integer

    ''' <summary>
    ''' Declared As Object, so the Double value is boxed and arithmetic that uses it is resolved
    ''' through late binding at run time.
    ''' </summary>
    Dim pi As Object = 3.141592653589793

    ''' <summary>
    ''' These four declarations give 24 string fields, frase0 through frase23.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5 As String

    Dim frase6, frase7, frase8, frase9, frase10, frase11 As String

    Dim frase12, frase13, frase14, frase15, frase16, frase17 As String

    Dim frase18, frase19, frase20, frase21, frase22, frase23 As String


    ''' <summary>
    ''' Holds 102001 rows of two String columns. matvalxyz below has the same row count, so row i of
    ''' each can describe one entry with two text values and three numbers.
    ''' </summary>
    Dim matnomcod(102000, 1) As String

    Dim matvalxyz(102000, 2) As Double

    Dim facElipAGlobal As Double

    Dim facElipBGlobal As Double

    Dim facElipALocal As Double

    Dim facElipBLocal As Double

    Dim LatitudPositiva As Double

    Dim longitudPositiva As Double

    Dim tipoproyectadas As Double

    ''' <summary>
    ''' Each angle here is kept as three separate Double parts (grad, min, seg) rather than as one
    ''' combined value.
    ''' </summary>
    Dim latcentragrad As Double

    Dim latcentramin As Double

    Dim latcentraseg As Double

    Dim loncentragrad As Double

    Dim loncentramin As Double

    Dim loncentraseg As Double

    Dim falsonorte As Double

    Dim falsoeste As Double

    Dim factorescala As Double

    Dim paralelo1grad As Double

    Dim metodo As String

    Dim primerdibujo As Boolean

    Dim paralelo1min As Double

    Dim paralelo1seg As Double

    Dim paralelo2grad As Double

    Dim paralelo2min As Double

    Dim paralelo2seg As Double

    ''' <summary>
    ''' Two parallel groups of seven Doubles each, suffixed 1 and 2 (dX, dY, dZ, rX, rY, rZ, S), all
    ''' starting at 0.
    ''' </summary>
    Dim dX1 As Double

    Dim dY1 As Double

    Dim dZ1 As Double

    Dim rX1 As Double

    Dim rY1 As Double

    Dim rZ1 As Double

    Dim S1 As Double

    Dim dX2 As Double

    Dim dY2 As Double

    Dim dZ2 As Double

    Dim rX2 As Double

    Dim rY2 As Double

    Dim rZ2 As Double

    Dim S2 As Double

    Dim PaisSelec As String

    Dim DatumSelec As String

    Dim dNP As String

#End Region

#Region "Declaraciones de variables Idioma"

    ''' <summary>
    ''' None of these String fields is given a value at declaration, so each holds Nothing until
    ''' assigned.
    ''' </summary>
    Dim dcodic As String

    Dim AAboton As String

    Dim AAlupamenos As String

    Dim AAlupamas As String

    Dim AAlupaventa As String

    Dim AAlupatot As String

    Dim AAmano As String

    Dim AAconfigura As String

    Dim AADXF As String

    Dim AAcentrar As String

    Dim AAmedir As String

    Dim AAfichero As String

    Dim AAcaptura As String

    Dim AAcaptura2 As String

#End Region

#Region "Fondo de plantilla"

    Dim fondoplantacargado As Boolean = False

    Dim nomfondotot As String

    Dim nomfondo As String

#End Region

#Region "Capturar coordenadas"

    ''' <summary>
    ''' An ArrayList stores its elements as Object, so reading one back needs a cast to the stored
    ''' type.
    ''' </summary>
    Dim alist As New ArrayList

    Dim distanciamedida As Double

    Dim accionmom As Integer

    Dim cxx2mom As Double

    Dim cyy2mom As Double

    Dim cxx3mom As Double

    Dim cyy3mom As Double

    Dim capturar As Boolean = False

#End Region

#Region "Fondo de planta "

    ''' <summary>
    ''' Like regmedioplan, this instance is created along with the form.
    ''' </summary>
    Dim elemento As New regisfondo

    Dim enseñafondo As Boolean = False

    ''' <summary>
    ''' Starts at 20; unlike most fields here it has an explicit initial value.
    ''' </summary>
    Dim Npixels As Integer = 20

#End Region

End Class
