' Declares a designer-managed Windows Forms dialog: its control fields, the form-level working
' variables and fixed-size arrays that the form's methods share, a constructor and a Dispose
' override. The constructor calls InitializeComponent, which creates the controls and assigns them
' to these fields. Because each control field is WithEvents, handler methods can bind to it with
' Handles clauses. Dispose releases the components container and then the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields re-attach any Handles-bound handlers whenever a new control is assigned,
    ''' so replacing one keeps its events wired.
    ''' </summary>
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents grupodxf As System.Windows.Forms.GroupBox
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
    Friend WithEvents grupogrid As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents comboejey As System.Windows.Forms.ComboBox
    Friend WithEvents comboejex As System.Windows.Forms.ComboBox
    Friend WithEvents mostrargrid As System.Windows.Forms.CheckBox
    Friend WithEvents textescala As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents grupocartografia As System.Windows.Forms.GroupBox
    Friend WithEvents eligefondo As System.Windows.Forms.Button
    Friend WithEvents nomDXFimport As System.Windows.Forms.Label
    Friend WithEvents importar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dialogofondo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents opcionpunto As System.Windows.Forms.RadioButton
    Friend WithEvents opcionaspa As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncruz As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Instance fields keep their values between event calls and start at zero or Nothing for each
    ''' new form.
    ''' </summary>
    Dim numfichdxf, numverti, colocap, cuenta, incremento As Integer
    Dim cap, linea, xx1p, yy1p, zz1p, xx2p, yy2p, zz2p, nombrecap, nomgentot, texto, radiop, anginip, angfinp As String
    Dim xx1, xx2, yy1, yy2, zz1, zz2, xx1e, xx2e, yy1e, yy2e, zz1e, zz2e, ang1, ang2, radioarc, factor As Double
    Dim escala, s, incli As Single
    Dim frase0, frase1, frase2, frase3, frase4 As String
    ''' <summary>
    ''' VB array bounds are inclusive upper indices, so this is 4001 rows by 4 columns (0..4000,
    ''' 0..3); any index past those raises IndexOutOfRangeException.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double
    ''' <summary>
    ''' Has the same row bound as matdibupla, 0 to 4000.
    ''' </summary>
    Dim matdibuplatip(4000) As Integer
    Dim AAboton, AAcarpeta As String
    ''' <summary>
    ''' String elements start as Nothing, not as empty strings, until assigned.
    ''' </summary>
    Dim matnomcod(102000, 1) As String
    ''' <summary>
    ''' 102001 rows by 6 columns gives 612006 Doubles, about 4.9 MB, allocated each time the form is
    ''' constructed.
    ''' </summary>
    Dim matvalxyz(102000, 5) As Double
    Dim dimensio As Integer

    ''' <summary>
    ''' Control fields stay Nothing until InitializeComponent runs, so nothing may touch them before
    ''' this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if components.Dispose throws.
        Try
            ' When disposing is False, managed objects are left alone; components is Nothing if no
            ' container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
