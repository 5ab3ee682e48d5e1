' Declares a Windows Forms dialog made of a TabControl with four TabPage fields and many color
' buttons, one ColorDialog, check boxes, combo boxes, radio buttons paired with text boxes, and
' trackbars. The constructor builds these controls, Dispose releases them, and the private fields
' at the end hold values for the controls. All control fields are Nothing until
' InitializeComponent has run, so no code may touch a control before construction finishes.
' Control names repeat across groups with the endings p, s, a and pun, such as colfondop,
' colfondos, colfondoa and colfondopun, so a change to one group usually has a counterpart in the
' others.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCFG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must be the first call here because every WithEvents field below is
    ''' Nothing until it runs. Any code added to this constructor that reads a control has to go
    ''' after that call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is touched only when disposing is True, meaning the call came
        ' from Dispose() and not from the finalizer, where managed objects may already be gone. It
        ' can also be Nothing if no designer component needed it, so the null check keeps Dispose
        ' from throwing in that case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both branches so the form always releases its own window handle
        ' and child controls, even when there is no components container.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets handler methods attach to them with Handles clauses.
    ''' When a field is assigned a new control, the handlers move to the new instance. Friend access
    ''' lets other code in the same assembly read or set these controls directly.
    ''' </summary>
    Friend WithEvents GrupGrid As System.Windows.Forms.GroupBox
    Friend WithEvents ComboGridXp As System.Windows.Forms.ComboBox
    Friend WithEvents CheckGridp As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents aplicar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents colfondop As System.Windows.Forms.Button
    ''' <summary>
    ''' A single ColorDialog instance is held as a field, so any color button that opens it shares
    ''' its state, including the last chosen color, unless that state is reset before each
    ''' ShowDialog.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents colrejillap As System.Windows.Forms.Button
    Friend WithEvents coltramop As System.Windows.Forms.Button
    Friend WithEvents colejep As System.Windows.Forms.Button
    Friend WithEvents restablecerp As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    ''' <summary>
    ''' The TabControl and the four TabPage fields Plantas, Alzados, Secciones and Puntos are plain
    ''' containers. Renaming one of these fields also changes the name that any Handles clause or
    ''' outside Friend access has to use.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Plantas As System.Windows.Forms.TabPage
    Friend WithEvents Alzados As System.Windows.Forms.TabPage
    Friend WithEvents Secciones As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents restablecers As System.Windows.Forms.Button
    Friend WithEvents colrejillas As System.Windows.Forms.Button
    Friend WithEvents coltramos As System.Windows.Forms.Button
    Friend WithEvents colejes As System.Windows.Forms.Button
    Friend WithEvents colrasantes As System.Windows.Forms.Button
    Friend WithEvents colsuperficie As System.Windows.Forms.Button
    Friend WithEvents colfondos As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboGridXs As System.Windows.Forms.ComboBox
    Friend WithEvents Checkgrids As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each numfijo text box sits next to a pair of radio buttons named intervalo and nfijo with
    ''' the same ending. Within one container only one radio button of the pair can be checked, so
    ''' reading the pair gives a single choice.
    ''' </summary>
    Friend WithEvents numfijop As System.Windows.Forms.TextBox
    Friend WithEvents intervalop As System.Windows.Forms.RadioButton
    Friend WithEvents nfijop As System.Windows.Forms.RadioButton
    Friend WithEvents coltextpkp As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Checkpkp As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The identifier contains the letter ñ, which Visual Basic accepts in names. Any code that
    ''' refers to Combotamañotextp, Combotamañotextp2 or Combotamañotextpun must spell it exactly
    ''' the same way.
    ''' </summary>
    Friend WithEvents Combotamañotextp As System.Windows.Forms.ComboBox
    Friend WithEvents combofuentep As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numfijos As System.Windows.Forms.TextBox
    Friend WithEvents intervalos As System.Windows.Forms.RadioButton
    Friend WithEvents nfijos As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents restablecera As System.Windows.Forms.Button
    Friend WithEvents colrejillaa As System.Windows.Forms.Button
    Friend WithEvents colverticea As System.Windows.Forms.Button
    Friend WithEvents colrasantea As System.Windows.Forms.Button
    Friend WithEvents colpendientea As System.Windows.Forms.Button
    Friend WithEvents colfondoa As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents numfijoxa As System.Windows.Forms.TextBox
    Friend WithEvents intervaloa As System.Windows.Forms.RadioButton
    Friend WithEvents nfijoa As System.Windows.Forms.RadioButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboGridxa As System.Windows.Forms.ComboBox
    Friend WithEvents Checkgrida As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents numfijoya As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ComboGridya As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Checkpkp3 As System.Windows.Forms.CheckBox
    Friend WithEvents Combofuentep2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combotamañotextp2 As System.Windows.Forms.ComboBox
    Friend WithEvents Checkpkp2 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ComboNormales As System.Windows.Forms.ComboBox
    Friend WithEvents ComboMaestras As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextrelacionV As System.Windows.Forms.TextBox
    Friend WithEvents TextrelacionHz As System.Windows.Forms.TextBox
    Friend WithEvents Puntos As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents coliconopun As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents restablecerpun As System.Windows.Forms.Button
    Friend WithEvents colpunt As System.Windows.Forms.Button
    Friend WithEvents coltexcodic As System.Windows.Forms.Button
    Friend WithEvents coltexcota As System.Windows.Forms.Button
    Friend WithEvents coltexNP As System.Windows.Forms.Button
    Friend WithEvents colfondopun As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents colrejillapun As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents numfijopun As System.Windows.Forms.TextBox
    Friend WithEvents intervalopun As System.Windows.Forms.RadioButton
    Friend WithEvents nfijopun As System.Windows.Forms.RadioButton
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents CombogridXpun As System.Windows.Forms.ComboBox
    Friend WithEvents checkgridpun As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Checkvercodic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckverNP As System.Windows.Forms.CheckBox
    Friend WithEvents Combofuentepun As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Combotamañotextpun As System.Windows.Forms.ComboBox
    Friend WithEvents Checkvercota As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents opcionpunto As System.Windows.Forms.RadioButton
    Friend WithEvents opcionaspa As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncruz As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckFondo As System.Windows.Forms.CheckBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TrackBar returns an Integer Value between its Minimum and Maximum, and the three
    ''' visibilidadfondo fields further down are declared Integer to match.
    ''' </summary>
    Friend WithEvents TrackBarVisibilidad As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TrackBarVisibilidadpun As System.Windows.Forms.TrackBar
    Friend WithEvents CheckFondopun As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TrackBarVisibilidadalza As System.Windows.Forms.TrackBar
    Friend WithEvents CheckFondoalza As System.Windows.Forms.CheckBox
    Friend WithEvents colLongia As System.Windows.Forms.Button
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents colsuperficieselec As System.Windows.Forms.Button
    ''' <summary>
    ''' This declaration uses the short type name Label, unlike the fully qualified ones above. It
    ''' compiles only while System.Windows.Forms is imported for this file or project.
    ''' </summary>
    Friend WithEvents Label47 As Label

    ''' <summary>
    ''' Dim at class level makes these Private instance fields, so only code in this form can use
    ''' them. Until assigned, both Boolean fields are False, the numeric fields are 0 and the String
    ''' fields are Nothing.
    ''' </summary>
    Dim activagridpun, autogridpun As Boolean
    ''' <summary>
    ''' Declared Double so a grid spacing can hold a fractional value rather than being rounded to a
    ''' whole number.
    ''' </summary>
    Dim gridxypun As Double
    ''' <summary>
    ''' These six fields are Integer even where a control such as a check box would give a Boolean.
    ''' Code that copies a check box state into one of them has to convert it, because with Option
    ''' Strict On an implicit Boolean-to-Integer conversion will not compile.
    ''' </summary>
    Dim numfijolineaspun, tamtextopun, vertexcota, vertexNP, vertexcodic, iconopun As Integer
    ''' <summary>
    ''' This stays Nothing until assigned. String comparisons in Visual Basic treat Nothing as equal
    ''' to an empty string, but calling a method on it would throw.
    ''' </summary>
    Dim fuentepun As String
    ''' <summary>
    ''' These start at 0 on every new instance of the form, so stored values are not restored unless
    ''' code assigns them after construction.
    ''' </summary>
    Dim visibilidadfondo, visibilidadfondopun, visibilidadfondoalza As Integer    'valores del trackbar
    ''' <summary>
    ''' This is a String field owned by the form instance, so its value lasts between events for as
    ''' long as the form exists and starts as Nothing on each new instance.
    ''' </summary>
    Dim aaboton As String

End Class
