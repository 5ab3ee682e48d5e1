' Declares a Windows Forms window holding a picture box, toolbar, status strip, two data grids, a
' track bar and a label, plus per-instance state: numeric fields, string fields, lists and large
' preallocated arrays. Construction first runs the field initializers, which create the lists and
' records and allocate every array, and then the constructor calls InitializeComponent, which
' builds the controls assigned to the WithEvents fields. Dispose frees the designer component
' container before disposing the base form, so the two steps always run in that order.
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_DibProyec

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the form's own window resources are still released.
        Try
            ' When disposing is False the call comes from finalization, and managed components are
            ' left alone. components is Nothing when no designer component was ever added to the
            ' container.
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
    ''' WithEvents lets Handles clauses attach to these controls; assigning a new control to one of
    ''' these fields moves those handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents graficgridpunt As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ventapunt As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolCentrar As System.Windows.Forms.ToolStripButton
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
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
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
    Friend WithEvents dinamicDist As System.Windows.Forms.Label
    Friend WithEvents graficgridEje As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents separador As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' New initializers run once per form instance, after the base Form constructor and before
    ''' InitializeComponent, so these objects already exist when the controls are built.
    ''' </summary>
    Dim regmedioplan As New regismedioplanta
    Dim numfichmedio As Integer
    Dim numfichmedioplan As Integer
    Dim totmedio As Integer
    Dim totmedioeje As Integer

    Dim dtipo As Integer
    Dim zoomant As Integer
    Dim zoomanterior As Integer
    Dim dxx As Double
    Dim dyy As Double
    Dim dcota As Double
    Dim dradio As Double
    Dim dparam As Double
    Dim dxxpro As Double
    Dim dyypro As Double
    Dim dcotapro As Double
    Dim dpkini As Double
    Dim dpkfin As Double
    Dim ymin As Double
    Dim ymax As Double
    Dim xmin As Double
    Dim xmax As Double

    Dim xminventa As Double
    Dim xmaxventa As Double
    Dim yminventa As Double
    Dim ymaxventa As Double
    Dim xminpun As Double
    Dim xmaxpun As Double
    Dim yminpun As Double
    Dim ymaxpun As Double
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

    Dim numfichasc As Integer
    Dim posicio As Integer
    Dim valorrueda As Integer
    Dim valorruedaant As Integer

    Dim conta As Integer
    ''' <summary>
    ''' String fields without an initializer start as Nothing, not as an empty string, so code that
    ''' reads them before they are assigned sees Nothing.
    ''' </summary>
    Dim lineatxt As String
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
    ''' VB array bounds are inclusive, so this holds 4001 rows (0 to 4000) by 4 columns (0 to 3). It
    ''' has the same row bound as matdibuplatip, so any row index valid here is also valid there.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double
    Dim matdibuplatip(4000) As Integer
    ''' <summary>
    ''' With no As clause, the type of pi depends on Option Infer and Option Strict: it is Double
    ''' when inference is on and Object otherwise.
    ''' </summary>
    Dim pi = Math.PI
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
    Dim frase29 As String


    '**/ Para dibujar puntos desde CODIFICACION
    Dim matnomcod(102000, 1) As String
    ''' <summary>
    ''' 102001 rows by 3 Double columns, about 2.4 MB (102001 × 3 × 8 bytes), allocated for each
    ''' form instance at construction. matvalxyzpro has the same size.
    ''' </summary>
    Dim matvalxyz(102000, 2) As Double
    Dim matnomcodpro(102000, 1) As String
    Dim matvalxyzpro(102000, 2) As Double
    ''' <summary>
    ''' 102001 rows by 8 Double columns, about 6.5 MB (102001 × 8 × 8 bytes). All four of these
    ''' arrays share the row bound 102000, so a row index that fits one of them fits all of them.
    ''' </summary>
    Dim matvalpk_d_tip_Az_R_A(102000, 7) As Double

    Dim facElipAGlobal As Double
    Dim facElipBGlobal As Double
    Dim facElipALocal As Double
    Dim facElipBLocal As Double
    Dim LatitudPositiva As Double
    Dim longitudPositiva As Double

    Dim tipoproyectadas As Double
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

    Dim dpk As Double
    Dim ddista As Double
    Dim dAz As Double

    Dim alist As New ArrayList

    ''' <summary>
    ''' Explicit initial values. fondoplantacargado, capturar and enseñafondo begin False, Npixels
    ''' begins at 20 and totcapas at 0 for every new instance.
    ''' </summary>
    Dim fondoplantacargado As Boolean = False
    Dim nomfondotot As String
    Dim nomfondo As String
    Dim cxx2mom As Double
    Dim cyy2mom As Double
    Dim cxx3mom As Double
    Dim cyy3mom As Double
    Dim capturar As Boolean = False
    Dim accionmom As Integer
    Dim Npixels As Integer = 20
    Dim distanciamedida As Double
    ''' <summary>
    ''' elemento and elementoeje are created once per form instance, so every use of them within a
    ''' form works on the same object.
    ''' </summary>
    Dim elemento As New regisfondo
    Dim enseñafondo As Boolean = False
    Dim xxpun As Double
    Dim yypun As Double
    Dim dista As Double
    Dim Xproyec As Double
    Dim Yproyec As Double
    Dim Ntrazo As Double
    Dim pkproyec As Double
    Dim Acimutproyec As Double
    Dim Radioproyec As Double
    Dim Paramproyec As Double
    Dim tipoelementproyec As Integer

    Dim elementoeje As New regismatplanta_proyec
    Dim alisteje As New ArrayList
    Dim toteje As Integer

    ''' <summary>
    ''' matcapas has 2001 slots (indices 0 to 2000), and each slot starts as Nothing.
    ''' </summary>
    Dim matcapas(2000) As String
    Dim totcapas As Integer = 0
    Dim totmediofondo As Integer

    ''' <summary>
    ''' Field initializers, including all array allocations, finish before InitializeComponent runs.
    ''' Control fields stay Nothing until InitializeComponent assigns them, so no control member can
    ''' be touched before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
