Partial Class formconvereje
    Inherits System.Windows.Forms.Form

    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents proceso As System.Windows.Forms.Label
    Friend WithEvents grupconvertir3 As System.Windows.Forms.GroupBox
    Friend WithEvents verplanta3 As System.Windows.Forms.Button
    Friend WithEvents eligeplanta3 As System.Windows.Forms.Button
    Friend WithEvents intervalopk As System.Windows.Forms.TextBox
    Friend WithEvents nomctra As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grupconvertir2 As System.Windows.Forms.GroupBox
    Friend WithEvents verperalte2 As System.Windows.Forms.Button
    Friend WithEvents verseccion2 As System.Windows.Forms.Button
    Friend WithEvents veralzado2 As System.Windows.Forms.Button
    Friend WithEvents verplanta2 As System.Windows.Forms.Button
    Friend WithEvents eligeperalte2 As System.Windows.Forms.Button
    Friend WithEvents eligeseccion2 As System.Windows.Forms.Button
    Friend WithEvents eligealzado2 As System.Windows.Forms.Button
    Friend WithEvents eligeplanta2 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents formatofin As System.Windows.Forms.ComboBox
    Friend WithEvents progreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents conversion As System.Windows.Forms.Button
    Friend WithEvents grupconvertir As System.Windows.Forms.GroupBox
    Friend WithEvents editperalte As System.Windows.Forms.Button
    Friend WithEvents eligeperalte As System.Windows.Forms.Button
    Friend WithEvents editseccion As System.Windows.Forms.Button
    Friend WithEvents eligeseccion As System.Windows.Forms.Button
    Friend WithEvents editalzado As System.Windows.Forms.Button
    Friend WithEvents eligealzado As System.Windows.Forms.Button
    Friend WithEvents editplanta As System.Windows.Forms.Button
    Friend WithEvents eligeplanta As System.Windows.Forms.Button
    Friend WithEvents Checkperalte As System.Windows.Forms.CheckBox
    Friend WithEvents Checkseccion As System.Windows.Forms.CheckBox
    Friend WithEvents Checkalzado As System.Windows.Forms.CheckBox
    Friend WithEvents Checkplanta As System.Windows.Forms.CheckBox
    Friend WithEvents formato As System.Windows.Forms.GroupBox
    Friend WithEvents formatoini As System.Windows.Forms.ComboBox
    Friend WithEvents dialogosalvaplanta2 As System.Windows.Forms.SaveFileDialog

End Class
