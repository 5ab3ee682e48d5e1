' Partial Windows Forms designer class for a form built around a PictureBox, a Panel holding a
' CheckedListBox, a ToolStrip of file, layer, zoom, measure, DXF, configuration and capture
' buttons, and a StatusStrip of paired info/text labels with a progress bar. Alongside the
' controls it declares the form's working state: coordinate extents, scale and increment values, a
' layer-name array with a counter, coordinate and text scratch fields, and mode flags.
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the controls, so every WithEvents control field stays Nothing
    ''' until this call returns. Field initializers such as the ArrayList and the flag defaults have
    ''' already run by then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Form is disposed even if disposing the component container
        ' throws.
        Try
            ' The container is only disposed on an explicit Dispose, not from a finalizer, and is
            ' skipped when it was never created.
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
    ''' WithEvents lets handlers be attached through Handles clauses, and reassigning the field
    ''' moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ventaplan As System.Windows.Forms.PictureBox

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolFichero As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLabelCapas As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Tooldesplegarcapas As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolDesmarcaTot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolMarcaTot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolZoomMenos As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomMas As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomTot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolZoomVentana As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolMedir As System.Windows.Forms.ToolStripButton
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
    Friend WithEvents ToolCaptura As System.Windows.Forms.ToolStripButton
    Friend WithEvents dinamicDist As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level strings with no initializer start as Nothing, not as empty strings.
    ''' </summary>
    Private AAboton As String, AAlupamenos As String
    Private AAlupamas As String, AAlupaventa As String
    Private AAlupatot As String, AAmano As String, AAconfigura As String, AADXF As String, AAmedir As String, AAfichero As String, AAcaptura As String, AAcaptura2 As String

    Dim frase0 As String, frase1 As String, frase2 As String, frase3 As String, frase4 As String, frase5 As String, frase6 As String
    ''' <summary>
    ''' Integer fields declared with Dim at class level are Private and start at 0.
    ''' </summary>
    Dim numfichasc As Integer, posicio As Integer, valorrueda As Integer, valorruedaant As Integer, conta As Integer
    Dim numfichmedio As Integer, zoomant As Integer
    Dim nomfondotot As String, fondoplantacargado As Boolean = False
    ''' <summary>
    ''' Created when the form is constructed, before InitializeComponent runs.
    ''' </summary>
    Dim alist As New ArrayList
    Dim totmediofondo As Integer
    ''' <summary>
    ''' Every extent starts at 0, so any scale derived from them before they are assigned would
    ''' divide by a zero width or height.
    ''' </summary>
    Dim xmin, ymin, xmax, ymax, xminplan, xmaxplan, yminplan, ymaxplan, xminfijo, xmaxfijo, yminfijo, ymaxfijo, xminventa, xmaxventa, yminventa, ymaxventa As Double
    Dim escalatot, escala, increx, increy, increxx, increyy As Double
    ''' <summary>
    ''' A field declared without an As clause is typed Object, so pi holds a boxed Double.
    ''' matcapas(2000) allocates 2001 slots, indices 0 to 2000, and totcapas starts at 0.
    ''' </summary>
    Dim pi = Math.PI, matcapas(2000) As String, totcapas As Integer = 0
    Dim incremento, colocap As Integer, cap, linea As String, xx1e, yy1e, zz1e, xx2e, yy2e, zz2e As Double
    Dim numfichdxf, numvertices As Integer, nombrecap As String
    ''' <summary>
    ''' The xx1p, yy1p and zz1p companions are Strings, while xx1 to zz2 are Doubles.
    ''' </summary>
    Dim xx1, xx2, yy1, yy2, zz1, zz2 As Double, xx1p, yy1p, zz1p As String, incli, s As Double, texto As String
    Dim colorcapa As Integer, distanciamedida, angulcen As Double, accionmom As Integer
    Dim cxx2mom, cyy2mom, cxx3mom, cyy3mom As Double, capturar As Boolean = False
    ''' <summary>
    ''' Npixels starts at 20, and enseñafondo and capturar both start False.
    ''' </summary>
    Dim Npixels As Integer = 20, enseñafondo As Boolean = False
    Dim elemento As Modul_variables.regisfondo
End Class
