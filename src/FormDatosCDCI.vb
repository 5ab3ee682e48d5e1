' Partial designer half of a Windows Forms dialog that declares its controls and the working state
' its event handlers share. The constructor runs InitializeComponent, and Dispose releases the
' designer's component container before the base form cleans up. Two DataGridView controls, with
' their columns, file open and save dialogs, a progress bar, buttons, labels, a help list and a
' context menu are all WithEvents fields, so Handles clauses elsewhere in the partial class can
' bind to them. Below them, form-level collections, ACU objects, tolerances, message strings, unit
' names and a large string matrix keep state alive between handler calls for the life of the form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control fields are declared without New, so they stay Nothing until InitializeComponent
    ''' assigns them; it must run before any handler or other code touches a control.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, and managed objects must not
        ' be touched, so the container is only disposed on an explicit Dispose. The Nothing check
        ' covers a form whose designer code registered no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whichever branch was taken, so the form's window handle and
        ' child controls are released even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods declare Handles on these fields, and Friend makes the
    ''' controls reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents nomACU As System.Windows.Forms.Label
    Friend WithEvents eligeACU As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GridEst As System.Windows.Forms.DataGridView
    Friend WithEvents dialogoACU As System.Windows.Forms.OpenFileDialog
    Friend WithEvents progreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents dialogoSalva As System.Windows.Forms.SaveFileDialog
    Friend WithEvents indicaKPrisma As System.Windows.Forms.Label
    Friend WithEvents config As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GridPunt As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textK As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents aplicar As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The menu items and the NuevoValor text box below are declared as separate fields, so
    ''' handlers can reference each entry directly.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TodosLosPuntos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PuntosSeleccionados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SoloEste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NuevoValor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TodosLosPuntosColumna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ayuda As System.Windows.Forms.Button
    Friend WithEvents ListAyuda As System.Windows.Forms.ListBox
    Friend WithEvents desmarcaTot As System.Windows.Forms.Button
    Friend WithEvents marcaTot As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the only checkbox column, and every other grid column is a plain text column.
    ''' </summary>
    Friend WithEvents Column33 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column31 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' These are Microsoft.VisualBasic.Collection objects, which are 1-based and hold untyped
    ''' Object items, so reads need casts and loops must start at index 1.
    ''' </summary>
    Dim ListaEst As New Collection
    Dim ListaPtos As New Collection
    Dim listaOrig As New Collection
    Dim ListaMedia As New Collection
    Dim lista As New Collection
    Dim ListaAuxiliar As New Collection

    ''' <summary>
    ''' These objects are created once, when the form is constructed, and are shared by every
    ''' handler rather than rebuilt per call.
    ''' </summary>
    Dim EstacionACU As New ACU_Estacion
    Dim PuntoACU As New ACU_Pto
    Dim PtoNuevo As New ACU_Pto

    Dim ListaPtos_ACU As New ArrayList

    Dim Punto_ACU As New ACU_Pto_CDCI

    Dim Observaciones As Integer
    Dim ObservacionActual As Integer

    Dim nomfichACU As String
    Dim nomfichSalva As String
    Dim tipofich As String

    Dim ultimadireccionCDCI As String

    Dim aplicaconstprisma As Boolean
    ''' <summary>
    ''' In VB.NET a single As clause types every name in the list, so all three tolerances are
    ''' Double and start at 0.
    ''' </summary>
    Dim TolDist, TolHz, TolV As Double

    ''' <summary>
    ''' All nine names are String and start as Nothing, not as empty strings.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7, frase8 As String

    Dim fraseA1, fraseA2, fraseA3, fraseA4, fraseA5, fraseA6, fraseA7, fraseA8, fraseA9, fraseA10 As String

    'VARIABLES PARA SEGURIDAD DE DATOS
    Dim presionactual, temperaturaactual, Konstanteactual As Double
    Dim Estacionactual As String
    Dim Iactual, Mprismaactual, Kprismaactual As Double
    Dim referenciaOmision As String

    'PARA EL RESUMEN PARA CALCULO MERO

    Dim cuentaresumen As Integer
    ''' <summary>
    ''' The bounds are inclusive, so the matrix has 15001 rows (0 to 15000) by 15 columns (0 to 14)
    ''' and is allocated with the form. Any index past 15000 throws IndexOutOfRangeException.
    ''' </summary>
    Dim matResumen(15000, 14) As String

    Dim unidadAngulos, unidadDistancia, unidadPresion, unidadTemperatura As String
    Dim ordenEjes As String

    Dim gridpuntcargado As Boolean = False

    Dim numceldasselec As Integer

    ''' <summary>
    ''' Starting as an empty string rather than Nothing lets string members be called on it before
    ''' its first assignment.
    ''' </summary>
    Dim modocambio As String = ""

    Dim valoranterior As String = ""

    Dim completado As Boolean = False

End Class
