Partial Class FormMallas
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.textncol = New System.Windows.Forms.TextBox()
        Me.textnfil = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.salir = New System.Windows.Forms.Button()
        Me.grupCartesianas2 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.textpasV = New System.Windows.Forms.TextBox()
        Me.textpasH = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grupo2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grupCartesianas = New System.Windows.Forms.GroupBox()
        Me.textcarteY = New System.Windows.Forms.TextBox()
        Me.textcarteX = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.posi2 = New System.Windows.Forms.Label()
        Me.posi1 = New System.Windows.Forms.Label()
        Me.opSI = New System.Windows.Forms.RadioButton()
        Me.opII = New System.Windows.Forms.RadioButton()
        Me.opID = New System.Windows.Forms.RadioButton()
        Me.opSD = New System.Windows.Forms.RadioButton()
        Me.grupGeodesicas = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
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
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Combogrados1 = New System.Windows.Forms.ComboBox()
        Me.ComboTipoCoor = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Combogrados3 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Comboformatosal = New System.Windows.Forms.ComboBox()
        Me.nomfichmalla = New System.Windows.Forms.Label()
        Me.eligenom = New System.Windows.Forms.Button()
        Me.opciontab = New System.Windows.Forms.RadioButton()
        Me.opcioncoma = New System.Windows.Forms.RadioButton()
        Me.opcionespa = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grupGeodesicas2 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lb26 = New System.Windows.Forms.Label()
        Me.lb25 = New System.Windows.Forms.Label()
        Me.lb24 = New System.Windows.Forms.Label()
        Me.textSeglat2 = New System.Windows.Forms.TextBox()
        Me.textminlat2 = New System.Windows.Forms.TextBox()
        Me.textgradolat2 = New System.Windows.Forms.TextBox()
        Me.lb23 = New System.Windows.Forms.Label()
        Me.lb22 = New System.Windows.Forms.Label()
        Me.lb21 = New System.Windows.Forms.Label()
        Me.textseglon2 = New System.Windows.Forms.TextBox()
        Me.textminlon2 = New System.Windows.Forms.TextBox()
        Me.Textgradolon2 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.combogrados2 = New System.Windows.Forms.ComboBox()
        Me.Tab2 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.esquisal2 = New System.Windows.Forms.Label()
        Me.esquisal1 = New System.Windows.Forms.Label()
        Me.esquisalSI = New System.Windows.Forms.RadioButton()
        Me.esquisalII = New System.Windows.Forms.RadioButton()
        Me.esquisalID = New System.Windows.Forms.RadioButton()
        Me.esquisalSD = New System.Windows.Forms.RadioButton()
        Me.opciontab2 = New System.Windows.Forms.RadioButton()
        Me.opcioncoma2 = New System.Windows.Forms.RadioButton()
        Me.opcionespa2 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.textnfil2 = New System.Windows.Forms.TextBox()
        Me.textncol2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nomfichgenerado = New System.Windows.Forms.Label()
        Me.eligegen = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.proces = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.esqui2 = New System.Windows.Forms.Label()
        Me.esqui1 = New System.Windows.Forms.Label()
        Me.esquiSI = New System.Windows.Forms.RadioButton()
        Me.esquiII = New System.Windows.Forms.RadioButton()
        Me.esquiID = New System.Windows.Forms.RadioButton()
        Me.esquiSD = New System.Windows.Forms.RadioButton()
        Me.nomfichorigen = New System.Windows.Forms.Label()
        Me.eligeorigen = New System.Windows.Forms.Button()
        Me.generar = New System.Windows.Forms.Button()
        Me.dialogosalvamalla = New System.Windows.Forms.SaveFileDialog()
        Me.progreso1 = New System.Windows.Forms.ProgressBar()
        Me.dialogoINmalla = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoOUTmalla = New System.Windows.Forms.SaveFileDialog()
        Me.grupCartesianas2.SuspendLayout()
        Me.grupo2.SuspendLayout()
        Me.grupCartesianas.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grupGeodesicas.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grupGeodesicas2.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'textncol
        '
        Me.textncol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textncol.Location = New System.Drawing.Point(108, 78)
        Me.textncol.MaxLength = 5
        Me.textncol.Name = "textncol"
        Me.textncol.Size = New System.Drawing.Size(38, 20)
        Me.textncol.TabIndex = 16
        '
        'textnfil
        '
        Me.textnfil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textnfil.Location = New System.Drawing.Point(108, 38)
        Me.textnfil.MaxLength = 5
        Me.textnfil.Name = "textnfil"
        Me.textnfil.Size = New System.Drawing.Size(38, 20)
        Me.textnfil.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(7, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Nº  columnas :"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Nº  filas :"
        '
        'salir
        '
        Me.salir.BackColor = System.Drawing.Color.Transparent
        Me.salir.BackgroundImage = My.Resources.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(770, 423)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 101
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'grupCartesianas2
        '
        Me.grupCartesianas2.Controls.Add(Me.Label18)
        Me.grupCartesianas2.Controls.Add(Me.Label17)
        Me.grupCartesianas2.Controls.Add(Me.textpasV)
        Me.grupCartesianas2.Controls.Add(Me.textpasH)
        Me.grupCartesianas2.Controls.Add(Me.Label13)
        Me.grupCartesianas2.Controls.Add(Me.Label3)
        Me.grupCartesianas2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupCartesianas2.ForeColor = System.Drawing.Color.White
        Me.grupCartesianas2.Location = New System.Drawing.Point(433, 35)
        Me.grupCartesianas2.Name = "grupCartesianas2"
        Me.grupCartesianas2.Size = New System.Drawing.Size(246, 130)
        Me.grupCartesianas2.TabIndex = 4
        Me.grupCartesianas2.TabStop = False
        Me.grupCartesianas2.Text = " Paso de Malla : "
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(195, 82)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "m"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(195, 41)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "m"
        '
        'textpasV
        '
        Me.textpasV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpasV.Location = New System.Drawing.Point(113, 79)
        Me.textpasV.Name = "textpasV"
        Me.textpasV.Size = New System.Drawing.Size(68, 20)
        Me.textpasV.TabIndex = 18
        '
        'textpasH
        '
        Me.textpasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpasH.Location = New System.Drawing.Point(113, 38)
        Me.textpasH.Name = "textpasH"
        Me.textpasH.Size = New System.Drawing.Size(68, 20)
        Me.textpasH.TabIndex = 17
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(35, 81)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Vertical :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(35, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Horizontal : "
        '
        'grupo2
        '
        Me.grupo2.BackColor = System.Drawing.Color.Transparent
        Me.grupo2.Controls.Add(Me.Label2)
        Me.grupo2.Controls.Add(Me.grupCartesianas)
        Me.grupo2.Controls.Add(Me.GroupBox4)
        Me.grupo2.Controls.Add(Me.grupGeodesicas)
        Me.grupo2.Controls.Add(Me.ComboTipoCoor)
        Me.grupo2.Controls.Add(Me.Label1)
        Me.grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo2.ForeColor = System.Drawing.Color.White
        Me.grupo2.Location = New System.Drawing.Point(9, 17)
        Me.grupo2.Name = "grupo2"
        Me.grupo2.Size = New System.Drawing.Size(323, 322)
        Me.grupo2.TabIndex = 0
        Me.grupo2.TabStop = False
        Me.grupo2.Text = " Datos de partida : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(49, 248)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Esquina :"
        '
        'grupCartesianas
        '
        Me.grupCartesianas.Controls.Add(Me.textcarteY)
        Me.grupCartesianas.Controls.Add(Me.textcarteX)
        Me.grupCartesianas.Controls.Add(Me.Label14)
        Me.grupCartesianas.Controls.Add(Me.Label15)
        Me.grupCartesianas.ForeColor = System.Drawing.Color.White
        Me.grupCartesianas.Location = New System.Drawing.Point(248, 213)
        Me.grupCartesianas.Name = "grupCartesianas"
        Me.grupCartesianas.Size = New System.Drawing.Size(284, 131)
        Me.grupCartesianas.TabIndex = 2
        Me.grupCartesianas.TabStop = False
        '
        'textcarteY
        '
        Me.textcarteY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textcarteY.Location = New System.Drawing.Point(104, 73)
        Me.textcarteY.Name = "textcarteY"
        Me.textcarteY.Size = New System.Drawing.Size(110, 20)
        Me.textcarteY.TabIndex = 3
        '
        'textcarteX
        '
        Me.textcarteX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textcarteX.Location = New System.Drawing.Point(104, 35)
        Me.textcarteX.Name = "textcarteX"
        Me.textcarteX.Size = New System.Drawing.Size(110, 20)
        Me.textcarteX.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(57, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Y :"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(57, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "X :"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.posi2)
        Me.GroupBox4.Controls.Add(Me.posi1)
        Me.GroupBox4.Controls.Add(Me.opSI)
        Me.GroupBox4.Controls.Add(Me.opII)
        Me.GroupBox4.Controls.Add(Me.opID)
        Me.GroupBox4.Controls.Add(Me.opSD)
        Me.GroupBox4.Location = New System.Drawing.Point(123, 220)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(78, 73)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        '
        'posi2
        '
        Me.posi2.AutoSize = True
        Me.posi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.posi2.Location = New System.Drawing.Point(15, 39)
        Me.posi2.Name = "posi2"
        Me.posi2.Size = New System.Drawing.Size(44, 13)
        Me.posi2.TabIndex = 9
        Me.posi2.Text = "esquina"
        '
        'posi1
        '
        Me.posi1.AutoSize = True
        Me.posi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.posi1.Location = New System.Drawing.Point(15, 16)
        Me.posi1.Name = "posi1"
        Me.posi1.Size = New System.Drawing.Size(44, 13)
        Me.posi1.TabIndex = 8
        Me.posi1.Text = "esquina"
        '
        'opSI
        '
        Me.opSI.AutoSize = True
        Me.opSI.Location = New System.Drawing.Point(0, 0)
        Me.opSI.Name = "opSI"
        Me.opSI.Size = New System.Drawing.Size(14, 13)
        Me.opSI.TabIndex = 5
        Me.opSI.TabStop = True
        Me.opSI.UseVisualStyleBackColor = True
        '
        'opII
        '
        Me.opII.AutoSize = True
        Me.opII.Location = New System.Drawing.Point(0, 60)
        Me.opII.Name = "opII"
        Me.opII.Size = New System.Drawing.Size(14, 13)
        Me.opII.TabIndex = 7
        Me.opII.TabStop = True
        Me.opII.UseVisualStyleBackColor = True
        '
        'opID
        '
        Me.opID.AutoSize = True
        Me.opID.Location = New System.Drawing.Point(66, 60)
        Me.opID.Name = "opID"
        Me.opID.Size = New System.Drawing.Size(14, 13)
        Me.opID.TabIndex = 7
        Me.opID.TabStop = True
        Me.opID.UseVisualStyleBackColor = True
        '
        'opSD
        '
        Me.opSD.AutoSize = True
        Me.opSD.Location = New System.Drawing.Point(66, 0)
        Me.opSD.Name = "opSD"
        Me.opSD.Size = New System.Drawing.Size(14, 13)
        Me.opSD.TabIndex = 6
        Me.opSD.TabStop = True
        Me.opSD.UseVisualStyleBackColor = True
        '
        'grupGeodesicas
        '
        Me.grupGeodesicas.Controls.Add(Me.Label19)
        Me.grupGeodesicas.Controls.Add(Me.Label38)
        Me.grupGeodesicas.Controls.Add(Me.lb16)
        Me.grupGeodesicas.Controls.Add(Me.lb15)
        Me.grupGeodesicas.Controls.Add(Me.lb14)
        Me.grupGeodesicas.Controls.Add(Me.comboLat1)
        Me.grupGeodesicas.Controls.Add(Me.TextSeglat1)
        Me.grupGeodesicas.Controls.Add(Me.textminlat1)
        Me.grupGeodesicas.Controls.Add(Me.textgradolat1)
        Me.grupGeodesicas.Controls.Add(Me.lb13)
        Me.grupGeodesicas.Controls.Add(Me.lb12)
        Me.grupGeodesicas.Controls.Add(Me.lb11)
        Me.grupGeodesicas.Controls.Add(Me.comboLon1)
        Me.grupGeodesicas.Controls.Add(Me.textseglon1)
        Me.grupGeodesicas.Controls.Add(Me.textminlon1)
        Me.grupGeodesicas.Controls.Add(Me.textgradolon1)
        Me.grupGeodesicas.Controls.Add(Me.Label20)
        Me.grupGeodesicas.Controls.Add(Me.Combogrados1)
        Me.grupGeodesicas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupGeodesicas.ForeColor = System.Drawing.Color.White
        Me.grupGeodesicas.Location = New System.Drawing.Point(20, 66)
        Me.grupGeodesicas.Name = "grupGeodesicas"
        Me.grupGeodesicas.Size = New System.Drawing.Size(284, 131)
        Me.grupGeodesicas.TabIndex = 37
        Me.grupGeodesicas.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(9, 101)
        Me.Label19.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(33, 13)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Lat :"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(9, 57)
        Me.Label38.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(36, 13)
        Me.Label38.TabIndex = 25
        Me.Label38.Text = "Lon :"
        '
        'lb16
        '
        Me.lb16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb16.Location = New System.Drawing.Point(206, 95)
        Me.lb16.Name = "lb16"
        Me.lb16.Size = New System.Drawing.Size(18, 10)
        Me.lb16.TabIndex = 24
        Me.lb16.Text = "''"
        '
        'lb15
        '
        Me.lb15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb15.Location = New System.Drawing.Point(128, 96)
        Me.lb15.Name = "lb15"
        Me.lb15.Size = New System.Drawing.Size(8, 10)
        Me.lb15.TabIndex = 23
        Me.lb15.Text = "'"
        '
        'lb14
        '
        Me.lb14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb14.Location = New System.Drawing.Point(80, 96)
        Me.lb14.Name = "lb14"
        Me.lb14.Size = New System.Drawing.Size(8, 10)
        Me.lb14.TabIndex = 22
        Me.lb14.Text = "º"
        '
        'comboLat1
        '
        Me.comboLat1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLat1.FormattingEnabled = True
        Me.comboLat1.Location = New System.Drawing.Point(228, 98)
        Me.comboLat1.Name = "comboLat1"
        Me.comboLat1.Size = New System.Drawing.Size(39, 21)
        Me.comboLat1.TabIndex = 13
        '
        'TextSeglat1
        '
        Me.TextSeglat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextSeglat1.Location = New System.Drawing.Point(141, 98)
        Me.TextSeglat1.Name = "TextSeglat1"
        Me.TextSeglat1.Size = New System.Drawing.Size(65, 20)
        Me.TextSeglat1.TabIndex = 12
        '
        'textminlat1
        '
        Me.textminlat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textminlat1.Location = New System.Drawing.Point(93, 98)
        Me.textminlat1.Name = "textminlat1"
        Me.textminlat1.Size = New System.Drawing.Size(35, 20)
        Me.textminlat1.TabIndex = 11
        '
        'textgradolat1
        '
        Me.textgradolat1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textgradolat1.Location = New System.Drawing.Point(45, 98)
        Me.textgradolat1.Name = "textgradolat1"
        Me.textgradolat1.Size = New System.Drawing.Size(35, 20)
        Me.textgradolat1.TabIndex = 10
        '
        'lb13
        '
        Me.lb13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb13.Location = New System.Drawing.Point(206, 50)
        Me.lb13.Name = "lb13"
        Me.lb13.Size = New System.Drawing.Size(18, 10)
        Me.lb13.TabIndex = 17
        Me.lb13.Text = "''"
        '
        'lb12
        '
        Me.lb12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb12.Location = New System.Drawing.Point(128, 51)
        Me.lb12.Name = "lb12"
        Me.lb12.Size = New System.Drawing.Size(8, 10)
        Me.lb12.TabIndex = 16
        Me.lb12.Text = "'"
        '
        'lb11
        '
        Me.lb11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb11.Location = New System.Drawing.Point(80, 51)
        Me.lb11.Name = "lb11"
        Me.lb11.Size = New System.Drawing.Size(8, 10)
        Me.lb11.TabIndex = 15
        Me.lb11.Text = "º"
        '
        'comboLon1
        '
        Me.comboLon1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLon1.FormattingEnabled = True
        Me.comboLon1.Location = New System.Drawing.Point(228, 54)
        Me.comboLon1.Name = "comboLon1"
        Me.comboLon1.Size = New System.Drawing.Size(39, 21)
        Me.comboLon1.TabIndex = 9
        '
        'textseglon1
        '
        Me.textseglon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textseglon1.Location = New System.Drawing.Point(141, 54)
        Me.textseglon1.Name = "textseglon1"
        Me.textseglon1.Size = New System.Drawing.Size(65, 20)
        Me.textseglon1.TabIndex = 8
        '
        'textminlon1
        '
        Me.textminlon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textminlon1.Location = New System.Drawing.Point(93, 54)
        Me.textminlon1.Name = "textminlon1"
        Me.textminlon1.Size = New System.Drawing.Size(35, 20)
        Me.textminlon1.TabIndex = 7
        '
        'textgradolon1
        '
        Me.textgradolon1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textgradolon1.Location = New System.Drawing.Point(45, 54)
        Me.textgradolon1.Name = "textgradolon1"
        Me.textgradolon1.Size = New System.Drawing.Size(35, 20)
        Me.textgradolon1.TabIndex = 6
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(40, 18)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(57, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "formato :"
        '
        'Combogrados1
        '
        Me.Combogrados1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combogrados1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combogrados1.FormattingEnabled = True
        Me.Combogrados1.Location = New System.Drawing.Point(103, 15)
        Me.Combogrados1.Name = "Combogrados1"
        Me.Combogrados1.Size = New System.Drawing.Size(163, 21)
        Me.Combogrados1.TabIndex = 5
        '
        'ComboTipoCoor
        '
        Me.ComboTipoCoor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboTipoCoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboTipoCoor.FormattingEnabled = True
        Me.ComboTipoCoor.Location = New System.Drawing.Point(151, 28)
        Me.ComboTipoCoor.Name = "ComboTipoCoor"
        Me.ComboTipoCoor.Size = New System.Drawing.Size(91, 21)
        Me.ComboTipoCoor.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tipo Coordenadas :"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Combogrados3)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Comboformatosal)
        Me.GroupBox3.Controls.Add(Me.nomfichmalla)
        Me.GroupBox3.Controls.Add(Me.eligenom)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(18, 206)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(419, 101)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Fichero generado : "
        '
        'Combogrados3
        '
        Me.Combogrados3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combogrados3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combogrados3.FormattingEnabled = True
        Me.Combogrados3.Location = New System.Drawing.Point(244, 27)
        Me.Combogrados3.Name = "Combogrados3"
        Me.Combogrados3.Size = New System.Drawing.Size(161, 21)
        Me.Combogrados3.TabIndex = 27
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Nombre :"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Formato :"
        '
        'Comboformatosal
        '
        Me.Comboformatosal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Comboformatosal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Comboformatosal.FormattingEnabled = True
        Me.Comboformatosal.Location = New System.Drawing.Point(74, 27)
        Me.Comboformatosal.Name = "Comboformatosal"
        Me.Comboformatosal.Size = New System.Drawing.Size(161, 21)
        Me.Comboformatosal.TabIndex = 26
        '
        'nomfichmalla
        '
        Me.nomfichmalla.AutoEllipsis = True
        Me.nomfichmalla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichmalla.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichmalla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichmalla.ForeColor = System.Drawing.Color.Blue
        Me.nomfichmalla.Location = New System.Drawing.Point(74, 65)
        Me.nomfichmalla.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichmalla.Name = "nomfichmalla"
        Me.nomfichmalla.Size = New System.Drawing.Size(288, 22)
        Me.nomfichmalla.TabIndex = 10
        '
        'eligenom
        '
        Me.eligenom.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligenom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligenom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligenom.FlatAppearance.BorderSize = 0
        Me.eligenom.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligenom.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligenom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligenom.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligenom.Location = New System.Drawing.Point(370, 62)
        Me.eligenom.Margin = New System.Windows.Forms.Padding(4)
        Me.eligenom.Name = "eligenom"
        Me.eligenom.Size = New System.Drawing.Size(32, 25)
        Me.eligenom.TabIndex = 28
        Me.eligenom.TabStop = False
        '
        'opciontab
        '
        Me.opciontab.AutoSize = True
        Me.opciontab.Location = New System.Drawing.Point(310, 27)
        Me.opciontab.Name = "opciontab"
        Me.opciontab.Size = New System.Drawing.Size(78, 17)
        Me.opciontab.TabIndex = 32
        Me.opciontab.TabStop = True
        Me.opciontab.Text = "tabulador"
        Me.opciontab.UseVisualStyleBackColor = True
        '
        'opcioncoma
        '
        Me.opcioncoma.AutoSize = True
        Me.opcioncoma.Location = New System.Drawing.Point(215, 27)
        Me.opcioncoma.Name = "opcioncoma"
        Me.opcioncoma.Size = New System.Drawing.Size(65, 17)
        Me.opcioncoma.TabIndex = 31
        Me.opcioncoma.TabStop = True
        Me.opcioncoma.Text = "comas "
        Me.opcioncoma.UseVisualStyleBackColor = True
        '
        'opcionespa
        '
        Me.opcionespa.AutoSize = True
        Me.opcionespa.Location = New System.Drawing.Point(112, 27)
        Me.opcionespa.Name = "opcionespa"
        Me.opcionespa.Size = New System.Drawing.Size(75, 17)
        Me.opcionespa.TabIndex = 30
        Me.opcionespa.TabStop = True
        Me.opcionespa.Text = "espacios"
        Me.opcionespa.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Separador : "
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab1)
        Me.TabControl1.Controls.Add(Me.Tab2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 23)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(844, 384)
        Me.TabControl1.TabIndex = 109
        '
        'Tab1
        '
        Me.Tab1.BackColor = System.Drawing.Color.SteelBlue
        Me.Tab1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tab1.Controls.Add(Me.GroupBox5)
        Me.Tab1.Controls.Add(Me.grupo2)
        Me.Tab1.ForeColor = System.Drawing.Color.Black
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab1.Size = New System.Drawing.Size(836, 358)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "       Generación de Mallas.      "
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.opciontab)
        Me.GroupBox5.Controls.Add(Me.opcioncoma)
        Me.GroupBox5.Controls.Add(Me.GroupBox2)
        Me.GroupBox5.Controls.Add(Me.opcionespa)
        Me.GroupBox5.Controls.Add(Me.GroupBox3)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.grupCartesianas2)
        Me.GroupBox5.Controls.Add(Me.grupGeodesicas2)
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(367, 17)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(457, 322)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Fichero Generado : "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.textncol)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.textnfil)
        Me.GroupBox2.Location = New System.Drawing.Point(281, 67)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(156, 130)
        Me.GroupBox2.TabIndex = 111
        Me.GroupBox2.TabStop = False
        '
        'grupGeodesicas2
        '
        Me.grupGeodesicas2.Controls.Add(Me.Label26)
        Me.grupGeodesicas2.Controls.Add(Me.Label25)
        Me.grupGeodesicas2.Controls.Add(Me.lb26)
        Me.grupGeodesicas2.Controls.Add(Me.lb25)
        Me.grupGeodesicas2.Controls.Add(Me.lb24)
        Me.grupGeodesicas2.Controls.Add(Me.textSeglat2)
        Me.grupGeodesicas2.Controls.Add(Me.textminlat2)
        Me.grupGeodesicas2.Controls.Add(Me.textgradolat2)
        Me.grupGeodesicas2.Controls.Add(Me.lb23)
        Me.grupGeodesicas2.Controls.Add(Me.lb22)
        Me.grupGeodesicas2.Controls.Add(Me.lb21)
        Me.grupGeodesicas2.Controls.Add(Me.textseglon2)
        Me.grupGeodesicas2.Controls.Add(Me.textminlon2)
        Me.grupGeodesicas2.Controls.Add(Me.Textgradolon2)
        Me.grupGeodesicas2.Controls.Add(Me.Label24)
        Me.grupGeodesicas2.Controls.Add(Me.combogrados2)
        Me.grupGeodesicas2.ForeColor = System.Drawing.Color.White
        Me.grupGeodesicas2.Location = New System.Drawing.Point(18, 55)
        Me.grupGeodesicas2.Name = "grupGeodesicas2"
        Me.grupGeodesicas2.Size = New System.Drawing.Size(246, 130)
        Me.grupGeodesicas2.TabIndex = 111
        Me.grupGeodesicas2.TabStop = False
        Me.grupGeodesicas2.Text = " Paso de Malla :"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(9, 104)
        Me.Label26.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(33, 13)
        Me.Label26.TabIndex = 45
        Me.Label26.Text = "Lat :"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(9, 60)
        Me.Label25.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(36, 13)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "Lon :"
        '
        'lb26
        '
        Me.lb26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb26.Location = New System.Drawing.Point(207, 98)
        Me.lb26.Name = "lb26"
        Me.lb26.Size = New System.Drawing.Size(18, 10)
        Me.lb26.TabIndex = 43
        Me.lb26.Text = "''"
        '
        'lb25
        '
        Me.lb25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb25.Location = New System.Drawing.Point(129, 99)
        Me.lb25.Name = "lb25"
        Me.lb25.Size = New System.Drawing.Size(8, 10)
        Me.lb25.TabIndex = 42
        Me.lb25.Text = "'"
        '
        'lb24
        '
        Me.lb24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb24.Location = New System.Drawing.Point(81, 99)
        Me.lb24.Name = "lb24"
        Me.lb24.Size = New System.Drawing.Size(8, 10)
        Me.lb24.TabIndex = 41
        Me.lb24.Text = "º"
        '
        'textSeglat2
        '
        Me.textSeglat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textSeglat2.Location = New System.Drawing.Point(142, 101)
        Me.textSeglat2.Name = "textSeglat2"
        Me.textSeglat2.Size = New System.Drawing.Size(65, 20)
        Me.textSeglat2.TabIndex = 25
        '
        'textminlat2
        '
        Me.textminlat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textminlat2.Location = New System.Drawing.Point(94, 101)
        Me.textminlat2.Name = "textminlat2"
        Me.textminlat2.Size = New System.Drawing.Size(35, 20)
        Me.textminlat2.TabIndex = 24
        '
        'textgradolat2
        '
        Me.textgradolat2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textgradolat2.Location = New System.Drawing.Point(46, 101)
        Me.textgradolat2.Name = "textgradolat2"
        Me.textgradolat2.Size = New System.Drawing.Size(35, 20)
        Me.textgradolat2.TabIndex = 23
        '
        'lb23
        '
        Me.lb23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb23.Location = New System.Drawing.Point(207, 53)
        Me.lb23.Name = "lb23"
        Me.lb23.Size = New System.Drawing.Size(18, 10)
        Me.lb23.TabIndex = 36
        Me.lb23.Text = "''"
        '
        'lb22
        '
        Me.lb22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb22.Location = New System.Drawing.Point(129, 54)
        Me.lb22.Name = "lb22"
        Me.lb22.Size = New System.Drawing.Size(8, 10)
        Me.lb22.TabIndex = 35
        Me.lb22.Text = "'"
        '
        'lb21
        '
        Me.lb21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb21.Location = New System.Drawing.Point(81, 54)
        Me.lb21.Name = "lb21"
        Me.lb21.Size = New System.Drawing.Size(8, 10)
        Me.lb21.TabIndex = 34
        Me.lb21.Text = "º"
        '
        'textseglon2
        '
        Me.textseglon2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textseglon2.Location = New System.Drawing.Point(142, 57)
        Me.textseglon2.Name = "textseglon2"
        Me.textseglon2.Size = New System.Drawing.Size(65, 20)
        Me.textseglon2.TabIndex = 22
        '
        'textminlon2
        '
        Me.textminlon2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textminlon2.Location = New System.Drawing.Point(94, 57)
        Me.textminlon2.Name = "textminlon2"
        Me.textminlon2.Size = New System.Drawing.Size(35, 20)
        Me.textminlon2.TabIndex = 21
        '
        'Textgradolon2
        '
        Me.Textgradolon2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textgradolon2.Location = New System.Drawing.Point(46, 57)
        Me.Textgradolon2.Name = "Textgradolon2"
        Me.Textgradolon2.Size = New System.Drawing.Size(35, 20)
        Me.Textgradolon2.TabIndex = 20
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(9, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 13)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "formato :"
        '
        'combogrados2
        '
        Me.combogrados2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combogrados2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.combogrados2.FormattingEnabled = True
        Me.combogrados2.Location = New System.Drawing.Point(72, 18)
        Me.combogrados2.Name = "combogrados2"
        Me.combogrados2.Size = New System.Drawing.Size(163, 21)
        Me.combogrados2.TabIndex = 19
        '
        'Tab2
        '
        Me.Tab2.BackColor = System.Drawing.Color.SteelBlue
        Me.Tab2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tab2.Controls.Add(Me.GroupBox6)
        Me.Tab2.Controls.Add(Me.GroupBox1)
        Me.Tab2.ForeColor = System.Drawing.Color.White
        Me.Tab2.Location = New System.Drawing.Point(4, 22)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab2.Size = New System.Drawing.Size(836, 358)
        Me.Tab2.TabIndex = 1
        Me.Tab2.Text = "       Ordenación de Mallas.       "
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.GroupBox8)
        Me.GroupBox6.Controls.Add(Me.opciontab2)
        Me.GroupBox6.Controls.Add(Me.opcioncoma2)
        Me.GroupBox6.Controls.Add(Me.opcionespa2)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.textnfil2)
        Me.GroupBox6.Controls.Add(Me.textncol2)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.nomfichgenerado)
        Me.GroupBox6.Controls.Add(Me.eligegen)
        Me.GroupBox6.ForeColor = System.Drawing.Color.White
        Me.GroupBox6.Location = New System.Drawing.Point(435, 57)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(380, 247)
        Me.GroupBox6.TabIndex = 22
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " Fichero Generado : "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(109, 141)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "Esquina :"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.esquisal2)
        Me.GroupBox8.Controls.Add(Me.esquisal1)
        Me.GroupBox8.Controls.Add(Me.esquisalSI)
        Me.GroupBox8.Controls.Add(Me.esquisalII)
        Me.GroupBox8.Controls.Add(Me.esquisalID)
        Me.GroupBox8.Controls.Add(Me.esquisalSD)
        Me.GroupBox8.Location = New System.Drawing.Point(183, 113)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(78, 73)
        Me.GroupBox8.TabIndex = 41
        Me.GroupBox8.TabStop = False
        '
        'esquisal2
        '
        Me.esquisal2.AutoSize = True
        Me.esquisal2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.esquisal2.Location = New System.Drawing.Point(15, 39)
        Me.esquisal2.Name = "esquisal2"
        Me.esquisal2.Size = New System.Drawing.Size(44, 13)
        Me.esquisal2.TabIndex = 9
        Me.esquisal2.Text = "esquina"
        '
        'esquisal1
        '
        Me.esquisal1.AutoSize = True
        Me.esquisal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.esquisal1.Location = New System.Drawing.Point(15, 16)
        Me.esquisal1.Name = "esquisal1"
        Me.esquisal1.Size = New System.Drawing.Size(44, 13)
        Me.esquisal1.TabIndex = 8
        Me.esquisal1.Text = "esquina"
        '
        'esquisalSI
        '
        Me.esquisalSI.AutoSize = True
        Me.esquisalSI.Location = New System.Drawing.Point(0, 0)
        Me.esquisalSI.Name = "esquisalSI"
        Me.esquisalSI.Size = New System.Drawing.Size(14, 13)
        Me.esquisalSI.TabIndex = 5
        Me.esquisalSI.TabStop = True
        Me.esquisalSI.UseVisualStyleBackColor = True
        '
        'esquisalII
        '
        Me.esquisalII.AutoSize = True
        Me.esquisalII.Location = New System.Drawing.Point(0, 60)
        Me.esquisalII.Name = "esquisalII"
        Me.esquisalII.Size = New System.Drawing.Size(14, 13)
        Me.esquisalII.TabIndex = 7
        Me.esquisalII.TabStop = True
        Me.esquisalII.UseVisualStyleBackColor = True
        '
        'esquisalID
        '
        Me.esquisalID.AutoSize = True
        Me.esquisalID.Location = New System.Drawing.Point(66, 60)
        Me.esquisalID.Name = "esquisalID"
        Me.esquisalID.Size = New System.Drawing.Size(14, 13)
        Me.esquisalID.TabIndex = 7
        Me.esquisalID.TabStop = True
        Me.esquisalID.UseVisualStyleBackColor = True
        '
        'esquisalSD
        '
        Me.esquisalSD.AutoSize = True
        Me.esquisalSD.Location = New System.Drawing.Point(66, 0)
        Me.esquisalSD.Name = "esquisalSD"
        Me.esquisalSD.Size = New System.Drawing.Size(14, 13)
        Me.esquisalSD.TabIndex = 6
        Me.esquisalSD.TabStop = True
        Me.esquisalSD.UseVisualStyleBackColor = True
        '
        'opciontab2
        '
        Me.opciontab2.AutoSize = True
        Me.opciontab2.Location = New System.Drawing.Point(285, 211)
        Me.opciontab2.Name = "opciontab2"
        Me.opciontab2.Size = New System.Drawing.Size(78, 17)
        Me.opciontab2.TabIndex = 36
        Me.opciontab2.TabStop = True
        Me.opciontab2.Text = "tabulador"
        Me.opciontab2.UseVisualStyleBackColor = True
        '
        'opcioncoma2
        '
        Me.opcioncoma2.AutoSize = True
        Me.opcioncoma2.Location = New System.Drawing.Point(196, 211)
        Me.opcioncoma2.Name = "opcioncoma2"
        Me.opcioncoma2.Size = New System.Drawing.Size(65, 17)
        Me.opcioncoma2.TabIndex = 35
        Me.opcioncoma2.TabStop = True
        Me.opcioncoma2.Text = "comas "
        Me.opcioncoma2.UseVisualStyleBackColor = True
        '
        'opcionespa2
        '
        Me.opcionespa2.AutoSize = True
        Me.opcionespa2.Location = New System.Drawing.Point(99, 211)
        Me.opcionespa2.Name = "opcionespa2"
        Me.opcionespa2.Size = New System.Drawing.Size(75, 17)
        Me.opcionespa2.TabIndex = 34
        Me.opcionespa2.TabStop = True
        Me.opcionespa2.Text = "espacios"
        Me.opcionespa2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 213)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Separador : "
        '
        'textnfil2
        '
        Me.textnfil2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textnfil2.Location = New System.Drawing.Point(99, 32)
        Me.textnfil2.MaxLength = 5
        Me.textnfil2.Name = "textnfil2"
        Me.textnfil2.Size = New System.Drawing.Size(67, 20)
        Me.textnfil2.TabIndex = 25
        '
        'textncol2
        '
        Me.textncol2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textncol2.Location = New System.Drawing.Point(296, 32)
        Me.textncol2.MaxLength = 5
        Me.textncol2.Name = "textncol2"
        Me.textncol2.Size = New System.Drawing.Size(67, 20)
        Me.textncol2.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(187, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Nº  columnas :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Nº  filas :"
        '
        'nomfichgenerado
        '
        Me.nomfichgenerado.AutoEllipsis = True
        Me.nomfichgenerado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichgenerado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichgenerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichgenerado.ForeColor = System.Drawing.Color.Blue
        Me.nomfichgenerado.Location = New System.Drawing.Point(22, 74)
        Me.nomfichgenerado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichgenerado.Name = "nomfichgenerado"
        Me.nomfichgenerado.Size = New System.Drawing.Size(301, 22)
        Me.nomfichgenerado.TabIndex = 20
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = My.Resources.Resources.carpeta_11
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(331, 71)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 19
        Me.eligegen.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.proces)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.nomfichorigen)
        Me.GroupBox1.Controls.Add(Me.eligeorigen)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(21, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 247)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Fichero Original : "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 213)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Proceso : "
        '
        'proces
        '
        Me.proces.AutoSize = True
        Me.proces.BackColor = System.Drawing.Color.Transparent
        Me.proces.ForeColor = System.Drawing.Color.White
        Me.proces.Location = New System.Drawing.Point(123, 213)
        Me.proces.Name = "proces"
        Me.proces.Size = New System.Drawing.Size(0, 13)
        Me.proces.TabIndex = 112
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(109, 141)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Esquina :"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.esqui2)
        Me.GroupBox7.Controls.Add(Me.esqui1)
        Me.GroupBox7.Controls.Add(Me.esquiSI)
        Me.GroupBox7.Controls.Add(Me.esquiII)
        Me.GroupBox7.Controls.Add(Me.esquiID)
        Me.GroupBox7.Controls.Add(Me.esquiSD)
        Me.GroupBox7.Location = New System.Drawing.Point(183, 113)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(78, 73)
        Me.GroupBox7.TabIndex = 39
        Me.GroupBox7.TabStop = False
        '
        'esqui2
        '
        Me.esqui2.AutoSize = True
        Me.esqui2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.esqui2.Location = New System.Drawing.Point(15, 39)
        Me.esqui2.Name = "esqui2"
        Me.esqui2.Size = New System.Drawing.Size(44, 13)
        Me.esqui2.TabIndex = 9
        Me.esqui2.Text = "esquina"
        '
        'esqui1
        '
        Me.esqui1.AutoSize = True
        Me.esqui1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.esqui1.Location = New System.Drawing.Point(15, 16)
        Me.esqui1.Name = "esqui1"
        Me.esqui1.Size = New System.Drawing.Size(44, 13)
        Me.esqui1.TabIndex = 8
        Me.esqui1.Text = "esquina"
        '
        'esquiSI
        '
        Me.esquiSI.AutoSize = True
        Me.esquiSI.Location = New System.Drawing.Point(0, 0)
        Me.esquiSI.Name = "esquiSI"
        Me.esquiSI.Size = New System.Drawing.Size(14, 13)
        Me.esquiSI.TabIndex = 5
        Me.esquiSI.TabStop = True
        Me.esquiSI.UseVisualStyleBackColor = True
        '
        'esquiII
        '
        Me.esquiII.AutoSize = True
        Me.esquiII.Location = New System.Drawing.Point(0, 60)
        Me.esquiII.Name = "esquiII"
        Me.esquiII.Size = New System.Drawing.Size(14, 13)
        Me.esquiII.TabIndex = 7
        Me.esquiII.TabStop = True
        Me.esquiII.UseVisualStyleBackColor = True
        '
        'esquiID
        '
        Me.esquiID.AutoSize = True
        Me.esquiID.Location = New System.Drawing.Point(66, 60)
        Me.esquiID.Name = "esquiID"
        Me.esquiID.Size = New System.Drawing.Size(14, 13)
        Me.esquiID.TabIndex = 7
        Me.esquiID.TabStop = True
        Me.esquiID.UseVisualStyleBackColor = True
        '
        'esquiSD
        '
        Me.esquiSD.AutoSize = True
        Me.esquiSD.Location = New System.Drawing.Point(66, 0)
        Me.esquiSD.Name = "esquiSD"
        Me.esquiSD.Size = New System.Drawing.Size(14, 13)
        Me.esquiSD.TabIndex = 6
        Me.esquiSD.TabStop = True
        Me.esquiSD.UseVisualStyleBackColor = True
        '
        'nomfichorigen
        '
        Me.nomfichorigen.AutoEllipsis = True
        Me.nomfichorigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichorigen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichorigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichorigen.ForeColor = System.Drawing.Color.Blue
        Me.nomfichorigen.Location = New System.Drawing.Point(22, 74)
        Me.nomfichorigen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichorigen.Name = "nomfichorigen"
        Me.nomfichorigen.Size = New System.Drawing.Size(301, 22)
        Me.nomfichorigen.TabIndex = 18
        '
        'eligeorigen
        '
        Me.eligeorigen.BackColor = System.Drawing.Color.Transparent
        Me.eligeorigen.BackgroundImage = My.Resources.Resources.carpeta_11
        Me.eligeorigen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeorigen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeorigen.FlatAppearance.BorderSize = 0
        Me.eligeorigen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeorigen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeorigen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeorigen.Location = New System.Drawing.Point(331, 71)
        Me.eligeorigen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeorigen.Name = "eligeorigen"
        Me.eligeorigen.Size = New System.Drawing.Size(32, 25)
        Me.eligeorigen.TabIndex = 17
        Me.eligeorigen.TabStop = False
        Me.eligeorigen.UseVisualStyleBackColor = False
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = My.Resources.Resources.boto_1
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(647, 423)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 100
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'dialogosalvamalla
        '
        Me.dialogosalvamalla.OverwritePrompt = False
        '
        'progreso1
        '
        Me.progreso1.Location = New System.Drawing.Point(238, 423)
        Me.progreso1.Margin = New System.Windows.Forms.Padding(4)
        Me.progreso1.Name = "progreso1"
        Me.progreso1.Size = New System.Drawing.Size(363, 20)
        Me.progreso1.TabIndex = 111
        '
        'dialogoOUTmalla
        '
        Me.dialogoOUTmalla.OverwritePrompt = False
        '
        'FormMallas
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(868, 457)
        Me.Controls.Add(Me.progreso1)
        Me.Controls.Add(Me.generar)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.salir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormMallas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "    Mallas"
        Me.grupCartesianas2.ResumeLayout(False)
        Me.grupCartesianas2.PerformLayout()
        Me.grupo2.ResumeLayout(False)
        Me.grupo2.PerformLayout()
        Me.grupCartesianas.ResumeLayout(False)
        Me.grupCartesianas.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grupGeodesicas.ResumeLayout(False)
        Me.grupGeodesicas.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grupGeodesicas2.ResumeLayout(False)
        Me.grupGeodesicas2.PerformLayout()
        Me.Tab2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
