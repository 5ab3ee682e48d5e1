' A Windows Forms window holding a toolbar with a file menu, a combo box, navigation, zoom,
' measure, configuration, capture and export buttons, a status strip of labels with a progress
' bar, a two-column grid, two picture boxes, a track bar, a panel and a label. The constructor
' builds these controls through InitializeComponent, and Dispose releases the designer container
' before the base form cleans up. The many form-level fields below keep state that the class's
' members share between calls, so their starting values set what the form holds before any handler
' runs.
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Math
Imports hasp_net_windows

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them, so any
    ''' code that touches a control relies on this call having already run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning an explicit Dispose call; a
        ' finalizer call skips them. The Nothing check covers a form whose container was never
        ' created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the container existed, so the form's own window handle
        ' and child controls are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses in the class bind to them, and
    ''' assigning a new instance to a field moves those handlers onto it automatically.
    ''' </summary>
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents graficgridalza As System.Windows.Forms.DataGridView
    Friend WithEvents ventaalza As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' These two columns are the text columns of the graficgridalza grid.
    ''' </summary>
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VentaFondo As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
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
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLongitudinal As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripButton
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

    Dim regmedioalza As regismedioalza
    Dim numfichmedio As Integer
    Dim numfichmedioalza As Integer
    Dim totmedio As Integer
    Dim dtipo As Integer
    ''' <summary>
    ''' In a Visual Basic Dim list with one trailing As clause, every name gets that type, so
    ''' zoomant and zoomanterior are both Integer and both start at 0.
    ''' </summary>
    Dim zoomant, zoomanterior As Integer
    ''' <summary>
    ''' The same rule applies here: totvertices and numfichasc are both Integer and start at 0.
    ''' </summary>
    Dim totvertices, numfichasc As Integer
    Dim posicio As Integer
    Dim valorrueda As Integer
    Dim valorruedaant As Integer
    Dim lineatxt As String
    Dim activaruedamouse As Boolean
    ''' <summary>
    ''' These Double fields start at 0.0. A ratio built from a difference of two of them before they
    ''' are set divides by zero and gives Infinity or NaN instead of throwing an exception.
    ''' </summary>
    Dim ymin As Double
    Dim ymax As Double
    Dim xmin As Double
    Dim xmax As Double
    Dim xminventa As Double
    Dim xmaxventa As Double
    Dim yminventa As Double
    Dim ymaxventa As Double
    Dim xminalza As Double
    Dim xmaxalza As Double
    Dim yminalza As Double
    Dim ymaxalza As Double
    Dim increx As Double
    Dim increy As Double
    Dim increxx As Double
    Dim increyy As Double
    Dim xminfijo As Double
    Dim yminfijo As Double
    Dim xmaxfijo As Double
    Dim ymaxfijo As Double
    Dim escala As Double
    Dim escalatot As Double
    Dim escalax As Double
    Dim escalay As Double
    Dim escalatotx As Double
    Dim escalatoty As Double
    Dim escalaantx As Double
    Dim escalaanty As Double
    Dim dpk As Double
    Dim dcota As Double
    Dim dlongi As Double
    Dim dpenentra As Double
    Dim dpensale As Double
    Dim dkv As Double
    Dim dpkinitram As Double
    Dim dpkfintram As Double
    Dim dcotainitram As Double
    Dim dcotafintram As Double
    Dim pkbuscado As Double
    Dim cotabuscada As Double
    ''' <summary>
    ''' Visual Basic array bounds are inclusive upper indices, so this holds 3001 rows by 3 columns
    ''' of Doubles (0 to 3000, 0 to 2), and all of them start at 0.0. Writing row 3001 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim matvertices(3000, 2) As Double
    ''' <summary>
    ''' String fields with no initializer start as Nothing, so reading a length or calling a method
    ''' on one before it is assigned throws NullReferenceException.
    ''' </summary>
    Dim pkstr As String
    Dim cotastr As String
    Dim longitudstr As String
    Dim pkinitramstr As String
    Dim cotainitramstr As String
    Dim pkfintramstr As String
    Dim cotafintramstr As String
    Dim pendientrastr As String
    Dim pendisalstr As String
    Dim kvstr As String
    Dim pendentstr As String
    Dim pendentfinalstr As String
    Dim flechastr As String
    Dim cotaendstr As String
    Dim pkendstr As String
    Dim cotavtx As String
    Dim pkv As String
    Dim tipostr As String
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
    Dim frase19 As String
    Dim frase20 As String
    Dim frase21 As String
    Dim frase22 As String
    Dim frase23 As String
    Dim frase24 As String
    Dim frase25 As String
    Dim frase26 As String
    Dim frase27 As String
    Dim relacionejes As Double
    ''' <summary>
    ''' Both lists are created with each form instance, so they are never Nothing. They store items
    ''' as Object, so a reader has to cast each item back to its type.
    ''' </summary>
    Dim alist As New ArrayList
    Dim alistLongi As New ArrayList
    Dim AAboton As String 'AA=Array Alça Boton
    Dim AAlupamenos As String
    Dim AAlupamas As String
    Dim AAlupaventa As String
    Dim AAlupatot As String
    Dim AAmano As String
    Dim AAconfigura As String
    Dim AADXF As String
    Dim AAcartolongi As String
    Dim AAmedir As String
    Dim AAfichero As String
    Dim AAcaptura As String
    Dim AAcaptura2 As String
    ''' <summary>
    ''' The explicit False matches the default for Boolean. The other Boolean fields, such as
    ''' activaruedamouse and verlongitudinal, also begin as False.
    ''' </summary>
    Dim fondoalzacargado As Boolean = False
    Dim nomfondotot As String
    Dim xminfondo As Double
    Dim yminfondo As Double
    Dim xmaxfondo As Double
    Dim ymaxfondo As Double
    Dim distanciamedida As Double
    Dim accionmom As Integer
    Dim cxx2mom As Double
    Dim cyy2mom As Double
    Dim cxx3mom As Double
    Dim cyy3mom As Double
    ''' <summary>
    ''' capturar begins as False, like the other Boolean fields.
    ''' </summary>
    Dim capturar As Boolean = False
    Dim verlongitudinal As Boolean
    ''' <summary>
    ''' Npixels is the only numeric field given a nonzero starting value, 20. Every other Integer
    ''' and Double field here begins at 0.
    ''' </summary>
    Dim Npixels As Integer = 20
End Class
