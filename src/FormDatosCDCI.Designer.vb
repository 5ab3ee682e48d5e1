Partial Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nomACU = New System.Windows.Forms.Label()
        Me.eligeACU = New System.Windows.Forms.Button()
        Me.indicaKPrisma = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textK = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.aplicar = New System.Windows.Forms.Button()
        Me.config = New System.Windows.Forms.Button()
        Me.GridEst = New System.Windows.Forms.DataGridView()
        Me.marcaTot = New System.Windows.Forms.Button()
        Me.desmarcaTot = New System.Windows.Forms.Button()
        Me.GridPunt = New System.Windows.Forms.DataGridView()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NuevoValor = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SoloEste = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosPuntos = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosPuntosColumna = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntosSeleccionados = New System.Windows.Forms.ToolStripMenuItem()
        Me.progreso1 = New System.Windows.Forms.ProgressBar()
        Me.ListAyuda = New System.Windows.Forms.ListBox()
        Me.ayuda = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.dialogoACU = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoSalva = New System.Windows.Forms.SaveFileDialog()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column33 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.GridEst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridPunt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Fichero"
        '
        'nomACU
        '
        Me.nomACU.BackColor = System.Drawing.Color.White
        Me.nomACU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nomACU.ForeColor = System.Drawing.Color.Blue
        Me.nomACU.Location = New System.Drawing.Point(80, 14)
        Me.nomACU.Name = "nomACU"
        Me.nomACU.Size = New System.Drawing.Size(330, 21)
        Me.nomACU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'eligeACU
        '
        Me.eligeACU.BackColor = System.Drawing.Color.Transparent
        Me.eligeACU.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligeACU.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeACU.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeACU.FlatAppearance.BorderSize = 0
        Me.eligeACU.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeACU.Location = New System.Drawing.Point(418, 10)
        Me.eligeACU.Name = "eligeACU"
        Me.eligeACU.Size = New System.Drawing.Size(31, 28)
        Me.eligeACU.TabIndex = 0
        Me.eligeACU.UseVisualStyleBackColor = False
        '
        'indicaKPrisma
        '
        Me.indicaKPrisma.AutoSize = True
        Me.indicaKPrisma.ForeColor = System.Drawing.Color.Yellow
        Me.indicaKPrisma.Location = New System.Drawing.Point(470, 18)
        Me.indicaKPrisma.Name = "indicaKPrisma"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.textK)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.aplicar)
        Me.Panel1.Location = New System.Drawing.Point(600, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 36)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(6, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "K"
        '
        'textK
        '
        Me.textK.ForeColor = System.Drawing.Color.Blue
        Me.textK.Location = New System.Drawing.Point(24, 7)
        Me.textK.Name = "textK"
        Me.textK.Size = New System.Drawing.Size(70, 20)
        Me.textK.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(98, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "(0.99 - 1.01)"
        '
        'aplicar
        '
        Me.aplicar.BackColor = System.Drawing.Color.Transparent
        Me.aplicar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.aplicar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aplicar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aplicar.FlatAppearance.BorderSize = 0
        Me.aplicar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.aplicar.ForeColor = System.Drawing.Color.White
        Me.aplicar.Location = New System.Drawing.Point(200, 5)
        Me.aplicar.Name = "aplicar"
        Me.aplicar.Size = New System.Drawing.Size(85, 23)
        Me.aplicar.TabIndex = 2
        Me.aplicar.Text = "Aplicar"
        Me.aplicar.UseVisualStyleBackColor = False
        '
        'config
        '
        Me.config.BackColor = System.Drawing.Color.Transparent
        Me.config.BackgroundImage = Global.Data_Convert.My.Resources.Resources.configura_1
        Me.config.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.config.Cursor = System.Windows.Forms.Cursors.Hand
        Me.config.FlatAppearance.BorderSize = 0
        Me.config.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.config.Location = New System.Drawing.Point(910, 10)
        Me.config.Name = "config"
        Me.config.Size = New System.Drawing.Size(31, 28)
        Me.config.TabIndex = 3
        Me.config.UseVisualStyleBackColor = False
        '
        'GridEst
        '
        Me.GridEst.AllowUserToAddRows = False
        Me.GridEst.AllowUserToDeleteRows = False
        Me.GridEst.AllowUserToResizeRows = False
        Me.GridEst.BackgroundColor = System.Drawing.Color.White
        Me.GridEst.ColumnHeadersHeight = 37
        Me.GridEst.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridEst.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column32, Me.Column2, Me.Column3, Me.Column6, Me.Column8, Me.Column9, Me.Column7, Me.Column10, Me.Column4, Me.Column5})
        Me.GridEst.Location = New System.Drawing.Point(12, 50)
        Me.GridEst.MultiSelect = False
        Me.GridEst.Name = "GridEst"
        Me.GridEst.ReadOnly = True
        Me.GridEst.RowHeadersVisible = False
        Me.GridEst.RowTemplate.Height = 18
        Me.GridEst.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridEst.Size = New System.Drawing.Size(929, 150)
        Me.GridEst.TabIndex = 4
        '
        'Column1
        '
        Me.Column1.HeaderText = "Estación"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 60
        '
        'Column32
        '
        Me.Column32.HeaderText = "Nº punto"
        Me.Column32.Name = "Column32"
        Me.Column32.ReadOnly = True
        Me.Column32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column32.Width = 60
        '
        'Column2
        '
        Me.Column2.HeaderText = "Código"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 50
        '
        'Column3
        '
        Me.Column3.HeaderText = "i(m)"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 50
        '
        'Column6
        '
        Me.Column6.HeaderText = "m(m)"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 50
        '
        'Column8
        '
        Me.Column8.HeaderText = "AH "
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 60
        '
        'Column9
        '
        Me.Column9.HeaderText = "AV"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 60
        '
        'Column7
        '
        Me.Column7.HeaderText = "DI"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 60
        '
        'Column10
        '
        Me.Column10.HeaderText = "DR "
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "K anamorfosis"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 70
        '
        'Column5
        '
        Me.Column5.HeaderText = "DR Proyección"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 60
        '
        'marcaTot
        '
        Me.marcaTot.BackgroundImage = Global.Data_Convert.My.Resources.Resources.marca
        Me.marcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.marcaTot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.marcaTot.FlatAppearance.BorderSize = 0
        Me.marcaTot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.marcaTot.Location = New System.Drawing.Point(12, 208)
        Me.marcaTot.Name = "marcaTot"
        Me.marcaTot.Size = New System.Drawing.Size(18, 18)
        Me.marcaTot.TabIndex = 5
        '
        'desmarcaTot
        '
        Me.desmarcaTot.BackgroundImage = Global.Data_Convert.My.Resources.Resources.desmarca
        Me.desmarcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desmarcaTot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desmarcaTot.FlatAppearance.BorderSize = 0
        Me.desmarcaTot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desmarcaTot.Location = New System.Drawing.Point(34, 208)
        Me.desmarcaTot.Name = "desmarcaTot"
        Me.desmarcaTot.Size = New System.Drawing.Size(18, 18)
        Me.desmarcaTot.TabIndex = 6
        '
        'GridPunt
        '
        Me.GridPunt.AllowUserToAddRows = False
        Me.GridPunt.AllowUserToDeleteRows = False
        Me.GridPunt.AllowUserToResizeRows = False
        Me.GridPunt.BackgroundColor = System.Drawing.Color.White
        Me.GridPunt.ColumnHeadersHeight = 37
        Me.GridPunt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridPunt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column33, Me.Column11, Me.DataGridViewTextBoxColumn1, Me.Column12, Me.Column13, Me.Column14, Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column25, Me.Column26, Me.Column27, Me.Column28, Me.Column15, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column29, Me.Column30, Me.Column31})
        Me.GridPunt.ContextMenuStrip = Me.ContextMenu1
        Me.GridPunt.Location = New System.Drawing.Point(12, 230)
        Me.GridPunt.Name = "GridPunt"
        Me.GridPunt.RowHeadersVisible = False
        Me.GridPunt.RowTemplate.Height = 18
        Me.GridPunt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridPunt.Size = New System.Drawing.Size(929, 290)
        Me.GridPunt.TabIndex = 7
        '
        'Column33
        '
        Me.Column33.HeaderText = "Util"
        Me.Column33.Name = "Column33"
        Me.Column33.Frozen = True
        Me.Column33.Width = 30
        '
        'Column11
        '
        Me.Column11.HeaderText = "Estación"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Frozen = True
        Me.Column11.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nº punto"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'Column12
        '
        Me.Column12.HeaderText = "Código"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Width = 50
        '
        'Column13
        '
        Me.Column13.HeaderText = "i(m)"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 50
        '
        'Column14
        '
        Me.Column14.HeaderText = "m(m)"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 50
        '
        'Column16
        '
        Me.Column16.HeaderText = "cara"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column16.Width = 40
        '
        'Column17
        '
        Me.Column17.HeaderText = "AH raw"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column17.Width = 60
        '
        'Column18
        '
        Me.Column18.HeaderText = "AV raw"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 60
        '
        'Column19
        '
        Me.Column19.HeaderText = "DI raw"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        Me.Column19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column19.Width = 65
        '
        'Column25
        '
        Me.Column25.HeaderText = "K refrac"
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Width = 50
        '
        'Column26
        '
        Me.Column26.HeaderText = "Cor Ref"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column26.Width = 55
        '
        'Column27
        '
        Me.Column27.HeaderText = "Cor Curv"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 55
        '
        'Column28
        '
        Me.Column28.HeaderText = "AV"
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column28.Width = 60
        '
        'Column15
        '
        Me.Column15.HeaderText = "K prisma"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.Width = 50
        '
        'Column20
        '
        Me.Column20.HeaderText = "Temp.    º Celsius"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 55
        '
        'Column21
        '
        Me.Column21.HeaderText = "Presión mBars"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 50
        '
        'Column22
        '
        Me.Column22.HeaderText = "ppm"
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column22.Width = 40
        '
        'Column23
        '
        Me.Column23.HeaderText = "Cor Dist"
        Me.Column23.Name = "Column23"
        Me.Column23.ReadOnly = True
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 60
        '
        'Column24
        '
        Me.Column24.HeaderText = "DI"
        Me.Column24.Name = "Column24"
        Me.Column24.ReadOnly = True
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Width = 65
        '
        'Column29
        '
        Me.Column29.HeaderText = "desviación AH(cc)"
        Me.Column29.Name = "Column29"
        Me.Column29.ReadOnly = True
        Me.Column29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column29.Width = 60
        '
        'Column30
        '
        Me.Column30.HeaderText = "desviación AV(cc)"
        Me.Column30.Name = "Column30"
        Me.Column30.ReadOnly = True
        Me.Column30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column30.Width = 60
        '
        'Column31
        '
        Me.Column31.HeaderText = "desviación D(mm)"
        Me.Column31.Name = "Column31"
        Me.Column31.ReadOnly = True
        Me.Column31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column31.Width = 65
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuevoValor, Me.ToolStripSeparator1, Me.SoloEste, Me.TodosLosPuntos, Me.TodosLosPuntosColumna, Me.PuntosSeleccionados})
        Me.ContextMenu1.Name = "ContextMenu1"
        '
        'NuevoValor
        '
        Me.NuevoValor.Name = "NuevoValor"
        Me.NuevoValor.Size = New System.Drawing.Size(150, 23)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'SoloEste
        '
        Me.SoloEste.Name = "SoloEste"
        Me.SoloEste.Text = "Solo este punto"
        '
        'TodosLosPuntos
        '
        Me.TodosLosPuntos.Name = "TodosLosPuntos"
        Me.TodosLosPuntos.Text = "Todos los puntos con este valor"
        '
        'TodosLosPuntosColumna
        '
        Me.TodosLosPuntosColumna.Name = "TodosLosPuntosColumna"
        Me.TodosLosPuntosColumna.Text = "Toda la columna"
        '
        'PuntosSeleccionados
        '
        Me.PuntosSeleccionados.Name = "PuntosSeleccionados"
        Me.PuntosSeleccionados.Text = "Puntos seleccionados"
        '
        'progreso1
        '
        Me.progreso1.Location = New System.Drawing.Point(12, 532)
        Me.progreso1.Name = "progreso1"
        Me.progreso1.Size = New System.Drawing.Size(560, 14)
        '
        'ListAyuda
        '
        Me.ListAyuda.BackColor = System.Drawing.SystemColors.Info
        Me.ListAyuda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListAyuda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ListAyuda.Location = New System.Drawing.Point(400, 400)
        Me.ListAyuda.Name = "ListAyuda"
        Me.ListAyuda.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListAyuda.Size = New System.Drawing.Size(420, 140)
        Me.ListAyuda.TabStop = False
        Me.ListAyuda.Visible = False
        '
        'ayuda
        '
        Me.ayuda.BackColor = System.Drawing.Color.Transparent
        Me.ayuda.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.ayuda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ayuda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ayuda.FlatAppearance.BorderSize = 0
        Me.ayuda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ayuda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ayuda.ForeColor = System.Drawing.Color.White
        Me.ayuda.Location = New System.Drawing.Point(590, 555)
        Me.ayuda.Name = "ayuda"
        Me.ayuda.Size = New System.Drawing.Size(30, 23)
        Me.ayuda.TabIndex = 8
        Me.ayuda.Text = "?"
        Me.ayuda.UseVisualStyleBackColor = False
        '
        'guardar
        '
        Me.guardar.BackColor = System.Drawing.Color.Transparent
        Me.guardar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.guardar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardar.FlatAppearance.BorderSize = 0
        Me.guardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.guardar.ForeColor = System.Drawing.Color.White
        Me.guardar.Location = New System.Drawing.Point(740, 555)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(95, 23)
        Me.guardar.TabIndex = 9
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = False
        '
        'salir
        '
        Me.salir.BackColor = System.Drawing.Color.Transparent
        Me.salir.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(846, 555)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(95, 23)
        Me.salir.TabIndex = 10
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'FormDatosCDCI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(955, 590)
        Me.Controls.Add(Me.ListAyuda)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nomACU)
        Me.Controls.Add(Me.eligeACU)
        Me.Controls.Add(Me.indicaKPrisma)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.config)
        Me.Controls.Add(Me.GridEst)
        Me.Controls.Add(Me.marcaTot)
        Me.Controls.Add(Me.desmarcaTot)
        Me.Controls.Add(Me.GridPunt)
        Me.Controls.Add(Me.progreso1)
        Me.Controls.Add(Me.ayuda)
        Me.Controls.Add(Me.guardar)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormDatosCDCI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos brutos"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GridEst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridPunt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu1.ResumeLayout(False)
        Me.ContextMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
