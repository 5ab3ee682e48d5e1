Partial Class formconvereje
    Inherits System.Windows.Forms.Form

    Friend WithEvents dialogosalvaalzado2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dialogosalvaseccion2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dialogosalvaperalte2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dialogoplanta As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoalzado As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoseccion As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoperalte As System.Windows.Forms.OpenFileDialog
    Friend WithEvents nomplanta As System.Windows.Forms.Label
    Friend WithEvents nomseccion As System.Windows.Forms.Label
    Friend WithEvents nomalzado As System.Windows.Forms.Label
    Friend WithEvents nomperalte As System.Windows.Forms.Label
    Friend WithEvents nomseccion2 As System.Windows.Forms.Label
    Friend WithEvents nomalzado2 As System.Windows.Forms.Label
    Friend WithEvents nomplanta2 As System.Windows.Forms.Label
    Friend WithEvents nomperalte2 As System.Windows.Forms.Label
    Friend WithEvents nomjob As System.Windows.Forms.Label
    Friend WithEvents Checktalud As System.Windows.Forms.CheckBox
    Friend WithEvents graficsec2 As System.Windows.Forms.Button
    Friend WithEvents graficsec3 As System.Windows.Forms.Button
    Friend WithEvents graficplan2 As System.Windows.Forms.Button
    Friend WithEvents graficplan3 As System.Windows.Forms.Button
    Friend WithEvents graficalza2 As System.Windows.Forms.Button
    Friend WithEvents graficalza3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Labelplan As System.Windows.Forms.Label
    Friend WithEvents tipapliplan As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents eligeplanta4 As System.Windows.Forms.Button
    Friend WithEvents verplanta4 As System.Windows.Forms.Button
    Friend WithEvents nomjob4 As System.Windows.Forms.Label
    Friend WithEvents graficsec4 As System.Windows.Forms.Button
    Friend WithEvents graficplan4 As System.Windows.Forms.Button
    Friend WithEvents graficalza4 As System.Windows.Forms.Button
    Friend WithEvents grupconvertir4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grupconverEnUnic As System.Windows.Forms.GroupBox
    Friend WithEvents editEjeUnic As System.Windows.Forms.Button
    Friend WithEvents nomEjeUnic As System.Windows.Forms.Label
    Friend WithEvents eligeEjeUnic As System.Windows.Forms.Button
    Friend WithEvents rotul As System.Windows.Forms.Label
    Friend WithEvents dialogoEjeUnic As System.Windows.Forms.OpenFileDialog
End Class
