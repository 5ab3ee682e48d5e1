' A Windows Forms window class, marked as designer generated, that declares its controls as
' WithEvents fields. The controls are a picture box with a track bar, first/previous/next/last
' section buttons, a toolbar with zoom, profile-stepping, measure, capture, DXF and configuration
' buttons, a status strip with text labels and a progress bar, a two-column data grid, a help list
' and a surfaces combo box. The class also holds private numeric, string and fixed-size array
' fields as state shared by its other methods. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any handler that names one of them in a Handles clause
    ''' is attached when the field is assigned and detached when it is reassigned. Until
    ''' InitializeComponent assigns it, each field is Nothing.
    ''' </summary>
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ventatu As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents possec As System.Windows.Forms.Button
    Friend WithEvents primerasec As System.Windows.Forms.Button
    Friend WithEvents antsec As System.Windows.Forms.Button
    Friend WithEvents ultimasec As System.Windows.Forms.Button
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
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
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
    Friend WithEvents dinamicDist As System.Windows.Forms.Label
    Friend WithEvents graficgridtunel As System.Windows.Forms.DataGridView
    Friend WithEvents columna1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ayuda As System.Windows.Forms.Button
    Friend WithEvents ListAyuda As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ComboSuperficies As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSeccion As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' These Integer counters and positions all start at 0, since none has an initializer.
    ''' </summary>
    Private posimat As Integer
    Private numfichmedio As Integer
    Private totcortes As Integer
    Private posicortes As Integer
    Private zoomant As Integer
    Private totmedio As Integer
    Private zoomanterior As Integer
    Private numfichasc As Integer
    Private totmedioalza As Integer
    Private numfichmedioalza As Integer
    Private nlistpk As Integer
    Private ordenD As Integer
    Private ordenI As Integer
    Private ordenDant As Integer
    Private ordenIant As Integer
    Private cuenta As Integer
    ''' <summary>
    ''' In VB the bounds are upper indices, not counts, so localpk has 2001 rows (0 to 2000) of 4
    ''' columns (0 to 3). localplantilla has the same 2001-entry bound.
    ''' </summary>
    Private localpk(2000, 3) As Double
    Private localplantilla(2000) As String
    ''' <summary>
    ''' This is 201 rows by 14 columns. The 200 upper bound is shared with mattramos and
    ''' matcortesstr, so a row index up to 200 fits all three.
    ''' </summary>
    Private matcortes(200, 13) As Double
    Private maximsec As Integer
    Private version As Integer
    Private mattramos(200, 3) As Double
    Private matcortesstr(200, 3) As String
    ''' <summary>
    ''' This field initializer runs when the form is constructed, before the body of Sub New calls
    ''' InitializeComponent, so the instance already exists at that point.
    ''' </summary>
    Private regmediosecctu As regismediosecctunel = New regismediosecctunel
    ''' <summary>
    ''' These Double fields start at 0.0. Any ratio computed from the scale or range fields before
    ''' they are set would divide by zero and give Infinity or NaN rather than throwing.
    ''' </summary>
    Private pk As Double
    Private cotarasan As Double
    Private distai As Double
    Private distad As Double
    Private cotai As Double
    Private cotad As Double
    Private pendiente As Double
    Private escala As Double
    Private escalatot As Double
    Private ymin As Double
    Private ymax As Double
    Private xmin As Double
    Private xmax As Double
    Private xminventa As Double
    Private xmaxventa As Double
    Private yminventa As Double
    Private ymaxventa As Double
    Private increx As Double
    Private increy As Double
    Private increxx As Double
    Private increyy As Double
    Private xminfijo As Double
    Private yminfijo As Double
    Private xmaxfijo As Double
    Private ymaxfijo As Double
    Private pkbus As Double
    Private cotaseccion As Double
    Private cotaseccionant As Double
    Private pkseccion As Double
    Private pkseccionant As Double
    Private xminfijotot As Double
    Private xmaxfijotot As Double
    ''' <summary>
    ''' In VB.NET the single As clause types both xx1 and yy1 as Double.
    ''' </summary>
    Private xx1, yy1 As Double
    Private longitrazo As Double
    Private acimuttrazo As Double
    Private xxxpos As Double
    Private yyypos As Double
    Private radiotrazo As Double
    Private xxtrazo As Double
    Private yytrazo As Double
    ''' <summary>
    ''' String fields without an initializer start as Nothing, not as an empty string. Code that
    ''' calls a method on one before assigning it will throw a NullReferenceException.
    ''' </summary>
    Private lineatxt As String
    Private codici As String
    Private codicd As String
    Private pkstr As String
    Private cotastr As String
    Private longitudstr As String
    Private pkinitramstr As String
    Private cotainitramstr As String
    Private pkfintramstr As String
    Private cotafintramstr As String
    Private pendientrastr As String
    Private pendisalstr As String
    Private kvstr As String
    Private ordenDstr As String
    Private ordenIstr As String
    Private plantilla As String
    Private tipoIstr As String
    Private tipoDstr As String
    Private nombreplantillastr As String
    Private nombrecapasstr As String
    Private nombreIstr As String
    Private nombreDstr As String
    ''' <summary>
    ''' This is 2001 rows by 3 columns of Double, and matlistplantilla has the same shape for
    ''' strings. Any index above 2000 raises IndexOutOfRangeException.
    ''' </summary>
    Private matlistpk(2000, 2) As Double
    Private matlistplantilla(2000, 2) As String
    Private taludi As Integer
    Private taludd As Integer
    Private valorrueda As Integer
    Private valorruedaant As Integer
    Private totlimites As Integer
    Private posplan As Integer
    Private totmatplanstr As Integer
    ''' <summary>
    ''' This Boolean starts as False.
    ''' </summary>
    Private activaruedamouse As Boolean
    ''' <summary>
    ''' This is 2001 rows by 2 columns, and matplanstr is 301 rows by 9 columns of strings.
    ''' </summary>
    Private matalzalim(2000, 1) As Double
    Private matplanstr(300, 8) As String
    ''' <summary>
    ''' Like the other string fields, the frase, fraseA and AA groups are Nothing until they are
    ''' assigned.
    ''' </summary>
    Private frase0 As String
    Private frase1 As String
    Private frase2 As String
    Private frase3 As String
    Private frase4 As String
    Private frase5 As String
    Private frase6 As String
    Private frase7 As String
    Private frase8 As String
    Private frase9 As String
    Private frase10 As String
    Private frase11 As String
    Private frase12 As String
    Private frase13 As String
    Private frase14 As String
    Private frase15 As String
    Private frase16 As String
    Private frase17 As String
    Private frase18 As String
    Private frase19 As String
    Private frase20 As String
    Private frase21 As String
    Private frase22 As String
    Private frase23 As String
    Private frase24 As String
    Private fraseA0 As String
    Private fraseA1 As String
    Private fraseA2 As String
    Private fraseA3 As String
    Private fraseA4 As String
    Private fraseA5 As String
    Private fraseA6 As String
    Private fraseA7 As String
    Private AAboton As String
    Private AAlupamenos As String
    Private AAlupamas As String
    Private AAlupaventa As String
    Private AAlupatot As String
    Private AAmano As String
    Private AAconfigura As String
    Private AADXF As String
    Private AAfichero As String
    Private AAcaptura As String
    Private AAcaptura2 As String
    Private AAmedir As String
    Private accionmom As Integer
    Private cxx2mom As Double
    Private cyy2mom As Double
    Private cxx3mom As Double
    Private cyy3mom As Double
    ''' <summary>
    ''' The explicit False matches the Boolean default, so it changes nothing at run time.
    ''' </summary>
    Private capturar As Boolean = False
    ''' <summary>
    ''' Npixels is the only Integer field here given a nonzero starting value (20).
    ''' </summary>
    Private Npixels As Integer = 20
    Private distanciamedida As Double
    Private xxant As Double
    Private yyant As Double
    Private iniposicortes As Integer
    Private finposicortes As Integer

    ''' <summary>
    ''' InitializeComponent must run first. Until it does, every WithEvents control field is
    ''' Nothing, and no Handles-based event wiring is in place.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing is True) and only if it
        ' was created. On the finalizer path, disposing is False and managed objects are left
        ' alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This base call runs on both paths, and Control's disposal then also disposes the child
        ' controls in the form's Controls collection.
        MyBase.Dispose(disposing)
    End Sub
End Class
