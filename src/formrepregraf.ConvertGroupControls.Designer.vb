Partial Class formrepregraf
    Inherits System.Windows.Forms.Form

    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents grupconvertir2 As System.Windows.Forms.GroupBox
    Friend WithEvents graficsec2 As System.Windows.Forms.Button
    Friend WithEvents nomperalte2 As System.Windows.Forms.Label
    Friend WithEvents nomseccion2 As System.Windows.Forms.Label
    Friend WithEvents nomalzado2 As System.Windows.Forms.Label
    Friend WithEvents nomplanta2 As System.Windows.Forms.Label
    Friend WithEvents verperalte2 As System.Windows.Forms.Button
    Friend WithEvents verseccion2 As System.Windows.Forms.Button
    Friend WithEvents veralzado2 As System.Windows.Forms.Button
    Friend WithEvents verplanta2 As System.Windows.Forms.Button
    Friend WithEvents eligeperalte2 As System.Windows.Forms.Button
    Friend WithEvents eligeseccion2 As System.Windows.Forms.Button
    Friend WithEvents eligealzado2 As System.Windows.Forms.Button
    Friend WithEvents eligeplanta2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents formatoeje As System.Windows.Forms.ComboBox
    Friend WithEvents Checkpe As System.Windows.Forms.CheckBox
    Friend WithEvents Checkse As System.Windows.Forms.CheckBox
    Friend WithEvents Checkal As System.Windows.Forms.CheckBox
    Friend WithEvents Checkpl As System.Windows.Forms.CheckBox
    Friend WithEvents dialogosalvaplanta2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogosalvaalzado2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogosalvaseccion2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogosalvaperalte2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents proceso As System.Windows.Forms.Label
    Friend WithEvents grupconvertir3 As System.Windows.Forms.GroupBox
    Friend WithEvents graficsec3 As System.Windows.Forms.Button
    Friend WithEvents nomjob As System.Windows.Forms.Label
    Friend WithEvents verplanta3 As System.Windows.Forms.Button
    Friend WithEvents eligeplanta3 As System.Windows.Forms.Button
    Friend WithEvents intervalopk As System.Windows.Forms.TextBox
    Friend WithEvents nomctra As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents graficplan2 As System.Windows.Forms.Button
    Friend WithEvents graficplan3 As System.Windows.Forms.Button
    Friend WithEvents graficalza2 As System.Windows.Forms.Button
    Friend WithEvents graficalza3 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grupconvertir4 As System.Windows.Forms.GroupBox
    Friend WithEvents graficalza4 As System.Windows.Forms.Button
    Friend WithEvents graficplan4 As System.Windows.Forms.Button
End Class
