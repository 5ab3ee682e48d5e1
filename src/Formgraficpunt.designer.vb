Partial Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.textcoory = New System.Windows.Forms.Label()
        Me.textcoorx = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.genDXFpun = New System.Windows.Forms.Button()
        Me.gendxf = New System.Windows.Forms.Button()
        Me.config = New System.Windows.Forms.Button()
        Me.zoomventana = New System.Windows.Forms.Button()
        Me.zoomdespla = New System.Windows.Forms.Button()
        Me.zoommenos = New System.Windows.Forms.Button()
        Me.zoomtot = New System.Windows.Forms.Button()
        Me.zoommas = New System.Windows.Forms.Button()
        Me.comboNP = New System.Windows.Forms.ComboBox()
        Me.salir = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.primerperfil = New System.Windows.Forms.Button()
        Me.ultimoperfil = New System.Windows.Forms.Button()
        Me.menosperfil = New System.Windows.Forms.Button()
        Me.masperfil = New System.Windows.Forms.Button()
        Me.graficgridpunt = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.graficgridplan = New System.Windows.Forms.DataGridView()
        Me.ventapunt = New System.Windows.Forms.PictureBox()
        Me.ventaplan = New System.Windows.Forms.PictureBox()
        Me.Panel3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.graficgridpunt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.graficgridplan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ventapunt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1173, -2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(10, 10)
        Me.Panel1.TabIndex = 81
        '
        'textcoory
        '
        Me.textcoory.AutoSize = True
        Me.textcoory.BackColor = System.Drawing.Color.White
        Me.textcoory.ForeColor = System.Drawing.Color.Blue
        Me.textcoory.Location = New System.Drawing.Point(268, 31)
        Me.textcoory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcoory.Name = "textcoory"
        Me.textcoory.Size = New System.Drawing.Size(45, 13)
        Me.textcoory.TabIndex = 87
        Me.textcoory.Text = "Coor. Y:"
        '
        'textcoorx
        '
        Me.textcoorx.AutoSize = True
        Me.textcoorx.BackColor = System.Drawing.Color.White
        Me.textcoorx.ForeColor = System.Drawing.Color.Blue
        Me.textcoorx.Location = New System.Drawing.Point(89, 31)
        Me.textcoorx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcoorx.Name = "textcoorx"
        Me.textcoorx.Size = New System.Drawing.Size(45, 13)
        Me.textcoorx.TabIndex = 86
        Me.textcoorx.Text = "Coor. X:"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.TrackBar1)
        Me.Panel3.Location = New System.Drawing.Point(13, 515)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(865, 34)
        Me.Panel3.TabIndex = 85
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(4, 5)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(843, 25)
        Me.TrackBar1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.genDXFpun)
        Me.Panel2.Controls.Add(Me.gendxf)
        Me.Panel2.Controls.Add(Me.config)
        Me.Panel2.Controls.Add(Me.zoomventana)
        Me.Panel2.Controls.Add(Me.zoomdespla)
        Me.Panel2.Controls.Add(Me.zoommenos)
        Me.Panel2.Controls.Add(Me.zoomtot)
        Me.Panel2.Controls.Add(Me.zoommas)
        Me.Panel2.Controls.Add(Me.comboNP)
        Me.Panel2.Controls.Add(Me.salir)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.primerperfil)
        Me.Panel2.Controls.Add(Me.ultimoperfil)
        Me.Panel2.Controls.Add(Me.menosperfil)
        Me.Panel2.Controls.Add(Me.masperfil)
        Me.Panel2.ForeColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(13, 550)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(865, 37)
        Me.Panel2.TabIndex = 84
        '
        'genDXFpun
        '
        Me.genDXFpun.BackgroundImage = My.Resources.Resources.dxf_1
        Me.genDXFpun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.genDXFpun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.genDXFpun.FlatAppearance.BorderSize = 0
        Me.genDXFpun.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.genDXFpun.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.genDXFpun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.genDXFpun.Location = New System.Drawing.Point(731, 2)
        Me.genDXFpun.Margin = New System.Windows.Forms.Padding(4)
        Me.genDXFpun.Name = "genDXFpun"
        Me.genDXFpun.Size = New System.Drawing.Size(31, 28)
        Me.genDXFpun.TabIndex = 33
        Me.genDXFpun.UseVisualStyleBackColor = True
        '
        'gendxf
        '
        Me.gendxf.BackgroundImage = My.Resources.Resources.dxf_1
        Me.gendxf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.gendxf.Cursor = System.Windows.Forms.Cursors.Hand
        Me.gendxf.FlatAppearance.BorderSize = 0
        Me.gendxf.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.gendxf.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.gendxf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gendxf.Location = New System.Drawing.Point(692, 1)
        Me.gendxf.Margin = New System.Windows.Forms.Padding(4)
        Me.gendxf.Name = "gendxf"
        Me.gendxf.Size = New System.Drawing.Size(31, 28)
        Me.gendxf.TabIndex = 32
        Me.gendxf.UseVisualStyleBackColor = True
        '
        'config
        '
        Me.config.BackgroundImage = My.Resources.Resources.configura_1
        Me.config.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.config.Cursor = System.Windows.Forms.Cursors.Hand
        Me.config.FlatAppearance.BorderSize = 0
        Me.config.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.config.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.config.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.config.Location = New System.Drawing.Point(653, 2)
        Me.config.Margin = New System.Windows.Forms.Padding(4)
        Me.config.Name = "config"
        Me.config.Size = New System.Drawing.Size(31, 28)
        Me.config.TabIndex = 31
        Me.config.UseVisualStyleBackColor = True
        '
        'zoomventana
        '
        Me.zoomventana.BackgroundImage = My.Resources.Resources.lupaventa_1
        Me.zoomventana.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoomventana.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoomventana.FlatAppearance.BorderSize = 0
        Me.zoomventana.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.zoomventana.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.zoomventana.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoomventana.Location = New System.Drawing.Point(553, 2)
        Me.zoomventana.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomventana.Name = "zoomventana"
        Me.zoomventana.Size = New System.Drawing.Size(31, 28)
        Me.zoomventana.TabIndex = 30
        Me.zoomventana.UseVisualStyleBackColor = True
        '
        'zoomdespla
        '
        Me.zoomdespla.BackgroundImage = My.Resources.Resources.mano_1
        Me.zoomdespla.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoomdespla.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoomdespla.FlatAppearance.BorderSize = 0
        Me.zoomdespla.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.zoomdespla.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.zoomdespla.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoomdespla.Location = New System.Drawing.Point(592, 2)
        Me.zoomdespla.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomdespla.Name = "zoomdespla"
        Me.zoomdespla.Size = New System.Drawing.Size(31, 28)
        Me.zoomdespla.TabIndex = 29
        Me.zoomdespla.UseVisualStyleBackColor = True
        Me.zoomdespla.Visible = False
        '
        'zoommenos
        '
        Me.zoommenos.BackgroundImage = My.Resources.Resources.lupamenos_1
        Me.zoommenos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoommenos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoommenos.FlatAppearance.BorderSize = 0
        Me.zoommenos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.zoommenos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.zoommenos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoommenos.Location = New System.Drawing.Point(437, 2)
        Me.zoommenos.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommenos.Name = "zoommenos"
        Me.zoommenos.Size = New System.Drawing.Size(31, 28)
        Me.zoommenos.TabIndex = 28
        Me.zoommenos.UseVisualStyleBackColor = True
        '
        'zoomtot
        '
        Me.zoomtot.BackgroundImage = My.Resources.Resources.lupatot_1
        Me.zoomtot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoomtot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoomtot.FlatAppearance.BorderSize = 0
        Me.zoomtot.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.zoomtot.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.zoomtot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoomtot.Location = New System.Drawing.Point(515, 2)
        Me.zoomtot.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomtot.Name = "zoomtot"
        Me.zoomtot.Size = New System.Drawing.Size(31, 28)
        Me.zoomtot.TabIndex = 27
        Me.zoomtot.UseVisualStyleBackColor = True
        '
        'zoommas
        '
        Me.zoommas.BackgroundImage = My.Resources.Resources.lupamas_1
        Me.zoommas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoommas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoommas.FlatAppearance.BorderSize = 0
        Me.zoommas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.zoommas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.zoommas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoommas.Location = New System.Drawing.Point(476, 2)
        Me.zoommas.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommas.Name = "zoommas"
        Me.zoommas.Size = New System.Drawing.Size(31, 28)
        Me.zoommas.TabIndex = 26
        Me.zoommas.UseVisualStyleBackColor = True
        '
        'comboNP
        '
        Me.comboNP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comboNP.FormattingEnabled = True
        Me.comboNP.Location = New System.Drawing.Point(79, 2)
        Me.comboNP.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.comboNP.Name = "comboNP"
        Me.comboNP.Size = New System.Drawing.Size(133, 21)
        Me.comboNP.TabIndex = 20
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
        Me.salir.Location = New System.Drawing.Point(756, 5)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 19
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(37, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "NP :"
        '
        'primerperfil
        '
        Me.primerperfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.primerperfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.primerperfil.Cursor = System.Windows.Forms.Cursors.Hand
        Me.primerperfil.FlatAppearance.BorderSize = 0
        Me.primerperfil.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.primerperfil.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.primerperfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.primerperfil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.primerperfil.Location = New System.Drawing.Point(228, 4)
        Me.primerperfil.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.primerperfil.Name = "primerperfil"
        Me.primerperfil.Size = New System.Drawing.Size(36, 22)
        Me.primerperfil.TabIndex = 21
        Me.primerperfil.Text = "<<"
        Me.primerperfil.UseVisualStyleBackColor = True
        '
        'ultimoperfil
        '
        Me.ultimoperfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ultimoperfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ultimoperfil.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ultimoperfil.FlatAppearance.BorderSize = 0
        Me.ultimoperfil.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ultimoperfil.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ultimoperfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ultimoperfil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ultimoperfil.Location = New System.Drawing.Point(352, 4)
        Me.ultimoperfil.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ultimoperfil.Name = "ultimoperfil"
        Me.ultimoperfil.Size = New System.Drawing.Size(36, 22)
        Me.ultimoperfil.TabIndex = 24
        Me.ultimoperfil.Text = ">>"
        Me.ultimoperfil.UseVisualStyleBackColor = True
        '
        'menosperfil
        '
        Me.menosperfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.menosperfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.menosperfil.Cursor = System.Windows.Forms.Cursors.Hand
        Me.menosperfil.FlatAppearance.BorderSize = 0
        Me.menosperfil.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.menosperfil.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.menosperfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.menosperfil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menosperfil.Location = New System.Drawing.Point(280, 4)
        Me.menosperfil.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.menosperfil.Name = "menosperfil"
        Me.menosperfil.Size = New System.Drawing.Size(24, 22)
        Me.menosperfil.TabIndex = 22
        Me.menosperfil.Text = "<"
        Me.menosperfil.UseVisualStyleBackColor = True
        '
        'masperfil
        '
        Me.masperfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.masperfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.masperfil.Cursor = System.Windows.Forms.Cursors.Hand
        Me.masperfil.FlatAppearance.BorderSize = 0
        Me.masperfil.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.masperfil.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.masperfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.masperfil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.masperfil.Location = New System.Drawing.Point(311, 4)
        Me.masperfil.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.masperfil.Name = "masperfil"
        Me.masperfil.Size = New System.Drawing.Size(24, 22)
        Me.masperfil.TabIndex = 23
        Me.masperfil.Text = ">"
        Me.masperfil.UseVisualStyleBackColor = True
        '
        'graficgridpunt
        '
        Me.graficgridpunt.AllowUserToAddRows = False
        Me.graficgridpunt.AllowUserToDeleteRows = False
        Me.graficgridpunt.AllowUserToResizeColumns = False
        Me.graficgridpunt.AllowUserToResizeRows = False
        Me.graficgridpunt.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridpunt.CausesValidation = False
        Me.graficgridpunt.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridpunt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.graficgridpunt.ColumnHeadersHeight = 22
        Me.graficgridpunt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.graficgridpunt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridpunt.DefaultCellStyle = DataGridViewCellStyle2
        Me.graficgridpunt.Location = New System.Drawing.Point(948, 13)
        Me.graficgridpunt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridpunt.MultiSelect = False
        Me.graficgridpunt.Name = "graficgridpunt"
        Me.graficgridpunt.ReadOnly = True
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridpunt.RowHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.graficgridpunt.RowHeadersVisible = False
        Me.graficgridpunt.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridpunt.RowTemplate.Height = 18
        Me.graficgridpunt.RowTemplate.ReadOnly = True
        Me.graficgridpunt.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridpunt.ShowCellToolTips = False
        Me.graficgridpunt.Size = New System.Drawing.Size(225, 278)
        Me.graficgridpunt.TabIndex = 83
        '
        'Column1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "Dato"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 128
        '
        'Column2
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column2.HeaderText = "Valor"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 94
        '
        'graficgridplan
        '
        Me.graficgridplan.AllowUserToAddRows = False
        Me.graficgridplan.AllowUserToDeleteRows = False
        Me.graficgridplan.AllowUserToResizeColumns = False
        Me.graficgridplan.AllowUserToResizeRows = False
        Me.graficgridplan.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridplan.CausesValidation = False
        Me.graficgridplan.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridplan.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.graficgridplan.ColumnHeadersHeight = 22
        Me.graficgridplan.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridplan.DefaultCellStyle = DataGridViewCellStyle8
        Me.graficgridplan.Location = New System.Drawing.Point(948, 13)
        Me.graficgridplan.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridplan.MultiSelect = False
        Me.graficgridplan.Name = "graficgridplan"
        Me.graficgridplan.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridplan.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.graficgridplan.RowHeadersVisible = False
        Me.graficgridplan.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridplan.RowTemplate.Height = 18
        Me.graficgridplan.RowTemplate.ReadOnly = True
        Me.graficgridplan.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridplan.ShowCellToolTips = False
        Me.graficgridplan.Size = New System.Drawing.Size(225, 278)
        Me.graficgridplan.TabIndex = 83
        '
        'ventapunt
        '
        Me.ventapunt.BackColor = System.Drawing.Color.Black
        Me.ventapunt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventapunt.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventapunt.Location = New System.Drawing.Point(13, 13)
        Me.ventapunt.Margin = New System.Windows.Forms.Padding(4)
        Me.ventapunt.Name = "ventapunt"
        Me.ventapunt.Size = New System.Drawing.Size(928, 504)
        Me.ventapunt.TabIndex = 82
        Me.ventapunt.TabStop = False
        '
        'ventaplan
        '
        Me.ventaplan.BackColor = System.Drawing.Color.Black
        Me.ventaplan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventaplan.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventaplan.Location = New System.Drawing.Point(13, 13)
        Me.ventaplan.Margin = New System.Windows.Forms.Padding(4)
        Me.ventaplan.Name = "ventaplan"
        Me.ventaplan.Size = New System.Drawing.Size(928, 504)
        Me.ventaplan.TabIndex = 82
        Me.ventaplan.TabStop = False
        '
        'Formgraficpunt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1185, 593)
        Me.Controls.Add(Me.textcoory)
        Me.Controls.Add(Me.textcoorx)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.graficgridpunt)
        Me.Controls.Add(Me.ventapunt)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1201, 626)
        Me.Name = "Formgraficpunt"
        Me.Text = "Puntos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel3.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.graficgridpunt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.graficgridplan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ventapunt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
