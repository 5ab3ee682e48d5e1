Partial Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Page1 = New System.Windows.Forms.TabPage()
        Me.Page2 = New System.Windows.Forms.TabPage()
        Me.salir = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboGeoide = New System.Windows.Forms.ComboBox()
        Me.LabelDatum = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboDatum = New System.Windows.Forms.ComboBox()
        Me.ComboProyec = New System.Windows.Forms.ComboBox()
        Me.ComboPais = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.CheckDatum = New System.Windows.Forms.CheckBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.EditProyec = New System.Windows.Forms.Button()
        Me.EditPais = New System.Windows.Forms.Button()
        Me.ComboElipso1 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grupGeocentricas2 = New System.Windows.Forms.GroupBox()
        Me.TextZecef2 = New System.Windows.Forms.TextBox()
        Me.TextYecef2 = New System.Windows.Forms.TextBox()
        Me.TextXecef2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.grupGeocentricas1 = New System.Windows.Forms.GroupBox()
        Me.TextZecef1 = New System.Windows.Forms.TextBox()
        Me.TextYecef1 = New System.Windows.Forms.TextBox()
        Me.TextXecef1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.calcula_Iz_De = New System.Windows.Forms.Button()
        Me.calcula_De_Iz = New System.Windows.Forms.Button()
        Me.grupGeodesicas1 = New System.Windows.Forms.GroupBox()
        Me.LabelMM1g = New System.Windows.Forms.Label()
        Me.TextHelip1 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Combogrados1 = New System.Windows.Forms.ComboBox()
        Me.grupGeodesicas2 = New System.Windows.Forms.GroupBox()
        Me.lb26 = New System.Windows.Forms.Label()
        Me.lb25 = New System.Windows.Forms.Label()
        Me.lb24 = New System.Windows.Forms.Label()
        Me.comboLat2 = New System.Windows.Forms.ComboBox()
        Me.textSeglat2 = New System.Windows.Forms.TextBox()
        Me.textminlat2 = New System.Windows.Forms.TextBox()
        Me.textgradolat2 = New System.Windows.Forms.TextBox()
        Me.lb23 = New System.Windows.Forms.Label()
        Me.lb22 = New System.Windows.Forms.Label()
        Me.lb21 = New System.Windows.Forms.Label()
        Me.comboLon2 = New System.Windows.Forms.ComboBox()
        Me.textseglon2 = New System.Windows.Forms.TextBox()
        Me.textminlon2 = New System.Windows.Forms.TextBox()
        Me.Textgradolon2 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.combogrados2 = New System.Windows.Forms.ComboBox()
        Me.textHelip2 = New System.Windows.Forms.TextBox()
        Me.lb16 = New System.Windows.Forms.Label()
        Me.lb15 = New System.Windows.Forms.Label()
        Me.lb14 = New System.Windows.Forms.Label()
        Me.comboLat1 = New System.Windows.Forms.ComboBox()
        Me.TextSeglat1 = New System.Windows.Forms.TextBox()
        Me.textminlat1 = New System.Windows.Forms.TextBox()
        Me.textgradolat1 = New System.Windows.Forms.TextBox()
        Me.lb13 = New System.Windows.Forms.Label()
        Me.lb12 = New System.Windows.Forms.Label()
        Me.lb11 = New System.Windows.Forms.Label()
        Me.comboLon1 = New System.Windows.Forms.ComboBox()
        Me.textseglon1 = New System.Windows.Forms.TextBox()
        Me.textminlon1 = New System.Windows.Forms.TextBox()
        Me.textgradolon1 = New System.Windows.Forms.TextBox()
        Me.grupofijo2 = New System.Windows.Forms.GroupBox()
        Me.grupofijo1 = New System.Windows.Forms.GroupBox()
        Me.grupProyectadas1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.textZ1p = New System.Windows.Forms.TextBox()
        Me.textY1p = New System.Windows.Forms.TextBox()
        Me.textX1p = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.grupProyectadas2 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.textZ2p = New System.Windows.Forms.TextBox()
        Me.textY2p = New System.Windows.Forms.TextBox()
        Me.textX2p = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LabelHemi1 = New System.Windows.Forms.Label()
        Me.Hemi1 = New System.Windows.Forms.ComboBox()
        Me.Huso1 = New System.Windows.Forms.ComboBox()
        Me.LabelHuso1 = New System.Windows.Forms.Label()
        Me.TextKK1 = New System.Windows.Forms.TextBox()
        Me.TextWWseg2 = New System.Windows.Forms.TextBox()
        Me.TextWWmin2 = New System.Windows.Forms.TextBox()
        Me.TextWWgrad2 = New System.Windows.Forms.TextBox()
        Me.TextKK2 = New System.Windows.Forms.TextBox()
        Me.TextWWseg1 = New System.Windows.Forms.TextBox()
        Me.TextWWmin1 = New System.Windows.Forms.TextBox()
        Me.TextWWgrad1 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.letrauso = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.textZelip1 = New System.Windows.Forms.TextBox()
        Me.LabelMM2g = New System.Windows.Forms.Label()
        Me.textZelip2 = New System.Windows.Forms.TextBox()
        Me.textNN2g = New System.Windows.Forms.TextBox()
        Me.LabelN2g = New System.Windows.Forms.Label()
        Me.LabelM2g = New System.Windows.Forms.Label()
        Me.opZ2g = New System.Windows.Forms.RadioButton()
        Me.opH2g = New System.Windows.Forms.RadioButton()
        Me.textNN1g = New System.Windows.Forms.TextBox()
        Me.LabelN1g = New System.Windows.Forms.Label()
        Me.LabelM1g = New System.Windows.Forms.Label()
        Me.opZ1g = New System.Windows.Forms.RadioButton()
        Me.opH1g = New System.Windows.Forms.RadioButton()
        Me.textNN1p = New System.Windows.Forms.TextBox()
        Me.LabelN1p = New System.Windows.Forms.Label()
        Me.LabelM1p = New System.Windows.Forms.Label()
        Me.LabelMM1p = New System.Windows.Forms.Label()
        Me.opZ1p = New System.Windows.Forms.RadioButton()
        Me.opH1p = New System.Windows.Forms.RadioButton()
        Me.textZZ1p = New System.Windows.Forms.TextBox()
        Me.textNN2p = New System.Windows.Forms.TextBox()
        Me.LabelN2p = New System.Windows.Forms.Label()
        Me.LabelM2p = New System.Windows.Forms.Label()
        Me.LabelMM2p = New System.Windows.Forms.Label()
        Me.textZZ2p = New System.Windows.Forms.TextBox()
        Me.opZ2p = New System.Windows.Forms.RadioButton()
        Me.opH2p = New System.Windows.Forms.RadioButton()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.LabelZ2p = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.LabelZ1p = New System.Windows.Forms.Label()
        Me.LabelZ2g = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LabelZ1g = New System.Windows.Forms.Label()
        Me.grupconvertir = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.nomfichentra = New System.Windows.Forms.Label()
        Me.eligeentra = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboGeoideArchi = New System.Windows.Forms.ComboBox()
        Me.LabelDatumArchi = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.checkDatumArchi = New System.Windows.Forms.CheckBox()
        Me.ComboDatumArchi = New System.Windows.Forms.ComboBox()
        Me.ComboProyecArchi = New System.Windows.Forms.ComboBox()
        Me.ComboPaisArchi = New System.Windows.Forms.ComboBox()
        Me.dialogoentra = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosal = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.combo2Archi = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.nomfichsale = New System.Windows.Forms.Label()
        Me.eligesal = New System.Windows.Forms.Button()
        Me.combo1Archi = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.comboModoArchi = New System.Windows.Forms.ComboBox()
        Me.labelmodo = New System.Windows.Forms.Label()
        Me.textModosal = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ComboElipso1Archi = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Progres = New System.Windows.Forms.ProgressBar()
        Me.Checkcabecera = New System.Windows.Forms.CheckBox()
        Me.FFgenerar = New System.Windows.Forms.Button()
        Me.ContextMenuPais = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuPais_añadir = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPais_copiar = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuPais_eliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.dialogoOri_7 = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoDesti_7 = New System.Windows.Forms.OpenFileDialog()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Combodeci = New System.Windows.Forms.ComboBox()
        Me.Check7Param = New System.Windows.Forms.CheckBox()
        Me.Calcular_7param = New System.Windows.Forms.Button()
        Me.ComboElipso2Archi = New System.Windows.Forms.ComboBox()
        Me.ComboElipso2 = New System.Windows.Forms.ComboBox()
        Me.EditProyecArchi = New System.Windows.Forms.Button()
        Me.EditPaisArchi = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.Page1.SuspendLayout()
        Me.Page2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grupGeocentricas2.SuspendLayout()
        Me.grupGeocentricas1.SuspendLayout()
        Me.grupGeodesicas1.SuspendLayout()
        Me.grupGeodesicas2.SuspendLayout()
        Me.grupProyectadas1.SuspendLayout()
        Me.grupProyectadas2.SuspendLayout()
        Me.grupconvertir.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ContextMenuPais.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Page1)
        Me.TabControl1.Controls.Add(Me.Page2)
        Me.TabControl1.Location = New System.Drawing.Point(10, 8)
        Me.TabControl1.Size = New System.Drawing.Size(750, 568)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.Name = "TabControl1"
        '
        'Page1
        '
        Me.Page1.Controls.Add(Me.Button1)
        Me.Page1.Controls.Add(Me.Label64)
        Me.Page1.Controls.Add(Me.Label60)
        Me.Page1.Controls.Add(Me.Label53)
        Me.Page1.Controls.Add(Me.Label52)
        Me.Page1.Controls.Add(Me.Label51)
        Me.Page1.Controls.Add(Me.Label50)
        Me.Page1.Controls.Add(Me.Label49)
        Me.Page1.Controls.Add(Me.Label35)
        Me.Page1.Controls.Add(Me.grupProyectadas2)
        Me.Page1.Controls.Add(Me.grupProyectadas1)
        Me.Page1.Controls.Add(Me.grupGeodesicas2)
        Me.Page1.Controls.Add(Me.grupGeodesicas1)
        Me.Page1.Controls.Add(Me.grupGeocentricas2)
        Me.Page1.Controls.Add(Me.grupGeocentricas1)
        Me.Page1.Controls.Add(Me.grupofijo2)
        Me.Page1.Controls.Add(Me.grupofijo1)
        Me.Page1.Controls.Add(Me.calcula_De_Iz)
        Me.Page1.Controls.Add(Me.calcula_Iz_De)
        Me.Page1.Controls.Add(Me.ComboElipso2)
        Me.Page1.Controls.Add(Me.Label8)
        Me.Page1.Controls.Add(Me.ComboElipso1)
        Me.Page1.Controls.Add(Me.Label7)
        Me.Page1.Controls.Add(Me.Combo2)
        Me.Page1.Controls.Add(Me.Label6)
        Me.Page1.Controls.Add(Me.Combo1)
        Me.Page1.Controls.Add(Me.Label1)
        Me.Page1.Controls.Add(Me.GroupBox1)
        Me.Page1.Location = New System.Drawing.Point(4, 22)
        Me.Page1.Size = New System.Drawing.Size(742, 542)
        Me.Page1.Text = "Puntos"
        Me.Page1.TabIndex = 0
        Me.Page1.BackColor = System.Drawing.Color.SteelBlue
        Me.Page1.Name = "Page1"
        '
        'Page2
        '
        Me.Page2.Controls.Add(Me.Calcular_7param)
        Me.Page2.Controls.Add(Me.FFgenerar)
        Me.Page2.Controls.Add(Me.Progres)
        Me.Page2.Controls.Add(Me.Combodeci)
        Me.Page2.Controls.Add(Me.Label63)
        Me.Page2.Controls.Add(Me.Checkcabecera)
        Me.Page2.Controls.Add(Me.GroupBox3)
        Me.Page2.Controls.Add(Me.GroupBox2)
        Me.Page2.Controls.Add(Me.grupconvertir)
        Me.Page2.Location = New System.Drawing.Point(4, 22)
        Me.Page2.Size = New System.Drawing.Size(742, 542)
        Me.Page2.Text = "Ficheros"
        Me.Page2.TabIndex = 1
        Me.Page2.BackColor = System.Drawing.Color.SteelBlue
        Me.Page2.Name = "Page2"
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(665, 584)
        Me.salir.Size = New System.Drawing.Size(95, 23)
        Me.salir.Text = "Salir"
        Me.salir.TabIndex = 2
        Me.salir.BackColor = System.Drawing.Color.Transparent
        Me.salir.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.UseVisualStyleBackColor = False
        Me.salir.Name = "salir"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckDatum)
        Me.GroupBox1.Controls.Add(Me.ComboGeoide)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.ComboDatum)
        Me.GroupBox1.Controls.Add(Me.LabelDatum)
        Me.GroupBox1.Controls.Add(Me.EditProyec)
        Me.GroupBox1.Controls.Add(Me.ComboProyec)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.EditPais)
        Me.GroupBox1.Controls.Add(Me.ComboPais)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 8)
        Me.GroupBox1.Size = New System.Drawing.Size(696, 118)
        Me.GroupBox1.Text = " Sistema de referencia : "
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Name = "GroupBox1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(480, 24)
        Me.Label5.Text = "Geoide :"
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'ComboGeoide
        '
        Me.ComboGeoide.Location = New System.Drawing.Point(545, 21)
        Me.ComboGeoide.Size = New System.Drawing.Size(140, 21)
        Me.ComboGeoide.TabIndex = 9
        Me.ComboGeoide.ForeColor = System.Drawing.Color.Blue
        Me.ComboGeoide.FormattingEnabled = True
        Me.ComboGeoide.Name = "ComboGeoide"
        '
        'LabelDatum
        '
        Me.LabelDatum.Location = New System.Drawing.Point(15, 84)
        Me.LabelDatum.Text = "Zona/Dátum :"
        Me.LabelDatum.AutoSize = True
        Me.LabelDatum.BackColor = System.Drawing.Color.Transparent
        Me.LabelDatum.ForeColor = System.Drawing.Color.White
        Me.LabelDatum.Name = "LabelDatum"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 54)
        Me.Label3.Text = "Proyección :"
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 24)
        Me.Label2.Text = "Región/Pais :"
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'ComboDatum
        '
        Me.ComboDatum.Location = New System.Drawing.Point(130, 81)
        Me.ComboDatum.Size = New System.Drawing.Size(300, 21)
        Me.ComboDatum.TabIndex = 8
        Me.ComboDatum.ForeColor = System.Drawing.Color.Blue
        Me.ComboDatum.FormattingEnabled = True
        Me.ComboDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatum.Name = "ComboDatum"
        '
        'ComboProyec
        '
        Me.ComboProyec.Location = New System.Drawing.Point(130, 51)
        Me.ComboProyec.Size = New System.Drawing.Size(300, 21)
        Me.ComboProyec.TabIndex = 6
        Me.ComboProyec.ForeColor = System.Drawing.Color.Blue
        Me.ComboProyec.FormattingEnabled = True
        Me.ComboProyec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProyec.Name = "ComboProyec"
        '
        'ComboPais
        '
        Me.ComboPais.Location = New System.Drawing.Point(130, 21)
        Me.ComboPais.Size = New System.Drawing.Size(300, 21)
        Me.ComboPais.TabIndex = 4
        Me.ComboPais.ForeColor = System.Drawing.Color.Blue
        Me.ComboPais.FormattingEnabled = True
        Me.ComboPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPais.ContextMenuStrip = Me.ContextMenuPais
        Me.ComboPais.Name = "ComboPais"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 140)
        Me.Label1.Text = "Coordenadas de origen :"
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(24, 158)
        Me.Combo1.Size = New System.Drawing.Size(250, 21)
        Me.Combo1.TabIndex = 11
        Me.Combo1.ForeColor = System.Drawing.Color.Blue
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Name = "Combo1"
        '
        'CheckDatum
        '
        Me.CheckDatum.Location = New System.Drawing.Point(480, 54)
        Me.CheckDatum.Text = "Cambio de dátum"
        Me.CheckDatum.TabIndex = 10
        Me.CheckDatum.AutoSize = True
        Me.CheckDatum.ForeColor = System.Drawing.Color.White
        Me.CheckDatum.BackColor = System.Drawing.Color.Transparent
        Me.CheckDatum.Name = "CheckDatum"
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(400, 158)
        Me.Combo2.Size = New System.Drawing.Size(250, 21)
        Me.Combo2.TabIndex = 12
        Me.Combo2.ForeColor = System.Drawing.Color.Blue
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.Name = "Combo2"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(400, 140)
        Me.Label6.Text = "Coordenadas de destino :"
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Name = "Label6"
        '
        'EditProyec
        '
        Me.EditProyec.Location = New System.Drawing.Point(436, 47)
        Me.EditProyec.Size = New System.Drawing.Size(28, 28)
        Me.EditProyec.Text = "..."
        Me.EditProyec.TabIndex = 7
        Me.EditProyec.BackColor = System.Drawing.Color.Transparent
        Me.EditProyec.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llapis_1
        Me.EditProyec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EditProyec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditProyec.FlatAppearance.BorderSize = 0
        Me.EditProyec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.EditProyec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.EditProyec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditProyec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditProyec.ForeColor = System.Drawing.Color.White
        Me.EditProyec.UseVisualStyleBackColor = False
        Me.EditProyec.Name = "EditProyec"
        '
        'EditPais
        '
        Me.EditPais.Location = New System.Drawing.Point(436, 17)
        Me.EditPais.Size = New System.Drawing.Size(28, 28)
        Me.EditPais.Text = "..."
        Me.EditPais.TabIndex = 5
        Me.EditPais.BackColor = System.Drawing.Color.Transparent
        Me.EditPais.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llapis_1
        Me.EditPais.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EditPais.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditPais.FlatAppearance.BorderSize = 0
        Me.EditPais.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.EditPais.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.EditPais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditPais.ForeColor = System.Drawing.Color.White
        Me.EditPais.UseVisualStyleBackColor = False
        Me.EditPais.Name = "EditPais"
        '
        'ComboElipso1
        '
        Me.ComboElipso1.Location = New System.Drawing.Point(24, 214)
        Me.ComboElipso1.Size = New System.Drawing.Size(250, 21)
        Me.ComboElipso1.TabIndex = 13
        Me.ComboElipso1.ForeColor = System.Drawing.Color.Blue
        Me.ComboElipso1.FormattingEnabled = True
        Me.ComboElipso1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboElipso1.Name = "ComboElipso1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(400, 196)
        Me.Label8.Text = "Elipsoide :"
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 196)
        Me.Label7.Text = "Elipsoide :"
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Name = "Label7"
        '
        'grupGeocentricas2
        '
        Me.grupGeocentricas2.Controls.Add(Me.Label48)
        Me.grupGeocentricas2.Controls.Add(Me.TextZecef2)
        Me.grupGeocentricas2.Controls.Add(Me.Label11)
        Me.grupGeocentricas2.Controls.Add(Me.Label47)
        Me.grupGeocentricas2.Controls.Add(Me.TextYecef2)
        Me.grupGeocentricas2.Controls.Add(Me.Label12)
        Me.grupGeocentricas2.Controls.Add(Me.Label46)
        Me.grupGeocentricas2.Controls.Add(Me.TextXecef2)
        Me.grupGeocentricas2.Controls.Add(Me.Label13)
        Me.grupGeocentricas2.Location = New System.Drawing.Point(400, 334)
        Me.grupGeocentricas2.Size = New System.Drawing.Size(328, 200)
        Me.grupGeocentricas2.Text = " Geocéntricas : "
        Me.grupGeocentricas2.TabIndex = 23
        Me.grupGeocentricas2.ForeColor = System.Drawing.Color.White
        Me.grupGeocentricas2.BackColor = System.Drawing.Color.Transparent
        Me.grupGeocentricas2.Visible = False
        Me.grupGeocentricas2.Name = "grupGeocentricas2"
        '
        'TextZecef2
        '
        Me.TextZecef2.Location = New System.Drawing.Point(63, 114)
        Me.TextZecef2.Size = New System.Drawing.Size(160, 20)
        Me.TextZecef2.TabIndex = 26
        Me.TextZecef2.ForeColor = System.Drawing.Color.Blue
        Me.TextZecef2.Name = "TextZecef2"
        '
        'TextYecef2
        '
        Me.TextYecef2.Location = New System.Drawing.Point(63, 81)
        Me.TextYecef2.Size = New System.Drawing.Size(160, 20)
        Me.TextYecef2.TabIndex = 25
        Me.TextYecef2.ForeColor = System.Drawing.Color.Blue
        Me.TextYecef2.Name = "TextYecef2"
        '
        'TextXecef2
        '
        Me.TextXecef2.Location = New System.Drawing.Point(63, 48)
        Me.TextXecef2.Size = New System.Drawing.Size(160, 20)
        Me.TextXecef2.TabIndex = 24
        Me.TextXecef2.ForeColor = System.Drawing.Color.Blue
        Me.TextXecef2.Name = "TextXecef2"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(15, 117)
        Me.Label11.Text = "Z :"
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(15, 84)
        Me.Label12.Text = "Y :"
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 51)
        Me.Label13.Text = "X :"
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Name = "Label13"
        '
        'grupGeocentricas1
        '
        Me.grupGeocentricas1.Controls.Add(Me.Label45)
        Me.grupGeocentricas1.Controls.Add(Me.TextZecef1)
        Me.grupGeocentricas1.Controls.Add(Me.Label10)
        Me.grupGeocentricas1.Controls.Add(Me.Label44)
        Me.grupGeocentricas1.Controls.Add(Me.TextYecef1)
        Me.grupGeocentricas1.Controls.Add(Me.Label9)
        Me.grupGeocentricas1.Controls.Add(Me.Label43)
        Me.grupGeocentricas1.Controls.Add(Me.TextXecef1)
        Me.grupGeocentricas1.Controls.Add(Me.Label4)
        Me.grupGeocentricas1.Location = New System.Drawing.Point(24, 334)
        Me.grupGeocentricas1.Size = New System.Drawing.Size(328, 200)
        Me.grupGeocentricas1.Text = " Geocéntricas : "
        Me.grupGeocentricas1.TabIndex = 19
        Me.grupGeocentricas1.ForeColor = System.Drawing.Color.White
        Me.grupGeocentricas1.BackColor = System.Drawing.Color.Transparent
        Me.grupGeocentricas1.Visible = False
        Me.grupGeocentricas1.Name = "grupGeocentricas1"
        '
        'TextZecef1
        '
        Me.TextZecef1.Location = New System.Drawing.Point(63, 114)
        Me.TextZecef1.Size = New System.Drawing.Size(160, 20)
        Me.TextZecef1.TabIndex = 22
        Me.TextZecef1.ForeColor = System.Drawing.Color.Blue
        Me.TextZecef1.Name = "TextZecef1"
        '
        'TextYecef1
        '
        Me.TextYecef1.Location = New System.Drawing.Point(63, 81)
        Me.TextYecef1.Size = New System.Drawing.Size(160, 20)
        Me.TextYecef1.TabIndex = 21
        Me.TextYecef1.ForeColor = System.Drawing.Color.Blue
        Me.TextYecef1.Name = "TextYecef1"
        '
        'TextXecef1
        '
        Me.TextXecef1.Location = New System.Drawing.Point(63, 48)
        Me.TextXecef1.Size = New System.Drawing.Size(160, 20)
        Me.TextXecef1.TabIndex = 20
        Me.TextXecef1.ForeColor = System.Drawing.Color.Blue
        Me.TextXecef1.Name = "TextXecef1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 117)
        Me.Label10.Text = "Z :"
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 84)
        Me.Label9.Text = "Y :"
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Name = "Label9"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 51)
        Me.Label4.Text = "X :"
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Name = "Label4"
        '
        'calcula_Iz_De
        '
        Me.calcula_Iz_De.Location = New System.Drawing.Point(356, 390)
        Me.calcula_Iz_De.Size = New System.Drawing.Size(40, 32)
        Me.calcula_Iz_De.Text = ">>"
        Me.calcula_Iz_De.TabIndex = 15
        Me.calcula_Iz_De.BackColor = System.Drawing.Color.Transparent
        Me.calcula_Iz_De.BackgroundImage = Global.Data_Convert.My.Resources.Resources.fletxa_dreta_1
        Me.calcula_Iz_De.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calcula_Iz_De.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calcula_Iz_De.FlatAppearance.BorderSize = 0
        Me.calcula_Iz_De.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calcula_Iz_De.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calcula_Iz_De.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calcula_Iz_De.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calcula_Iz_De.ForeColor = System.Drawing.Color.White
        Me.calcula_Iz_De.UseVisualStyleBackColor = False
        Me.calcula_Iz_De.Name = "calcula_Iz_De"
        '
        'calcula_De_Iz
        '
        Me.calcula_De_Iz.Location = New System.Drawing.Point(356, 435)
        Me.calcula_De_Iz.Size = New System.Drawing.Size(40, 32)
        Me.calcula_De_Iz.Text = "<<"
        Me.calcula_De_Iz.TabIndex = 16
        Me.calcula_De_Iz.BackColor = System.Drawing.Color.Transparent
        Me.calcula_De_Iz.BackgroundImage = Global.Data_Convert.My.Resources.Resources.fletxa_esquerra_1
        Me.calcula_De_Iz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calcula_De_Iz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calcula_De_Iz.FlatAppearance.BorderSize = 0
        Me.calcula_De_Iz.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calcula_De_Iz.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calcula_De_Iz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calcula_De_Iz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calcula_De_Iz.ForeColor = System.Drawing.Color.White
        Me.calcula_De_Iz.UseVisualStyleBackColor = False
        Me.calcula_De_Iz.Name = "calcula_De_Iz"
        '
        'grupGeodesicas1
        '
        Me.grupGeodesicas1.Controls.Add(Me.LabelM1g)
        Me.grupGeodesicas1.Controls.Add(Me.textNN1g)
        Me.grupGeodesicas1.Controls.Add(Me.LabelN1g)
        Me.grupGeodesicas1.Controls.Add(Me.textZelip1)
        Me.grupGeodesicas1.Controls.Add(Me.LabelZ1g)
        Me.grupGeodesicas1.Controls.Add(Me.opZ1g)
        Me.grupGeodesicas1.Controls.Add(Me.LabelMM1g)
        Me.grupGeodesicas1.Controls.Add(Me.TextHelip1)
        Me.grupGeodesicas1.Controls.Add(Me.Label19)
        Me.grupGeodesicas1.Controls.Add(Me.opH1g)
        Me.grupGeodesicas1.Controls.Add(Me.comboLat1)
        Me.grupGeodesicas1.Controls.Add(Me.comboLon1)
        Me.grupGeodesicas1.Controls.Add(Me.lb16)
        Me.grupGeodesicas1.Controls.Add(Me.lb15)
        Me.grupGeodesicas1.Controls.Add(Me.lb14)
        Me.grupGeodesicas1.Controls.Add(Me.lb13)
        Me.grupGeodesicas1.Controls.Add(Me.lb12)
        Me.grupGeodesicas1.Controls.Add(Me.lb11)
        Me.grupGeodesicas1.Controls.Add(Me.TextSeglat1)
        Me.grupGeodesicas1.Controls.Add(Me.textminlat1)
        Me.grupGeodesicas1.Controls.Add(Me.textgradolat1)
        Me.grupGeodesicas1.Controls.Add(Me.textseglon1)
        Me.grupGeodesicas1.Controls.Add(Me.textminlon1)
        Me.grupGeodesicas1.Controls.Add(Me.textgradolon1)
        Me.grupGeodesicas1.Controls.Add(Me.Label39)
        Me.grupGeodesicas1.Controls.Add(Me.Label38)
        Me.grupGeodesicas1.Controls.Add(Me.Combogrados1)
        Me.grupGeodesicas1.Controls.Add(Me.Label20)
        Me.grupGeodesicas1.Location = New System.Drawing.Point(24, 334)
        Me.grupGeodesicas1.Size = New System.Drawing.Size(328, 200)
        Me.grupGeodesicas1.Text = " Geodésicas : "
        Me.grupGeodesicas1.TabIndex = 27
        Me.grupGeodesicas1.ForeColor = System.Drawing.Color.White
        Me.grupGeodesicas1.BackColor = System.Drawing.Color.Transparent
        Me.grupGeodesicas1.Visible = False
        Me.grupGeodesicas1.Name = "grupGeodesicas1"
        '
        'LabelMM1g
        '
        Me.LabelMM1g.Location = New System.Drawing.Point(176, 115)
        Me.LabelMM1g.Text = "m"
        Me.LabelMM1g.AutoSize = True
        Me.LabelMM1g.BackColor = System.Drawing.Color.Transparent
        Me.LabelMM1g.ForeColor = System.Drawing.Color.White
        Me.LabelMM1g.Name = "LabelMM1g"
        '
        'TextHelip1
        '
        Me.TextHelip1.Location = New System.Drawing.Point(63, 112)
        Me.TextHelip1.Size = New System.Drawing.Size(110, 20)
        Me.TextHelip1.TabIndex = 38
        Me.TextHelip1.ForeColor = System.Drawing.Color.Blue
        Me.TextHelip1.Name = "TextHelip1"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 21)
        Me.Label20.Text = "Formato :"
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Name = "Label20"
        '
        'Combogrados1
        '
        Me.Combogrados1.Location = New System.Drawing.Point(80, 18)
        Me.Combogrados1.Size = New System.Drawing.Size(170, 21)
        Me.Combogrados1.TabIndex = 28
        Me.Combogrados1.ForeColor = System.Drawing.Color.Blue
        Me.Combogrados1.FormattingEnabled = True
        Me.Combogrados1.Name = "Combogrados1"
        '
        'grupGeodesicas2
        '
        Me.grupGeodesicas2.Controls.Add(Me.LabelM2g)
        Me.grupGeodesicas2.Controls.Add(Me.textNN2g)
        Me.grupGeodesicas2.Controls.Add(Me.LabelN2g)
        Me.grupGeodesicas2.Controls.Add(Me.textZelip2)
        Me.grupGeodesicas2.Controls.Add(Me.LabelZ2g)
        Me.grupGeodesicas2.Controls.Add(Me.opZ2g)
        Me.grupGeodesicas2.Controls.Add(Me.LabelMM2g)
        Me.grupGeodesicas2.Controls.Add(Me.textHelip2)
        Me.grupGeodesicas2.Controls.Add(Me.Label42)
        Me.grupGeodesicas2.Controls.Add(Me.opH2g)
        Me.grupGeodesicas2.Controls.Add(Me.comboLat2)
        Me.grupGeodesicas2.Controls.Add(Me.comboLon2)
        Me.grupGeodesicas2.Controls.Add(Me.lb26)
        Me.grupGeodesicas2.Controls.Add(Me.lb25)
        Me.grupGeodesicas2.Controls.Add(Me.lb24)
        Me.grupGeodesicas2.Controls.Add(Me.lb23)
        Me.grupGeodesicas2.Controls.Add(Me.lb22)
        Me.grupGeodesicas2.Controls.Add(Me.lb21)
        Me.grupGeodesicas2.Controls.Add(Me.textSeglat2)
        Me.grupGeodesicas2.Controls.Add(Me.textminlat2)
        Me.grupGeodesicas2.Controls.Add(Me.textgradolat2)
        Me.grupGeodesicas2.Controls.Add(Me.textseglon2)
        Me.grupGeodesicas2.Controls.Add(Me.textminlon2)
        Me.grupGeodesicas2.Controls.Add(Me.Textgradolon2)
        Me.grupGeodesicas2.Controls.Add(Me.Label25)
        Me.grupGeodesicas2.Controls.Add(Me.Label26)
        Me.grupGeodesicas2.Controls.Add(Me.combogrados2)
        Me.grupGeodesicas2.Controls.Add(Me.Label24)
        Me.grupGeodesicas2.Location = New System.Drawing.Point(400, 334)
        Me.grupGeodesicas2.Size = New System.Drawing.Size(328, 200)
        Me.grupGeodesicas2.Text = " Geodésicas : "
        Me.grupGeodesicas2.TabIndex = 42
        Me.grupGeodesicas2.ForeColor = System.Drawing.Color.White
        Me.grupGeodesicas2.BackColor = System.Drawing.Color.Transparent
        Me.grupGeodesicas2.Visible = False
        Me.grupGeodesicas2.Name = "grupGeodesicas2"
        '
        'lb26
        '
        Me.lb26.Location = New System.Drawing.Point(224, 79)
        Me.lb26.Text = "''"
        Me.lb26.AutoSize = True
        Me.lb26.BackColor = System.Drawing.Color.Transparent
        Me.lb26.ForeColor = System.Drawing.Color.White
        Me.lb26.Name = "lb26"
        '
        'lb25
        '
        Me.lb25.Location = New System.Drawing.Point(146, 79)
        Me.lb25.Text = "'"
        Me.lb25.AutoSize = True
        Me.lb25.BackColor = System.Drawing.Color.Transparent
        Me.lb25.ForeColor = System.Drawing.Color.White
        Me.lb25.Name = "lb25"
        '
        'lb24
        '
        Me.lb24.Location = New System.Drawing.Point(98, 79)
        Me.lb24.Text = "º"
        Me.lb24.AutoSize = True
        Me.lb24.BackColor = System.Drawing.Color.Transparent
        Me.lb24.ForeColor = System.Drawing.Color.White
        Me.lb24.Name = "lb24"
        '
        'comboLat2
        '
        Me.comboLat2.Location = New System.Drawing.Point(255, 81)
        Me.comboLat2.Size = New System.Drawing.Size(45, 21)
        Me.comboLat2.TabIndex = 51
        Me.comboLat2.ForeColor = System.Drawing.Color.Blue
        Me.comboLat2.FormattingEnabled = True
        Me.comboLat2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLat2.Name = "comboLat2"
        '
        'textSeglat2
        '
        Me.textSeglat2.Location = New System.Drawing.Point(159, 81)
        Me.textSeglat2.Size = New System.Drawing.Size(65, 20)
        Me.textSeglat2.TabIndex = 49
        Me.textSeglat2.ForeColor = System.Drawing.Color.Blue
        Me.textSeglat2.Name = "textSeglat2"
        '
        'textminlat2
        '
        Me.textminlat2.Location = New System.Drawing.Point(111, 81)
        Me.textminlat2.Size = New System.Drawing.Size(35, 20)
        Me.textminlat2.TabIndex = 48
        Me.textminlat2.ForeColor = System.Drawing.Color.Blue
        Me.textminlat2.Name = "textminlat2"
        '
        'textgradolat2
        '
        Me.textgradolat2.Location = New System.Drawing.Point(63, 81)
        Me.textgradolat2.Size = New System.Drawing.Size(35, 20)
        Me.textgradolat2.TabIndex = 47
        Me.textgradolat2.ForeColor = System.Drawing.Color.Blue
        Me.textgradolat2.Name = "textgradolat2"
        '
        'lb23
        '
        Me.lb23.Location = New System.Drawing.Point(224, 45)
        Me.lb23.Text = "''"
        Me.lb23.AutoSize = True
        Me.lb23.BackColor = System.Drawing.Color.Transparent
        Me.lb23.ForeColor = System.Drawing.Color.White
        Me.lb23.Name = "lb23"
        '
        'lb22
        '
        Me.lb22.Location = New System.Drawing.Point(146, 45)
        Me.lb22.Text = "'"
        Me.lb22.AutoSize = True
        Me.lb22.BackColor = System.Drawing.Color.Transparent
        Me.lb22.ForeColor = System.Drawing.Color.White
        Me.lb22.Name = "lb22"
        '
        'lb21
        '
        Me.lb21.Location = New System.Drawing.Point(98, 45)
        Me.lb21.Text = "º"
        Me.lb21.AutoSize = True
        Me.lb21.BackColor = System.Drawing.Color.Transparent
        Me.lb21.ForeColor = System.Drawing.Color.White
        Me.lb21.Name = "lb21"
        '
        'comboLon2
        '
        Me.comboLon2.Location = New System.Drawing.Point(255, 48)
        Me.comboLon2.Size = New System.Drawing.Size(45, 21)
        Me.comboLon2.TabIndex = 50
        Me.comboLon2.ForeColor = System.Drawing.Color.Blue
        Me.comboLon2.FormattingEnabled = True
        Me.comboLon2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLon2.Name = "comboLon2"
        '
        'textseglon2
        '
        Me.textseglon2.Location = New System.Drawing.Point(159, 48)
        Me.textseglon2.Size = New System.Drawing.Size(65, 20)
        Me.textseglon2.TabIndex = 46
        Me.textseglon2.ForeColor = System.Drawing.Color.Blue
        Me.textseglon2.Name = "textseglon2"
        '
        'textminlon2
        '
        Me.textminlon2.Location = New System.Drawing.Point(111, 48)
        Me.textminlon2.Size = New System.Drawing.Size(35, 20)
        Me.textminlon2.TabIndex = 45
        Me.textminlon2.ForeColor = System.Drawing.Color.Blue
        Me.textminlon2.Name = "textminlon2"
        '
        'Textgradolon2
        '
        Me.Textgradolon2.Location = New System.Drawing.Point(63, 48)
        Me.Textgradolon2.Size = New System.Drawing.Size(35, 20)
        Me.Textgradolon2.TabIndex = 44
        Me.Textgradolon2.ForeColor = System.Drawing.Color.Blue
        Me.Textgradolon2.Name = "Textgradolon2"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(10, 21)
        Me.Label24.Text = "Formato :"
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Name = "Label24"
        '
        'combogrados2
        '
        Me.combogrados2.Location = New System.Drawing.Point(80, 18)
        Me.combogrados2.Size = New System.Drawing.Size(170, 21)
        Me.combogrados2.TabIndex = 43
        Me.combogrados2.ForeColor = System.Drawing.Color.Blue
        Me.combogrados2.FormattingEnabled = True
        Me.combogrados2.Name = "combogrados2"
        '
        'textHelip2
        '
        Me.textHelip2.Location = New System.Drawing.Point(63, 112)
        Me.textHelip2.Size = New System.Drawing.Size(110, 20)
        Me.textHelip2.TabIndex = 53
        Me.textHelip2.ForeColor = System.Drawing.Color.Blue
        Me.textHelip2.Name = "textHelip2"
        '
        'lb16
        '
        Me.lb16.Location = New System.Drawing.Point(224, 79)
        Me.lb16.Text = "''"
        Me.lb16.AutoSize = True
        Me.lb16.BackColor = System.Drawing.Color.Transparent
        Me.lb16.ForeColor = System.Drawing.Color.White
        Me.lb16.Name = "lb16"
        '
        'lb15
        '
        Me.lb15.Location = New System.Drawing.Point(146, 79)
        Me.lb15.Text = "'"
        Me.lb15.AutoSize = True
        Me.lb15.BackColor = System.Drawing.Color.Transparent
        Me.lb15.ForeColor = System.Drawing.Color.White
        Me.lb15.Name = "lb15"
        '
        'lb14
        '
        Me.lb14.Location = New System.Drawing.Point(98, 79)
        Me.lb14.Text = "º"
        Me.lb14.AutoSize = True
        Me.lb14.BackColor = System.Drawing.Color.Transparent
        Me.lb14.ForeColor = System.Drawing.Color.White
        Me.lb14.Name = "lb14"
        '
        'comboLat1
        '
        Me.comboLat1.Location = New System.Drawing.Point(255, 81)
        Me.comboLat1.Size = New System.Drawing.Size(45, 21)
        Me.comboLat1.TabIndex = 36
        Me.comboLat1.ForeColor = System.Drawing.Color.Blue
        Me.comboLat1.FormattingEnabled = True
        Me.comboLat1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLat1.Name = "comboLat1"
        '
        'TextSeglat1
        '
        Me.TextSeglat1.Location = New System.Drawing.Point(159, 81)
        Me.TextSeglat1.Size = New System.Drawing.Size(65, 20)
        Me.TextSeglat1.TabIndex = 34
        Me.TextSeglat1.ForeColor = System.Drawing.Color.Blue
        Me.TextSeglat1.Name = "TextSeglat1"
        '
        'textminlat1
        '
        Me.textminlat1.Location = New System.Drawing.Point(111, 81)
        Me.textminlat1.Size = New System.Drawing.Size(35, 20)
        Me.textminlat1.TabIndex = 33
        Me.textminlat1.ForeColor = System.Drawing.Color.Blue
        Me.textminlat1.Name = "textminlat1"
        '
        'textgradolat1
        '
        Me.textgradolat1.Location = New System.Drawing.Point(63, 81)
        Me.textgradolat1.Size = New System.Drawing.Size(35, 20)
        Me.textgradolat1.TabIndex = 32
        Me.textgradolat1.ForeColor = System.Drawing.Color.Blue
        Me.textgradolat1.Name = "textgradolat1"
        '
        'lb13
        '
        Me.lb13.Location = New System.Drawing.Point(224, 45)
        Me.lb13.Text = "''"
        Me.lb13.AutoSize = True
        Me.lb13.BackColor = System.Drawing.Color.Transparent
        Me.lb13.ForeColor = System.Drawing.Color.White
        Me.lb13.Name = "lb13"
        '
        'lb12
        '
        Me.lb12.Location = New System.Drawing.Point(146, 45)
        Me.lb12.Text = "'"
        Me.lb12.AutoSize = True
        Me.lb12.BackColor = System.Drawing.Color.Transparent
        Me.lb12.ForeColor = System.Drawing.Color.White
        Me.lb12.Name = "lb12"
        '
        'lb11
        '
        Me.lb11.Location = New System.Drawing.Point(98, 45)
        Me.lb11.Text = "º"
        Me.lb11.AutoSize = True
        Me.lb11.BackColor = System.Drawing.Color.Transparent
        Me.lb11.ForeColor = System.Drawing.Color.White
        Me.lb11.Name = "lb11"
        '
        'comboLon1
        '
        Me.comboLon1.Location = New System.Drawing.Point(255, 48)
        Me.comboLon1.Size = New System.Drawing.Size(45, 21)
        Me.comboLon1.TabIndex = 35
        Me.comboLon1.ForeColor = System.Drawing.Color.Blue
        Me.comboLon1.FormattingEnabled = True
        Me.comboLon1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLon1.Name = "comboLon1"
        '
        'textseglon1
        '
        Me.textseglon1.Location = New System.Drawing.Point(159, 48)
        Me.textseglon1.Size = New System.Drawing.Size(65, 20)
        Me.textseglon1.TabIndex = 31
        Me.textseglon1.ForeColor = System.Drawing.Color.Blue
        Me.textseglon1.Name = "textseglon1"
        '
        'textminlon1
        '
        Me.textminlon1.Location = New System.Drawing.Point(111, 48)
        Me.textminlon1.Size = New System.Drawing.Size(35, 20)
        Me.textminlon1.TabIndex = 30
        Me.textminlon1.ForeColor = System.Drawing.Color.Blue
        Me.textminlon1.Name = "textminlon1"
        '
        'textgradolon1
        '
        Me.textgradolon1.Location = New System.Drawing.Point(63, 48)
        Me.textgradolon1.Size = New System.Drawing.Size(35, 20)
        Me.textgradolon1.TabIndex = 29
        Me.textgradolon1.ForeColor = System.Drawing.Color.Blue
        Me.textgradolon1.Name = "textgradolon1"
        '
        'grupofijo2
        '
        Me.grupofijo2.Location = New System.Drawing.Point(417, 334)
        Me.grupofijo2.Size = New System.Drawing.Size(265, 170)
        Me.grupofijo2.Text = ""
        Me.grupofijo2.TabIndex = 18
        Me.grupofijo2.ForeColor = System.Drawing.Color.White
        Me.grupofijo2.BackColor = System.Drawing.Color.Transparent
        Me.grupofijo2.Name = "grupofijo2"
        '
        'grupofijo1
        '
        Me.grupofijo1.Location = New System.Drawing.Point(48, 334)
        Me.grupofijo1.Size = New System.Drawing.Size(265, 170)
        Me.grupofijo1.Text = ""
        Me.grupofijo1.TabIndex = 17
        Me.grupofijo1.ForeColor = System.Drawing.Color.White
        Me.grupofijo1.BackColor = System.Drawing.Color.Transparent
        Me.grupofijo1.Name = "grupofijo1"
        '
        'grupProyectadas1
        '
        Me.grupProyectadas1.Controls.Add(Me.Label40)
        Me.grupProyectadas1.Controls.Add(Me.TextWWseg1)
        Me.grupProyectadas1.Controls.Add(Me.Label29)
        Me.grupProyectadas1.Controls.Add(Me.TextWWmin1)
        Me.grupProyectadas1.Controls.Add(Me.Label28)
        Me.grupProyectadas1.Controls.Add(Me.TextWWgrad1)
        Me.grupProyectadas1.Controls.Add(Me.Label23)
        Me.grupProyectadas1.Controls.Add(Me.TextKK1)
        Me.grupProyectadas1.Controls.Add(Me.Label22)
        Me.grupProyectadas1.Controls.Add(Me.LabelM1p)
        Me.grupProyectadas1.Controls.Add(Me.textNN1p)
        Me.grupProyectadas1.Controls.Add(Me.LabelN1p)
        Me.grupProyectadas1.Controls.Add(Me.textZZ1p)
        Me.grupProyectadas1.Controls.Add(Me.LabelZ1p)
        Me.grupProyectadas1.Controls.Add(Me.opZ1p)
        Me.grupProyectadas1.Controls.Add(Me.LabelMM1p)
        Me.grupProyectadas1.Controls.Add(Me.textZ1p)
        Me.grupProyectadas1.Controls.Add(Me.Label21)
        Me.grupProyectadas1.Controls.Add(Me.opH1p)
        Me.grupProyectadas1.Controls.Add(Me.textY1p)
        Me.grupProyectadas1.Controls.Add(Me.Label16)
        Me.grupProyectadas1.Controls.Add(Me.textX1p)
        Me.grupProyectadas1.Controls.Add(Me.Label15)
        Me.grupProyectadas1.Controls.Add(Me.Hemi1)
        Me.grupProyectadas1.Controls.Add(Me.LabelHemi1)
        Me.grupProyectadas1.Controls.Add(Me.letrauso)
        Me.grupProyectadas1.Controls.Add(Me.Huso1)
        Me.grupProyectadas1.Controls.Add(Me.LabelHuso1)
        Me.grupProyectadas1.Location = New System.Drawing.Point(24, 334)
        Me.grupProyectadas1.Size = New System.Drawing.Size(328, 200)
        Me.grupProyectadas1.Text = " Proyectadas : "
        Me.grupProyectadas1.TabIndex = 57
        Me.grupProyectadas1.ForeColor = System.Drawing.Color.White
        Me.grupProyectadas1.BackColor = System.Drawing.Color.Transparent
        Me.grupProyectadas1.Visible = False
        Me.grupProyectadas1.Name = "grupProyectadas1"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(222, 84)
        Me.Label23.Text = "w :"
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Name = "Label23"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(272, 78)
        Me.Label28.Text = "º"
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(272, 104)
        Me.Label29.Text = "'"
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Name = "Label29"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(28, 115)
        Me.Label21.Text = "h :"
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Name = "Label21"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(222, 51)
        Me.Label22.Text = "k :"
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Name = "Label22"
        '
        'textZ1p
        '
        Me.textZ1p.Location = New System.Drawing.Point(63, 112)
        Me.textZ1p.Size = New System.Drawing.Size(110, 20)
        Me.textZ1p.TabIndex = 63
        Me.textZ1p.ForeColor = System.Drawing.Color.Blue
        Me.textZ1p.Name = "textZ1p"
        '
        'textY1p
        '
        Me.textY1p.Location = New System.Drawing.Point(63, 81)
        Me.textY1p.Size = New System.Drawing.Size(150, 20)
        Me.textY1p.TabIndex = 61
        Me.textY1p.ForeColor = System.Drawing.Color.Blue
        Me.textY1p.Name = "textY1p"
        '
        'textX1p
        '
        Me.textX1p.Location = New System.Drawing.Point(63, 48)
        Me.textX1p.Size = New System.Drawing.Size(150, 20)
        Me.textX1p.TabIndex = 60
        Me.textX1p.ForeColor = System.Drawing.Color.Blue
        Me.textX1p.Name = "textX1p"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 51)
        Me.Label15.Text = "X :"
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(10, 84)
        Me.Label16.Text = "Y :"
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Name = "Label16"
        '
        'grupProyectadas2
        '
        Me.grupProyectadas2.Controls.Add(Me.Label41)
        Me.grupProyectadas2.Controls.Add(Me.TextWWseg2)
        Me.grupProyectadas2.Controls.Add(Me.Label34)
        Me.grupProyectadas2.Controls.Add(Me.TextWWmin2)
        Me.grupProyectadas2.Controls.Add(Me.Label33)
        Me.grupProyectadas2.Controls.Add(Me.TextWWgrad2)
        Me.grupProyectadas2.Controls.Add(Me.Label32)
        Me.grupProyectadas2.Controls.Add(Me.TextKK2)
        Me.grupProyectadas2.Controls.Add(Me.Label31)
        Me.grupProyectadas2.Controls.Add(Me.LabelM2p)
        Me.grupProyectadas2.Controls.Add(Me.textNN2p)
        Me.grupProyectadas2.Controls.Add(Me.LabelN2p)
        Me.grupProyectadas2.Controls.Add(Me.textZZ2p)
        Me.grupProyectadas2.Controls.Add(Me.LabelZ2p)
        Me.grupProyectadas2.Controls.Add(Me.opZ2p)
        Me.grupProyectadas2.Controls.Add(Me.LabelMM2p)
        Me.grupProyectadas2.Controls.Add(Me.textZ2p)
        Me.grupProyectadas2.Controls.Add(Me.Label30)
        Me.grupProyectadas2.Controls.Add(Me.opH2p)
        Me.grupProyectadas2.Controls.Add(Me.textY2p)
        Me.grupProyectadas2.Controls.Add(Me.Label37)
        Me.grupProyectadas2.Controls.Add(Me.textX2p)
        Me.grupProyectadas2.Controls.Add(Me.Label36)
        Me.grupProyectadas2.Location = New System.Drawing.Point(400, 334)
        Me.grupProyectadas2.Size = New System.Drawing.Size(328, 200)
        Me.grupProyectadas2.Text = " Proyectadas : "
        Me.grupProyectadas2.TabIndex = 71
        Me.grupProyectadas2.ForeColor = System.Drawing.Color.White
        Me.grupProyectadas2.BackColor = System.Drawing.Color.Transparent
        Me.grupProyectadas2.Visible = False
        Me.grupProyectadas2.Name = "grupProyectadas2"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(28, 115)
        Me.Label30.Text = "h :"
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Name = "Label30"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(222, 51)
        Me.Label31.Text = "k :"
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Name = "Label31"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(222, 84)
        Me.Label32.Text = "w :"
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Name = "Label32"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(272, 78)
        Me.Label33.Text = "º"
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Name = "Label33"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(272, 104)
        Me.Label34.Text = "'"
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Name = "Label34"
        '
        'textZ2p
        '
        Me.textZ2p.Location = New System.Drawing.Point(63, 112)
        Me.textZ2p.Size = New System.Drawing.Size(110, 20)
        Me.textZ2p.TabIndex = 75
        Me.textZ2p.ForeColor = System.Drawing.Color.Blue
        Me.textZ2p.Name = "textZ2p"
        '
        'textY2p
        '
        Me.textY2p.Location = New System.Drawing.Point(63, 81)
        Me.textY2p.Size = New System.Drawing.Size(150, 20)
        Me.textY2p.TabIndex = 73
        Me.textY2p.ForeColor = System.Drawing.Color.Blue
        Me.textY2p.Name = "textY2p"
        '
        'textX2p
        '
        Me.textX2p.Location = New System.Drawing.Point(63, 48)
        Me.textX2p.Size = New System.Drawing.Size(150, 20)
        Me.textX2p.TabIndex = 72
        Me.textX2p.ForeColor = System.Drawing.Color.Blue
        Me.textX2p.Name = "textX2p"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(10, 51)
        Me.Label36.Text = "X :"
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Name = "Label36"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(10, 84)
        Me.Label37.Text = "Y :"
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.ForeColor = System.Drawing.Color.White
        Me.Label37.Name = "Label37"
        '
        'LabelHemi1
        '
        Me.LabelHemi1.Location = New System.Drawing.Point(150, 21)
        Me.LabelHemi1.Text = "Hemisferio :"
        Me.LabelHemi1.AutoSize = True
        Me.LabelHemi1.BackColor = System.Drawing.Color.Transparent
        Me.LabelHemi1.ForeColor = System.Drawing.Color.White
        Me.LabelHemi1.Name = "LabelHemi1"
        '
        'Hemi1
        '
        Me.Hemi1.Location = New System.Drawing.Point(235, 18)
        Me.Hemi1.Size = New System.Drawing.Size(45, 21)
        Me.Hemi1.TabIndex = 59
        Me.Hemi1.ForeColor = System.Drawing.Color.Blue
        Me.Hemi1.FormattingEnabled = True
        Me.Hemi1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Hemi1.Name = "Hemi1"
        '
        'Huso1
        '
        Me.Huso1.Location = New System.Drawing.Point(60, 18)
        Me.Huso1.Size = New System.Drawing.Size(50, 21)
        Me.Huso1.TabIndex = 58
        Me.Huso1.ForeColor = System.Drawing.Color.Blue
        Me.Huso1.FormattingEnabled = True
        Me.Huso1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Huso1.Name = "Huso1"
        '
        'LabelHuso1
        '
        Me.LabelHuso1.Location = New System.Drawing.Point(10, 21)
        Me.LabelHuso1.Text = "Huso :"
        Me.LabelHuso1.AutoSize = True
        Me.LabelHuso1.BackColor = System.Drawing.Color.Transparent
        Me.LabelHuso1.ForeColor = System.Drawing.Color.White
        Me.LabelHuso1.Name = "LabelHuso1"
        '
        'TextKK1
        '
        Me.TextKK1.Location = New System.Drawing.Point(245, 48)
        Me.TextKK1.Size = New System.Drawing.Size(75, 20)
        Me.TextKK1.TabIndex = 67
        Me.TextKK1.ForeColor = System.Drawing.Color.Blue
        Me.TextKK1.Name = "TextKK1"
        '
        'TextWWseg2
        '
        Me.TextWWseg2.Location = New System.Drawing.Point(245, 133)
        Me.TextWWseg2.Size = New System.Drawing.Size(55, 20)
        Me.TextWWseg2.TabIndex = 82
        Me.TextWWseg2.ForeColor = System.Drawing.Color.Blue
        Me.TextWWseg2.Name = "TextWWseg2"
        '
        'TextWWmin2
        '
        Me.TextWWmin2.Location = New System.Drawing.Point(245, 107)
        Me.TextWWmin2.Size = New System.Drawing.Size(28, 20)
        Me.TextWWmin2.TabIndex = 81
        Me.TextWWmin2.ForeColor = System.Drawing.Color.Blue
        Me.TextWWmin2.Name = "TextWWmin2"
        '
        'TextWWgrad2
        '
        Me.TextWWgrad2.Location = New System.Drawing.Point(245, 81)
        Me.TextWWgrad2.Size = New System.Drawing.Size(28, 20)
        Me.TextWWgrad2.TabIndex = 80
        Me.TextWWgrad2.ForeColor = System.Drawing.Color.Blue
        Me.TextWWgrad2.Name = "TextWWgrad2"
        '
        'TextKK2
        '
        Me.TextKK2.Location = New System.Drawing.Point(245, 48)
        Me.TextKK2.Size = New System.Drawing.Size(75, 20)
        Me.TextKK2.TabIndex = 79
        Me.TextKK2.ForeColor = System.Drawing.Color.Blue
        Me.TextKK2.Name = "TextKK2"
        '
        'TextWWseg1
        '
        Me.TextWWseg1.Location = New System.Drawing.Point(245, 133)
        Me.TextWWseg1.Size = New System.Drawing.Size(55, 20)
        Me.TextWWseg1.TabIndex = 70
        Me.TextWWseg1.ForeColor = System.Drawing.Color.Blue
        Me.TextWWseg1.Name = "TextWWseg1"
        '
        'TextWWmin1
        '
        Me.TextWWmin1.Location = New System.Drawing.Point(245, 107)
        Me.TextWWmin1.Size = New System.Drawing.Size(28, 20)
        Me.TextWWmin1.TabIndex = 69
        Me.TextWWmin1.ForeColor = System.Drawing.Color.Blue
        Me.TextWWmin1.Name = "TextWWmin1"
        '
        'TextWWgrad1
        '
        Me.TextWWgrad1.Location = New System.Drawing.Point(245, 81)
        Me.TextWWgrad1.Size = New System.Drawing.Size(28, 20)
        Me.TextWWgrad1.TabIndex = 68
        Me.TextWWgrad1.ForeColor = System.Drawing.Color.Blue
        Me.TextWWgrad1.Name = "TextWWgrad1"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(28, 115)
        Me.Label19.Text = "h :"
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Name = "Label19"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(10, 51)
        Me.Label38.Text = "Lon :"
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(10, 84)
        Me.Label39.Text = "Lat :"
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Name = "Label39"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(10, 51)
        Me.Label26.Text = "Lon :"
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Name = "Label26"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(10, 84)
        Me.Label25.Text = "Lat :"
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Name = "Label25"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(28, 115)
        Me.Label42.Text = "h :"
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Name = "Label42"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(300, 130)
        Me.Label41.Text = "''"
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Name = "Label41"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(300, 130)
        Me.Label40.Text = "''"
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Name = "Label40"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(0, 0)
        Me.Label51.Text = ""
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.ForeColor = System.Drawing.Color.White
        Me.Label51.Visible = False
        Me.Label51.Name = "Label51"
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(0, 0)
        Me.Label50.Text = ""
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.ForeColor = System.Drawing.Color.White
        Me.Label50.Visible = False
        Me.Label50.Name = "Label50"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(0, 0)
        Me.Label49.Text = ""
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.ForeColor = System.Drawing.Color.White
        Me.Label49.Visible = False
        Me.Label49.Name = "Label49"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(228, 117)
        Me.Label48.Text = "m"
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.ForeColor = System.Drawing.Color.White
        Me.Label48.Name = "Label48"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(228, 84)
        Me.Label47.Text = "m"
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Name = "Label47"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(228, 51)
        Me.Label46.Text = "m"
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Name = "Label46"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(228, 117)
        Me.Label45.Text = "m"
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.ForeColor = System.Drawing.Color.White
        Me.Label45.Name = "Label45"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(228, 84)
        Me.Label44.Text = "m"
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.ForeColor = System.Drawing.Color.White
        Me.Label44.Name = "Label44"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(228, 51)
        Me.Label43.Text = "m"
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Name = "Label43"
        '
        'letrauso
        '
        Me.letrauso.Location = New System.Drawing.Point(114, 21)
        Me.letrauso.Text = ""
        Me.letrauso.AutoSize = True
        Me.letrauso.BackColor = System.Drawing.Color.Transparent
        Me.letrauso.ForeColor = System.Drawing.Color.Yellow
        Me.letrauso.Name = "letrauso"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Size = New System.Drawing.Size(10, 10)
        Me.Button1.TabIndex = 83
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        Me.Button1.Name = "Button1"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(0, 0)
        Me.Label52.Text = ""
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.ForeColor = System.Drawing.Color.White
        Me.Label52.Visible = False
        Me.Label52.Name = "Label52"
        '
        'textZelip1
        '
        Me.textZelip1.Location = New System.Drawing.Point(63, 138)
        Me.textZelip1.Size = New System.Drawing.Size(110, 20)
        Me.textZelip1.TabIndex = 40
        Me.textZelip1.ForeColor = System.Drawing.Color.Blue
        Me.textZelip1.Name = "textZelip1"
        '
        'LabelMM2g
        '
        Me.LabelMM2g.Location = New System.Drawing.Point(176, 115)
        Me.LabelMM2g.Text = "m"
        Me.LabelMM2g.AutoSize = True
        Me.LabelMM2g.BackColor = System.Drawing.Color.Transparent
        Me.LabelMM2g.ForeColor = System.Drawing.Color.White
        Me.LabelMM2g.Name = "LabelMM2g"
        '
        'textZelip2
        '
        Me.textZelip2.Location = New System.Drawing.Point(63, 138)
        Me.textZelip2.Size = New System.Drawing.Size(110, 20)
        Me.textZelip2.TabIndex = 55
        Me.textZelip2.ForeColor = System.Drawing.Color.Blue
        Me.textZelip2.Name = "textZelip2"
        '
        'textNN2g
        '
        Me.textNN2g.Location = New System.Drawing.Point(63, 164)
        Me.textNN2g.Size = New System.Drawing.Size(110, 20)
        Me.textNN2g.TabIndex = 56
        Me.textNN2g.ForeColor = System.Drawing.Color.Blue
        Me.textNN2g.Name = "textNN2g"
        '
        'LabelN2g
        '
        Me.LabelN2g.Location = New System.Drawing.Point(28, 167)
        Me.LabelN2g.Text = "N :"
        Me.LabelN2g.AutoSize = True
        Me.LabelN2g.BackColor = System.Drawing.Color.Transparent
        Me.LabelN2g.ForeColor = System.Drawing.Color.White
        Me.LabelN2g.Name = "LabelN2g"
        '
        'LabelM2g
        '
        Me.LabelM2g.Location = New System.Drawing.Point(176, 167)
        Me.LabelM2g.Text = "m"
        Me.LabelM2g.AutoSize = True
        Me.LabelM2g.BackColor = System.Drawing.Color.Transparent
        Me.LabelM2g.ForeColor = System.Drawing.Color.White
        Me.LabelM2g.Name = "LabelM2g"
        '
        'opZ2g
        '
        Me.opZ2g.Location = New System.Drawing.Point(10, 141)
        Me.opZ2g.Size = New System.Drawing.Size(15, 15)
        Me.opZ2g.TabIndex = 54
        Me.opZ2g.BackColor = System.Drawing.Color.Transparent
        Me.opZ2g.Name = "opZ2g"
        '
        'opH2g
        '
        Me.opH2g.Location = New System.Drawing.Point(10, 115)
        Me.opH2g.Size = New System.Drawing.Size(15, 15)
        Me.opH2g.TabIndex = 52
        Me.opH2g.BackColor = System.Drawing.Color.Transparent
        Me.opH2g.Name = "opH2g"
        '
        'textNN1g
        '
        Me.textNN1g.Location = New System.Drawing.Point(63, 164)
        Me.textNN1g.Size = New System.Drawing.Size(110, 20)
        Me.textNN1g.TabIndex = 41
        Me.textNN1g.ForeColor = System.Drawing.Color.Blue
        Me.textNN1g.Name = "textNN1g"
        '
        'LabelN1g
        '
        Me.LabelN1g.Location = New System.Drawing.Point(28, 167)
        Me.LabelN1g.Text = "N :"
        Me.LabelN1g.AutoSize = True
        Me.LabelN1g.BackColor = System.Drawing.Color.Transparent
        Me.LabelN1g.ForeColor = System.Drawing.Color.White
        Me.LabelN1g.Name = "LabelN1g"
        '
        'LabelM1g
        '
        Me.LabelM1g.Location = New System.Drawing.Point(176, 167)
        Me.LabelM1g.Text = "m"
        Me.LabelM1g.AutoSize = True
        Me.LabelM1g.BackColor = System.Drawing.Color.Transparent
        Me.LabelM1g.ForeColor = System.Drawing.Color.White
        Me.LabelM1g.Name = "LabelM1g"
        '
        'opZ1g
        '
        Me.opZ1g.Location = New System.Drawing.Point(10, 141)
        Me.opZ1g.Size = New System.Drawing.Size(15, 15)
        Me.opZ1g.TabIndex = 39
        Me.opZ1g.BackColor = System.Drawing.Color.Transparent
        Me.opZ1g.Name = "opZ1g"
        '
        'opH1g
        '
        Me.opH1g.Location = New System.Drawing.Point(10, 115)
        Me.opH1g.Size = New System.Drawing.Size(15, 15)
        Me.opH1g.TabIndex = 37
        Me.opH1g.BackColor = System.Drawing.Color.Transparent
        Me.opH1g.Name = "opH1g"
        '
        'textNN1p
        '
        Me.textNN1p.Location = New System.Drawing.Point(63, 164)
        Me.textNN1p.Size = New System.Drawing.Size(110, 20)
        Me.textNN1p.TabIndex = 66
        Me.textNN1p.ForeColor = System.Drawing.Color.Blue
        Me.textNN1p.Name = "textNN1p"
        '
        'LabelN1p
        '
        Me.LabelN1p.Location = New System.Drawing.Point(28, 167)
        Me.LabelN1p.Text = "N :"
        Me.LabelN1p.AutoSize = True
        Me.LabelN1p.BackColor = System.Drawing.Color.Transparent
        Me.LabelN1p.ForeColor = System.Drawing.Color.White
        Me.LabelN1p.Name = "LabelN1p"
        '
        'LabelM1p
        '
        Me.LabelM1p.Location = New System.Drawing.Point(176, 167)
        Me.LabelM1p.Text = "m"
        Me.LabelM1p.AutoSize = True
        Me.LabelM1p.BackColor = System.Drawing.Color.Transparent
        Me.LabelM1p.ForeColor = System.Drawing.Color.White
        Me.LabelM1p.Name = "LabelM1p"
        '
        'LabelMM1p
        '
        Me.LabelMM1p.Location = New System.Drawing.Point(176, 115)
        Me.LabelMM1p.Text = "m"
        Me.LabelMM1p.AutoSize = True
        Me.LabelMM1p.BackColor = System.Drawing.Color.Transparent
        Me.LabelMM1p.ForeColor = System.Drawing.Color.White
        Me.LabelMM1p.Name = "LabelMM1p"
        '
        'opZ1p
        '
        Me.opZ1p.Location = New System.Drawing.Point(10, 141)
        Me.opZ1p.Size = New System.Drawing.Size(15, 15)
        Me.opZ1p.TabIndex = 64
        Me.opZ1p.BackColor = System.Drawing.Color.Transparent
        Me.opZ1p.Name = "opZ1p"
        '
        'opH1p
        '
        Me.opH1p.Location = New System.Drawing.Point(10, 115)
        Me.opH1p.Size = New System.Drawing.Size(15, 15)
        Me.opH1p.TabIndex = 62
        Me.opH1p.BackColor = System.Drawing.Color.Transparent
        Me.opH1p.Name = "opH1p"
        '
        'textZZ1p
        '
        Me.textZZ1p.Location = New System.Drawing.Point(63, 138)
        Me.textZZ1p.Size = New System.Drawing.Size(110, 20)
        Me.textZZ1p.TabIndex = 65
        Me.textZZ1p.ForeColor = System.Drawing.Color.Blue
        Me.textZZ1p.Name = "textZZ1p"
        '
        'textNN2p
        '
        Me.textNN2p.Location = New System.Drawing.Point(63, 164)
        Me.textNN2p.Size = New System.Drawing.Size(110, 20)
        Me.textNN2p.TabIndex = 78
        Me.textNN2p.ForeColor = System.Drawing.Color.Blue
        Me.textNN2p.Name = "textNN2p"
        '
        'LabelN2p
        '
        Me.LabelN2p.Location = New System.Drawing.Point(28, 167)
        Me.LabelN2p.Text = "N :"
        Me.LabelN2p.AutoSize = True
        Me.LabelN2p.BackColor = System.Drawing.Color.Transparent
        Me.LabelN2p.ForeColor = System.Drawing.Color.White
        Me.LabelN2p.Name = "LabelN2p"
        '
        'LabelM2p
        '
        Me.LabelM2p.Location = New System.Drawing.Point(176, 167)
        Me.LabelM2p.Text = "m"
        Me.LabelM2p.AutoSize = True
        Me.LabelM2p.BackColor = System.Drawing.Color.Transparent
        Me.LabelM2p.ForeColor = System.Drawing.Color.White
        Me.LabelM2p.Name = "LabelM2p"
        '
        'LabelMM2p
        '
        Me.LabelMM2p.Location = New System.Drawing.Point(176, 115)
        Me.LabelMM2p.Text = "m"
        Me.LabelMM2p.AutoSize = True
        Me.LabelMM2p.BackColor = System.Drawing.Color.Transparent
        Me.LabelMM2p.ForeColor = System.Drawing.Color.White
        Me.LabelMM2p.Name = "LabelMM2p"
        '
        'textZZ2p
        '
        Me.textZZ2p.Location = New System.Drawing.Point(63, 138)
        Me.textZZ2p.Size = New System.Drawing.Size(110, 20)
        Me.textZZ2p.TabIndex = 77
        Me.textZZ2p.ForeColor = System.Drawing.Color.Blue
        Me.textZZ2p.Name = "textZZ2p"
        '
        'opZ2p
        '
        Me.opZ2p.Location = New System.Drawing.Point(10, 141)
        Me.opZ2p.Size = New System.Drawing.Size(15, 15)
        Me.opZ2p.TabIndex = 76
        Me.opZ2p.BackColor = System.Drawing.Color.Transparent
        Me.opZ2p.Name = "opZ2p"
        '
        'opH2p
        '
        Me.opH2p.Location = New System.Drawing.Point(10, 115)
        Me.opH2p.Size = New System.Drawing.Size(15, 15)
        Me.opH2p.TabIndex = 74
        Me.opH2p.BackColor = System.Drawing.Color.Transparent
        Me.opH2p.Name = "opH2p"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(0, 0)
        Me.Label64.Text = ""
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.ForeColor = System.Drawing.Color.White
        Me.Label64.Visible = False
        Me.Label64.Name = "Label64"
        '
        'LabelZ2p
        '
        Me.LabelZ2p.Location = New System.Drawing.Point(28, 141)
        Me.LabelZ2p.Text = "Z :"
        Me.LabelZ2p.AutoSize = True
        Me.LabelZ2p.BackColor = System.Drawing.Color.Transparent
        Me.LabelZ2p.ForeColor = System.Drawing.Color.White
        Me.LabelZ2p.Name = "LabelZ2p"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(0, 0)
        Me.Label60.Text = ""
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.ForeColor = System.Drawing.Color.White
        Me.Label60.Visible = False
        Me.Label60.Name = "Label60"
        '
        'LabelZ1p
        '
        Me.LabelZ1p.Location = New System.Drawing.Point(28, 141)
        Me.LabelZ1p.Text = "Z :"
        Me.LabelZ1p.AutoSize = True
        Me.LabelZ1p.BackColor = System.Drawing.Color.Transparent
        Me.LabelZ1p.ForeColor = System.Drawing.Color.White
        Me.LabelZ1p.Name = "LabelZ1p"
        '
        'LabelZ2g
        '
        Me.LabelZ2g.Location = New System.Drawing.Point(28, 141)
        Me.LabelZ2g.Text = "Z :"
        Me.LabelZ2g.AutoSize = True
        Me.LabelZ2g.BackColor = System.Drawing.Color.Transparent
        Me.LabelZ2g.ForeColor = System.Drawing.Color.White
        Me.LabelZ2g.Name = "LabelZ2g"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(0, 0)
        Me.Label53.Text = ""
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.ForeColor = System.Drawing.Color.White
        Me.Label53.Visible = False
        Me.Label53.Name = "Label53"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(0, 0)
        Me.Label35.Text = ""
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.ForeColor = System.Drawing.Color.White
        Me.Label35.Visible = False
        Me.Label35.Name = "Label35"
        '
        'LabelZ1g
        '
        Me.LabelZ1g.Location = New System.Drawing.Point(28, 141)
        Me.LabelZ1g.Text = "Z :"
        Me.LabelZ1g.AutoSize = True
        Me.LabelZ1g.BackColor = System.Drawing.Color.Transparent
        Me.LabelZ1g.ForeColor = System.Drawing.Color.White
        Me.LabelZ1g.Name = "LabelZ1g"
        '
        'grupconvertir
        '
        Me.grupconvertir.Controls.Add(Me.Check7Param)
        Me.grupconvertir.Controls.Add(Me.checkDatumArchi)
        Me.grupconvertir.Controls.Add(Me.ComboGeoideArchi)
        Me.grupconvertir.Controls.Add(Me.Label18)
        Me.grupconvertir.Controls.Add(Me.ComboDatumArchi)
        Me.grupconvertir.Controls.Add(Me.LabelDatumArchi)
        Me.grupconvertir.Controls.Add(Me.EditProyecArchi)
        Me.grupconvertir.Controls.Add(Me.ComboProyecArchi)
        Me.grupconvertir.Controls.Add(Me.Label54)
        Me.grupconvertir.Controls.Add(Me.EditPaisArchi)
        Me.grupconvertir.Controls.Add(Me.ComboPaisArchi)
        Me.grupconvertir.Controls.Add(Me.Label55)
        Me.grupconvertir.Location = New System.Drawing.Point(20, 8)
        Me.grupconvertir.Size = New System.Drawing.Size(700, 140)
        Me.grupconvertir.Text = " Sistema de referencia : "
        Me.grupconvertir.TabIndex = 84
        Me.grupconvertir.ForeColor = System.Drawing.Color.White
        Me.grupconvertir.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir.Name = "grupconvertir"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(15, 54)
        Me.Label14.Text = "Fichero origen :"
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Name = "Label14"
        '
        'nomfichentra
        '
        Me.nomfichentra.Location = New System.Drawing.Point(130, 51)
        Me.nomfichentra.Size = New System.Drawing.Size(520, 21)
        Me.nomfichentra.BackColor = System.Drawing.Color.White
        Me.nomfichentra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nomfichentra.ForeColor = System.Drawing.Color.Blue
        Me.nomfichentra.Name = "nomfichentra"
        '
        'eligeentra
        '
        Me.eligeentra.Location = New System.Drawing.Point(655, 47)
        Me.eligeentra.Size = New System.Drawing.Size(31, 28)
        Me.eligeentra.Text = "..."
        Me.eligeentra.TabIndex = 96
        Me.eligeentra.BackColor = System.Drawing.Color.Transparent
        Me.eligeentra.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligeentra.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeentra.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeentra.FlatAppearance.BorderSize = 0
        Me.eligeentra.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeentra.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeentra.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeentra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeentra.ForeColor = System.Drawing.Color.White
        Me.eligeentra.UseVisualStyleBackColor = False
        Me.eligeentra.Name = "eligeentra"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(15, 113)
        Me.Label18.Text = "Geoide :"
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Name = "Label18"
        '
        'ComboGeoideArchi
        '
        Me.ComboGeoideArchi.Location = New System.Drawing.Point(130, 110)
        Me.ComboGeoideArchi.Size = New System.Drawing.Size(140, 21)
        Me.ComboGeoideArchi.TabIndex = 90
        Me.ComboGeoideArchi.ForeColor = System.Drawing.Color.Blue
        Me.ComboGeoideArchi.FormattingEnabled = True
        Me.ComboGeoideArchi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGeoideArchi.Name = "ComboGeoideArchi"
        '
        'LabelDatumArchi
        '
        Me.LabelDatumArchi.Location = New System.Drawing.Point(15, 84)
        Me.LabelDatumArchi.Text = "Zona/Dátum :"
        Me.LabelDatumArchi.AutoSize = True
        Me.LabelDatumArchi.BackColor = System.Drawing.Color.Transparent
        Me.LabelDatumArchi.ForeColor = System.Drawing.Color.White
        Me.LabelDatumArchi.Name = "LabelDatumArchi"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(15, 54)
        Me.Label54.Text = "Proyección :"
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.ForeColor = System.Drawing.Color.White
        Me.Label54.Name = "Label54"
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(15, 24)
        Me.Label55.Text = "Región/Pais :"
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.ForeColor = System.Drawing.Color.White
        Me.Label55.Name = "Label55"
        '
        'checkDatumArchi
        '
        Me.checkDatumArchi.Location = New System.Drawing.Point(490, 24)
        Me.checkDatumArchi.Text = "Cambio de dátum"
        Me.checkDatumArchi.TabIndex = 91
        Me.checkDatumArchi.AutoSize = True
        Me.checkDatumArchi.ForeColor = System.Drawing.Color.White
        Me.checkDatumArchi.BackColor = System.Drawing.Color.Transparent
        Me.checkDatumArchi.Name = "checkDatumArchi"
        '
        'ComboDatumArchi
        '
        Me.ComboDatumArchi.Location = New System.Drawing.Point(130, 81)
        Me.ComboDatumArchi.Size = New System.Drawing.Size(300, 21)
        Me.ComboDatumArchi.TabIndex = 89
        Me.ComboDatumArchi.ForeColor = System.Drawing.Color.Blue
        Me.ComboDatumArchi.FormattingEnabled = True
        Me.ComboDatumArchi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatumArchi.Name = "ComboDatumArchi"
        '
        'ComboProyecArchi
        '
        Me.ComboProyecArchi.Location = New System.Drawing.Point(130, 51)
        Me.ComboProyecArchi.Size = New System.Drawing.Size(300, 21)
        Me.ComboProyecArchi.TabIndex = 87
        Me.ComboProyecArchi.ForeColor = System.Drawing.Color.Blue
        Me.ComboProyecArchi.FormattingEnabled = True
        Me.ComboProyecArchi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProyecArchi.Name = "ComboProyecArchi"
        '
        'ComboPaisArchi
        '
        Me.ComboPaisArchi.Location = New System.Drawing.Point(130, 21)
        Me.ComboPaisArchi.Size = New System.Drawing.Size(300, 21)
        Me.ComboPaisArchi.TabIndex = 85
        Me.ComboPaisArchi.ForeColor = System.Drawing.Color.Blue
        Me.ComboPaisArchi.FormattingEnabled = True
        Me.ComboPaisArchi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPaisArchi.ContextMenuStrip = Me.ContextMenuPais
        Me.ComboPaisArchi.Name = "ComboPaisArchi"
        '
        'dialogoentra
        '
        '
        'dialogosal
        '
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.eligesal)
        Me.GroupBox2.Controls.Add(Me.nomfichsale)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.textModosal)
        Me.GroupBox2.Controls.Add(Me.Label59)
        Me.GroupBox2.Controls.Add(Me.combo2Archi)
        Me.GroupBox2.Controls.Add(Me.Label58)
        Me.GroupBox2.Controls.Add(Me.eligeentra)
        Me.GroupBox2.Controls.Add(Me.nomfichentra)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.comboModoArchi)
        Me.GroupBox2.Controls.Add(Me.labelmodo)
        Me.GroupBox2.Controls.Add(Me.combo1Archi)
        Me.GroupBox2.Controls.Add(Me.Label57)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 156)
        Me.GroupBox2.Size = New System.Drawing.Size(700, 180)
        Me.GroupBox2.Text = " Conversión de ficheros : "
        Me.GroupBox2.TabIndex = 93
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Name = "GroupBox2"
        '
        'combo2Archi
        '
        Me.combo2Archi.Location = New System.Drawing.Point(130, 91)
        Me.combo2Archi.Size = New System.Drawing.Size(200, 21)
        Me.combo2Archi.TabIndex = 97
        Me.combo2Archi.ForeColor = System.Drawing.Color.Blue
        Me.combo2Archi.FormattingEnabled = True
        Me.combo2Archi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo2Archi.Name = "combo2Archi"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(15, 124)
        Me.Label27.Text = "Fichero destino :"
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Name = "Label27"
        '
        'nomfichsale
        '
        Me.nomfichsale.Location = New System.Drawing.Point(130, 121)
        Me.nomfichsale.Size = New System.Drawing.Size(520, 21)
        Me.nomfichsale.BackColor = System.Drawing.Color.White
        Me.nomfichsale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nomfichsale.ForeColor = System.Drawing.Color.Blue
        Me.nomfichsale.Name = "nomfichsale"
        '
        'eligesal
        '
        Me.eligesal.Location = New System.Drawing.Point(655, 117)
        Me.eligesal.Size = New System.Drawing.Size(31, 28)
        Me.eligesal.Text = "..."
        Me.eligesal.TabIndex = 99
        Me.eligesal.BackColor = System.Drawing.Color.Transparent
        Me.eligesal.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligesal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligesal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligesal.FlatAppearance.BorderSize = 0
        Me.eligesal.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligesal.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligesal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligesal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligesal.ForeColor = System.Drawing.Color.White
        Me.eligesal.UseVisualStyleBackColor = False
        Me.eligesal.Name = "eligesal"
        '
        'combo1Archi
        '
        Me.combo1Archi.Location = New System.Drawing.Point(130, 21)
        Me.combo1Archi.Size = New System.Drawing.Size(200, 21)
        Me.combo1Archi.TabIndex = 94
        Me.combo1Archi.ForeColor = System.Drawing.Color.Blue
        Me.combo1Archi.FormattingEnabled = True
        Me.combo1Archi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo1Archi.Name = "combo1Archi"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(15, 94)
        Me.Label58.Text = "Formato destino :"
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.ForeColor = System.Drawing.Color.White
        Me.Label58.Name = "Label58"
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(15, 24)
        Me.Label57.Text = "Formato origen :"
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.ForeColor = System.Drawing.Color.White
        Me.Label57.Name = "Label57"
        '
        'comboModoArchi
        '
        Me.comboModoArchi.Location = New System.Drawing.Point(450, 21)
        Me.comboModoArchi.Size = New System.Drawing.Size(120, 21)
        Me.comboModoArchi.TabIndex = 95
        Me.comboModoArchi.ForeColor = System.Drawing.Color.Blue
        Me.comboModoArchi.FormattingEnabled = True
        Me.comboModoArchi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModoArchi.Name = "comboModoArchi"
        '
        'labelmodo
        '
        Me.labelmodo.Location = New System.Drawing.Point(360, 24)
        Me.labelmodo.Text = "Modo :"
        Me.labelmodo.AutoSize = True
        Me.labelmodo.BackColor = System.Drawing.Color.Transparent
        Me.labelmodo.ForeColor = System.Drawing.Color.White
        Me.labelmodo.Name = "labelmodo"
        '
        'textModosal
        '
        Me.textModosal.Location = New System.Drawing.Point(450, 91)
        Me.textModosal.Size = New System.Drawing.Size(120, 20)
        Me.textModosal.TabIndex = 98
        Me.textModosal.ReadOnly = True
        Me.textModosal.ForeColor = System.Drawing.Color.Blue
        Me.textModosal.Name = "textModosal"
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(360, 94)
        Me.Label59.Text = "Modo destino :"
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.ForeColor = System.Drawing.Color.White
        Me.Label59.Name = "Label59"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ComboElipso2Archi)
        Me.GroupBox3.Controls.Add(Me.Label65)
        Me.GroupBox3.Controls.Add(Me.ComboElipso1Archi)
        Me.GroupBox3.Controls.Add(Me.Label61)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 344)
        Me.GroupBox3.Size = New System.Drawing.Size(700, 60)
        Me.GroupBox3.Text = " Elipsoides : "
        Me.GroupBox3.TabIndex = 100
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Name = "GroupBox3"
        '
        'ComboElipso1Archi
        '
        Me.ComboElipso1Archi.Location = New System.Drawing.Point(100, 23)
        Me.ComboElipso1Archi.Size = New System.Drawing.Size(220, 21)
        Me.ComboElipso1Archi.TabIndex = 101
        Me.ComboElipso1Archi.ForeColor = System.Drawing.Color.Blue
        Me.ComboElipso1Archi.FormattingEnabled = True
        Me.ComboElipso1Archi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboElipso1Archi.Name = "ComboElipso1Archi"
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(15, 26)
        Me.Label61.Text = "Origen :"
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.ForeColor = System.Drawing.Color.White
        Me.Label61.Name = "Label61"
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(360, 26)
        Me.Label65.Text = "Destino :"
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.ForeColor = System.Drawing.Color.White
        Me.Label65.Name = "Label65"
        '
        'Progres
        '
        Me.Progres.Location = New System.Drawing.Point(24, 455)
        Me.Progres.Size = New System.Drawing.Size(690, 16)
        Me.Progres.Name = "Progres"
        '
        'Checkcabecera
        '
        Me.Checkcabecera.Location = New System.Drawing.Point(24, 420)
        Me.Checkcabecera.Text = "Línea de cabecera"
        Me.Checkcabecera.TabIndex = 103
        Me.Checkcabecera.AutoSize = True
        Me.Checkcabecera.ForeColor = System.Drawing.Color.White
        Me.Checkcabecera.BackColor = System.Drawing.Color.Transparent
        Me.Checkcabecera.Name = "Checkcabecera"
        '
        'FFgenerar
        '
        Me.FFgenerar.Location = New System.Drawing.Point(591, 486)
        Me.FFgenerar.Size = New System.Drawing.Size(120, 25)
        Me.FFgenerar.Text = "Generar"
        Me.FFgenerar.TabIndex = 105
        Me.FFgenerar.BackColor = System.Drawing.Color.Transparent
        Me.FFgenerar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.FFgenerar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.FFgenerar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FFgenerar.FlatAppearance.BorderSize = 0
        Me.FFgenerar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.FFgenerar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.FFgenerar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FFgenerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FFgenerar.ForeColor = System.Drawing.Color.White
        Me.FFgenerar.UseVisualStyleBackColor = False
        Me.FFgenerar.Name = "FFgenerar"
        '
        'ContextMenuPais
        '
        Me.ContextMenuPais.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuPais_añadir, Me.menuPais_copiar, Me.menuPais_eliminar})
        Me.ContextMenuPais.Name = "ContextMenuPais"
        '
        'menuPais_añadir
        '
        Me.menuPais_añadir.Text = "Añadir"
        Me.menuPais_añadir.Size = New System.Drawing.Size(120, 22)
        Me.menuPais_añadir.Name = "menuPais_añadir"
        '
        'menuPais_copiar
        '
        Me.menuPais_copiar.Text = "Copiar"
        Me.menuPais_copiar.Size = New System.Drawing.Size(120, 22)
        Me.menuPais_copiar.Name = "menuPais_copiar"
        '
        'menuPais_eliminar
        '
        Me.menuPais_eliminar.Text = "Eliminar"
        Me.menuPais_eliminar.Size = New System.Drawing.Size(120, 22)
        Me.menuPais_eliminar.Name = "menuPais_eliminar"
        '
        'dialogoOri_7
        '
        '
        'dialogoDesti_7
        '
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(250, 422)
        Me.Label63.Text = "Decimales :"
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.ForeColor = System.Drawing.Color.White
        Me.Label63.Name = "Label63"
        '
        'Combodeci
        '
        Me.Combodeci.Location = New System.Drawing.Point(330, 419)
        Me.Combodeci.Size = New System.Drawing.Size(50, 21)
        Me.Combodeci.TabIndex = 104
        Me.Combodeci.ForeColor = System.Drawing.Color.Blue
        Me.Combodeci.FormattingEnabled = True
        Me.Combodeci.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combodeci.Name = "Combodeci"
        '
        'Check7Param
        '
        Me.Check7Param.Location = New System.Drawing.Point(490, 54)
        Me.Check7Param.Text = "Calcular 7 parámetros"
        Me.Check7Param.TabIndex = 92
        Me.Check7Param.AutoSize = True
        Me.Check7Param.ForeColor = System.Drawing.Color.White
        Me.Check7Param.BackColor = System.Drawing.Color.Transparent
        Me.Check7Param.Name = "Check7Param"
        '
        'Calcular_7param
        '
        Me.Calcular_7param.Location = New System.Drawing.Point(591, 486)
        Me.Calcular_7param.Size = New System.Drawing.Size(120, 25)
        Me.Calcular_7param.Text = "Calcular"
        Me.Calcular_7param.TabIndex = 106
        Me.Calcular_7param.BackColor = System.Drawing.Color.Transparent
        Me.Calcular_7param.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.Calcular_7param.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Calcular_7param.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Calcular_7param.FlatAppearance.BorderSize = 0
        Me.Calcular_7param.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Calcular_7param.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Calcular_7param.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Calcular_7param.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Calcular_7param.ForeColor = System.Drawing.Color.White
        Me.Calcular_7param.UseVisualStyleBackColor = False
        Me.Calcular_7param.Visible = False
        Me.Calcular_7param.Name = "Calcular_7param"
        '
        'ComboElipso2Archi
        '
        Me.ComboElipso2Archi.Location = New System.Drawing.Point(450, 23)
        Me.ComboElipso2Archi.Size = New System.Drawing.Size(220, 21)
        Me.ComboElipso2Archi.TabIndex = 102
        Me.ComboElipso2Archi.ForeColor = System.Drawing.Color.Blue
        Me.ComboElipso2Archi.FormattingEnabled = True
        Me.ComboElipso2Archi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboElipso2Archi.Name = "ComboElipso2Archi"
        '
        'ComboElipso2
        '
        Me.ComboElipso2.Location = New System.Drawing.Point(400, 214)
        Me.ComboElipso2.Size = New System.Drawing.Size(250, 21)
        Me.ComboElipso2.TabIndex = 14
        Me.ComboElipso2.ForeColor = System.Drawing.Color.Blue
        Me.ComboElipso2.FormattingEnabled = True
        Me.ComboElipso2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboElipso2.Name = "ComboElipso2"
        '
        'EditProyecArchi
        '
        Me.EditProyecArchi.Location = New System.Drawing.Point(436, 47)
        Me.EditProyecArchi.Size = New System.Drawing.Size(28, 28)
        Me.EditProyecArchi.Text = "..."
        Me.EditProyecArchi.TabIndex = 88
        Me.EditProyecArchi.BackColor = System.Drawing.Color.Transparent
        Me.EditProyecArchi.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llapis_1
        Me.EditProyecArchi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EditProyecArchi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditProyecArchi.FlatAppearance.BorderSize = 0
        Me.EditProyecArchi.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.EditProyecArchi.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.EditProyecArchi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditProyecArchi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditProyecArchi.ForeColor = System.Drawing.Color.White
        Me.EditProyecArchi.UseVisualStyleBackColor = False
        Me.EditProyecArchi.Name = "EditProyecArchi"
        '
        'EditPaisArchi
        '
        Me.EditPaisArchi.Location = New System.Drawing.Point(436, 17)
        Me.EditPaisArchi.Size = New System.Drawing.Size(28, 28)
        Me.EditPaisArchi.Text = "..."
        Me.EditPaisArchi.TabIndex = 86
        Me.EditPaisArchi.BackColor = System.Drawing.Color.Transparent
        Me.EditPaisArchi.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llapis_1
        Me.EditPaisArchi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EditPaisArchi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditPaisArchi.FlatAppearance.BorderSize = 0
        Me.EditPaisArchi.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.EditPaisArchi.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.EditPaisArchi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditPaisArchi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditPaisArchi.ForeColor = System.Drawing.Color.White
        Me.EditPaisArchi.UseVisualStyleBackColor = False
        Me.EditPaisArchi.Name = "EditPaisArchi"
        '
        'FormCalculaGeodesica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(770, 615)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormCalculaGeodesica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculadora geodésica"
        Me.TabControl1.ResumeLayout(False)
        Me.Page1.ResumeLayout(False)
        Me.Page1.PerformLayout()
        Me.Page2.ResumeLayout(False)
        Me.Page2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grupGeocentricas2.ResumeLayout(False)
        Me.grupGeocentricas2.PerformLayout()
        Me.grupGeocentricas1.ResumeLayout(False)
        Me.grupGeocentricas1.PerformLayout()
        Me.grupGeodesicas1.ResumeLayout(False)
        Me.grupGeodesicas1.PerformLayout()
        Me.grupGeodesicas2.ResumeLayout(False)
        Me.grupGeodesicas2.PerformLayout()
        Me.grupProyectadas1.ResumeLayout(False)
        Me.grupProyectadas1.PerformLayout()
        Me.grupProyectadas2.ResumeLayout(False)
        Me.grupProyectadas2.PerformLayout()
        Me.grupconvertir.ResumeLayout(False)
        Me.grupconvertir.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ContextMenuPais.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
