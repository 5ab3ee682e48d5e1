<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents pestaña1 As System.Windows.Forms.TabPage
    Friend WithEvents pestaña2 As System.Windows.Forms.TabPage
    Friend WithEvents pestaña3 As System.Windows.Forms.TabPage
    Friend WithEvents grupoTransVersa As System.Windows.Forms.GroupBox
    Friend WithEvents checkUTM As System.Windows.Forms.CheckBox
    Friend WithEvents comboDirecAcimut As System.Windows.Forms.ComboBox
    Friend WithEvents comboLonPos As System.Windows.Forms.ComboBox
    Friend WithEvents comboLadPos As System.Windows.Forms.ComboBox
    Friend WithEvents textFacEscala As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoE As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoN As System.Windows.Forms.TextBox
    Friend WithEvents comboLongitud As System.Windows.Forms.ComboBox
    Friend WithEvents textLonCentral As System.Windows.Forms.TextBox
    Friend WithEvents comboHemisferio As System.Windows.Forms.ComboBox
    Friend WithEvents textLadCentral As System.Windows.Forms.TextBox
    Friend WithEvents textZona As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Huso1 As System.Windows.Forms.ComboBox
    Friend WithEvents labelHuso1 As System.Windows.Forms.Label
    Friend WithEvents grupoLambert1 As System.Windows.Forms.GroupBox
    Friend WithEvents comboDirecAcimut1sp As System.Windows.Forms.ComboBox
    Friend WithEvents comboLonPos1sp As System.Windows.Forms.ComboBox
    Friend WithEvents comboLadPos1sp As System.Windows.Forms.ComboBox
    Friend WithEvents textFacEscala1sp As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoE1sp As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoN1sp As System.Windows.Forms.TextBox
    Friend WithEvents comboLongitud1sp As System.Windows.Forms.ComboBox
    Friend WithEvents textLonCentral1sp As System.Windows.Forms.TextBox
    Friend WithEvents comboHemisferio1sp As System.Windows.Forms.ComboBox
    Friend WithEvents textLadCentral1sp As System.Windows.Forms.TextBox
    Friend WithEvents comboLocalizacion1sp As System.Windows.Forms.ComboBox
    Friend WithEvents textZona1sp As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents grupoLambert2 As System.Windows.Forms.GroupBox
    Friend WithEvents textParalelo22sp As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents comboLonPos2sp As System.Windows.Forms.ComboBox
    Friend WithEvents comboLadPos2sp As System.Windows.Forms.ComboBox
    Friend WithEvents textParalelo12sp As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoE2sp As System.Windows.Forms.TextBox
    Friend WithEvents textFalsoN2sp As System.Windows.Forms.TextBox
    Friend WithEvents comboLongitud2sp As System.Windows.Forms.ComboBox
    Friend WithEvents textLonCentral2sp As System.Windows.Forms.TextBox
    Friend WithEvents comboHemisferio2sp As System.Windows.Forms.ComboBox
    Friend WithEvents textLadCentral2sp As System.Windows.Forms.TextBox
    Friend WithEvents comboLocalizacion2sp As System.Windows.Forms.ComboBox
    Friend WithEvents textZona2sp As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents ComboProyec As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHemi1 As System.Windows.Forms.Label
    Friend WithEvents Hemi1 As System.Windows.Forms.ComboBox
    Friend WithEvents comboLocalizacion As System.Windows.Forms.ComboBox
    Friend WithEvents labelUTM As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents grupoA As System.Windows.Forms.GroupBox
    Friend WithEvents textSa As System.Windows.Forms.TextBox
    Friend WithEvents textRotZa As System.Windows.Forms.TextBox
    Friend WithEvents textRotYa As System.Windows.Forms.TextBox
    Friend WithEvents textZa As System.Windows.Forms.TextBox
    Friend WithEvents textYa As System.Windows.Forms.TextBox
    Friend WithEvents textXa As System.Windows.Forms.TextBox
    Friend WithEvents labelSa As System.Windows.Forms.Label
    Friend WithEvents labelRotZa As System.Windows.Forms.Label
    Friend WithEvents textRotXa As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents labelRotYa As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents labelRotXa As System.Windows.Forms.Label
    Friend WithEvents grupoDE As System.Windows.Forms.GroupBox
    Friend WithEvents textSde As System.Windows.Forms.TextBox
    Friend WithEvents textRotZde As System.Windows.Forms.TextBox
    Friend WithEvents textRotYde As System.Windows.Forms.TextBox
    Friend WithEvents textZde As System.Windows.Forms.TextBox
    Friend WithEvents textYde As System.Windows.Forms.TextBox
    Friend WithEvents textXde As System.Windows.Forms.TextBox
    Friend WithEvents labelSde As System.Windows.Forms.Label
    Friend WithEvents labelRotZde As System.Windows.Forms.Label
    Friend WithEvents textRotXde As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents labelRotYde As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents labelRotXde As System.Windows.Forms.Label
    Friend WithEvents comboMetodo As System.Windows.Forms.ComboBox
    Friend WithEvents textDatum As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents comboDirecAcimut2sp As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents comboElipL As System.Windows.Forms.ComboBox
    Friend WithEvents comboElipG As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents textachatalocal As System.Windows.Forms.TextBox
    Friend WithEvents textBlocal As System.Windows.Forms.TextBox
    Friend WithEvents textAlocal As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents textachataglobal As System.Windows.Forms.TextBox
    Friend WithEvents textBglobal As System.Windows.Forms.TextBox
    Friend WithEvents textAglobal As System.Windows.Forms.TextBox
    Friend WithEvents labelSasign As System.Windows.Forms.Label
    Friend WithEvents labelRotzasign As System.Windows.Forms.Label
    Friend WithEvents labelRotyasign As System.Windows.Forms.Label
    Friend WithEvents labelRotxasign As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents labelSdesign As System.Windows.Forms.Label
    Friend WithEvents labelRotZdesign As System.Windows.Forms.Label
    Friend WithEvents labelRotydesign As System.Windows.Forms.Label
    Friend WithEvents labelRotxdesign As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents label63 As System.Windows.Forms.Label
    Friend WithEvents EditElipsoide As System.Windows.Forms.Button
    Friend WithEvents ContextMenuElip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuElipAñadir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuElipEliminar As System.Windows.Forms.ToolStripMenuItem

    'INICIOvariables para mensajes dependientes del idioma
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


    'Variables para el calculo automatico de Zona GK o UTM
    Dim INIzona As String
    Dim INIdatum As String
    Dim sep As Char

    'FINvariables para mensajes dependientes del idioma

    Dim oriElipL As String
    Dim oriAlocal As String
    Dim oriBlocal As String

    Dim oriProyec As String
    Dim oriUTM As String
    Dim oriHUSO As String
    Dim orizona As String
    Dim oriLocalizacion As String
    Dim oriLonCentral As String
    Dim oriLongitud As String
    Dim oriLatCentral As String
    Dim oriHemisferio As String
    Dim oriFalsoEste As String
    Dim oriFalsoNorte As String
    Dim oriFacEscala As String
    Dim oriLonPositiva As String
    Dim oriLatPositiva As String
    Dim oriDirecAcimut As String
    Dim oriParalelo1 As String
    Dim oriParalelo2 As String

    Dim oriDDatum As String
    Dim oriMetodo As String
    Dim oriXdeWGS84 As String
    Dim oriYdeWGS84 As String
    Dim oriZdeWGS84 As String
    Dim oriRotXdeWGS84 As String
    Dim oriRotYdeWGS84 As String
    Dim oriRotZdeWGS84 As String
    Dim oriSdeWGS84 As String

    Dim oriXaWGS84 As String
    Dim oriYaWGS84 As String
    Dim oriZaWGS84 As String
    Dim oriRotXaWGS84 As String
    Dim oriRotYaWGS84 As String
    Dim oriRotZaWGS84 As String
    Dim oriSaWGS84 As String

    Dim datosInicialesGuardados As Boolean

    Dim AAboton As String
    Dim AAedit As String
End Class
