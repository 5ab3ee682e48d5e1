' Defines a Windows Forms dialog whose WithEvents fields hold buttons, labels, combo boxes, check
' and radio buttons, a text box, a progress bar, group boxes, a panel and save and open file
' dialogs. Alongside the controls it keeps per-instance working state: strings, doubles, singles,
' integers and two fixed-size arrays, all shared by every member of the class and kept between
' calls. The constructor builds the controls, and Dispose releases the component container before
' the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formdxf_plan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so any code that reads them
    ''' must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, when disposing is True; the
        ' Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in both cases, so the base form still frees its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to each control; assigning a new control to the field
    ''' moves the handlers to the new control.
    ''' </summary>
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grupocartografia As System.Windows.Forms.GroupBox
    Friend WithEvents eligefondo As System.Windows.Forms.Button
    Friend WithEvents nomDXFimport As System.Windows.Forms.Label
    Friend WithEvents importar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textescala As System.Windows.Forms.ComboBox
    Friend WithEvents grupogrid As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents comboejey As System.Windows.Forms.ComboBox
    Friend WithEvents comboejex As System.Windows.Forms.ComboBox
    Friend WithEvents mostrargrid As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ComboNormales As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaestras As System.Windows.Forms.ComboBox
    Friend WithEvents Checkpkp3 As System.Windows.Forms.CheckBox
    Friend WithEvents Checkpkp2 As System.Windows.Forms.CheckBox
    Friend WithEvents Checkpkp As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Grupodecimales As System.Windows.Forms.GroupBox
    Friend WithEvents deci3 As System.Windows.Forms.RadioButton
    Friend WithEvents deci2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texttamaño As System.Windows.Forms.TextBox
    Friend WithEvents grupodxf As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dialogofondo As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' These fields belong to the form instance and start at their type defaults: zero for numbers
    ''' and Nothing for strings. They keep their values across event handlers until the form is
    ''' recreated.
    ''' </summary>
    Dim numfichdxf As Integer  'Numero del archivo DXF
    Dim numverti As Integer 'Numero de vertices
    Dim colocap As Integer  'Posicion de la variable capa si tiene o no
    Dim cuenta As Integer  'Variable para seleccionar incremento de numero de punto
    Dim incremento As Integer  ' incremento de numero de punto
    Dim cap As String
    Dim linea As String
    Dim xx1p As String
    Dim yy1p As String
    Dim zz1p As String
    Dim xx2p As String
    Dim yy2p As String
    Dim zz2p As String
    Dim nombrecap As String
    Dim nomgentot As String
    Dim texto As String
    Dim radiop As String
    Dim anginip As String
    Dim angfinp As String
    'Declarar variables y matrices globales
    Dim xx1 As Double
    Dim xx2 As Double
    Dim yy1 As Double
    Dim yy2 As Double
    Dim zz1 As Double
    Dim zz2 As Double
    Dim xx1e As Double
    Dim xx2e As Double
    Dim yy1e As Double
    Dim yy2e As Double
    Dim zz1e As Double
    Dim zz2e As Double
    Dim ang1 As Double
    Dim ang2 As Double
    Dim radioarc As Double
    Dim factor As Double
    ''' <summary>
    ''' Single keeps about seven significant digits; in expressions that mix these with the Double
    ''' fields, they are widened to Double.
    ''' </summary>
    Dim escala As Single
    Dim s As Single
    Dim incli As Single
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 4001 rows (0 to 4000) by 4 columns (0 to 3),
    ''' all zero at start; an index of 4001 throws IndexOutOfRangeException.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double
    ''' <summary>
    ''' This also has 4001 entries, matching the row count of matdibupla, so one index can address
    ''' both arrays.
    ''' </summary>
    Dim matdibuplatip(4000) As Integer
    Dim AAboton As String
    Dim AAcarpeta As String

End Class
