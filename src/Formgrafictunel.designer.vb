Partial Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.ventatu = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ayuda = New System.Windows.Forms.Button()
        Me.possec = New System.Windows.Forms.Button()
        Me.primerasec = New System.Windows.Forms.Button()
        Me.antsec = New System.Windows.Forms.Button()
        Me.ultimasec = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolFichero = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolComboPK = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolPrimerPerfil = New System.Windows.Forms.ToolStripButton()
        Me.ToolMenosPerfil = New System.Windows.Forms.ToolStripButton()
        Me.ToolMasPerfil = New System.Windows.Forms.ToolStripButton()
        Me.ToolUltimoPerfil = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolZoomMenos = New System.Windows.Forms.ToolStripButton()
        Me.ToolZoomMas = New System.Windows.Forms.ToolStripButton()
        Me.ToolZoomTot = New System.Windows.Forms.ToolStripButton()
        Me.ToolZoomVentana = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolMedir = New System.Windows.Forms.ToolStripButton()
        Me.ToolCaptura = New System.Windows.Forms.ToolStripButton()
        Me.ToolDXF = New System.Windows.Forms.ToolStripButton()
        Me.ToolConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolCoordenadas = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolInfo4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolText4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolInfo3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolText3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolInfo2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolText2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolInfo1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolText1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolProgres1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolProceso1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dinamicDist = New System.Windows.Forms.Label()
        Me.graficgridtunel = New System.Windows.Forms.DataGridView()
        Me.columna1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ListAyuda = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ComboSuperficies = New System.Windows.Forms.ComboBox()
        Me.LabelSeccion = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ventatu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.graficgridtunel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.TrackBar1)
        Me.Panel3.Location = New System.Drawing.Point(13, 355)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(805, 34)
        Me.Panel3.TabIndex = 23
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(4, 4)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(795, 25)
        Me.TrackBar1.TabIndex = 1
        '
        'ventatu
        '
        Me.ventatu.BackColor = System.Drawing.Color.White
        Me.ventatu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventatu.Location = New System.Drawing.Point(13, 52)
        Me.ventatu.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ventatu.Name = "ventatu"
        Me.ventatu.Size = New System.Drawing.Size(804, 306)
        Me.ventatu.TabIndex = 19
        Me.ventatu.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ayuda)
        Me.Panel1.Controls.Add(Me.possec)
        Me.Panel1.Controls.Add(Me.primerasec)
        Me.Panel1.Controls.Add(Me.antsec)
        Me.Panel1.Controls.Add(Me.ultimasec)
        Me.Panel1.Location = New System.Drawing.Point(838, 435)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(252, 34)
        Me.Panel1.TabIndex = 26
        '
        'ayuda
        '
        Me.ayuda.BackColor = System.Drawing.Color.Transparent
        Me.ayuda.BackgroundImage = My.Resources.Resources.boto_1
        Me.ayuda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ayuda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ayuda.FlatAppearance.BorderSize = 0
        Me.ayuda.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ayuda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ayuda.ForeColor = System.Drawing.Color.White
        Me.ayuda.Location = New System.Drawing.Point(216, 4)
        Me.ayuda.Margin = New System.Windows.Forms.Padding(4)
        Me.ayuda.Name = "ayuda"
        Me.ayuda.Size = New System.Drawing.Size(30, 23)
        Me.ayuda.TabIndex = 53
        Me.ayuda.Text = "?"
        Me.ayuda.UseVisualStyleBackColor = False
        '
        'possec
        '
        Me.possec.BackColor = System.Drawing.Color.Transparent
        Me.possec.BackgroundImage = My.Resources.Resources.boto_1
        Me.possec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.possec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.possec.FlatAppearance.BorderSize = 0
        Me.possec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.possec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.possec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.possec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.possec.ForeColor = System.Drawing.Color.Cyan
        Me.possec.Location = New System.Drawing.Point(102, 5)
        Me.possec.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.possec.Name = "possec"
        Me.possec.Size = New System.Drawing.Size(24, 22)
        Me.possec.TabIndex = 5
        Me.possec.Text = ">"
        Me.possec.UseVisualStyleBackColor = False
        '
        'primerasec
        '
        Me.primerasec.BackColor = System.Drawing.Color.Transparent
        Me.primerasec.BackgroundImage = My.Resources.Resources.boto_1
        Me.primerasec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.primerasec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.primerasec.FlatAppearance.BorderSize = 0
        Me.primerasec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.primerasec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.primerasec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.primerasec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.primerasec.ForeColor = System.Drawing.Color.Cyan
        Me.primerasec.Location = New System.Drawing.Point(17, 5)
        Me.primerasec.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.primerasec.Name = "primerasec"
        Me.primerasec.Size = New System.Drawing.Size(37, 22)
        Me.primerasec.TabIndex = 3
        Me.primerasec.Text = "<<"
        Me.primerasec.UseVisualStyleBackColor = False
        '
        'antsec
        '
        Me.antsec.BackColor = System.Drawing.Color.Transparent
        Me.antsec.BackgroundImage = My.Resources.Resources.boto_1
        Me.antsec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.antsec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.antsec.FlatAppearance.BorderSize = 0
        Me.antsec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.antsec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.antsec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.antsec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.antsec.ForeColor = System.Drawing.Color.Cyan
        Me.antsec.Location = New System.Drawing.Point(72, 5)
        Me.antsec.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.antsec.Name = "antsec"
        Me.antsec.Size = New System.Drawing.Size(24, 22)
        Me.antsec.TabIndex = 4
        Me.antsec.Text = "<"
        Me.antsec.UseVisualStyleBackColor = False
        '
        'ultimasec
        '
        Me.ultimasec.BackColor = System.Drawing.Color.Transparent
        Me.ultimasec.BackgroundImage = My.Resources.Resources.boto_1
        Me.ultimasec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ultimasec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ultimasec.FlatAppearance.BorderSize = 0
        Me.ultimasec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ultimasec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ultimasec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ultimasec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ultimasec.ForeColor = System.Drawing.Color.Cyan
        Me.ultimasec.Location = New System.Drawing.Point(145, 5)
        Me.ultimasec.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ultimasec.Name = "ultimasec"
        Me.ultimasec.Size = New System.Drawing.Size(36, 22)
        Me.ultimasec.TabIndex = 6
        Me.ultimasec.Text = ">>"
        Me.ultimasec.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(27, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFichero, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.ToolComboPK, Me.ToolPrimerPerfil, Me.ToolMenosPerfil, Me.ToolMasPerfil, Me.ToolUltimoPerfil, Me.ToolStripSeparator1, Me.ToolZoomMenos, Me.ToolZoomMas, Me.ToolZoomTot, Me.ToolZoomVentana, Me.ToolStripSeparator2, Me.ToolMedir, Me.ToolCaptura, Me.ToolDXF, Me.ToolConfig, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1130, 31)
        Me.ToolStrip1.TabIndex = 84
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolFichero
        '
        Me.ToolFichero.AutoSize = False
        Me.ToolFichero.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolFichero.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalirToolStripMenuItem})
        Me.ToolFichero.Image = My.Resources.Resources.dataconvert_1
        Me.ToolFichero.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolFichero.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ToolFichero.Name = "ToolFichero"
        Me.ToolFichero.Size = New System.Drawing.Size(40, 28)
        Me.ToolFichero.ToolTipText = "Archivo"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Image = My.Resources.Resources._exit
        Me.SalirToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(96, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(27, 28)
        Me.ToolStripLabel1.Text = "PK :"
        '
        'ToolComboPK
        '
        Me.ToolComboPK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolComboPK.Margin = New System.Windows.Forms.Padding(2, 1, 8, 1)
        Me.ToolComboPK.Name = "ToolComboPK"
        Me.ToolComboPK.Size = New System.Drawing.Size(121, 29)
        Me.ToolComboPK.ToolTipText = "Selección PK"
        '
        'ToolPrimerPerfil
        '
        Me.ToolPrimerPerfil.AutoSize = False
        Me.ToolPrimerPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolPrimerPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolPrimerPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolPrimerPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolPrimerPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolPrimerPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolPrimerPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolPrimerPerfil.Name = "ToolPrimerPerfil"
        Me.ToolPrimerPerfil.Size = New System.Drawing.Size(40, 28)
        Me.ToolPrimerPerfil.Text = "<<"
        Me.ToolPrimerPerfil.ToolTipText = "Primer tramo"
        '
        'ToolMenosPerfil
        '
        Me.ToolMenosPerfil.AutoSize = False
        Me.ToolMenosPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolMenosPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolMenosPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenosPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolMenosPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolMenosPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMenosPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolMenosPerfil.Name = "ToolMenosPerfil"
        Me.ToolMenosPerfil.Size = New System.Drawing.Size(31, 28)
        Me.ToolMenosPerfil.Text = "<"
        Me.ToolMenosPerfil.ToolTipText = "Tramo anterior"
        '
        'ToolMasPerfil
        '
        Me.ToolMasPerfil.AutoSize = False
        Me.ToolMasPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolMasPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolMasPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMasPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolMasPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolMasPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMasPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolMasPerfil.Name = "ToolMasPerfil"
        Me.ToolMasPerfil.Size = New System.Drawing.Size(31, 28)
        Me.ToolMasPerfil.Text = ">"
        Me.ToolMasPerfil.ToolTipText = "Siguiente tramo"
        '
        'ToolUltimoPerfil
        '
        Me.ToolUltimoPerfil.AutoSize = False
        Me.ToolUltimoPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolUltimoPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolUltimoPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolUltimoPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolUltimoPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolUltimoPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolUltimoPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolUltimoPerfil.Name = "ToolUltimoPerfil"
        Me.ToolUltimoPerfil.Size = New System.Drawing.Size(40, 28)
        Me.ToolUltimoPerfil.Text = ">>"
        Me.ToolUltimoPerfil.ToolTipText = "Último tramo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolZoomMenos
        '
        Me.ToolZoomMenos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomMenos.Image = My.Resources.Resources.lupamenos_1
        Me.ToolZoomMenos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomMenos.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomMenos.Name = "ToolZoomMenos"
        Me.ToolZoomMenos.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomMenos.Text = "ToolStripButton5"
        Me.ToolZoomMenos.ToolTipText = "Zoom Menos"
        '
        'ToolZoomMas
        '
        Me.ToolZoomMas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomMas.Image = My.Resources.Resources.lupamas_1
        Me.ToolZoomMas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomMas.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomMas.Name = "ToolZoomMas"
        Me.ToolZoomMas.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomMas.Text = "ToolStripButton6"
        Me.ToolZoomMas.ToolTipText = "Zoom Mas"
        '
        'ToolZoomTot
        '
        Me.ToolZoomTot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomTot.Image = My.Resources.Resources.lupatot_1
        Me.ToolZoomTot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomTot.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomTot.Name = "ToolZoomTot"
        Me.ToolZoomTot.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomTot.Text = "ToolStripButton7"
        Me.ToolZoomTot.ToolTipText = "Zoom Total"
        '
        'ToolZoomVentana
        '
        Me.ToolZoomVentana.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomVentana.Image = My.Resources.Resources.lupaventa_1
        Me.ToolZoomVentana.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomVentana.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomVentana.Name = "ToolZoomVentana"
        Me.ToolZoomVentana.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomVentana.Text = "ToolStripButton8"
        Me.ToolZoomVentana.ToolTipText = "Zoom Ventana"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolMedir
        '
        Me.ToolMedir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolMedir.Image = My.Resources.Resources.medir_1
        Me.ToolMedir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMedir.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolMedir.Name = "ToolMedir"
        Me.ToolMedir.Size = New System.Drawing.Size(31, 28)
        Me.ToolMedir.Text = "ToolStripButton1"
        Me.ToolMedir.ToolTipText = "Medir"
        '
        'ToolCaptura
        '
        Me.ToolCaptura.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolCaptura.Image = My.Resources.Resources.seleccio_punt_1
        Me.ToolCaptura.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolCaptura.Name = "ToolCaptura"
        Me.ToolCaptura.Size = New System.Drawing.Size(31, 28)
        Me.ToolCaptura.Text = "ToolStripButton1"
        Me.ToolCaptura.ToolTipText = "Referencia"
        '
        'ToolDXF
        '
        Me.ToolDXF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolDXF.Enabled = False
        Me.ToolDXF.Image = My.Resources.Resources.dxf_1
        Me.ToolDXF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDXF.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolDXF.Name = "ToolDXF"
        Me.ToolDXF.Size = New System.Drawing.Size(31, 28)
        Me.ToolDXF.Text = "ToolStripButton1"
        Me.ToolDXF.ToolTipText = "Generar DXF"
        '
        'ToolConfig
        '
        Me.ToolConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolConfig.Image = My.Resources.Resources.configura_1
        Me.ToolConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolConfig.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolConfig.Name = "ToolConfig"
        Me.ToolConfig.Size = New System.Drawing.Size(31, 28)
        Me.ToolConfig.Text = "ToolStripButton9"
        Me.ToolConfig.ToolTipText = "Configuración"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AllowMerge = False
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.LightGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCoordenadas, Me.ToolInfo4, Me.ToolText4, Me.ToolInfo3, Me.ToolText3, Me.ToolInfo2, Me.ToolText2, Me.ToolInfo1, Me.ToolText1, Me.ToolProgres1, Me.ToolProceso1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 587)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(1130, 27)
        Me.StatusStrip1.TabIndex = 86
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolCoordenadas
        '
        Me.ToolCoordenadas.AutoSize = False
        Me.ToolCoordenadas.BackColor = System.Drawing.Color.LightGray
        Me.ToolCoordenadas.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolCoordenadas.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolCoordenadas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolCoordenadas.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.ToolCoordenadas.Name = "ToolCoordenadas"
        Me.ToolCoordenadas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolCoordenadas.Size = New System.Drawing.Size(170, 22)
        '
        'ToolInfo4
        '
        Me.ToolInfo4.AutoSize = False
        Me.ToolInfo4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolInfo4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo4.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo4.Name = "ToolInfo4"
        Me.ToolInfo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo4.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText4
        '
        Me.ToolText4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText4.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText4.Name = "ToolText4"
        Me.ToolText4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText4.Size = New System.Drawing.Size(29, 22)
        Me.ToolText4.Text = "dist:"
        '
        'ToolInfo3
        '
        Me.ToolInfo3.AutoSize = False
        Me.ToolInfo3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolInfo3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo3.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo3.Name = "ToolInfo3"
        Me.ToolInfo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo3.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText3
        '
        Me.ToolText3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText3.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText3.Name = "ToolText3"
        Me.ToolText3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText3.Size = New System.Drawing.Size(23, 22)
        Me.ToolText3.Text = "% :"
        '
        'ToolInfo2
        '
        Me.ToolInfo2.AutoSize = False
        Me.ToolInfo2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolInfo2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo2.Name = "ToolInfo2"
        Me.ToolInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo2.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText2
        '
        Me.ToolText2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText2.Name = "ToolText2"
        Me.ToolText2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText2.Size = New System.Drawing.Size(36, 22)
        Me.ToolText2.Text = "Inc Y:"
        '
        'ToolInfo1
        '
        Me.ToolInfo1.AutoSize = False
        Me.ToolInfo1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolInfo1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo1.Name = "ToolInfo1"
        Me.ToolInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo1.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText1
        '
        Me.ToolText1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText1.Name = "ToolText1"
        Me.ToolText1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText1.Size = New System.Drawing.Size(36, 22)
        Me.ToolText1.Text = "Inc X:"
        '
        'ToolProgres1
        '
        Me.ToolProgres1.AutoSize = False
        Me.ToolProgres1.Margin = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.ToolProgres1.Name = "ToolProgres1"
        Me.ToolProgres1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolProgres1.Size = New System.Drawing.Size(150, 17)
        Me.ToolProgres1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolProgres1.Visible = False
        '
        'ToolProceso1
        '
        Me.ToolProceso1.AutoSize = False
        Me.ToolProceso1.BackColor = System.Drawing.Color.LightGray
        Me.ToolProceso1.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.ToolProceso1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolProceso1.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.ToolProceso1.Name = "ToolProceso1"
        Me.ToolProceso1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolProceso1.Size = New System.Drawing.Size(300, 22)
        '
        'dinamicDist
        '
        Me.dinamicDist.AutoSize = True
        Me.dinamicDist.BackColor = System.Drawing.Color.White
        Me.dinamicDist.ForeColor = System.Drawing.Color.Black
        Me.dinamicDist.Location = New System.Drawing.Point(28, 32)
        Me.dinamicDist.Name = "dinamicDist"
        Me.dinamicDist.Size = New System.Drawing.Size(39, 13)
        Me.dinamicDist.TabIndex = 89
        Me.dinamicDist.Text = "Label1"
        '
        'graficgridtunel
        '
        Me.graficgridtunel.AllowUserToAddRows = False
        Me.graficgridtunel.AllowUserToDeleteRows = False
        Me.graficgridtunel.AllowUserToResizeColumns = False
        Me.graficgridtunel.AllowUserToResizeRows = False
        Me.graficgridtunel.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridtunel.CausesValidation = False
        Me.graficgridtunel.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridtunel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.graficgridtunel.ColumnHeadersHeight = 22
        Me.graficgridtunel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.graficgridtunel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columna1, Me.Column1})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridtunel.DefaultCellStyle = DataGridViewCellStyle6
        Me.graficgridtunel.Location = New System.Drawing.Point(838, 115)
        Me.graficgridtunel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridtunel.MultiSelect = False
        Me.graficgridtunel.Name = "graficgridtunel"
        Me.graficgridtunel.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridtunel.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.graficgridtunel.RowHeadersVisible = False
        Me.graficgridtunel.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridtunel.RowTemplate.Height = 18
        Me.graficgridtunel.RowTemplate.ReadOnly = True
        Me.graficgridtunel.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridtunel.ShowCellToolTips = False
        Me.graficgridtunel.Size = New System.Drawing.Size(253, 314)
        Me.graficgridtunel.TabIndex = 90
        '
        'columna1
        '
        Me.columna1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.columna1.DefaultCellStyle = DataGridViewCellStyle3
        Me.columna1.HeaderText = "Dato"
        Me.columna1.Name = "columna1"
        Me.columna1.ReadOnly = True
        Me.columna1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna1.Width = 140
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomLeft
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column1.HeaderText = "Valor"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 110
        '
        'ListAyuda
        '
        Me.ListAyuda.BackColor = System.Drawing.SystemColors.Info
        Me.ListAyuda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListAyuda.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListAyuda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ListAyuda.FormattingEnabled = True
        Me.ListAyuda.ItemHeight = 15
        Me.ListAyuda.Location = New System.Drawing.Point(632, 507)
        Me.ListAyuda.Name = "ListAyuda"
        Me.ListAyuda.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListAyuda.Size = New System.Drawing.Size(1118, 122)
        Me.ListAyuda.TabIndex = 91
        Me.ListAyuda.TabStop = False
        Me.ListAyuda.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.ComboSuperficies)
        Me.Panel2.Controls.Add(Me.LabelSeccion)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(838, 52)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(252, 58)
        Me.Panel2.TabIndex = 92
        '
        'ComboSuperficies
        '
        Me.ComboSuperficies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSuperficies.FormattingEnabled = True
        Me.ComboSuperficies.Location = New System.Drawing.Point(89, 26)
        Me.ComboSuperficies.Name = "ComboSuperficies"
        Me.ComboSuperficies.Size = New System.Drawing.Size(144, 21)
        Me.ComboSuperficies.TabIndex = 3
        '
        'LabelSeccion
        '
        Me.LabelSeccion.AutoSize = True
        Me.LabelSeccion.Location = New System.Drawing.Point(86, 8)
        Me.LabelSeccion.Name = "LabelSeccion"
        Me.LabelSeccion.Size = New System.Drawing.Size(34, 13)
        Me.LabelSeccion.TabIndex = 2
        Me.LabelSeccion.Text = "---------"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Superficie :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sección :"
        '
        'Formgrafictunel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1130, 614)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ListAyuda)
        Me.Controls.Add(Me.graficgridtunel)
        Me.Controls.Add(Me.dinamicDist)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ventatu)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1146, 652)
        Me.Name = "Formgrafictunel"
        Me.Text = "Sección Tunel"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel3.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ventatu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.graficgridtunel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
