Partial Class FormMallas
    Inherits System.Windows.Forms.Form

    Friend WithEvents Textgradolon2 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents combogrados2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combogrados3 As System.Windows.Forms.ComboBox
    Friend WithEvents progreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents nomfichorigen As System.Windows.Forms.Label
    Friend WithEvents eligeorigen As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents textncol2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nomfichgenerado As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents opciontab As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncoma As System.Windows.Forms.RadioButton
    Friend WithEvents opcionespa As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dialogoINmalla As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoOUTmalla As System.Windows.Forms.SaveFileDialog
    Friend WithEvents proces As System.Windows.Forms.Label
    Friend WithEvents textnfil2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents esqui2 As System.Windows.Forms.Label
    Friend WithEvents esqui1 As System.Windows.Forms.Label
    Friend WithEvents esquiSI As System.Windows.Forms.RadioButton
    Friend WithEvents esquiII As System.Windows.Forms.RadioButton
    Friend WithEvents esquiID As System.Windows.Forms.RadioButton
    Friend WithEvents esquiSD As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents opciontab2 As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncoma2 As System.Windows.Forms.RadioButton
    Friend WithEvents opcionespa2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents esquisal2 As System.Windows.Forms.Label
    Friend WithEvents esquisal1 As System.Windows.Forms.Label
    Friend WithEvents esquisalSI As System.Windows.Forms.RadioButton
    Friend WithEvents esquisalII As System.Windows.Forms.RadioButton
    Friend WithEvents esquisalID As System.Windows.Forms.RadioButton
    Friend WithEvents esquisalSD As System.Windows.Forms.RadioButton
End Class
