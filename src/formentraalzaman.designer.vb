Partial Class formentraalzaman
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Comentario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grupo2 = New System.Windows.Forms.GroupBox()
        Me.TextPk = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grupo4 = New System.Windows.Forms.GroupBox()
        Me.oppkentra = New System.Windows.Forms.RadioButton()
        Me.oplonentra = New System.Windows.Forms.RadioButton()
        Me.grupo5 = New System.Windows.Forms.GroupBox()
        Me.opkv = New System.Windows.Forms.RadioButton()
        Me.oppsale = New System.Windows.Forms.RadioButton()
        Me.oplongitud = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Textpsale = New System.Windows.Forms.TextBox()
        Me.Textlongitud = New System.Windows.Forms.TextBox()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.insertar = New System.Windows.Forms.Button()
        Me.Textkv = New System.Windows.Forms.TextBox()
        Me.Textcota = New System.Windows.Forms.TextBox()
        Me.TextLongi = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dialogoalza = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoguarda = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.zoomventana = New System.Windows.Forms.Button()
        Me.zoomdespla = New System.Windows.Forms.Button()
        Me.zoommenos = New System.Windows.Forms.Button()
        Me.zoomtot = New System.Windows.Forms.Button()
        Me.zoommas = New System.Windows.Forms.Button()
        Me.grupo3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nombrefich = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolFichero = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NuevoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuardarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuardarComoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDeshacer = New System.Windows.Forms.ToolStripButton()
        Me.ToolRehacer = New System.Windows.Forms.ToolStripButton()
        Me.ToolEditar = New System.Windows.Forms.ToolStripButton()
        Me.ToolBorrar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolMedir = New System.Windows.Forms.ToolStripButton()
        Me.ToolCaptura = New System.Windows.Forms.ToolStripButton()
        Me.ToolDXF = New System.Windows.Forms.ToolStripButton()
        Me.ToolImportLongi = New System.Windows.Forms.ToolStripButton()
        Me.ToolConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolImportLongitudinal = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AñadirLonToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ventaalza = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AñadirLongitudinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubstituirLongitudinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminarLongitudinalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VentaFondo = New System.Windows.Forms.PictureBox()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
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
        Me.SubstituirLonToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminarLonToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grupo2.SuspendLayout()
        Me.grupo4.SuspendLayout()
        Me.grupo5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grupo3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.ventaalza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.VentaFondo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Datagrid1
        '
        Me.Datagrid1.AllowUserToAddRows = False
        Me.Datagrid1.AllowUserToDeleteRows = False
        Me.Datagrid1.AllowUserToResizeColumns = False
        Me.Datagrid1.AllowUserToResizeRows = False
        Me.Datagrid1.BackgroundColor = System.Drawing.Color.White
        Me.Datagrid1.CausesValidation = False
        Me.Datagrid1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Datagrid1.ColumnHeadersHeight = 26
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum2, Me.Colum5, Me.Colum6, Me.Colum4, Me.Colum7, Me.Colum8, Me.Colum9, Me.Colum3, Me.Comentario})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Datagrid1.Location = New System.Drawing.Point(283, 399)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(4)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(912, 141)
        Me.Datagrid1.TabIndex = 11
        '
        'Colum2
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.NullValue = Nothing
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle13
        Me.Colum2.HeaderText = "P.K."
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 110
        '
        'Colum5
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle2
        Me.Colum5.HeaderText = "Cota"
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 95
        '
        'Colum6
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle5
        Me.Colum6.HeaderText = "Kv"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 110
        '
        'Colum4
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum4.DefaultCellStyle = DataGridViewCellStyle10
        Me.Colum4.HeaderText = "Longitud"
        Me.Colum4.Name = "Colum4"
        Me.Colum4.ReadOnly = True
        Me.Colum4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum4.Width = 90
        '
        'Colum7
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle11
        Me.Colum7.HeaderText = "P.entra"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 70
        '
        'Colum8
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum8.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colum8.HeaderText = "P.sale"
        Me.Colum8.Name = "Colum8"
        Me.Colum8.ReadOnly = True
        Me.Colum8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum8.Width = 70
        '
        'Colum9
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum9.DefaultCellStyle = DataGridViewCellStyle15
        Me.Colum9.HeaderText = "Tg Entrada"
        Me.Colum9.Name = "Colum9"
        Me.Colum9.ReadOnly = True
        Me.Colum9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum9.Width = 110
        '
        'Colum3
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle8
        Me.Colum3.HeaderText = "Tg Salida"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum3.Width = 110
        '
        'Comentario
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Comentario.DefaultCellStyle = DataGridViewCellStyle12
        Me.Comentario.HeaderText = "Comentario"
        Me.Comentario.Name = "Comentario"
        Me.Comentario.ReadOnly = True
        Me.Comentario.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Comentario.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Comentario.Width = 110
        '
        'Grupo2
        '
        Me.Grupo2.BackColor = System.Drawing.Color.Transparent
        Me.Grupo2.Controls.Add(Me.TextPk)
        Me.Grupo2.Controls.Add(Me.Label1)
        Me.Grupo2.Controls.Add(Me.grupo4)
        Me.Grupo2.Controls.Add(Me.grupo5)
        Me.Grupo2.Controls.Add(Me.Label5)
        Me.Grupo2.Controls.Add(Me.Label4)
        Me.Grupo2.Controls.Add(Me.Textpsale)
        Me.Grupo2.Controls.Add(Me.Textlongitud)
        Me.Grupo2.Controls.Add(Me.cancelar)
        Me.Grupo2.Controls.Add(Me.insertar)
        Me.Grupo2.Controls.Add(Me.Textkv)
        Me.Grupo2.Controls.Add(Me.Textcota)
        Me.Grupo2.Controls.Add(Me.TextLongi)
        Me.Grupo2.Controls.Add(Me.Label3)
        Me.Grupo2.Controls.Add(Me.Label2)
        Me.Grupo2.Controls.Add(Me.Label7)
        Me.Grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupo2.ForeColor = System.Drawing.Color.White
        Me.Grupo2.Location = New System.Drawing.Point(14, 84)
        Me.Grupo2.Margin = New System.Windows.Forms.Padding(4)
        Me.Grupo2.Name = "Grupo2"
        Me.Grupo2.Padding = New System.Windows.Forms.Padding(4)
        Me.Grupo2.Size = New System.Drawing.Size(251, 456)
        Me.Grupo2.TabIndex = 10
        Me.Grupo2.TabStop = False
        Me.Grupo2.Text = "Entrada de datos : "
        '
        'TextPk
        '
        Me.TextPk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPk.Location = New System.Drawing.Point(126, 167)
        Me.TextPk.Margin = New System.Windows.Forms.Padding(4)
        Me.TextPk.Name = "TextPk"
        Me.TextPk.Size = New System.Drawing.Size(111, 20)
        Me.TextPk.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 170)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "PK:"
        '
        'grupo4
        '
        Me.grupo4.Controls.Add(Me.oppkentra)
        Me.grupo4.Controls.Add(Me.oplonentra)
        Me.grupo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo4.ForeColor = System.Drawing.Color.Blue
        Me.grupo4.Location = New System.Drawing.Point(18, 19)
        Me.grupo4.Margin = New System.Windows.Forms.Padding(2)
        Me.grupo4.Name = "grupo4"
        Me.grupo4.Padding = New System.Windows.Forms.Padding(2)
        Me.grupo4.Size = New System.Drawing.Size(208, 45)
        Me.grupo4.TabIndex = 29
        Me.grupo4.TabStop = False
        '
        'oppkentra
        '
        Me.oppkentra.AutoSize = True
        Me.oppkentra.ForeColor = System.Drawing.Color.White
        Me.oppkentra.Location = New System.Drawing.Point(23, 17)
        Me.oppkentra.Margin = New System.Windows.Forms.Padding(2)
        Me.oppkentra.Name = "oppkentra"
        Me.oppkentra.Size = New System.Drawing.Size(41, 17)
        Me.oppkentra.TabIndex = 1
        Me.oppkentra.Text = "Pk "
        Me.oppkentra.UseVisualStyleBackColor = True
        '
        'oplonentra
        '
        Me.oplonentra.AutoSize = True
        Me.oplonentra.ForeColor = System.Drawing.Color.White
        Me.oplonentra.Location = New System.Drawing.Point(121, 17)
        Me.oplonentra.Margin = New System.Windows.Forms.Padding(2)
        Me.oplonentra.Name = "oplonentra"
        Me.oplonentra.Size = New System.Drawing.Size(66, 17)
        Me.oplonentra.TabIndex = 0
        Me.oplonentra.Text = "Longitud"
        Me.oplonentra.UseVisualStyleBackColor = True
        '
        'grupo5
        '
        Me.grupo5.Controls.Add(Me.opkv)
        Me.grupo5.Controls.Add(Me.oppsale)
        Me.grupo5.Controls.Add(Me.oplongitud)
        Me.grupo5.Location = New System.Drawing.Point(18, 69)
        Me.grupo5.Name = "grupo5"
        Me.grupo5.Size = New System.Drawing.Size(208, 77)
        Me.grupo5.TabIndex = 28
        Me.grupo5.TabStop = False
        '
        'opkv
        '
        Me.opkv.AutoSize = True
        Me.opkv.Checked = True
        Me.opkv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opkv.Location = New System.Drawing.Point(23, 20)
        Me.opkv.Margin = New System.Windows.Forms.Padding(4)
        Me.opkv.Name = "opkv"
        Me.opkv.Size = New System.Drawing.Size(38, 17)
        Me.opkv.TabIndex = 25
        Me.opkv.TabStop = True
        Me.opkv.Text = "Kv"
        Me.opkv.UseVisualStyleBackColor = True
        '
        'oppsale
        '
        Me.oppsale.AutoSize = True
        Me.oppsale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oppsale.Location = New System.Drawing.Point(23, 45)
        Me.oppsale.Margin = New System.Windows.Forms.Padding(4)
        Me.oppsale.Name = "oppsale"
        Me.oppsale.Size = New System.Drawing.Size(77, 17)
        Me.oppsale.TabIndex = 27
        Me.oppsale.Text = "Pen. salida"
        Me.oppsale.UseVisualStyleBackColor = True
        '
        'oplongitud
        '
        Me.oplongitud.AutoSize = True
        Me.oplongitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oplongitud.Location = New System.Drawing.Point(121, 20)
        Me.oplongitud.Margin = New System.Windows.Forms.Padding(4)
        Me.oplongitud.Name = "oplongitud"
        Me.oplongitud.Size = New System.Drawing.Size(66, 17)
        Me.oplongitud.TabIndex = 26
        Me.oplongitud.Text = "Longitud"
        Me.oplongitud.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(23, 355)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Pen.salida:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(22, 318)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Longitud Acuerdo:"
        '
        'Textpsale
        '
        Me.Textpsale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textpsale.Location = New System.Drawing.Point(126, 352)
        Me.Textpsale.Margin = New System.Windows.Forms.Padding(4)
        Me.Textpsale.Name = "Textpsale"
        Me.Textpsale.Size = New System.Drawing.Size(111, 20)
        Me.Textpsale.TabIndex = 22
        '
        'Textlongitud
        '
        Me.Textlongitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textlongitud.Location = New System.Drawing.Point(126, 315)
        Me.Textlongitud.Margin = New System.Windows.Forms.Padding(4)
        Me.Textlongitud.Name = "Textlongitud"
        Me.Textlongitud.Size = New System.Drawing.Size(111, 20)
        Me.Textlongitud.TabIndex = 21
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_3
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Location = New System.Drawing.Point(146, 409)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(91, 23)
        Me.cancelar.TabIndex = 20
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = True
        '
        'insertar
        '
        Me.insertar.BackgroundImage = My.Resources.Resources.boto_3
        Me.insertar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.insertar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.insertar.FlatAppearance.BorderSize = 0
        Me.insertar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.insertar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.insertar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.insertar.Location = New System.Drawing.Point(8, 409)
        Me.insertar.Margin = New System.Windows.Forms.Padding(4)
        Me.insertar.Name = "insertar"
        Me.insertar.Size = New System.Drawing.Size(133, 23)
        Me.insertar.TabIndex = 19
        Me.insertar.Text = "Inserta/Calcula"
        Me.insertar.UseVisualStyleBackColor = True
        '
        'Textkv
        '
        Me.Textkv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textkv.Location = New System.Drawing.Point(126, 278)
        Me.Textkv.Margin = New System.Windows.Forms.Padding(4)
        Me.Textkv.Name = "Textkv"
        Me.Textkv.Size = New System.Drawing.Size(111, 20)
        Me.Textkv.TabIndex = 14
        '
        'Textcota
        '
        Me.Textcota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcota.Location = New System.Drawing.Point(126, 241)
        Me.Textcota.Margin = New System.Windows.Forms.Padding(4)
        Me.Textcota.Name = "Textcota"
        Me.Textcota.Size = New System.Drawing.Size(111, 20)
        Me.Textcota.TabIndex = 13
        '
        'TextLongi
        '
        Me.TextLongi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLongi.Location = New System.Drawing.Point(126, 204)
        Me.TextLongi.Margin = New System.Windows.Forms.Padding(4)
        Me.TextLongi.Name = "TextLongi"
        Me.TextLongi.Size = New System.Drawing.Size(111, 20)
        Me.TextLongi.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(23, 281)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Kv:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 244)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Cota:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(22, 207)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Longitud:"
        '
        'dialogoalza
        '
        Me.dialogoalza.CheckFileExists = False
        Me.dialogoalza.CheckPathExists = False
        Me.dialogoalza.FileName = "OpenFileDialog1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(0, 548)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(19, 15)
        Me.Panel1.TabIndex = 41
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.zoomventana)
        Me.Panel2.Controls.Add(Me.zoomdespla)
        Me.Panel2.Controls.Add(Me.zoommenos)
        Me.Panel2.Controls.Add(Me.zoomtot)
        Me.Panel2.Controls.Add(Me.zoommas)
        Me.Panel2.Location = New System.Drawing.Point(602, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(322, 37)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Visible = False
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
        Me.zoomventana.Location = New System.Drawing.Point(171, 2)
        Me.zoomventana.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomventana.Name = "zoomventana"
        Me.zoomventana.Size = New System.Drawing.Size(31, 28)
        Me.zoomventana.TabIndex = 36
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
        Me.zoomdespla.Location = New System.Drawing.Point(210, 2)
        Me.zoomdespla.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomdespla.Name = "zoomdespla"
        Me.zoomdespla.Size = New System.Drawing.Size(31, 28)
        Me.zoomdespla.TabIndex = 35
        Me.zoomdespla.UseVisualStyleBackColor = True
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
        Me.zoommenos.Location = New System.Drawing.Point(55, 2)
        Me.zoommenos.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommenos.Name = "zoommenos"
        Me.zoommenos.Size = New System.Drawing.Size(31, 28)
        Me.zoommenos.TabIndex = 34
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
        Me.zoomtot.Location = New System.Drawing.Point(133, 2)
        Me.zoomtot.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomtot.Name = "zoomtot"
        Me.zoomtot.Size = New System.Drawing.Size(31, 28)
        Me.zoomtot.TabIndex = 33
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
        Me.zoommas.Location = New System.Drawing.Point(94, 2)
        Me.zoommas.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommas.Name = "zoommas"
        Me.zoommas.Size = New System.Drawing.Size(31, 28)
        Me.zoommas.TabIndex = 32
        Me.zoommas.UseVisualStyleBackColor = True
        '
        'grupo3
        '
        Me.grupo3.BackColor = System.Drawing.Color.Transparent
        Me.grupo3.Controls.Add(Me.Label6)
        Me.grupo3.Controls.Add(Me.nombrefich)
        Me.grupo3.ForeColor = System.Drawing.Color.White
        Me.grupo3.Location = New System.Drawing.Point(14, 42)
        Me.grupo3.Name = "grupo3"
        Me.grupo3.Size = New System.Drawing.Size(251, 35)
        Me.grupo3.TabIndex = 49
        Me.grupo3.TabStop = False
        Me.grupo3.Text = " Proyecto : "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Nombre :"
        '
        'nombrefich
        '
        Me.nombrefich.AutoSize = True
        Me.nombrefich.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nombrefich.ForeColor = System.Drawing.Color.White
        Me.nombrefich.Location = New System.Drawing.Point(95, 16)
        Me.nombrefich.Name = "nombrefich"
        Me.nombrefich.Size = New System.Drawing.Size(0, 13)
        Me.nombrefich.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(27, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFichero, Me.ToolStripSeparator1, Me.ToolDeshacer, Me.ToolRehacer, Me.ToolEditar, Me.ToolBorrar, Me.ToolStripSeparator2, Me.ToolMedir, Me.ToolCaptura, Me.ToolDXF, Me.ToolImportLongitudinal, Me.ToolConfig, Me.ToolStripSeparator3, Me.ToolImportLongi})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1222, 31)
        Me.ToolStrip1.TabIndex = 58
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolFichero
        '
        Me.ToolFichero.AutoSize = False
        Me.ToolFichero.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolFichero.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuevoToolStripMenuItem, Me.AbrirToolStripMenuItem, Me.GuardarToolStripMenuItem, Me.GuardarComoToolStripMenuItem, Me.ImportarToolStripMenuItem, Me.ExportarToolStripMenuItem, Me.SalirToolStripMenuItem})
        Me.ToolFichero.Image = My.Resources.Resources.dataconvert_1
        Me.ToolFichero.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolFichero.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ToolFichero.Name = "ToolFichero"
        Me.ToolFichero.Size = New System.Drawing.Size(40, 28)
        Me.ToolFichero.ToolTipText = "Archivo"
        '
        'NuevoToolStripMenuItem
        '
        Me.NuevoToolStripMenuItem.Image = My.Resources.Resources.page_mini
        Me.NuevoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NuevoToolStripMenuItem.Name = "NuevoToolStripMenuItem"
        Me.NuevoToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.NuevoToolStripMenuItem.Text = "Nuevo"
        '
        'AbrirToolStripMenuItem
        '
        Me.AbrirToolStripMenuItem.Image = My.Resources.Resources.folder_open
        Me.AbrirToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AbrirToolStripMenuItem.Name = "AbrirToolStripMenuItem"
        Me.AbrirToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AbrirToolStripMenuItem.Text = "Abrir"
        '
        'GuardarToolStripMenuItem
        '
        Me.GuardarToolStripMenuItem.Enabled = False
        Me.GuardarToolStripMenuItem.Image = My.Resources.Resources.save_mini
        Me.GuardarToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.GuardarToolStripMenuItem.Name = "GuardarToolStripMenuItem"
        Me.GuardarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.GuardarToolStripMenuItem.Text = "Guardar"
        '
        'GuardarComoToolStripMenuItem
        '
        Me.GuardarComoToolStripMenuItem.Enabled = False
        Me.GuardarComoToolStripMenuItem.Name = "GuardarComoToolStripMenuItem"
        Me.GuardarComoToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.GuardarComoToolStripMenuItem.Text = "Guardar Como"
        '
        'ImportarToolStripMenuItem
        '
        Me.ImportarToolStripMenuItem.Image = My.Resources.Resources.import
        Me.ImportarToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ImportarToolStripMenuItem.Name = "ImportarToolStripMenuItem"
        Me.ImportarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ImportarToolStripMenuItem.Text = "Importar"
        '
        'ExportarToolStripMenuItem
        '
        Me.ExportarToolStripMenuItem.Enabled = False
        Me.ExportarToolStripMenuItem.Image = My.Resources.Resources.export
        Me.ExportarToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ExportarToolStripMenuItem.Name = "ExportarToolStripMenuItem"
        Me.ExportarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ExportarToolStripMenuItem.Text = "Exportar"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Image = My.Resources.Resources._exit
        Me.SalirToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolDeshacer
        '
        Me.ToolDeshacer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolDeshacer.Enabled = False
        Me.ToolDeshacer.Image = My.Resources.Resources.undo_1
        Me.ToolDeshacer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDeshacer.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolDeshacer.Name = "ToolDeshacer"
        Me.ToolDeshacer.Size = New System.Drawing.Size(31, 28)
        Me.ToolDeshacer.Text = "ToolStripButton1"
        Me.ToolDeshacer.ToolTipText = "Deshacer"
        '
        'ToolRehacer
        '
        Me.ToolRehacer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolRehacer.Enabled = False
        Me.ToolRehacer.Image = My.Resources.Resources.do_1
        Me.ToolRehacer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolRehacer.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.ToolRehacer.Name = "ToolRehacer"
        Me.ToolRehacer.Size = New System.Drawing.Size(31, 28)
        Me.ToolRehacer.Text = "ToolStripButton2"
        Me.ToolRehacer.ToolTipText = "Rehacer"
        '
        'ToolEditar
        '
        Me.ToolEditar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ToolEditar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolEditar.Enabled = False
        Me.ToolEditar.Image = My.Resources.Resources.llapis_1
        Me.ToolEditar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolEditar.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolEditar.Name = "ToolEditar"
        Me.ToolEditar.Size = New System.Drawing.Size(31, 28)
        Me.ToolEditar.Text = "ToolStripButton1"
        Me.ToolEditar.ToolTipText = "Editar"
        '
        'ToolBorrar
        '
        Me.ToolBorrar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBorrar.Enabled = False
        Me.ToolBorrar.Image = My.Resources.Resources.editor_creu_1
        Me.ToolBorrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolBorrar.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolBorrar.Name = "ToolBorrar"
        Me.ToolBorrar.Size = New System.Drawing.Size(31, 28)
        Me.ToolBorrar.Text = "ToolStripButton2"
        Me.ToolBorrar.ToolTipText = "Borrar"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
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
        Me.ToolCaptura.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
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
        Me.ToolDXF.Text = "ToolStripButton3"
        Me.ToolDXF.ToolTipText = "Exportación DXF"
        '
        'ToolImportLongi
        '
        Me.ToolImportLongi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolImportLongi.Image = My.Resources.Resources.editor_curva_1
        Me.ToolImportLongi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolImportLongi.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolImportLongi.Name = "ToolImportLongi"
        Me.ToolImportLongi.Size = New System.Drawing.Size(31, 28)
        Me.ToolImportLongi.Text = "ToolStripButton5"
        Me.ToolImportLongi.ToolTipText = "Importar Longitudinal"
        Me.ToolImportLongi.Visible = False
        '
        'ToolConfig
        '
        Me.ToolConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolConfig.Image = My.Resources.Resources.configura_1
        Me.ToolConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolConfig.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolConfig.Name = "ToolConfig"
        Me.ToolConfig.Size = New System.Drawing.Size(31, 28)
        Me.ToolConfig.Text = "ToolStripButton4"
        Me.ToolConfig.ToolTipText = "Configuración"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'ToolImportLongitudinal
        '
        Me.ToolImportLongitudinal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolImportLongitudinal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AñadirLonToolStrip, Me.SubstituirLonToolStrip, Me.EliminarLonToolStrip})
        Me.ToolImportLongitudinal.Image = My.Resources.Resources.editor_curva_1
        Me.ToolImportLongitudinal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolImportLongitudinal.Name = "ToolImportLongitudinal"
        Me.ToolImportLongitudinal.Size = New System.Drawing.Size(40, 28)
        Me.ToolImportLongitudinal.Text = "ToolStripDropDownButton1"
        Me.ToolImportLongitudinal.ToolTipText = "Longitudinal"
        '
        'AñadirLonToolStrip
        '
        Me.AñadirLonToolStrip.Name = "AñadirLonToolStrip"
        Me.AñadirLonToolStrip.Size = New System.Drawing.Size(190, 22)
        Me.AñadirLonToolStrip.Text = "Añadir Longitudinal"
        '
        'ventaalza
        '
        Me.ventaalza.BackColor = System.Drawing.Color.Black
        Me.ventaalza.ContextMenuStrip = Me.MenuStrip1
        Me.ventaalza.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventaalza.Location = New System.Drawing.Point(336, 75)
        Me.ventaalza.Margin = New System.Windows.Forms.Padding(4)
        Me.ventaalza.Name = "ventaalza"
        Me.ventaalza.Size = New System.Drawing.Size(850, 275)
        Me.ventaalza.TabIndex = 42
        Me.ventaalza.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AñadirLongitudinalToolStripMenuItem, Me.SubstituirLongitudinalToolStripMenuItem, Me.EliminarLongitudinalToolStripMenuItem, Me.ToolStripSeparator4, Me.CancelarToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(191, 98)
        '
        'AñadirLongitudinalToolStripMenuItem
        '
        Me.AñadirLongitudinalToolStripMenuItem.Name = "AñadirLongitudinalToolStripMenuItem"
        Me.AñadirLongitudinalToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.AñadirLongitudinalToolStripMenuItem.Text = "Añadir Longitudinal"
        '
        'SubstituirLongitudinalToolStripMenuItem
        '
        Me.SubstituirLongitudinalToolStripMenuItem.Name = "SubstituirLongitudinalToolStripMenuItem"
        Me.SubstituirLongitudinalToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.SubstituirLongitudinalToolStripMenuItem.Text = "Substituir Longitudinal"
        '
        'EliminarLongitudinalToolStripMenuItem
        '
        Me.EliminarLongitudinalToolStripMenuItem.Name = "EliminarLongitudinalToolStripMenuItem"
        Me.EliminarLongitudinalToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.EliminarLongitudinalToolStripMenuItem.Text = "Eliminar Longitudinal"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(187, 6)
        '
        'CancelarToolStripMenuItem
        '
        Me.CancelarToolStripMenuItem.Name = "CancelarToolStripMenuItem"
        Me.CancelarToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CancelarToolStripMenuItem.Text = "Cancelar"
        '
        'VentaFondo
        '
        Me.VentaFondo.BackColor = System.Drawing.Color.Black
        Me.VentaFondo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VentaFondo.Location = New System.Drawing.Point(283, 48)
        Me.VentaFondo.Name = "VentaFondo"
        Me.VentaFondo.Size = New System.Drawing.Size(912, 329)
        Me.VentaFondo.TabIndex = 50
        Me.VentaFondo.TabStop = False
        '
        'dialogoplanta
        '
        Me.dialogoplanta.CheckFileExists = False
        Me.dialogoplanta.CheckPathExists = False
        Me.dialogoplanta.FileName = "OpenFileDialog1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AllowMerge = False
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.LightGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCoordenadas, Me.ToolInfo4, Me.ToolText4, Me.ToolInfo3, Me.ToolText3, Me.ToolInfo2, Me.ToolText2, Me.ToolInfo1, Me.ToolText1, Me.ToolProgres1, Me.ToolProceso1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 554)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(1222, 27)
        Me.StatusStrip1.TabIndex = 85
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolCoordenadas
        '
        Me.ToolCoordenadas.AutoSize = False
        Me.ToolCoordenadas.BackColor = System.Drawing.Color.LightGray
        Me.ToolCoordenadas.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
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
        Me.ToolInfo4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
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
        Me.ToolText4.Size = New System.Drawing.Size(28, 22)
        Me.ToolText4.Text = "dist:"
        '
        'ToolInfo3
        '
        Me.ToolInfo3.AutoSize = False
        Me.ToolInfo3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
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
        Me.ToolText3.Size = New System.Drawing.Size(25, 22)
        Me.ToolText3.Text = "% :"
        '
        'ToolInfo2
        '
        Me.ToolInfo2.AutoSize = False
        Me.ToolInfo2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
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
        Me.ToolText2.Size = New System.Drawing.Size(35, 22)
        Me.ToolText2.Text = "Inc Y:"
        '
        'ToolInfo1
        '
        Me.ToolInfo1.AutoSize = False
        Me.ToolInfo1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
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
        Me.ToolText1.Size = New System.Drawing.Size(35, 22)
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
        Me.dinamicDist.Location = New System.Drawing.Point(844, 58)
        Me.dinamicDist.Name = "dinamicDist"
        Me.dinamicDist.Size = New System.Drawing.Size(39, 13)
        Me.dinamicDist.TabIndex = 89
        Me.dinamicDist.Text = "Label1"
        '
        'SubstituirLonToolStrip
        '
        Me.SubstituirLonToolStrip.Name = "SubstituirLonToolStrip"
        Me.SubstituirLonToolStrip.Size = New System.Drawing.Size(190, 22)
        Me.SubstituirLonToolStrip.Text = "Substituir Longitudinal"
        '
        'EliminarLonToolStrip
        '
        Me.EliminarLonToolStrip.Name = "EliminarLonToolStrip"
        Me.EliminarLonToolStrip.Size = New System.Drawing.Size(190, 22)
        Me.EliminarLonToolStrip.Text = "Eliminar Longitudinal"
        '
        'formentraalzaman
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1222, 581)
        Me.Controls.Add(Me.dinamicDist)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grupo3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ventaalza)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.Grupo2)
        Me.Controls.Add(Me.VentaFondo)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1230, 615)
        Me.Name = "formentraalzaman"
        Me.ShowIcon = False
        Me.Text = "Editor eje - alzado"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grupo2.ResumeLayout(False)
        Me.Grupo2.PerformLayout()
        Me.grupo4.ResumeLayout(False)
        Me.grupo4.PerformLayout()
        Me.grupo5.ResumeLayout(False)
        Me.grupo5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.grupo3.ResumeLayout(False)
        Me.grupo3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.ventaalza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        CType(Me.VentaFondo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
