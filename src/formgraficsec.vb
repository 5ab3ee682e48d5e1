' Declares the designer-managed part of a Windows Forms window and its private state. The designer
' part holds a picture box, a two-column data grid, four buttons, panels, a track bar, a font
' dialog, a label, a tool strip with a drop-down, combo box and buttons, and a status strip with
' labels and a progress bar. The constructor runs InitializeComponent before anything else, so
' every control field stays Nothing until that call returns. The remaining fields are counters,
' coordinate bounds, fixed-size Double and String arrays, and text fields. None of these has an
' initializer except the two in the capture region.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Both conditions must hold: components is disposed only on an explicit Dispose call
        ' (disposing True) and only when the container was created, so a finalizer-driven call or
        ' a form with no container components skips it without a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call sits outside the If so the form's own window handle and child controls are
        ' released on every path, including when disposing is False or components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls,
    ''' and assigning a new control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents ventasec As System.Windows.Forms.PictureBox
    Friend WithEvents graficgridsec As System.Windows.Forms.DataGridView
    Friend WithEvents primerasec As System.Windows.Forms.Button
    Friend WithEvents antsec As System.Windows.Forms.Button
    Friend WithEvents possec As System.Windows.Forms.Button
    Friend WithEvents ultimasec As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents columna1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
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

    ''' <summary>
    ''' Calling InitializeComponent first means any code added to this constructor can use the
    ''' controls only after this line.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Declaración variables"

    ''' <summary>
    ''' With no initializers, the Integer and Double fields here start at 0, the Boolean fields at
    ''' False and the String fields at Nothing until some method assigns them.
    ''' </summary>
    Private posimat As Integer
    Private numfichmedio As Integer 'num registros de la malla
    Private totcortes As Integer 'ncortes en maliila1.pv
    Private posicortes As Integer 'posició click línia dibuix perfil pk 
    Private zoomant As Integer
    Private zoomanterior As Integer
    Private totmedioalza As Integer
    Private numfichmedioalza As Integer
    ''' <summary>
    ''' VB array bounds are inclusive upper limits, so localpk holds 10001 rows of 4 columns,
    ''' indexes 0 to 10000 and 0 to 3. Any row counter such as nlistpk must stay within 0 to 10000.
    ''' </summary>
    Private localpk(10000, 3) As Double
    Private nlistpk As Integer
    ''' <summary>
    ''' matcortes has 301 rows of 4 Doubles and matcortesstr has 301 strings, so the same row index
    ''' 0 to 300 is valid in both.
    ''' </summary>
    Private matcortes(300, 3) As Double
    Private matcortesstr(300) As String
    ''' <summary>
    ''' Holds a single value of the Modul_variables.regismediosecc type rather than an array.
    ''' </summary>
    Private regmediosecc As Modul_variables.regismediosecc
    Private maximsec As Integer
    Private ordenD As Integer
    Private ordenI As Integer
    Private ordenDant As Integer
    Private ordenIant As Integer
    Private cuenta As Integer
    Private numfichmediosecc As Integer
    Private pk As Double
    Private cotarasan As Double
    ''' <summary>
    ''' Per the original note, a distance of 0 marks the axis line, so distai and distad are offsets
    ''' measured from that line.
    ''' </summary>
    Private distai As Double 'dist=0 línia eixe
    Private distad As Double
    Private cotai As Double
    Private cotad As Double
    Private pendiente As Double
    Private escala As Double 'escala px  coordenades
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
    Private codici As String
    Private codicd As String
    Private ordenDstr As String
    Private ordenIstr As String
    'matriz trabajo secciones
    Private matsecD(100, 2) As Double
    Private matsecI(100, 2) As Double
    Private matsecDcode(100) As String
    Private matsecIcode(100) As String
    Private procesadoD As Boolean
    Private procesadoI As Boolean
    'matriz lista pk form main
    Private matlistpk(10000, 3) As Double
    Private taludi As Integer
    Private taludd As Integer
    Private valorrueda As Integer
    Private valorruedaant As Integer
    Private xminfijotot As Double
    Private xmaxfijotot As Double
    Private posicio As Integer
    Private activaruedamouse As Boolean
    ''' <summary>
    ''' matalzalim holds 3001 rows of 2 Doubles (columns 0 and 1).
    ''' </summary>
    Private matalzalim(3000, 1) As Double
    ''' <summary>
    ''' matlistpkstr allows rows 0 to 1000 only, while matlistpk allows rows 0 to 10000. A row index
    ''' above 1000 is in range for matlistpk but not for this array.
    ''' </summary>
    Private matlistpkstr(1000, 3) As String
    ''' <summary>
    ''' matsec mirrors the 101 by 3 shape of matsecD and matsecI, and matsecstr gives one string per
    ''' row.
    ''' </summary>
    Private matsec(100, 2) As Double
    Private matsecstr(100) As String
    Private distastr As String
    Private codicstr As String
    ''' <summary>
    ''' These 42 String fields, frase0 through frase41, start as Nothing, so code that uses one
    ''' before it is assigned gets Nothing rather than text.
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
    Private frase25 As String
    Private frase26 As String
    Private frase27 As String
    Private frase28 As String
    Private frase29 As String
    Private frase30 As String
    Private frase31 As String
    Private frase32 As String
    Private frase33 As String
    Private frase34 As String
    Private frase35 As String
    Private frase36 As String
    Private frase37 As String
    Private frase38 As String
    Private frase39 As String
    Private frase40 As String
    Private frase41 As String
    ''' <summary>
    ''' These 12 String fields, AAboton through AAcaptura2, likewise start as Nothing until
    ''' assigned.
    ''' </summary>
    Private AAboton As String
    Private AAlupamenos As String
    Private AAlupamas As String
    Private AAlupaventa As String
    Private AAlupatot As String
    Private AAmano As String
    Private AAconfigura As String
    Private AAmedir As String
    Private AAfichero As String
    Private AADXF As String
    Private AAcaptura As String
    Private AAcaptura2 As String
    Private distanciamedida As Double
    ''' <summary>
    ''' accionmom starts at 0, and the four Double fields after it start at 0.0.
    ''' </summary>
    Private accionmom As Integer
    Private cxx2mom As Double
    Private cyy2mom As Double
    Private cxx3mom As Double
    Private cyy3mom As Double

#End Region

#Region "Captura de imágenes"

    ''' <summary>
    ''' These are the only fields given explicit initializers. They run before the constructor body,
    ''' so capturar is already False and Npixels is already 20 when InitializeComponent executes.
    ''' </summary>
    Private capturar As Boolean = False
    Private Npixels As Integer = 20


#End Region
    

End Class
