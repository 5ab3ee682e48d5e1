' Declares the state of a Windows Forms form: toolbar buttons, context-menu and drop-down items,
' status-bar labels, a progress bar and a file dialog held as WithEvents fields, plus counters,
' flags, bounds, scale values and arrays that the form's members share. The constructor runs
' InitializeComponent before anything else. Dispose releases the designer component container and
' then hands off to the base form. No field here is Shared, so two open copies of the form keep
' separate state.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any method that declares Handles on one of them is
    ''' attached when the field is assigned and detached if the field is reassigned. Until it is
    ''' assigned, each field is Nothing and raises no events.
    ''' </summary>
    Friend WithEvents GuardarComoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolEditar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBorrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolImportLongi As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDXF As System.Windows.Forms.ToolStripButton
    Friend WithEvents dialogoplanta As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolDeshacer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolRehacer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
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
    ''' <summary>
    ''' Despite its name, MenuStrip1 is a ContextMenuStrip, which pops up on demand rather than
    ''' docking like a menu bar.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AñadirLongitudinalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubstituirLongitudinalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminarLongitudinalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolImportLongitudinal As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AñadirLonToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubstituirLonToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EliminarLonToolStrip As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Numeric fields start at zero and Boolean fields at False unless they have an initializer, so
    ''' code that reads them before assigning them sees those defaults.
    ''' </summary>
    Dim totmedio As Integer
    Dim numfichmedio As Integer
    Dim totregistro As Integer
    Dim registroselec As Integer
    Dim lonregmedio As Integer
    Dim contamat As Integer
    Dim cambios As Boolean
    Dim modoeditar As Boolean

    Dim camino As String
    ''' <summary>
    ''' The field initializer creates this record, and VB runs field initializers before the
    ''' constructor body, so the record exists before InitializeComponent is called.
    ''' </summary>
    Dim regmedioalza As regismedioalza = New regismedioalza

    ''' <summary>
    ''' VB array bounds are inclusive upper indexes, so (300, 2) holds 301 rows by 3 columns, with
    ''' indexes 0 to 300 and 0 to 2.
    ''' </summary>
    Dim matsolapa(300, 2) As Double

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

    Dim xminalza As Double
    Dim xmaxalza As Double
    Dim yminalza As Double
    Dim ymaxalza As Double

    Dim xmin As Double
    Dim xmax As Double
    Dim ymin As Double
    Dim ymax As Double

    Dim xminventa As Double
    Dim xmaxventa As Double
    Dim yminventa As Double
    Dim ymaxventa As Double

    Dim xminfijo As Double
    Dim xmaxfijo As Double
    Dim yminfijo As Double
    Dim ymaxfijo As Double

    Dim escalatotx As Double
    Dim escalatoty As Double
    Dim escalax As Double
    Dim escalay As Double
    Dim escalaantx As Double
    Dim escalaanty As Double
    Dim increx As Double
    Dim increy As Double
    Dim increxx As Double
    Dim increyy As Double
    Dim escala As Double
    Dim cotabuscada As Double
    Dim zoomant As Double
    Dim totvertices As Integer
    ''' <summary>
    ''' Bounds are inclusive here as well: 2001 rows of 3 Doubles, so any row index of 2001 or above
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Dim matvertices(2000, 2) As Double
    Dim activaruedamouse As Boolean
    Dim relacionejes As Double
    Dim salirclosed As Boolean
    Dim registroselecEdit As Integer
    Dim directodobleclick As Boolean
    Dim AAboton As String
    Dim AAconfigura As String
    Dim AADXF As String
    Dim AAfichero As String
    Dim AAeditar As String
    Dim AAborrar As String
    Dim AAimportLongi As String
    Dim AAmedir As String
    Dim AAdeshacer As String
    Dim AArehacer As String
    Dim AAcaptura As String
    Dim AAcaptura2 As String
    Dim recienguardado As Boolean = False
    Dim cerrarformulario As Boolean = True
    Dim fondoalzacargado As Boolean = False
    ''' <summary>
    ''' Each form instance builds its own lists at construction, so they start empty rather than
    ''' Nothing.
    ''' </summary>
    Dim alist As New ArrayList()
    Dim alistLongi As New ArrayList()
    Dim nomfondotot As String
    Dim xminfondo As Double
    Dim yminfondo As Double
    Dim xmaxfondo As Double
    Dim ymaxfondo As Double
    Dim sep As Char

    ''' <summary>
    ''' ARlist is created at declaration like the lists above, while elementoAR and posicionAR are
    ''' only declared and keep their default values until assigned.
    ''' </summary>
    Dim ARlist As New ArrayList
    Dim elementoAR As regisalzadoAvRe
    Dim posicionAR As Integer
    Dim distanciamedida As Double
    Dim accionmom As Integer
    Dim cxx2mom As Double
    Dim cyy2mom As Double
    Dim cxx3mom As Double
    Dim cyy3mom As Double
    Dim capturar As Boolean = False
    Dim verlongitudinal As Boolean
    Dim Npixels As Integer = 20

    ''' <summary>
    ''' InitializeComponent must run first so that the designer-built controls exist before any
    ''' other setup touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose runs even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the container is left
            ' alone. The Nothing check covers the case where nothing was ever assigned to
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same flag is passed on so the base form releases its own resources in the
            ' matching mode.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
