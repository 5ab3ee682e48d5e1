Partial Class Formsecctunel
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TextH = New System.Windows.Forms.TextBox()
        Me.TextV = New System.Windows.Forms.TextBox()
        Me.TextP = New System.Windows.Forms.TextBox()
        Me.GrupDat = New System.Windows.Forms.GroupBox()
        Me.informa = New System.Windows.Forms.Label()
        Me.centrar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textcoory = New System.Windows.Forms.Label()
        Me.textcoorx = New System.Windows.Forms.Label()
        Me.zoommas = New System.Windows.Forms.Button()
        Me.zoommenos = New System.Windows.Forms.Button()
        Me.desplamash = New System.Windows.Forms.Button()
        Me.desplamenosh = New System.Windows.Forms.Button()
        Me.desplamenosv = New System.Windows.Forms.Button()
        Me.desplamasv = New System.Windows.Forms.Button()
        Me.ventagraf = New System.Windows.Forms.PictureBox()
        Me.Boton1 = New System.Windows.Forms.Button()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.editar = New System.Windows.Forms.Button()
        Me.TextR = New System.Windows.Forms.TextBox()
        Me.TextAng = New System.Windows.Forms.TextBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.grid1 = New System.Windows.Forms.DataGridView()
        Me.Columnatipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Columnapendiente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaAng = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Columnaradio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Columnacomplementario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.borrar = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.carpetaselec = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListSec = New System.Windows.Forms.ListBox()
        Me.ListCap = New System.Windows.Forms.ListBox()
        Me.GrupSec = New System.Windows.Forms.GroupBox()
        Me.eliminarSec = New System.Windows.Forms.Button()
        Me.nuevoSec = New System.Windows.Forms.Button()
        Me.renomSec = New System.Windows.Forms.Button()
        Me.GrupSuper = New System.Windows.Forms.GroupBox()
        Me.renomCap = New System.Windows.Forms.Button()
        Me.nuevoCap = New System.Windows.Forms.Button()
        Me.eliminarCap = New System.Windows.Forms.Button()
        Me.eligecarpeta = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.GrupDat.SuspendLayout()
        CType(Me.ventagraf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupSec.SuspendLayout()
        Me.GrupSuper.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextH
        '
        Me.TextH.Location = New System.Drawing.Point(86, 308)
        Me.TextH.Margin = New System.Windows.Forms.Padding(4)
        Me.TextH.Name = "TextH"
        Me.TextH.Size = New System.Drawing.Size(73, 20)
        Me.TextH.TabIndex = 201
        '
        'TextV
        '
        Me.TextV.Location = New System.Drawing.Point(161, 308)
        Me.TextV.Margin = New System.Windows.Forms.Padding(4)
        Me.TextV.Name = "TextV"
        Me.TextV.Size = New System.Drawing.Size(73, 20)
        Me.TextV.TabIndex = 202
        '
        'TextP
        '
        Me.TextP.Location = New System.Drawing.Point(236, 308)
        Me.TextP.Margin = New System.Windows.Forms.Padding(4)
        Me.TextP.Name = "TextP"
        Me.TextP.Size = New System.Drawing.Size(73, 20)
        Me.TextP.TabIndex = 203
        '
        'GrupDat
        '
        Me.GrupDat.BackColor = System.Drawing.Color.Transparent
        Me.GrupDat.Controls.Add(Me.informa)
        Me.GrupDat.Controls.Add(Me.centrar)
        Me.GrupDat.Controls.Add(Me.Label3)
        Me.GrupDat.Controls.Add(Me.Label2)
        Me.GrupDat.Controls.Add(Me.textcoory)
        Me.GrupDat.Controls.Add(Me.textcoorx)
        Me.GrupDat.Controls.Add(Me.zoommas)
        Me.GrupDat.Controls.Add(Me.zoommenos)
        Me.GrupDat.Controls.Add(Me.desplamash)
        Me.GrupDat.Controls.Add(Me.desplamenosh)
        Me.GrupDat.Controls.Add(Me.desplamenosv)
        Me.GrupDat.Controls.Add(Me.desplamasv)
        Me.GrupDat.Controls.Add(Me.ventagraf)
        Me.GrupDat.Controls.Add(Me.Boton1)
        Me.GrupDat.Controls.Add(Me.Combo3)
        Me.GrupDat.Controls.Add(Me.editar)
        Me.GrupDat.Controls.Add(Me.TextR)
        Me.GrupDat.Controls.Add(Me.TextAng)
        Me.GrupDat.Controls.Add(Me.TextP)
        Me.GrupDat.Controls.Add(Me.Combo2)
        Me.GrupDat.Controls.Add(Me.TextV)
        Me.GrupDat.Controls.Add(Me.grid1)
        Me.GrupDat.Controls.Add(Me.TextH)
        Me.GrupDat.Controls.Add(Me.borrar)
        Me.GrupDat.Controls.Add(Me.guardar)
        Me.GrupDat.Location = New System.Drawing.Point(13, 208)
        Me.GrupDat.Margin = New System.Windows.Forms.Padding(4)
        Me.GrupDat.Name = "GrupDat"
        Me.GrupDat.Padding = New System.Windows.Forms.Padding(4)
        Me.GrupDat.Size = New System.Drawing.Size(1036, 383)
        Me.GrupDat.TabIndex = 17
        Me.GrupDat.TabStop = False
        '
        'informa
        '
        Me.informa.BackColor = System.Drawing.Color.Transparent
        Me.informa.ForeColor = System.Drawing.Color.White
        Me.informa.Location = New System.Drawing.Point(8, 336)
        Me.informa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.informa.Name = "informa"
        Me.informa.Size = New System.Drawing.Size(728, 37)
        Me.informa.TabIndex = 39
        '
        'centrar
        '
        Me.centrar.BackgroundImage = My.Resources.Resources.fletxa_centre_1
        Me.centrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.centrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.centrar.FlatAppearance.BorderSize = 0
        Me.centrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.centrar.Location = New System.Drawing.Point(979, 278)
        Me.centrar.Margin = New System.Windows.Forms.Padding(4)
        Me.centrar.Name = "centrar"
        Me.centrar.Size = New System.Drawing.Size(31, 28)
        Me.centrar.TabIndex = 38
        Me.centrar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(832, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Y:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(693, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "X:"
        '
        'textcoory
        '
        Me.textcoory.BackColor = System.Drawing.Color.White
        Me.textcoory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcoory.Location = New System.Drawing.Point(863, 22)
        Me.textcoory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcoory.Name = "textcoory"
        Me.textcoory.Size = New System.Drawing.Size(73, 22)
        Me.textcoory.TabIndex = 35
        '
        'textcoorx
        '
        Me.textcoorx.BackColor = System.Drawing.Color.White
        Me.textcoorx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcoorx.Location = New System.Drawing.Point(723, 22)
        Me.textcoorx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcoorx.Name = "textcoorx"
        Me.textcoorx.Size = New System.Drawing.Size(73, 22)
        Me.textcoorx.TabIndex = 34
        '
        'zoommas
        '
        Me.zoommas.BackColor = System.Drawing.Color.SteelBlue
        Me.zoommas.BackgroundImage = My.Resources.Resources.lupamas_1
        Me.zoommas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoommas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoommas.FlatAppearance.BorderSize = 0
        Me.zoommas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoommas.Location = New System.Drawing.Point(979, 242)
        Me.zoommas.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommas.Name = "zoommas"
        Me.zoommas.Size = New System.Drawing.Size(31, 28)
        Me.zoommas.TabIndex = 33
        Me.zoommas.UseVisualStyleBackColor = False
        '
        'zoommenos
        '
        Me.zoommenos.BackColor = System.Drawing.Color.SteelBlue
        Me.zoommenos.BackgroundImage = My.Resources.Resources.lupamenos_1
        Me.zoommenos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.zoommenos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.zoommenos.FlatAppearance.BorderSize = 0
        Me.zoommenos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.zoommenos.Location = New System.Drawing.Point(979, 206)
        Me.zoommenos.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommenos.Name = "zoommenos"
        Me.zoommenos.Size = New System.Drawing.Size(31, 28)
        Me.zoommenos.TabIndex = 32
        Me.zoommenos.UseVisualStyleBackColor = False
        '
        'desplamash
        '
        Me.desplamash.BackgroundImage = My.Resources.Resources.fletxa_dreta_1
        Me.desplamash.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplamash.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplamash.FlatAppearance.BorderSize = 0
        Me.desplamash.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplamash.Location = New System.Drawing.Point(997, 103)
        Me.desplamash.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamash.Name = "desplamash"
        Me.desplamash.Size = New System.Drawing.Size(29, 27)
        Me.desplamash.TabIndex = 31
        Me.desplamash.UseVisualStyleBackColor = True
        '
        'desplamenosh
        '
        Me.desplamenosh.BackgroundImage = My.Resources.Resources.fletxa_esquerra_1
        Me.desplamenosh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplamenosh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplamenosh.FlatAppearance.BorderSize = 0
        Me.desplamenosh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplamenosh.Location = New System.Drawing.Point(960, 103)
        Me.desplamenosh.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamenosh.Name = "desplamenosh"
        Me.desplamenosh.Size = New System.Drawing.Size(29, 27)
        Me.desplamenosh.TabIndex = 30
        Me.desplamenosh.UseVisualStyleBackColor = True
        '
        'desplamenosv
        '
        Me.desplamenosv.BackgroundImage = My.Resources.Resources.fletxa_abaix_1
        Me.desplamenosv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplamenosv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplamenosv.FlatAppearance.BorderSize = 0
        Me.desplamenosv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplamenosv.Location = New System.Drawing.Point(981, 146)
        Me.desplamenosv.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamenosv.Name = "desplamenosv"
        Me.desplamenosv.Size = New System.Drawing.Size(29, 27)
        Me.desplamenosv.TabIndex = 29
        Me.desplamenosv.UseVisualStyleBackColor = True
        '
        'desplamasv
        '
        Me.desplamasv.BackgroundImage = My.Resources.Resources.fletxa_adalt_1
        Me.desplamasv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplamasv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplamasv.FlatAppearance.BorderSize = 0
        Me.desplamasv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplamasv.Location = New System.Drawing.Point(979, 57)
        Me.desplamasv.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamasv.Name = "desplamasv"
        Me.desplamasv.Size = New System.Drawing.Size(29, 27)
        Me.desplamasv.TabIndex = 28
        Me.desplamasv.UseVisualStyleBackColor = True
        '
        'ventagraf
        '
        Me.ventagraf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ventagraf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ventagraf.Cursor = System.Windows.Forms.Cursors.Default
        Me.ventagraf.Location = New System.Drawing.Point(684, 57)
        Me.ventagraf.Margin = New System.Windows.Forms.Padding(4)
        Me.ventagraf.Name = "ventagraf"
        Me.ventagraf.Size = New System.Drawing.Size(266, 246)
        Me.ventagraf.TabIndex = 24
        Me.ventagraf.TabStop = False
        '
        'Boton1
        '
        Me.Boton1.BackColor = System.Drawing.Color.Transparent
        Me.Boton1.BackgroundImage = My.Resources.Resources.boto_1
        Me.Boton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Boton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Boton1.FlatAppearance.BorderSize = 0
        Me.Boton1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Boton1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Boton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Boton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Boton1.ForeColor = System.Drawing.Color.White
        Me.Boton1.Location = New System.Drawing.Point(580, 309)
        Me.Boton1.Margin = New System.Windows.Forms.Padding(4)
        Me.Boton1.Name = "Boton1"
        Me.Boton1.Size = New System.Drawing.Size(85, 23)
        Me.Boton1.TabIndex = 207
        Me.Boton1.Text = "Añadir"
        Me.Boton1.UseVisualStyleBackColor = False
        '
        'Combo3
        '
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Location = New System.Drawing.Point(460, 308)
        Me.Combo3.Margin = New System.Windows.Forms.Padding(4)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(76, 21)
        Me.Combo3.TabIndex = 206
        '
        'editar
        '
        Me.editar.BackColor = System.Drawing.Color.Transparent
        Me.editar.BackgroundImage = My.Resources.Resources.boto_1
        Me.editar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editar.FlatAppearance.BorderSize = 0
        Me.editar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editar.ForeColor = System.Drawing.Color.White
        Me.editar.Location = New System.Drawing.Point(580, 141)
        Me.editar.Margin = New System.Windows.Forms.Padding(4)
        Me.editar.Name = "editar"
        Me.editar.Size = New System.Drawing.Size(85, 23)
        Me.editar.TabIndex = 107
        Me.editar.Text = "Editar"
        Me.editar.UseVisualStyleBackColor = False
        '
        'TextR
        '
        Me.TextR.Location = New System.Drawing.Point(386, 308)
        Me.TextR.Margin = New System.Windows.Forms.Padding(4)
        Me.TextR.Name = "TextR"
        Me.TextR.Size = New System.Drawing.Size(73, 20)
        Me.TextR.TabIndex = 205
        '
        'TextAng
        '
        Me.TextAng.Location = New System.Drawing.Point(311, 308)
        Me.TextAng.Margin = New System.Windows.Forms.Padding(4)
        Me.TextAng.Name = "TextAng"
        Me.TextAng.Size = New System.Drawing.Size(73, 20)
        Me.TextAng.TabIndex = 204
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(8, 308)
        Me.Combo2.Margin = New System.Windows.Forms.Padding(4)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(77, 21)
        Me.Combo2.TabIndex = 200
        '
        'grid1
        '
        Me.grid1.AllowUserToAddRows = False
        Me.grid1.AllowUserToDeleteRows = False
        Me.grid1.AllowUserToResizeColumns = False
        Me.grid1.AllowUserToResizeRows = False
        Me.grid1.BackgroundColor = System.Drawing.Color.White
        Me.grid1.CausesValidation = False
        Me.grid1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.grid1.ColumnHeadersHeight = 50
        Me.grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Columnatipo, Me.ColumnaH, Me.ColumnaV, Me.Columnapendiente, Me.ColumnaAng, Me.Columnaradio, Me.Columnacomplementario})
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.DefaultCellStyle = DataGridViewCellStyle25
        Me.grid1.Location = New System.Drawing.Point(8, 33)
        Me.grid1.Margin = New System.Windows.Forms.Padding(4)
        Me.grid1.MultiSelect = False
        Me.grid1.Name = "grid1"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.grid1.RowHeadersVisible = False
        Me.grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grid1.RowTemplate.Height = 18
        Me.grid1.RowTemplate.ReadOnly = True
        Me.grid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid1.ShowCellToolTips = False
        Me.grid1.Size = New System.Drawing.Size(555, 270)
        Me.grid1.TabIndex = 19
        '
        'Columnatipo
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Columnatipo.DefaultCellStyle = DataGridViewCellStyle21
        Me.Columnatipo.HeaderText = "Tipo"
        Me.Columnatipo.Name = "Columnatipo"
        Me.Columnatipo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Columnatipo.Width = 75
        '
        'ColumnaH
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColumnaH.DefaultCellStyle = DataGridViewCellStyle22
        Me.ColumnaH.HeaderText = "Horizontal (m)"
        Me.ColumnaH.Name = "ColumnaH"
        Me.ColumnaH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnaH.Width = 75
        '
        'ColumnaV
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColumnaV.DefaultCellStyle = DataGridViewCellStyle23
        Me.ColumnaV.HeaderText = "Vertical     (m)"
        Me.ColumnaV.Name = "ColumnaV"
        Me.ColumnaV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnaV.Width = 75
        '
        'Columnapendiente
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Columnapendiente.DefaultCellStyle = DataGridViewCellStyle24
        Me.Columnapendiente.HeaderText = "Pendiente (%)"
        Me.Columnapendiente.Name = "Columnapendiente"
        Me.Columnapendiente.Width = 75
        '
        'ColumnaAng
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColumnaAng.DefaultCellStyle = DataGridViewCellStyle26
        Me.ColumnaAng.HeaderText = "Ángulo      (gons)"
        Me.ColumnaAng.Name = "ColumnaAng"
        Me.ColumnaAng.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColumnaAng.Width = 75
        '
        'Columnaradio
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Columnaradio.DefaultCellStyle = DataGridViewCellStyle27
        Me.Columnaradio.HeaderText = "Radio (m)"
        Me.Columnaradio.Name = "Columnaradio"
        Me.Columnaradio.Width = 75
        '
        'Columnacomplementario
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Columnacomplementario.DefaultCellStyle = DataGridViewCellStyle28
        Me.Columnacomplementario.HeaderText = "Arco  complemen."
        Me.Columnacomplementario.Name = "Columnacomplementario"
        Me.Columnacomplementario.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Columnacomplementario.Width = 75
        '
        'borrar
        '
        Me.borrar.BackColor = System.Drawing.Color.Transparent
        Me.borrar.BackgroundImage = My.Resources.Resources.boto_1
        Me.borrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.borrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.borrar.FlatAppearance.BorderSize = 0
        Me.borrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.borrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.borrar.ForeColor = System.Drawing.Color.White
        Me.borrar.Location = New System.Drawing.Point(580, 107)
        Me.borrar.Margin = New System.Windows.Forms.Padding(4)
        Me.borrar.Name = "borrar"
        Me.borrar.Size = New System.Drawing.Size(85, 23)
        Me.borrar.TabIndex = 106
        Me.borrar.Text = "Borrar"
        Me.borrar.UseVisualStyleBackColor = False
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
        Me.guardar.Location = New System.Drawing.Point(580, 176)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(85, 23)
        Me.guardar.TabIndex = 108
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(35, 30)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Carpeta de Proyecto:"
        '
        'carpetaselec
        '
        Me.carpetaselec.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetaselec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.carpetaselec.ForeColor = System.Drawing.Color.Blue
        Me.carpetaselec.Location = New System.Drawing.Point(193, 30)
        Me.carpetaselec.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetaselec.Name = "carpetaselec"
        Me.carpetaselec.Size = New System.Drawing.Size(523, 23)
        Me.carpetaselec.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1040, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 29
        '
        'ListSec
        '
        Me.ListSec.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListSec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListSec.ForeColor = System.Drawing.Color.Blue
        Me.ListSec.FormattingEnabled = True
        Me.ListSec.Location = New System.Drawing.Point(27, 27)
        Me.ListSec.Name = "ListSec"
        Me.ListSec.Size = New System.Drawing.Size(191, 80)
        Me.ListSec.TabIndex = 0
        '
        'ListCap
        '
        Me.ListCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListCap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListCap.ForeColor = System.Drawing.Color.Blue
        Me.ListCap.FormattingEnabled = True
        Me.ListCap.Location = New System.Drawing.Point(32, 24)
        Me.ListCap.Name = "ListCap"
        Me.ListCap.Size = New System.Drawing.Size(191, 80)
        Me.ListCap.TabIndex = 41
        '
        'GrupSec
        '
        Me.GrupSec.BackColor = System.Drawing.Color.Transparent
        Me.GrupSec.Controls.Add(Me.ListSec)
        Me.GrupSec.Controls.Add(Me.eliminarSec)
        Me.GrupSec.Controls.Add(Me.nuevoSec)
        Me.GrupSec.Controls.Add(Me.renomSec)
        Me.GrupSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupSec.ForeColor = System.Drawing.Color.White
        Me.GrupSec.Location = New System.Drawing.Point(29, 67)
        Me.GrupSec.Name = "GrupSec"
        Me.GrupSec.Size = New System.Drawing.Size(368, 124)
        Me.GrupSec.TabIndex = 31
        Me.GrupSec.TabStop = False
        Me.GrupSec.Text = "Secciones : "
        '
        'eliminarSec
        '
        Me.eliminarSec.BackColor = System.Drawing.Color.Transparent
        Me.eliminarSec.BackgroundImage = My.Resources.Resources.boto_1
        Me.eliminarSec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eliminarSec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eliminarSec.FlatAppearance.BorderSize = 0
        Me.eliminarSec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eliminarSec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eliminarSec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eliminarSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eliminarSec.ForeColor = System.Drawing.Color.White
        Me.eliminarSec.Location = New System.Drawing.Point(248, 84)
        Me.eliminarSec.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminarSec.Name = "eliminarSec"
        Me.eliminarSec.Size = New System.Drawing.Size(85, 23)
        Me.eliminarSec.TabIndex = 102
        Me.eliminarSec.Text = "Eliminar"
        Me.eliminarSec.UseVisualStyleBackColor = False
        '
        'nuevoSec
        '
        Me.nuevoSec.BackColor = System.Drawing.Color.Transparent
        Me.nuevoSec.BackgroundImage = My.Resources.Resources.boto_1
        Me.nuevoSec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nuevoSec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nuevoSec.FlatAppearance.BorderSize = 0
        Me.nuevoSec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.nuevoSec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.nuevoSec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nuevoSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nuevoSec.ForeColor = System.Drawing.Color.White
        Me.nuevoSec.Location = New System.Drawing.Point(248, 22)
        Me.nuevoSec.Margin = New System.Windows.Forms.Padding(4)
        Me.nuevoSec.Name = "nuevoSec"
        Me.nuevoSec.Size = New System.Drawing.Size(85, 23)
        Me.nuevoSec.TabIndex = 100
        Me.nuevoSec.Text = "Nuevo"
        Me.nuevoSec.UseVisualStyleBackColor = False
        '
        'renomSec
        '
        Me.renomSec.BackColor = System.Drawing.Color.Transparent
        Me.renomSec.BackgroundImage = My.Resources.Resources.boto_1
        Me.renomSec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.renomSec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.renomSec.FlatAppearance.BorderSize = 0
        Me.renomSec.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.renomSec.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.renomSec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.renomSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.renomSec.ForeColor = System.Drawing.Color.White
        Me.renomSec.Location = New System.Drawing.Point(248, 53)
        Me.renomSec.Margin = New System.Windows.Forms.Padding(4)
        Me.renomSec.Name = "renomSec"
        Me.renomSec.Size = New System.Drawing.Size(85, 23)
        Me.renomSec.TabIndex = 101
        Me.renomSec.Text = "Renombrar"
        Me.renomSec.UseVisualStyleBackColor = False
        '
        'GrupSuper
        '
        Me.GrupSuper.BackColor = System.Drawing.Color.Transparent
        Me.GrupSuper.Controls.Add(Me.renomCap)
        Me.GrupSuper.Controls.Add(Me.ListCap)
        Me.GrupSuper.Controls.Add(Me.nuevoCap)
        Me.GrupSuper.Controls.Add(Me.eliminarCap)
        Me.GrupSuper.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupSuper.ForeColor = System.Drawing.Color.White
        Me.GrupSuper.Location = New System.Drawing.Point(421, 67)
        Me.GrupSuper.Name = "GrupSuper"
        Me.GrupSuper.Size = New System.Drawing.Size(363, 124)
        Me.GrupSuper.TabIndex = 32
        Me.GrupSuper.TabStop = False
        Me.GrupSuper.Text = "Superficies : "
        '
        'renomCap
        '
        Me.renomCap.BackColor = System.Drawing.Color.Transparent
        Me.renomCap.BackgroundImage = My.Resources.Resources.boto_1
        Me.renomCap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.renomCap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.renomCap.FlatAppearance.BorderSize = 0
        Me.renomCap.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.renomCap.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.renomCap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.renomCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.renomCap.ForeColor = System.Drawing.Color.White
        Me.renomCap.Location = New System.Drawing.Point(251, 53)
        Me.renomCap.Margin = New System.Windows.Forms.Padding(4)
        Me.renomCap.Name = "renomCap"
        Me.renomCap.Size = New System.Drawing.Size(85, 23)
        Me.renomCap.TabIndex = 104
        Me.renomCap.Text = "Renombrar"
        Me.renomCap.UseVisualStyleBackColor = False
        '
        'nuevoCap
        '
        Me.nuevoCap.BackColor = System.Drawing.Color.Transparent
        Me.nuevoCap.BackgroundImage = My.Resources.Resources.boto_1
        Me.nuevoCap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nuevoCap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nuevoCap.FlatAppearance.BorderSize = 0
        Me.nuevoCap.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.nuevoCap.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.nuevoCap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nuevoCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nuevoCap.ForeColor = System.Drawing.Color.White
        Me.nuevoCap.Location = New System.Drawing.Point(251, 22)
        Me.nuevoCap.Margin = New System.Windows.Forms.Padding(4)
        Me.nuevoCap.Name = "nuevoCap"
        Me.nuevoCap.Size = New System.Drawing.Size(85, 23)
        Me.nuevoCap.TabIndex = 103
        Me.nuevoCap.Text = "Nuevo"
        Me.nuevoCap.UseVisualStyleBackColor = False
        '
        'eliminarCap
        '
        Me.eliminarCap.BackColor = System.Drawing.Color.Transparent
        Me.eliminarCap.BackgroundImage = My.Resources.Resources.boto_1
        Me.eliminarCap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eliminarCap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eliminarCap.FlatAppearance.BorderSize = 0
        Me.eliminarCap.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eliminarCap.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eliminarCap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eliminarCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eliminarCap.ForeColor = System.Drawing.Color.White
        Me.eliminarCap.Location = New System.Drawing.Point(251, 84)
        Me.eliminarCap.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminarCap.Name = "eliminarCap"
        Me.eliminarCap.Size = New System.Drawing.Size(85, 23)
        Me.eliminarCap.TabIndex = 105
        Me.eliminarCap.Text = "Eliminar"
        Me.eliminarCap.UseVisualStyleBackColor = False
        '
        'eligecarpeta
        '
        Me.eligecarpeta.BackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligecarpeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligecarpeta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligecarpeta.FlatAppearance.BorderSize = 0
        Me.eligecarpeta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligecarpeta.Location = New System.Drawing.Point(725, 30)
        Me.eligecarpeta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarpeta.Name = "eligecarpeta"
        Me.eligecarpeta.Size = New System.Drawing.Size(32, 25)
        Me.eligecarpeta.TabIndex = 23
        Me.eligecarpeta.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(954, 599)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 109
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Formsecctunel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1059, 634)
        Me.Controls.Add(Me.GrupSuper)
        Me.Controls.Add(Me.GrupSec)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.eligecarpeta)
        Me.Controls.Add(Me.carpetaselec)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GrupDat)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formsecctunel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edición Secciones Túnel"
        Me.GrupDat.ResumeLayout(False)
        Me.GrupDat.PerformLayout()
        CType(Me.ventagraf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupSec.ResumeLayout(False)
        Me.GrupSuper.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
