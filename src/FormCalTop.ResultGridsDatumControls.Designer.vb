Partial Class FormCalTop
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Friend WithEvents form1lblAngVert As System.Windows.Forms.Label
    Friend WithEvents form1lblM As System.Windows.Forms.Label
    Friend WithEvents form1lblDistGeo As System.Windows.Forms.Label

    Friend WithEvents form1Rbtn1CorrecAngRef As System.Windows.Forms.RadioButton
    Friend WithEvents form1Rbtn2CorrecAngRef As System.Windows.Forms.RadioButton
    Friend WithEvents form1LblCorrecAngRefK As System.Windows.Forms.Label
    Friend WithEvents form1txtCorrAngRefrK As System.Windows.Forms.TextBox
    Friend WithEvents form1ChkBoxCorrAngRef As System.Windows.Forms.CheckBox
    Friend WithEvents GrupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents entradatos As System.Windows.Forms.Button
    Friend WithEvents form1txtAngleHori As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents i_2 As System.Windows.Forms.TextBox
    Friend WithEvents AV_2 As System.Windows.Forms.TextBox
    Friend WithEvents m_2 As System.Windows.Forms.TextBox
    Friend WithEvents DG_2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents GridResultados As System.Windows.Forms.DataGridView
    Friend WithEvents marcaTot As System.Windows.Forms.Button
    Friend WithEvents desmarcaTot As System.Windows.Forms.Button
    Friend WithEvents GridPunt As System.Windows.Forms.DataGridView
    Friend WithEvents GridEst As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nomACU As System.Windows.Forms.Label
    Friend WithEvents eligeACU As System.Windows.Forms.Button
    Friend WithEvents progreso1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label19 As System.Windows.Forms.Label

    Friend WithEvents form1txtKprisma As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label

    Friend WithEvents GrupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboGeoide As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDatum As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Friend WithEvents ComboProyec As System.Windows.Forms.ComboBox
    Friend WithEvents ComboPais As System.Windows.Forms.ComboBox
    Friend WithEvents calculaReduccionArchivo As System.Windows.Forms.Button
    Friend WithEvents GrupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtZonaDC As System.Windows.Forms.Label
    Friend WithEvents txtProyeccionDC As System.Windows.Forms.Label
    Friend WithEvents txtPaisDC As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents columna0 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents columna1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columna2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columna3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columna4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columna5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columna6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents config As System.Windows.Forms.Button
#End Region


End Class
