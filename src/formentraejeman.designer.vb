<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formentraejeman
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grupo2 As System.Windows.Forms.GroupBox
    Friend WithEvents oprecta As System.Windows.Forms.RadioButton
    Friend WithEvents opcloto As System.Windows.Forms.RadioButton
    Friend WithEvents oppkini As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Labellon As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents opcircu As System.Windows.Forms.RadioButton
    Friend WithEvents Textclot As System.Windows.Forms.TextBox
    Friend WithEvents Textrad As System.Windows.Forms.TextBox
    Friend WithEvents Textlon As System.Windows.Forms.TextBox
    Friend WithEvents Textacimut As System.Windows.Forms.TextBox
    Friend WithEvents Texty As System.Windows.Forms.TextBox
    Friend WithEvents Textx As System.Windows.Forms.TextBox
    Friend WithEvents Textpk As System.Windows.Forms.TextBox
    Friend WithEvents insertar As System.Windows.Forms.Button
    Friend WithEvents dialogoplanta As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoguarda As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents oplon As System.Windows.Forms.RadioButton
    Friend WithEvents oppksal As System.Windows.Forms.RadioButton
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Colum3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents zoomventana As System.Windows.Forms.Button
    Friend WithEvents zoomdespla As System.Windows.Forms.Button
    Friend WithEvents zoommenos As System.Windows.Forms.Button
    Friend WithEvents zoomtot As System.Windows.Forms.Button
    Friend WithEvents zoommas As System.Windows.Forms.Button
    Friend WithEvents grupo3 As System.Windows.Forms.GroupBox
    Friend WithEvents nombrefich As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ventaplan As System.Windows.Forms.PictureBox
    Friend WithEvents dialogofondo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NuevoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuardarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuardarComoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolEditar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBorrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCartoLongi As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportarCartografíaDeFondoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarDXFtoolMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolCoordenadas As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolProgres1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolProceso1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolDeshacer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolRehacer As System.Windows.Forms.ToolStripButton
    Friend WithEvents graficgridEje As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents separador As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents graficgridcarto As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolInfo4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolInfo1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolText1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dinamicDist As System.Windows.Forms.Label

    Private totmedio As Integer
    Private numfichmedio As Integer
    Private totregistro As Integer
    Private registroselec As Integer
    Private lonregmedio As Integer
    Private regmedioplan As New Modul_variables.regismedioplanta
    Private modoeditar As Boolean
    Private cambios As Boolean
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
    Private frase25 As String
    Private frase26 As String
    Private frase27 As String
    Private frase28 As String
    Private frase29 As String
    Private frase30 As String
    Private frase31 As String
    Private frase32 As String
    Private frase33 As String
    Private ymin As Double
    Private ymax As Double
    Private xmin As Double
    Private xmax As Double
    Private xminventa As Double
    Private xmaxventa As Double
    Private yminventa As Double
    Private ymaxventa As Double
    Private xminplan As Double
    Private xmaxplan As Double
    Private yminplan As Double
    Private ymaxplan As Double
    Private increx As Double
    Private increy As Double
    Private increxx As Double
    Private increyy As Double
    Private xminfijo As Double
    Private yminfijo As Double
    Private xmaxfijo As Double
    Private ymaxfijo As Double
    Private escala As Double
    Private escalatot As Double
    Private matdibupla(4000, 3) As Double
    Private matdibuplatip(4000) As Integer
    Private conta As Integer
    Private zoomant As Integer
    Private valcombopk As Double
    Private salirclosed As Boolean
    Private registroselecEdit As Integer
    Private directodobleclick As Boolean
    Private alist As New System.Collections.ArrayList
    Private nomfondotot As String
    Private fondoplantacargado As Boolean = False
    Private xminfondo As Double
    Private yminfondo As Double
    Private xmaxfondo As Double
    Private ymaxfondo As Double
    Private AAboton As String
    Private AAconfigura As String
    Private AADXF As String
    Private AAfichero As String
    Private AAeditar As String
    Private AAborrar As String
    Private AAcartolongi As String
    Private AAdeshacer As String
    Private AArehacer As String
    Private AAmedir As String
    Private AAcaptura As String
    Private AAcaptura2 As String
    Private recienguardado As Boolean = False
    Private cerrarformulario As Boolean = True
    Private sep As Char
    Private ARlist As New System.Collections.ArrayList
    Private elementoAR As Modul_variables.regisplantaAvRe
    Private posicionAR As Integer
    Private alisteje As New System.Collections.ArrayList
    Private pi As Object = 3.141592653589793
    Private xx1Carto As Double
    Private yy1Carto As Double
    Private xx2Carto As Double
    Private yy2Carto As Double
    Private versecmentoCarto As Boolean = False
    Private toteje As Integer
    Private elementoeje As New Modul_variables.regismatplanta_proyec
    Private xxpun As Double
    Private yypun As Double
    Private dista As Double
    Private Xproyec As Double
    Private Yproyec As Double
    Private pkproyec As Double
    Private Acimutproyec As Double
    Private Radioproyec As Double
    Private Paramproyec As Double
    Private Ntrazo As Integer
    Private tipoelementproyec As Integer
    Private secmentoselec As Integer = -1
    Private elemento As New Modul_variables.regisfondo
    Private Npixels As Integer = 20
    Private enseñafondo As Boolean = False
    Private totcapas As Integer
    Private matcapas(2000) As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
