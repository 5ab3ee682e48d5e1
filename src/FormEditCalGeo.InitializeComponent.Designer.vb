Partial Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.guardar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.pestaña1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.EditElipsoide = New System.Windows.Forms.Button()
        Me.textachatalocal = New System.Windows.Forms.TextBox()
        Me.textBlocal = New System.Windows.Forms.TextBox()
        Me.textAlocal = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.comboElipL = New System.Windows.Forms.ComboBox()
        Me.ContextMenuElip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuElipAñadir = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuElipEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.textachataglobal = New System.Windows.Forms.TextBox()
        Me.textBglobal = New System.Windows.Forms.TextBox()
        Me.textAglobal = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.comboElipG = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.pestaña2 = New System.Windows.Forms.TabPage()
        Me.ComboProyec = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.grupoLambert2 = New System.Windows.Forms.GroupBox()
        Me.comboDirecAcimut2sp = New System.Windows.Forms.ComboBox()
        Me.textParalelo22sp = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.comboLonPos2sp = New System.Windows.Forms.ComboBox()
        Me.comboLadPos2sp = New System.Windows.Forms.ComboBox()
        Me.textParalelo12sp = New System.Windows.Forms.TextBox()
        Me.textFalsoE2sp = New System.Windows.Forms.TextBox()
        Me.textFalsoN2sp = New System.Windows.Forms.TextBox()
        Me.comboLongitud2sp = New System.Windows.Forms.ComboBox()
        Me.textLonCentral2sp = New System.Windows.Forms.TextBox()
        Me.comboHemisferio2sp = New System.Windows.Forms.ComboBox()
        Me.textLadCentral2sp = New System.Windows.Forms.TextBox()
        Me.comboLocalizacion2sp = New System.Windows.Forms.ComboBox()
        Me.textZona2sp = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.grupoLambert1 = New System.Windows.Forms.GroupBox()
        Me.comboDirecAcimut1sp = New System.Windows.Forms.ComboBox()
        Me.comboLonPos1sp = New System.Windows.Forms.ComboBox()
        Me.comboLadPos1sp = New System.Windows.Forms.ComboBox()
        Me.textFacEscala1sp = New System.Windows.Forms.TextBox()
        Me.textFalsoE1sp = New System.Windows.Forms.TextBox()
        Me.textFalsoN1sp = New System.Windows.Forms.TextBox()
        Me.comboLongitud1sp = New System.Windows.Forms.ComboBox()
        Me.textLonCentral1sp = New System.Windows.Forms.TextBox()
        Me.comboHemisferio1sp = New System.Windows.Forms.ComboBox()
        Me.textLadCentral1sp = New System.Windows.Forms.TextBox()
        Me.comboLocalizacion1sp = New System.Windows.Forms.ComboBox()
        Me.textZona1sp = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.grupoTransVersa = New System.Windows.Forms.GroupBox()
        Me.labelUTM = New System.Windows.Forms.Label()
        Me.LabelHemi1 = New System.Windows.Forms.Label()
        Me.Hemi1 = New System.Windows.Forms.ComboBox()
        Me.Huso1 = New System.Windows.Forms.ComboBox()
        Me.labelHuso1 = New System.Windows.Forms.Label()
        Me.checkUTM = New System.Windows.Forms.CheckBox()
        Me.comboDirecAcimut = New System.Windows.Forms.ComboBox()
        Me.comboLonPos = New System.Windows.Forms.ComboBox()
        Me.comboLadPos = New System.Windows.Forms.ComboBox()
        Me.textFacEscala = New System.Windows.Forms.TextBox()
        Me.textFalsoE = New System.Windows.Forms.TextBox()
        Me.textFalsoN = New System.Windows.Forms.TextBox()
        Me.comboLongitud = New System.Windows.Forms.ComboBox()
        Me.textLonCentral = New System.Windows.Forms.TextBox()
        Me.comboHemisferio = New System.Windows.Forms.ComboBox()
        Me.textLadCentral = New System.Windows.Forms.TextBox()
        Me.comboLocalizacion = New System.Windows.Forms.ComboBox()
        Me.textZona = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pestaña3 = New System.Windows.Forms.TabPage()
        Me.grupoA = New System.Windows.Forms.GroupBox()
        Me.labelSasign = New System.Windows.Forms.Label()
        Me.labelRotzasign = New System.Windows.Forms.Label()
        Me.labelRotyasign = New System.Windows.Forms.Label()
        Me.labelRotxasign = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.textSa = New System.Windows.Forms.TextBox()
        Me.textRotZa = New System.Windows.Forms.TextBox()
        Me.textRotYa = New System.Windows.Forms.TextBox()
        Me.textZa = New System.Windows.Forms.TextBox()
        Me.textYa = New System.Windows.Forms.TextBox()
        Me.textXa = New System.Windows.Forms.TextBox()
        Me.labelSa = New System.Windows.Forms.Label()
        Me.labelRotZa = New System.Windows.Forms.Label()
        Me.textRotXa = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.labelRotYa = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.labelRotXa = New System.Windows.Forms.Label()
        Me.grupoDE = New System.Windows.Forms.GroupBox()
        Me.labelSdesign = New System.Windows.Forms.Label()
        Me.labelRotZdesign = New System.Windows.Forms.Label()
        Me.labelRotydesign = New System.Windows.Forms.Label()
        Me.labelRotxdesign = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.label63 = New System.Windows.Forms.Label()
        Me.textSde = New System.Windows.Forms.TextBox()
        Me.textRotZde = New System.Windows.Forms.TextBox()
        Me.textRotYde = New System.Windows.Forms.TextBox()
        Me.textZde = New System.Windows.Forms.TextBox()
        Me.textYde = New System.Windows.Forms.TextBox()
        Me.textXde = New System.Windows.Forms.TextBox()
        Me.labelSde = New System.Windows.Forms.Label()
        Me.labelRotZde = New System.Windows.Forms.Label()
        Me.textRotXde = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.labelRotYde = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.labelRotXde = New System.Windows.Forms.Label()
        Me.comboMetodo = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.textDatum = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TabControl.SuspendLayout()
        Me.pestaña1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.ContextMenuElip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pestaña2.SuspendLayout()
        Me.grupoLambert2.SuspendLayout()
        Me.grupoLambert1.SuspendLayout()
        Me.grupoTransVersa.SuspendLayout()
        Me.pestaña3.SuspendLayout()
        Me.grupoA.SuspendLayout()
        Me.grupoDE.SuspendLayout()
        Me.SuspendLayout()
        '
        'guardar
        '
        Me.guardar.BackColor = System.Drawing.Color.Transparent
        Me.guardar.BackgroundImage = My.Resources.Resources.boto_1
        Me.guardar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardar.FlatAppearance.BorderSize = 0
        Me.guardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guardar.ForeColor = System.Drawing.Color.White
        Me.guardar.Location = New System.Drawing.Point(287, 552)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(91, 23)
        Me.guardar.TabIndex = 15
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(426, 552)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(91, 23)
        Me.cancelar.TabIndex = 21
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.pestaña1)
        Me.TabControl.Controls.Add(Me.pestaña2)
        Me.TabControl.Controls.Add(Me.pestaña3)
        Me.TabControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl.Location = New System.Drawing.Point(33, 28)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(512, 517)
        Me.TabControl.TabIndex = 22
        '
        'pestaña1
        '
        Me.pestaña1.BackColor = System.Drawing.Color.SteelBlue
        Me.pestaña1.Controls.Add(Me.GroupBox5)
        Me.pestaña1.Controls.Add(Me.GroupBox1)
        Me.pestaña1.Location = New System.Drawing.Point(4, 22)
        Me.pestaña1.Name = "pestaña1"
        Me.pestaña1.Padding = New System.Windows.Forms.Padding(3)
        Me.pestaña1.Size = New System.Drawing.Size(504, 491)
        Me.pestaña1.TabIndex = 0
        Me.pestaña1.Text = "Elipsoide"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.EditElipsoide)
        Me.GroupBox5.Controls.Add(Me.textachatalocal)
        Me.GroupBox5.Controls.Add(Me.textBlocal)
        Me.GroupBox5.Controls.Add(Me.textAlocal)
        Me.GroupBox5.Controls.Add(Me.Label60)
        Me.GroupBox5.Controls.Add(Me.Label61)
        Me.GroupBox5.Controls.Add(Me.Label62)
        Me.GroupBox5.Controls.Add(Me.comboElipL)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(44, 220)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(416, 165)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Local : "
        '
        'EditElipsoide
        '
        Me.EditElipsoide.BackgroundImage = My.Resources.Resources.llapis_1
        Me.EditElipsoide.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.EditElipsoide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditElipsoide.FlatAppearance.BorderSize = 0
        Me.EditElipsoide.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.EditElipsoide.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.EditElipsoide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditElipsoide.Location = New System.Drawing.Point(338, 25)
        Me.EditElipsoide.Margin = New System.Windows.Forms.Padding(4)
        Me.EditElipsoide.Name = "EditElipsoide"
        Me.EditElipsoide.Size = New System.Drawing.Size(32, 25)
        Me.EditElipsoide.TabIndex = 18
        Me.EditElipsoide.TabStop = False
        '
        'textachatalocal
        '
        Me.textachatalocal.BackColor = System.Drawing.Color.LightGray
        Me.textachatalocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textachatalocal.Location = New System.Drawing.Point(181, 127)
        Me.textachatalocal.Name = "textachatalocal"
        Me.textachatalocal.Size = New System.Drawing.Size(140, 20)
        Me.textachatalocal.TabIndex = 17
        Me.textachatalocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textBlocal
        '
        Me.textBlocal.BackColor = System.Drawing.Color.LightGray
        Me.textBlocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBlocal.Location = New System.Drawing.Point(181, 97)
        Me.textBlocal.Name = "textBlocal"
        Me.textBlocal.Size = New System.Drawing.Size(140, 20)
        Me.textBlocal.TabIndex = 16
        Me.textBlocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textAlocal
        '
        Me.textAlocal.BackColor = System.Drawing.Color.LightGray
        Me.textAlocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textAlocal.Location = New System.Drawing.Point(181, 67)
        Me.textAlocal.Name = "textAlocal"
        Me.textAlocal.Size = New System.Drawing.Size(140, 20)
        Me.textAlocal.TabIndex = 15
        Me.textAlocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(63, 130)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(91, 13)
        Me.Label60.TabIndex = 14
        Me.Label60.Text = "achatamiento :"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(63, 100)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(22, 13)
        Me.Label61.TabIndex = 13
        Me.Label61.Text = "b :"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(63, 70)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(22, 13)
        Me.Label62.TabIndex = 12
        Me.Label62.Text = "a :"
        '
        'comboElipL
        '
        Me.comboElipL.ContextMenuStrip = Me.ContextMenuElip
        Me.comboElipL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboElipL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboElipL.FormattingEnabled = True
        Me.comboElipL.Location = New System.Drawing.Point(181, 29)
        Me.comboElipL.Name = "comboElipL"
        Me.comboElipL.Size = New System.Drawing.Size(140, 21)
        Me.comboElipL.TabIndex = 6
        '
        'ContextMenuElip
        '
        Me.ContextMenuElip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuElipAñadir, Me.menuElipEliminar})
        Me.ContextMenuElip.Name = "ContextMenuElip"
        Me.ContextMenuElip.Size = New System.Drawing.Size(118, 48)
        '
        'menuElipAñadir
        '
        Me.menuElipAñadir.Name = "menuElipAñadir"
        Me.menuElipAñadir.Size = New System.Drawing.Size(117, 22)
        Me.menuElipAñadir.Text = "Añadir"
        '
        'menuElipEliminar
        '
        Me.menuElipEliminar.Name = "menuElipEliminar"
        Me.menuElipEliminar.Size = New System.Drawing.Size(117, 22)
        Me.menuElipEliminar.Text = "Eliminar"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(44, 32)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(117, 13)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "Nombre Elipsoide : "
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.textachataglobal)
        Me.GroupBox1.Controls.Add(Me.textBglobal)
        Me.GroupBox1.Controls.Add(Me.textAglobal)
        Me.GroupBox1.Controls.Add(Me.Label59)
        Me.GroupBox1.Controls.Add(Me.Label58)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.comboElipG)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(44, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 165)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Global : "
        '
        'textachataglobal
        '
        Me.textachataglobal.BackColor = System.Drawing.Color.LightGray
        Me.textachataglobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textachataglobal.Location = New System.Drawing.Point(181, 127)
        Me.textachataglobal.Name = "textachataglobal"
        Me.textachataglobal.Size = New System.Drawing.Size(140, 20)
        Me.textachataglobal.TabIndex = 11
        Me.textachataglobal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textBglobal
        '
        Me.textBglobal.BackColor = System.Drawing.Color.LightGray
        Me.textBglobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBglobal.Location = New System.Drawing.Point(181, 97)
        Me.textBglobal.Name = "textBglobal"
        Me.textBglobal.Size = New System.Drawing.Size(140, 20)
        Me.textBglobal.TabIndex = 10
        Me.textBglobal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textAglobal
        '
        Me.textAglobal.BackColor = System.Drawing.Color.LightGray
        Me.textAglobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textAglobal.Location = New System.Drawing.Point(181, 67)
        Me.textAglobal.Name = "textAglobal"
        Me.textAglobal.Size = New System.Drawing.Size(140, 20)
        Me.textAglobal.TabIndex = 9
        Me.textAglobal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(63, 130)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(91, 13)
        Me.Label59.TabIndex = 8
        Me.Label59.Text = "achatamiento :"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(63, 100)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(22, 13)
        Me.Label58.TabIndex = 7
        Me.Label58.Text = "b :"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(63, 70)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(22, 13)
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "a :"
        '
        'comboElipG
        '
        Me.comboElipG.BackColor = System.Drawing.Color.LightGray
        Me.comboElipG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboElipG.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboElipG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboElipG.FormattingEnabled = True
        Me.comboElipG.Location = New System.Drawing.Point(181, 29)
        Me.comboElipG.Name = "comboElipG"
        Me.comboElipG.Size = New System.Drawing.Size(140, 21)
        Me.comboElipG.TabIndex = 5
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(44, 32)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(117, 13)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Nombre Elipsoide : "
        '
        'pestaña2
        '
        Me.pestaña2.BackColor = System.Drawing.Color.SteelBlue
        Me.pestaña2.Controls.Add(Me.ComboProyec)
        Me.pestaña2.Controls.Add(Me.Label38)
        Me.pestaña2.Controls.Add(Me.grupoLambert2)
        Me.pestaña2.Controls.Add(Me.grupoLambert1)
        Me.pestaña2.Controls.Add(Me.grupoTransVersa)
        Me.pestaña2.Location = New System.Drawing.Point(4, 22)
        Me.pestaña2.Name = "pestaña2"
        Me.pestaña2.Padding = New System.Windows.Forms.Padding(3)
        Me.pestaña2.Size = New System.Drawing.Size(504, 491)
        Me.pestaña2.TabIndex = 1
        Me.pestaña2.Text = "Proyección"
        '
        'ComboProyec
        '
        Me.ComboProyec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProyec.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboProyec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboProyec.FormattingEnabled = True
        Me.ComboProyec.Location = New System.Drawing.Point(123, 15)
        Me.ComboProyec.Name = "ComboProyec"
        Me.ComboProyec.Size = New System.Drawing.Size(140, 21)
        Me.ComboProyec.TabIndex = 4
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(35, 18)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(82, 13)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "Proyección : "
        '
        'grupoLambert2
        '
        Me.grupoLambert2.BackColor = System.Drawing.Color.Transparent
        Me.grupoLambert2.Controls.Add(Me.comboDirecAcimut2sp)
        Me.grupoLambert2.Controls.Add(Me.textParalelo22sp)
        Me.grupoLambert2.Controls.Add(Me.Label37)
        Me.grupoLambert2.Controls.Add(Me.comboLonPos2sp)
        Me.grupoLambert2.Controls.Add(Me.comboLadPos2sp)
        Me.grupoLambert2.Controls.Add(Me.textParalelo12sp)
        Me.grupoLambert2.Controls.Add(Me.textFalsoE2sp)
        Me.grupoLambert2.Controls.Add(Me.textFalsoN2sp)
        Me.grupoLambert2.Controls.Add(Me.comboLongitud2sp)
        Me.grupoLambert2.Controls.Add(Me.textLonCentral2sp)
        Me.grupoLambert2.Controls.Add(Me.comboHemisferio2sp)
        Me.grupoLambert2.Controls.Add(Me.textLadCentral2sp)
        Me.grupoLambert2.Controls.Add(Me.comboLocalizacion2sp)
        Me.grupoLambert2.Controls.Add(Me.textZona2sp)
        Me.grupoLambert2.Controls.Add(Me.Label25)
        Me.grupoLambert2.Controls.Add(Me.Label26)
        Me.grupoLambert2.Controls.Add(Me.Label27)
        Me.grupoLambert2.Controls.Add(Me.Label28)
        Me.grupoLambert2.Controls.Add(Me.Label29)
        Me.grupoLambert2.Controls.Add(Me.Label30)
        Me.grupoLambert2.Controls.Add(Me.Label32)
        Me.grupoLambert2.Controls.Add(Me.Label34)
        Me.grupoLambert2.Controls.Add(Me.Label36)
        Me.grupoLambert2.ForeColor = System.Drawing.Color.White
        Me.grupoLambert2.Location = New System.Drawing.Point(389, 479)
        Me.grupoLambert2.Name = "grupoLambert2"
        Me.grupoLambert2.Size = New System.Drawing.Size(459, 418)
        Me.grupoLambert2.TabIndex = 2
        Me.grupoLambert2.TabStop = False
        Me.grupoLambert2.Text = " Lambert (2SP) : "
        '
        'comboDirecAcimut2sp
        '
        Me.comboDirecAcimut2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDirecAcimut2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboDirecAcimut2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDirecAcimut2sp.FormattingEnabled = True
        Me.comboDirecAcimut2sp.Location = New System.Drawing.Point(164, 307)
        Me.comboDirecAcimut2sp.Name = "comboDirecAcimut2sp"
        Me.comboDirecAcimut2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboDirecAcimut2sp.TabIndex = 50
        '
        'textParalelo22sp
        '
        Me.textParalelo22sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textParalelo22sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textParalelo22sp.Location = New System.Drawing.Point(164, 378)
        Me.textParalelo22sp.Name = "textParalelo22sp"
        Me.textParalelo22sp.Size = New System.Drawing.Size(170, 20)
        Me.textParalelo22sp.TabIndex = 49
        Me.textParalelo22sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(33, 380)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(76, 13)
        Me.Label37.TabIndex = 48
        Me.Label37.Text = "Paralelo 2 : "
        '
        'comboLonPos2sp
        '
        Me.comboLonPos2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLonPos2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLonPos2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLonPos2sp.FormattingEnabled = True
        Me.comboLonPos2sp.Location = New System.Drawing.Point(164, 272)
        Me.comboLonPos2sp.Name = "comboLonPos2sp"
        Me.comboLonPos2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLonPos2sp.TabIndex = 46
        '
        'comboLadPos2sp
        '
        Me.comboLadPos2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLadPos2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLadPos2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLadPos2sp.FormattingEnabled = True
        Me.comboLadPos2sp.Location = New System.Drawing.Point(368, 272)
        Me.comboLadPos2sp.Name = "comboLadPos2sp"
        Me.comboLadPos2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLadPos2sp.TabIndex = 45
        '
        'textParalelo12sp
        '
        Me.textParalelo12sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textParalelo12sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textParalelo12sp.Location = New System.Drawing.Point(164, 343)
        Me.textParalelo12sp.Name = "textParalelo12sp"
        Me.textParalelo12sp.Size = New System.Drawing.Size(170, 20)
        Me.textParalelo12sp.TabIndex = 44
        Me.textParalelo12sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoE2sp
        '
        Me.textFalsoE2sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoE2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoE2sp.Location = New System.Drawing.Point(164, 168)
        Me.textFalsoE2sp.Name = "textFalsoE2sp"
        Me.textFalsoE2sp.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoE2sp.TabIndex = 43
        Me.textFalsoE2sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoN2sp
        '
        Me.textFalsoN2sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoN2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoN2sp.Location = New System.Drawing.Point(164, 203)
        Me.textFalsoN2sp.Name = "textFalsoN2sp"
        Me.textFalsoN2sp.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoN2sp.TabIndex = 42
        Me.textFalsoN2sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLongitud2sp
        '
        Me.comboLongitud2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLongitud2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLongitud2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLongitud2sp.FormattingEnabled = True
        Me.comboLongitud2sp.Location = New System.Drawing.Point(368, 97)
        Me.comboLongitud2sp.Name = "comboLongitud2sp"
        Me.comboLongitud2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLongitud2sp.TabIndex = 41
        '
        'textLonCentral2sp
        '
        Me.textLonCentral2sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLonCentral2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLonCentral2sp.Location = New System.Drawing.Point(164, 98)
        Me.textLonCentral2sp.Name = "textLonCentral2sp"
        Me.textLonCentral2sp.Size = New System.Drawing.Size(170, 20)
        Me.textLonCentral2sp.TabIndex = 40
        Me.textLonCentral2sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboHemisferio2sp
        '
        Me.comboHemisferio2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHemisferio2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboHemisferio2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboHemisferio2sp.FormattingEnabled = True
        Me.comboHemisferio2sp.Location = New System.Drawing.Point(368, 132)
        Me.comboHemisferio2sp.Name = "comboHemisferio2sp"
        Me.comboHemisferio2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboHemisferio2sp.TabIndex = 39
        '
        'textLadCentral2sp
        '
        Me.textLadCentral2sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLadCentral2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLadCentral2sp.Location = New System.Drawing.Point(164, 133)
        Me.textLadCentral2sp.Name = "textLadCentral2sp"
        Me.textLadCentral2sp.Size = New System.Drawing.Size(170, 20)
        Me.textLadCentral2sp.TabIndex = 38
        Me.textLadCentral2sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLocalizacion2sp
        '
        Me.comboLocalizacion2sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLocalizacion2sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLocalizacion2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLocalizacion2sp.FormattingEnabled = True
        Me.comboLocalizacion2sp.Location = New System.Drawing.Point(368, 62)
        Me.comboLocalizacion2sp.Name = "comboLocalizacion2sp"
        Me.comboLocalizacion2sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLocalizacion2sp.TabIndex = 37
        '
        'textZona2sp
        '
        Me.textZona2sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textZona2sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZona2sp.Location = New System.Drawing.Point(164, 63)
        Me.textZona2sp.MaxLength = 35
        Me.textZona2sp.Name = "textZona2sp"
        Me.textZona2sp.Size = New System.Drawing.Size(170, 20)
        Me.textZona2sp.TabIndex = 36
        Me.textZona2sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(33, 310)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(115, 13)
        Me.Label25.TabIndex = 35
        Me.Label25.Text = "Dirección Acimut : "
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(33, 275)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(117, 13)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "Longitud Positiva : "
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(236, 275)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(107, 13)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "Latitud Positiva : "
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(33, 345)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 13)
        Me.Label28.TabIndex = 32
        Me.Label28.Text = "Paralelo 1 :  "
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(33, 170)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(78, 13)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Falso Este : "
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(33, 205)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(84, 13)
        Me.Label30.TabIndex = 30
        Me.Label30.Text = "Falso Norte : "
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(33, 100)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(111, 13)
        Me.Label32.TabIndex = 28
        Me.Label32.Text = "Longitud central : "
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(33, 135)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(101, 13)
        Me.Label34.TabIndex = 26
        Me.Label34.Text = "Latitud central : "
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(33, 65)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(95, 13)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Nombre Zona : "
        '
        'grupoLambert1
        '
        Me.grupoLambert1.BackColor = System.Drawing.Color.Transparent
        Me.grupoLambert1.Controls.Add(Me.comboDirecAcimut1sp)
        Me.grupoLambert1.Controls.Add(Me.comboLonPos1sp)
        Me.grupoLambert1.Controls.Add(Me.comboLadPos1sp)
        Me.grupoLambert1.Controls.Add(Me.textFacEscala1sp)
        Me.grupoLambert1.Controls.Add(Me.textFalsoE1sp)
        Me.grupoLambert1.Controls.Add(Me.textFalsoN1sp)
        Me.grupoLambert1.Controls.Add(Me.comboLongitud1sp)
        Me.grupoLambert1.Controls.Add(Me.textLonCentral1sp)
        Me.grupoLambert1.Controls.Add(Me.comboHemisferio1sp)
        Me.grupoLambert1.Controls.Add(Me.textLadCentral1sp)
        Me.grupoLambert1.Controls.Add(Me.comboLocalizacion1sp)
        Me.grupoLambert1.Controls.Add(Me.textZona1sp)
        Me.grupoLambert1.Controls.Add(Me.Label13)
        Me.grupoLambert1.Controls.Add(Me.Label14)
        Me.grupoLambert1.Controls.Add(Me.Label15)
        Me.grupoLambert1.Controls.Add(Me.Label16)
        Me.grupoLambert1.Controls.Add(Me.Label17)
        Me.grupoLambert1.Controls.Add(Me.Label18)
        Me.grupoLambert1.Controls.Add(Me.Label20)
        Me.grupoLambert1.Controls.Add(Me.Label22)
        Me.grupoLambert1.Controls.Add(Me.Label24)
        Me.grupoLambert1.ForeColor = System.Drawing.Color.White
        Me.grupoLambert1.Location = New System.Drawing.Point(486, 55)
        Me.grupoLambert1.Name = "grupoLambert1"
        Me.grupoLambert1.Size = New System.Drawing.Size(459, 418)
        Me.grupoLambert1.TabIndex = 1
        Me.grupoLambert1.TabStop = False
        Me.grupoLambert1.Text = " Lambert (1SP) : "
        '
        'comboDirecAcimut1sp
        '
        Me.comboDirecAcimut1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDirecAcimut1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboDirecAcimut1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDirecAcimut1sp.FormattingEnabled = True
        Me.comboDirecAcimut1sp.Location = New System.Drawing.Point(164, 307)
        Me.comboDirecAcimut1sp.Name = "comboDirecAcimut1sp"
        Me.comboDirecAcimut1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboDirecAcimut1sp.TabIndex = 47
        '
        'comboLonPos1sp
        '
        Me.comboLonPos1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLonPos1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLonPos1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLonPos1sp.FormattingEnabled = True
        Me.comboLonPos1sp.Location = New System.Drawing.Point(164, 272)
        Me.comboLonPos1sp.Name = "comboLonPos1sp"
        Me.comboLonPos1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLonPos1sp.TabIndex = 46
        '
        'comboLadPos1sp
        '
        Me.comboLadPos1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLadPos1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLadPos1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLadPos1sp.FormattingEnabled = True
        Me.comboLadPos1sp.Location = New System.Drawing.Point(368, 272)
        Me.comboLadPos1sp.Name = "comboLadPos1sp"
        Me.comboLadPos1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLadPos1sp.TabIndex = 45
        '
        'textFacEscala1sp
        '
        Me.textFacEscala1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFacEscala1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFacEscala1sp.Location = New System.Drawing.Point(164, 238)
        Me.textFacEscala1sp.Name = "textFacEscala1sp"
        Me.textFacEscala1sp.Size = New System.Drawing.Size(170, 20)
        Me.textFacEscala1sp.TabIndex = 44
        Me.textFacEscala1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoE1sp
        '
        Me.textFalsoE1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoE1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoE1sp.Location = New System.Drawing.Point(164, 168)
        Me.textFalsoE1sp.Name = "textFalsoE1sp"
        Me.textFalsoE1sp.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoE1sp.TabIndex = 43
        Me.textFalsoE1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoN1sp
        '
        Me.textFalsoN1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoN1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoN1sp.Location = New System.Drawing.Point(164, 203)
        Me.textFalsoN1sp.Name = "textFalsoN1sp"
        Me.textFalsoN1sp.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoN1sp.TabIndex = 42
        Me.textFalsoN1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLongitud1sp
        '
        Me.comboLongitud1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLongitud1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLongitud1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLongitud1sp.FormattingEnabled = True
        Me.comboLongitud1sp.Location = New System.Drawing.Point(368, 97)
        Me.comboLongitud1sp.Name = "comboLongitud1sp"
        Me.comboLongitud1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLongitud1sp.TabIndex = 41
        '
        'textLonCentral1sp
        '
        Me.textLonCentral1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLonCentral1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLonCentral1sp.Location = New System.Drawing.Point(164, 98)
        Me.textLonCentral1sp.Name = "textLonCentral1sp"
        Me.textLonCentral1sp.Size = New System.Drawing.Size(170, 20)
        Me.textLonCentral1sp.TabIndex = 40
        Me.textLonCentral1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboHemisferio1sp
        '
        Me.comboHemisferio1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHemisferio1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboHemisferio1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboHemisferio1sp.FormattingEnabled = True
        Me.comboHemisferio1sp.Location = New System.Drawing.Point(368, 132)
        Me.comboHemisferio1sp.Name = "comboHemisferio1sp"
        Me.comboHemisferio1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboHemisferio1sp.TabIndex = 39
        '
        'textLadCentral1sp
        '
        Me.textLadCentral1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLadCentral1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLadCentral1sp.Location = New System.Drawing.Point(164, 133)
        Me.textLadCentral1sp.Name = "textLadCentral1sp"
        Me.textLadCentral1sp.Size = New System.Drawing.Size(170, 20)
        Me.textLadCentral1sp.TabIndex = 38
        Me.textLadCentral1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLocalizacion1sp
        '
        Me.comboLocalizacion1sp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLocalizacion1sp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLocalizacion1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLocalizacion1sp.FormattingEnabled = True
        Me.comboLocalizacion1sp.Location = New System.Drawing.Point(368, 62)
        Me.comboLocalizacion1sp.Name = "comboLocalizacion1sp"
        Me.comboLocalizacion1sp.Size = New System.Drawing.Size(39, 21)
        Me.comboLocalizacion1sp.TabIndex = 37
        '
        'textZona1sp
        '
        Me.textZona1sp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textZona1sp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZona1sp.Location = New System.Drawing.Point(164, 63)
        Me.textZona1sp.MaxLength = 35
        Me.textZona1sp.Name = "textZona1sp"
        Me.textZona1sp.Size = New System.Drawing.Size(170, 20)
        Me.textZona1sp.TabIndex = 36
        Me.textZona1sp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(33, 310)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Dirección Acimut : "
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(33, 275)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(117, 13)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Longitud Positiva : "
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(236, 275)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(107, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "Latitud Positiva : "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(33, 240)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(115, 13)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Factor de Escala : "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(33, 170)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Falso Este : "
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(33, 205)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(84, 13)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Falso Norte : "
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(33, 100)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(111, 13)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "Longitud central : "
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(33, 135)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(101, 13)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "Latitud central : "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(33, 65)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(95, 13)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Nombre Zona : "
        '
        'grupoTransVersa
        '
        Me.grupoTransVersa.BackColor = System.Drawing.Color.Transparent
        Me.grupoTransVersa.Controls.Add(Me.labelUTM)
        Me.grupoTransVersa.Controls.Add(Me.LabelHemi1)
        Me.grupoTransVersa.Controls.Add(Me.Hemi1)
        Me.grupoTransVersa.Controls.Add(Me.Huso1)
        Me.grupoTransVersa.Controls.Add(Me.labelHuso1)
        Me.grupoTransVersa.Controls.Add(Me.checkUTM)
        Me.grupoTransVersa.Controls.Add(Me.comboDirecAcimut)
        Me.grupoTransVersa.Controls.Add(Me.comboLonPos)
        Me.grupoTransVersa.Controls.Add(Me.comboLadPos)
        Me.grupoTransVersa.Controls.Add(Me.textFacEscala)
        Me.grupoTransVersa.Controls.Add(Me.textFalsoE)
        Me.grupoTransVersa.Controls.Add(Me.textFalsoN)
        Me.grupoTransVersa.Controls.Add(Me.comboLongitud)
        Me.grupoTransVersa.Controls.Add(Me.textLonCentral)
        Me.grupoTransVersa.Controls.Add(Me.comboHemisferio)
        Me.grupoTransVersa.Controls.Add(Me.textLadCentral)
        Me.grupoTransVersa.Controls.Add(Me.comboLocalizacion)
        Me.grupoTransVersa.Controls.Add(Me.textZona)
        Me.grupoTransVersa.Controls.Add(Me.Label12)
        Me.grupoTransVersa.Controls.Add(Me.Label11)
        Me.grupoTransVersa.Controls.Add(Me.Label10)
        Me.grupoTransVersa.Controls.Add(Me.Label9)
        Me.grupoTransVersa.Controls.Add(Me.Label8)
        Me.grupoTransVersa.Controls.Add(Me.Label7)
        Me.grupoTransVersa.Controls.Add(Me.Label5)
        Me.grupoTransVersa.Controls.Add(Me.Label3)
        Me.grupoTransVersa.Controls.Add(Me.Label1)
        Me.grupoTransVersa.ForeColor = System.Drawing.Color.White
        Me.grupoTransVersa.Location = New System.Drawing.Point(21, 55)
        Me.grupoTransVersa.Name = "grupoTransVersa"
        Me.grupoTransVersa.Size = New System.Drawing.Size(459, 418)
        Me.grupoTransVersa.TabIndex = 0
        Me.grupoTransVersa.TabStop = False
        Me.grupoTransVersa.Text = "Transversal Mercator : "
        '
        'labelUTM
        '
        Me.labelUTM.AutoSize = True
        Me.labelUTM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelUTM.Location = New System.Drawing.Point(57, 30)
        Me.labelUTM.Name = "labelUTM"
        Me.labelUTM.Size = New System.Drawing.Size(34, 13)
        Me.labelUTM.TabIndex = 30
        Me.labelUTM.Text = "UTM"
        '
        'LabelHemi1
        '
        Me.LabelHemi1.AutoSize = True
        Me.LabelHemi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHemi1.Location = New System.Drawing.Point(288, 30)
        Me.LabelHemi1.Name = "LabelHemi1"
        Me.LabelHemi1.Size = New System.Drawing.Size(74, 13)
        Me.LabelHemi1.TabIndex = 29
        Me.LabelHemi1.Text = "Hemisferio :"
        '
        'Hemi1
        '
        Me.Hemi1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Hemi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hemi1.FormattingEnabled = True
        Me.Hemi1.Location = New System.Drawing.Point(368, 27)
        Me.Hemi1.Name = "Hemi1"
        Me.Hemi1.Size = New System.Drawing.Size(39, 21)
        Me.Hemi1.TabIndex = 28
        '
        'Huso1
        '
        Me.Huso1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Huso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Huso1.FormattingEnabled = True
        Me.Huso1.Location = New System.Drawing.Point(203, 27)
        Me.Huso1.Name = "Huso1"
        Me.Huso1.Size = New System.Drawing.Size(39, 21)
        Me.Huso1.TabIndex = 27
        '
        'labelHuso1
        '
        Me.labelHuso1.AutoSize = True
        Me.labelHuso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelHuso1.Location = New System.Drawing.Point(161, 30)
        Me.labelHuso1.Name = "labelHuso1"
        Me.labelHuso1.Size = New System.Drawing.Size(40, 13)
        Me.labelHuso1.TabIndex = 26
        Me.labelHuso1.Text = "Huso:"
        '
        'checkUTM
        '
        Me.checkUTM.AutoSize = True
        Me.checkUTM.Location = New System.Drawing.Point(36, 30)
        Me.checkUTM.Name = "checkUTM"
        Me.checkUTM.Size = New System.Drawing.Size(15, 14)
        Me.checkUTM.TabIndex = 24
        Me.checkUTM.UseVisualStyleBackColor = True
        '
        'comboDirecAcimut
        '
        Me.comboDirecAcimut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDirecAcimut.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboDirecAcimut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDirecAcimut.FormattingEnabled = True
        Me.comboDirecAcimut.Location = New System.Drawing.Point(164, 307)
        Me.comboDirecAcimut.Name = "comboDirecAcimut"
        Me.comboDirecAcimut.Size = New System.Drawing.Size(39, 21)
        Me.comboDirecAcimut.TabIndex = 23
        '
        'comboLonPos
        '
        Me.comboLonPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLonPos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLonPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLonPos.FormattingEnabled = True
        Me.comboLonPos.Location = New System.Drawing.Point(164, 272)
        Me.comboLonPos.Name = "comboLonPos"
        Me.comboLonPos.Size = New System.Drawing.Size(39, 21)
        Me.comboLonPos.TabIndex = 22
        '
        'comboLadPos
        '
        Me.comboLadPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLadPos.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLadPos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLadPos.FormattingEnabled = True
        Me.comboLadPos.Location = New System.Drawing.Point(368, 272)
        Me.comboLadPos.Name = "comboLadPos"
        Me.comboLadPos.Size = New System.Drawing.Size(39, 21)
        Me.comboLadPos.TabIndex = 21
        '
        'textFacEscala
        '
        Me.textFacEscala.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFacEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFacEscala.Location = New System.Drawing.Point(164, 238)
        Me.textFacEscala.Name = "textFacEscala"
        Me.textFacEscala.Size = New System.Drawing.Size(170, 20)
        Me.textFacEscala.TabIndex = 20
        Me.textFacEscala.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoE
        '
        Me.textFalsoE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoE.Location = New System.Drawing.Point(164, 168)
        Me.textFalsoE.Name = "textFalsoE"
        Me.textFalsoE.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoE.TabIndex = 19
        Me.textFalsoE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textFalsoN
        '
        Me.textFalsoN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textFalsoN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textFalsoN.Location = New System.Drawing.Point(164, 203)
        Me.textFalsoN.Name = "textFalsoN"
        Me.textFalsoN.Size = New System.Drawing.Size(170, 20)
        Me.textFalsoN.TabIndex = 18
        Me.textFalsoN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLongitud
        '
        Me.comboLongitud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLongitud.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLongitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLongitud.FormattingEnabled = True
        Me.comboLongitud.Location = New System.Drawing.Point(368, 97)
        Me.comboLongitud.Name = "comboLongitud"
        Me.comboLongitud.Size = New System.Drawing.Size(39, 21)
        Me.comboLongitud.TabIndex = 17
        '
        'textLonCentral
        '
        Me.textLonCentral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLonCentral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLonCentral.Location = New System.Drawing.Point(164, 98)
        Me.textLonCentral.Name = "textLonCentral"
        Me.textLonCentral.Size = New System.Drawing.Size(170, 20)
        Me.textLonCentral.TabIndex = 16
        Me.textLonCentral.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboHemisferio
        '
        Me.comboHemisferio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHemisferio.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboHemisferio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboHemisferio.FormattingEnabled = True
        Me.comboHemisferio.Location = New System.Drawing.Point(368, 132)
        Me.comboHemisferio.Name = "comboHemisferio"
        Me.comboHemisferio.Size = New System.Drawing.Size(39, 21)
        Me.comboHemisferio.TabIndex = 15
        '
        'textLadCentral
        '
        Me.textLadCentral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textLadCentral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textLadCentral.Location = New System.Drawing.Point(164, 133)
        Me.textLadCentral.Name = "textLadCentral"
        Me.textLadCentral.Size = New System.Drawing.Size(170, 20)
        Me.textLadCentral.TabIndex = 14
        Me.textLadCentral.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'comboLocalizacion
        '
        Me.comboLocalizacion.BackColor = System.Drawing.SystemColors.Window
        Me.comboLocalizacion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLocalizacion.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboLocalizacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLocalizacion.FormattingEnabled = True
        Me.comboLocalizacion.Location = New System.Drawing.Point(368, 62)
        Me.comboLocalizacion.Name = "comboLocalizacion"
        Me.comboLocalizacion.Size = New System.Drawing.Size(39, 21)
        Me.comboLocalizacion.TabIndex = 13
        '
        'textZona
        '
        Me.textZona.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textZona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZona.Location = New System.Drawing.Point(164, 63)
        Me.textZona.MaxLength = 35
        Me.textZona.Name = "textZona"
        Me.textZona.Size = New System.Drawing.Size(170, 20)
        Me.textZona.TabIndex = 12
        Me.textZona.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(35, 310)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(115, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Dirección Acimut : "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(35, 275)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(117, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Longitud Positiva : "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(240, 275)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Latitud Positiva : "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(35, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Factor de Escala : "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(33, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Falso Este : "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(33, 205)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Falso Norte : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(33, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Longitud central : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(33, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Latitud central : "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(33, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre Zona : "
        '
        'pestaña3
        '
        Me.pestaña3.BackColor = System.Drawing.Color.SteelBlue
        Me.pestaña3.Controls.Add(Me.grupoA)
        Me.pestaña3.Controls.Add(Me.grupoDE)
        Me.pestaña3.Controls.Add(Me.comboMetodo)
        Me.pestaña3.Controls.Add(Me.Label43)
        Me.pestaña3.Controls.Add(Me.textDatum)
        Me.pestaña3.Controls.Add(Me.Label42)
        Me.pestaña3.Location = New System.Drawing.Point(4, 22)
        Me.pestaña3.Name = "pestaña3"
        Me.pestaña3.Size = New System.Drawing.Size(504, 491)
        Me.pestaña3.TabIndex = 2
        Me.pestaña3.Text = "Dátum"
        '
        'grupoA
        '
        Me.grupoA.BackColor = System.Drawing.Color.Transparent
        Me.grupoA.Controls.Add(Me.labelSasign)
        Me.grupoA.Controls.Add(Me.labelRotzasign)
        Me.grupoA.Controls.Add(Me.labelRotyasign)
        Me.grupoA.Controls.Add(Me.labelRotxasign)
        Me.grupoA.Controls.Add(Me.Label23)
        Me.grupoA.Controls.Add(Me.Label21)
        Me.grupoA.Controls.Add(Me.Label19)
        Me.grupoA.Controls.Add(Me.textSa)
        Me.grupoA.Controls.Add(Me.textRotZa)
        Me.grupoA.Controls.Add(Me.textRotYa)
        Me.grupoA.Controls.Add(Me.textZa)
        Me.grupoA.Controls.Add(Me.textYa)
        Me.grupoA.Controls.Add(Me.textXa)
        Me.grupoA.Controls.Add(Me.labelSa)
        Me.grupoA.Controls.Add(Me.labelRotZa)
        Me.grupoA.Controls.Add(Me.textRotXa)
        Me.grupoA.Controls.Add(Me.Label53)
        Me.grupoA.Controls.Add(Me.labelRotYa)
        Me.grupoA.Controls.Add(Me.Label55)
        Me.grupoA.Controls.Add(Me.Label56)
        Me.grupoA.Controls.Add(Me.labelRotXa)
        Me.grupoA.ForeColor = System.Drawing.Color.White
        Me.grupoA.Location = New System.Drawing.Point(256, 103)
        Me.grupoA.Name = "grupoA"
        Me.grupoA.Size = New System.Drawing.Size(228, 283)
        Me.grupoA.TabIndex = 17
        Me.grupoA.TabStop = False
        Me.grupoA.Text = "  a WGS84  : "
        '
        'labelSasign
        '
        Me.labelSasign.AutoSize = True
        Me.labelSasign.Location = New System.Drawing.Point(195, 245)
        Me.labelSasign.Name = "labelSasign"
        Me.labelSasign.Size = New System.Drawing.Size(30, 13)
        Me.labelSasign.TabIndex = 34
        Me.labelSasign.Text = "ppm"
        '
        'labelRotzasign
        '
        Me.labelRotzasign.AutoSize = True
        Me.labelRotzasign.Location = New System.Drawing.Point(200, 210)
        Me.labelRotzasign.Name = "labelRotzasign"
        Me.labelRotzasign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotzasign.TabIndex = 31
        Me.labelRotzasign.Text = """"
        '
        'labelRotyasign
        '
        Me.labelRotyasign.AutoSize = True
        Me.labelRotyasign.Location = New System.Drawing.Point(200, 175)
        Me.labelRotyasign.Name = "labelRotyasign"
        Me.labelRotyasign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotyasign.TabIndex = 30
        Me.labelRotyasign.Text = """"
        '
        'labelRotxasign
        '
        Me.labelRotxasign.AutoSize = True
        Me.labelRotxasign.Location = New System.Drawing.Point(200, 140)
        Me.labelRotxasign.Name = "labelRotxasign"
        Me.labelRotxasign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotxasign.TabIndex = 29
        Me.labelRotxasign.Text = """"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(200, 105)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(16, 13)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "m"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(200, 70)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(16, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "m"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(200, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 13)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "m"
        '
        'textSa
        '
        Me.textSa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textSa.Location = New System.Drawing.Point(70, 242)
        Me.textSa.Name = "textSa"
        Me.textSa.Size = New System.Drawing.Size(120, 20)
        Me.textSa.TabIndex = 24
        Me.textSa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textRotZa
        '
        Me.textRotZa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotZa.Location = New System.Drawing.Point(70, 207)
        Me.textRotZa.Name = "textRotZa"
        Me.textRotZa.Size = New System.Drawing.Size(120, 20)
        Me.textRotZa.TabIndex = 23
        Me.textRotZa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textRotYa
        '
        Me.textRotYa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotYa.Location = New System.Drawing.Point(70, 172)
        Me.textRotYa.Name = "textRotYa"
        Me.textRotYa.Size = New System.Drawing.Size(120, 20)
        Me.textRotYa.TabIndex = 22
        Me.textRotYa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textZa
        '
        Me.textZa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZa.Location = New System.Drawing.Point(70, 102)
        Me.textZa.Name = "textZa"
        Me.textZa.Size = New System.Drawing.Size(120, 20)
        Me.textZa.TabIndex = 21
        Me.textZa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textYa
        '
        Me.textYa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textYa.Location = New System.Drawing.Point(70, 67)
        Me.textYa.Name = "textYa"
        Me.textYa.Size = New System.Drawing.Size(120, 20)
        Me.textYa.TabIndex = 20
        Me.textYa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textXa
        '
        Me.textXa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXa.Location = New System.Drawing.Point(70, 32)
        Me.textXa.Name = "textXa"
        Me.textXa.Size = New System.Drawing.Size(120, 20)
        Me.textXa.TabIndex = 19
        Me.textXa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labelSa
        '
        Me.labelSa.AutoSize = True
        Me.labelSa.ForeColor = System.Drawing.Color.White
        Me.labelSa.Location = New System.Drawing.Point(16, 245)
        Me.labelSa.Name = "labelSa"
        Me.labelSa.Size = New System.Drawing.Size(27, 13)
        Me.labelSa.TabIndex = 18
        Me.labelSa.Text = "S : "
        '
        'labelRotZa
        '
        Me.labelRotZa.AutoSize = True
        Me.labelRotZa.ForeColor = System.Drawing.Color.White
        Me.labelRotZa.Location = New System.Drawing.Point(16, 210)
        Me.labelRotZa.Name = "labelRotZa"
        Me.labelRotZa.Size = New System.Drawing.Size(51, 13)
        Me.labelRotZa.TabIndex = 17
        Me.labelRotZa.Text = "Rot Z : "
        '
        'textRotXa
        '
        Me.textRotXa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotXa.Location = New System.Drawing.Point(70, 137)
        Me.textRotXa.Name = "textRotXa"
        Me.textRotXa.Size = New System.Drawing.Size(120, 20)
        Me.textRotXa.TabIndex = 16
        Me.textRotXa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.ForeColor = System.Drawing.Color.White
        Me.Label53.Location = New System.Drawing.Point(16, 70)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(27, 13)
        Me.Label53.TabIndex = 6
        Me.Label53.Text = "Y : "
        '
        'labelRotYa
        '
        Me.labelRotYa.AutoSize = True
        Me.labelRotYa.ForeColor = System.Drawing.Color.White
        Me.labelRotYa.Location = New System.Drawing.Point(16, 175)
        Me.labelRotYa.Name = "labelRotYa"
        Me.labelRotYa.Size = New System.Drawing.Size(51, 13)
        Me.labelRotYa.TabIndex = 15
        Me.labelRotYa.Text = "Rot Y : "
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.ForeColor = System.Drawing.Color.White
        Me.Label55.Location = New System.Drawing.Point(16, 35)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(27, 13)
        Me.Label55.TabIndex = 5
        Me.Label55.Text = "X : "
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.ForeColor = System.Drawing.Color.White
        Me.Label56.Location = New System.Drawing.Point(16, 105)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(27, 13)
        Me.Label56.TabIndex = 7
        Me.Label56.Text = "Z : "
        '
        'labelRotXa
        '
        Me.labelRotXa.AutoSize = True
        Me.labelRotXa.ForeColor = System.Drawing.Color.White
        Me.labelRotXa.Location = New System.Drawing.Point(16, 140)
        Me.labelRotXa.Name = "labelRotXa"
        Me.labelRotXa.Size = New System.Drawing.Size(51, 13)
        Me.labelRotXa.TabIndex = 8
        Me.labelRotXa.Text = "Rot X : "
        '
        'grupoDE
        '
        Me.grupoDE.BackColor = System.Drawing.Color.Transparent
        Me.grupoDE.Controls.Add(Me.labelSdesign)
        Me.grupoDE.Controls.Add(Me.labelRotZdesign)
        Me.grupoDE.Controls.Add(Me.labelRotydesign)
        Me.grupoDE.Controls.Add(Me.labelRotxdesign)
        Me.grupoDE.Controls.Add(Me.Label6)
        Me.grupoDE.Controls.Add(Me.Label4)
        Me.grupoDE.Controls.Add(Me.label63)
        Me.grupoDE.Controls.Add(Me.textSde)
        Me.grupoDE.Controls.Add(Me.textRotZde)
        Me.grupoDE.Controls.Add(Me.textRotYde)
        Me.grupoDE.Controls.Add(Me.textZde)
        Me.grupoDE.Controls.Add(Me.textYde)
        Me.grupoDE.Controls.Add(Me.textXde)
        Me.grupoDE.Controls.Add(Me.labelSde)
        Me.grupoDE.Controls.Add(Me.labelRotZde)
        Me.grupoDE.Controls.Add(Me.textRotXde)
        Me.grupoDE.Controls.Add(Me.Label46)
        Me.grupoDE.Controls.Add(Me.labelRotYde)
        Me.grupoDE.Controls.Add(Me.Label45)
        Me.grupoDE.Controls.Add(Me.Label47)
        Me.grupoDE.Controls.Add(Me.labelRotXde)
        Me.grupoDE.ForeColor = System.Drawing.Color.White
        Me.grupoDE.Location = New System.Drawing.Point(17, 103)
        Me.grupoDE.Name = "grupoDE"
        Me.grupoDE.Size = New System.Drawing.Size(228, 283)
        Me.grupoDE.TabIndex = 16
        Me.grupoDE.TabStop = False
        Me.grupoDE.Text = "  de WGS84  : "
        '
        'labelSdesign
        '
        Me.labelSdesign.AutoSize = True
        Me.labelSdesign.Location = New System.Drawing.Point(195, 245)
        Me.labelSdesign.Name = "labelSdesign"
        Me.labelSdesign.Size = New System.Drawing.Size(30, 13)
        Me.labelSdesign.TabIndex = 33
        Me.labelSdesign.Text = "ppm"
        '
        'labelRotZdesign
        '
        Me.labelRotZdesign.AutoSize = True
        Me.labelRotZdesign.Location = New System.Drawing.Point(200, 210)
        Me.labelRotZdesign.Name = "labelRotZdesign"
        Me.labelRotZdesign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotZdesign.TabIndex = 32
        Me.labelRotZdesign.Text = """"
        '
        'labelRotydesign
        '
        Me.labelRotydesign.AutoSize = True
        Me.labelRotydesign.Location = New System.Drawing.Point(200, 175)
        Me.labelRotydesign.Name = "labelRotydesign"
        Me.labelRotydesign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotydesign.TabIndex = 31
        Me.labelRotydesign.Text = """"
        '
        'labelRotxdesign
        '
        Me.labelRotxdesign.AutoSize = True
        Me.labelRotxdesign.Location = New System.Drawing.Point(200, 140)
        Me.labelRotxdesign.Name = "labelRotxdesign"
        Me.labelRotxdesign.Size = New System.Drawing.Size(13, 13)
        Me.labelRotxdesign.TabIndex = 30
        Me.labelRotxdesign.Text = """"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(200, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "m"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(200, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "m"
        '
        'label63
        '
        Me.label63.AutoSize = True
        Me.label63.Location = New System.Drawing.Point(200, 35)
        Me.label63.Name = "label63"
        Me.label63.Size = New System.Drawing.Size(16, 13)
        Me.label63.TabIndex = 25
        Me.label63.Text = "m"
        '
        'textSde
        '
        Me.textSde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textSde.Location = New System.Drawing.Point(70, 242)
        Me.textSde.Name = "textSde"
        Me.textSde.Size = New System.Drawing.Size(120, 20)
        Me.textSde.TabIndex = 24
        Me.textSde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textRotZde
        '
        Me.textRotZde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotZde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textRotZde.Location = New System.Drawing.Point(70, 207)
        Me.textRotZde.Name = "textRotZde"
        Me.textRotZde.Size = New System.Drawing.Size(120, 20)
        Me.textRotZde.TabIndex = 23
        Me.textRotZde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textRotYde
        '
        Me.textRotYde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotYde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textRotYde.Location = New System.Drawing.Point(70, 172)
        Me.textRotYde.Name = "textRotYde"
        Me.textRotYde.Size = New System.Drawing.Size(120, 20)
        Me.textRotYde.TabIndex = 22
        Me.textRotYde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textZde
        '
        Me.textZde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textZde.Location = New System.Drawing.Point(70, 102)
        Me.textZde.Name = "textZde"
        Me.textZde.Size = New System.Drawing.Size(120, 20)
        Me.textZde.TabIndex = 21
        Me.textZde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textYde
        '
        Me.textYde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textYde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textYde.Location = New System.Drawing.Point(70, 67)
        Me.textYde.Name = "textYde"
        Me.textYde.Size = New System.Drawing.Size(120, 20)
        Me.textYde.TabIndex = 20
        Me.textYde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textXde
        '
        Me.textXde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textXde.Location = New System.Drawing.Point(70, 32)
        Me.textXde.Name = "textXde"
        Me.textXde.Size = New System.Drawing.Size(120, 20)
        Me.textXde.TabIndex = 19
        Me.textXde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'labelSde
        '
        Me.labelSde.AutoSize = True
        Me.labelSde.ForeColor = System.Drawing.Color.White
        Me.labelSde.Location = New System.Drawing.Point(16, 245)
        Me.labelSde.Name = "labelSde"
        Me.labelSde.Size = New System.Drawing.Size(27, 13)
        Me.labelSde.TabIndex = 18
        Me.labelSde.Text = "S : "
        '
        'labelRotZde
        '
        Me.labelRotZde.AutoSize = True
        Me.labelRotZde.ForeColor = System.Drawing.Color.White
        Me.labelRotZde.Location = New System.Drawing.Point(16, 210)
        Me.labelRotZde.Name = "labelRotZde"
        Me.labelRotZde.Size = New System.Drawing.Size(51, 13)
        Me.labelRotZde.TabIndex = 17
        Me.labelRotZde.Text = "Rot Z : "
        '
        'textRotXde
        '
        Me.textRotXde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotXde.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.textRotXde.Location = New System.Drawing.Point(70, 137)
        Me.textRotXde.Name = "textRotXde"
        Me.textRotXde.Size = New System.Drawing.Size(120, 20)
        Me.textRotXde.TabIndex = 16
        Me.textRotXde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Location = New System.Drawing.Point(16, 70)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(27, 13)
        Me.Label46.TabIndex = 6
        Me.Label46.Text = "Y : "
        '
        'labelRotYde
        '
        Me.labelRotYde.AutoSize = True
        Me.labelRotYde.ForeColor = System.Drawing.Color.White
        Me.labelRotYde.Location = New System.Drawing.Point(16, 175)
        Me.labelRotYde.Name = "labelRotYde"
        Me.labelRotYde.Size = New System.Drawing.Size(51, 13)
        Me.labelRotYde.TabIndex = 15
        Me.labelRotYde.Text = "Rot Y : "
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.Color.White
        Me.Label45.Location = New System.Drawing.Point(16, 35)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(27, 13)
        Me.Label45.TabIndex = 5
        Me.Label45.Text = "X : "
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Location = New System.Drawing.Point(16, 105)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(27, 13)
        Me.Label47.TabIndex = 7
        Me.Label47.Text = "Z : "
        '
        'labelRotXde
        '
        Me.labelRotXde.AutoSize = True
        Me.labelRotXde.ForeColor = System.Drawing.Color.White
        Me.labelRotXde.Location = New System.Drawing.Point(16, 140)
        Me.labelRotXde.Name = "labelRotXde"
        Me.labelRotXde.Size = New System.Drawing.Size(51, 13)
        Me.labelRotXde.TabIndex = 8
        Me.labelRotXde.Text = "Rot X : "
        '
        'comboMetodo
        '
        Me.comboMetodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMetodo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.comboMetodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboMetodo.FormattingEnabled = True
        Me.comboMetodo.Location = New System.Drawing.Point(167, 59)
        Me.comboMetodo.Name = "comboMetodo"
        Me.comboMetodo.Size = New System.Drawing.Size(210, 21)
        Me.comboMetodo.TabIndex = 14
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Location = New System.Drawing.Point(59, 27)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(102, 13)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Nombre Dátum : "
        '
        'textDatum
        '
        Me.textDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textDatum.Location = New System.Drawing.Point(167, 24)
        Me.textDatum.Name = "textDatum"
        Me.textDatum.ReadOnly = True
        Me.textDatum.Size = New System.Drawing.Size(210, 20)
        Me.textDatum.TabIndex = 2
        Me.textDatum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Location = New System.Drawing.Point(59, 62)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(61, 13)
        Me.Label42.TabIndex = 1
        Me.Label42.Text = "Método : "
        '
        'FormEditCalGeo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(578, 588)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.guardar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormEditCalGeo"
        Me.Text = "Editor Calculadora Geodésica"
        Me.TabControl.ResumeLayout(False)
        Me.pestaña1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ContextMenuElip.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pestaña2.ResumeLayout(False)
        Me.pestaña2.PerformLayout()
        Me.grupoLambert2.ResumeLayout(False)
        Me.grupoLambert2.PerformLayout()
        Me.grupoLambert1.ResumeLayout(False)
        Me.grupoLambert1.PerformLayout()
        Me.grupoTransVersa.ResumeLayout(False)
        Me.grupoTransVersa.PerformLayout()
        Me.pestaña3.ResumeLayout(False)
        Me.pestaña3.PerformLayout()
        Me.grupoA.ResumeLayout(False)
        Me.grupoA.PerformLayout()
        Me.grupoDE.ResumeLayout(False)
        Me.grupoDE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
