Partial Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.nomplanta = New System.Windows.Forms.Label
        Me.dialogopuntos = New System.Windows.Forms.OpenFileDialog
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog
        Me.nompuntos = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.formatoeje = New System.Windows.Forms.ComboBox
        Me.grupo1 = New System.Windows.Forms.GroupBox
        Me.eligepuntos = New System.Windows.Forms.Button
        Me.grupo2 = New System.Windows.Forms.GroupBox
        Me.Checkalzado = New System.Windows.Forms.CheckBox
        Me.Checkplanta = New System.Windows.Forms.CheckBox
        Me.nomalzado = New System.Windows.Forms.Label
        Me.eligealzado = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.eligeplanta = New System.Windows.Forms.Button
        Me.Datagrid1 = New System.Windows.Forms.DataGridView
        Me.Colum1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colum4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.difZ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.acimut = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.radio = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.param = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tipo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grupo3 = New System.Windows.Forms.GroupBox
        Me.generar = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.opciontabsal = New System.Windows.Forms.RadioButton
        Me.opcioncomasal = New System.Windows.Forms.RadioButton
        Me.opcionespasal = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.nomgen = New System.Windows.Forms.Label
        Me.eligegen = New System.Windows.Forms.Button
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog
        Me.Progres = New System.Windows.Forms.ProgressBar
        Me.calcular = New System.Windows.Forms.Button
        Me.salir = New System.Windows.Forms.Button
        Me.dialogoorigenalza = New System.Windows.Forms.OpenFileDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.graficplan = New System.Windows.Forms.Button
        Me.grupo1.SuspendLayout()
        Me.grupo2.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grupo3.SuspendLayout()
        Me.SuspendLayout()
        '
        'nomplanta
        '
        Me.nomplanta.AutoEllipsis = True
        Me.nomplanta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta.Location = New System.Drawing.Point(111, 49)
        Me.nomplanta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta.Name = "nomplanta"
        Me.nomplanta.Size = New System.Drawing.Size(417, 22)
        Me.nomplanta.TabIndex = 21
        '
        'nompuntos
        '
        Me.nompuntos.AutoEllipsis = True
        Me.nompuntos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nompuntos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nompuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nompuntos.ForeColor = System.Drawing.Color.Blue
        Me.nompuntos.Location = New System.Drawing.Point(111, 25)
        Me.nompuntos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nompuntos.Name = "nompuntos"
        Me.nompuntos.Size = New System.Drawing.Size(417, 22)
        Me.nompuntos.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(22, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Nombre :"
        '
        'formatoeje
        '
        Me.formatoeje.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatoeje.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatoeje.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatoeje.Location = New System.Drawing.Point(111, 20)
        Me.formatoeje.Margin = New System.Windows.Forms.Padding(4)
        Me.formatoeje.Name = "formatoeje"
        Me.formatoeje.Size = New System.Drawing.Size(227, 21)
        Me.formatoeje.TabIndex = 23
        '
        'grupo1
        '
        Me.grupo1.BackColor = System.Drawing.Color.Transparent
        Me.grupo1.Controls.Add(Me.nompuntos)
        Me.grupo1.Controls.Add(Me.eligepuntos)
        Me.grupo1.Controls.Add(Me.Label1)
        Me.grupo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo1.ForeColor = System.Drawing.Color.White
        Me.grupo1.Location = New System.Drawing.Point(21, 12)
        Me.grupo1.Name = "grupo1"
        Me.grupo1.Size = New System.Drawing.Size(621, 65)
        Me.grupo1.TabIndex = 24
        Me.grupo1.TabStop = False
        Me.grupo1.Text = " Listado de puntos "
        '
        'eligepuntos
        '
        Me.eligepuntos.BackColor = System.Drawing.Color.Transparent
        Me.eligepuntos.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_11
        Me.eligepuntos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligepuntos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligepuntos.FlatAppearance.BorderSize = 0
        Me.eligepuntos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligepuntos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligepuntos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligepuntos.Location = New System.Drawing.Point(547, 25)
        Me.eligepuntos.Margin = New System.Windows.Forms.Padding(4)
        Me.eligepuntos.Name = "eligepuntos"
        Me.eligepuntos.Size = New System.Drawing.Size(32, 25)
        Me.eligepuntos.TabIndex = 18
        Me.eligepuntos.TabStop = False
        Me.eligepuntos.UseVisualStyleBackColor = False
        '
        'grupo2
        '
        Me.grupo2.BackColor = System.Drawing.Color.Transparent
        Me.grupo2.Controls.Add(Me.graficplan)
        Me.grupo2.Controls.Add(Me.Checkalzado)
        Me.grupo2.Controls.Add(Me.Checkplanta)
        Me.grupo2.Controls.Add(Me.nomalzado)
        Me.grupo2.Controls.Add(Me.eligealzado)
        Me.grupo2.Controls.Add(Me.Label2)
        Me.grupo2.Controls.Add(Me.formatoeje)
        Me.grupo2.Controls.Add(Me.nomplanta)
        Me.grupo2.Controls.Add(Me.eligeplanta)
        Me.grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo2.ForeColor = System.Drawing.Color.White
        Me.grupo2.Location = New System.Drawing.Point(21, 92)
        Me.grupo2.Name = "grupo2"
        Me.grupo2.Size = New System.Drawing.Size(621, 120)
        Me.grupo2.TabIndex = 25
        Me.grupo2.TabStop = False
        Me.grupo2.Text = " Eje "
        '
        'Checkalzado
        '
        Me.Checkalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkalzado.Location = New System.Drawing.Point(25, 84)
        Me.Checkalzado.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkalzado.Name = "Checkalzado"
        Me.Checkalzado.Size = New System.Drawing.Size(75, 23)
        Me.Checkalzado.TabIndex = 29
        Me.Checkalzado.Text = "Alzado"
        '
        'Checkplanta
        '
        Me.Checkplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkplanta.Location = New System.Drawing.Point(25, 51)
        Me.Checkplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkplanta.Name = "Checkplanta"
        Me.Checkplanta.Size = New System.Drawing.Size(75, 22)
        Me.Checkplanta.TabIndex = 28
        Me.Checkplanta.Text = "Planta"
        '
        'nomalzado
        '
        Me.nomalzado.AutoEllipsis = True
        Me.nomalzado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado.Location = New System.Drawing.Point(111, 81)
        Me.nomalzado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado.Name = "nomalzado"
        Me.nomalzado.Size = New System.Drawing.Size(417, 22)
        Me.nomalzado.TabIndex = 27
        '
        'eligealzado
        '
        Me.eligealzado.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_11
        Me.eligealzado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligealzado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligealzado.FlatAppearance.BorderSize = 0
        Me.eligealzado.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligealzado.Location = New System.Drawing.Point(547, 81)
        Me.eligealzado.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealzado.Name = "eligealzado"
        Me.eligealzado.Size = New System.Drawing.Size(32, 25)
        Me.eligealzado.TabIndex = 26
        Me.eligealzado.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(22, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Formato :"
        '
        'eligeplanta
        '
        Me.eligeplanta.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_11
        Me.eligeplanta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta.FlatAppearance.BorderSize = 0
        Me.eligeplanta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta.Location = New System.Drawing.Point(547, 49)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 19
        Me.eligeplanta.TabStop = False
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
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Datagrid1.ColumnHeadersHeight = 26
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum1, Me.Colum2, Me.Colum3, Me.colum4, Me.Colum5, Me.Colum6, Me.difZ, Me.Colum7, Me.Colum8, Me.Colum9, Me.acimut, Me.radio, Me.param, Me.tipo})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Datagrid1.Location = New System.Drawing.Point(21, 229)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(730, 141)
        Me.Datagrid1.TabIndex = 26
        '
        'Colum1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Blue
        Me.Colum1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Colum1.HeaderText = "Nº punto"
        Me.Colum1.Name = "Colum1"
        Me.Colum1.ReadOnly = True
        Me.Colum1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum1.Width = 70
        '
        'Colum2
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle5
        Me.Colum2.HeaderText = "X punto"
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 120
        '
        'Colum3
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Blue
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colum3.HeaderText = "Y punto"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum3.Width = 120
        '
        'colum4
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Blue
        Me.colum4.DefaultCellStyle = DataGridViewCellStyle7
        Me.colum4.HeaderText = "Z punto"
        Me.colum4.Name = "colum4"
        Me.colum4.ReadOnly = True
        Me.colum4.Width = 120
        '
        'Colum5
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle8
        Me.Colum5.HeaderText = "P.K."
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 110
        '
        'Colum6
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Blue
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle9
        Me.Colum6.HeaderText = "Distancia"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 90
        '
        'difZ
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Blue
        Me.difZ.DefaultCellStyle = DataGridViewCellStyle10
        Me.difZ.HeaderText = "dif. Z"
        Me.difZ.Name = "difZ"
        Me.difZ.ReadOnly = True
        Me.difZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Colum7
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Blue
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle11
        Me.Colum7.HeaderText = "X eje"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 120
        '
        'Colum8
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Blue
        Me.Colum8.DefaultCellStyle = DataGridViewCellStyle12
        Me.Colum8.HeaderText = "Y eje"
        Me.Colum8.Name = "Colum8"
        Me.Colum8.ReadOnly = True
        Me.Colum8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum8.Width = 120
        '
        'Colum9
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Blue
        Me.Colum9.DefaultCellStyle = DataGridViewCellStyle13
        Me.Colum9.HeaderText = "Z eje"
        Me.Colum9.Name = "Colum9"
        Me.Colum9.ReadOnly = True
        Me.Colum9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum9.Width = 120
        '
        'acimut
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Blue
        Me.acimut.DefaultCellStyle = DataGridViewCellStyle14
        Me.acimut.HeaderText = "Acimut"
        Me.acimut.Name = "acimut"
        Me.acimut.ReadOnly = True
        Me.acimut.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'radio
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Blue
        Me.radio.DefaultCellStyle = DataGridViewCellStyle15
        Me.radio.HeaderText = "Radio"
        Me.radio.Name = "radio"
        Me.radio.ReadOnly = True
        Me.radio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'param
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Blue
        Me.param.DefaultCellStyle = DataGridViewCellStyle16
        Me.param.HeaderText = "Param"
        Me.param.Name = "param"
        Me.param.ReadOnly = True
        Me.param.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'tipo
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.Blue
        Me.tipo.DefaultCellStyle = DataGridViewCellStyle17
        Me.tipo.HeaderText = "Tipo"
        Me.tipo.Name = "tipo"
        Me.tipo.ReadOnly = True
        Me.tipo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grupo3
        '
        Me.grupo3.BackColor = System.Drawing.Color.Transparent
        Me.grupo3.Controls.Add(Me.generar)
        Me.grupo3.Controls.Add(Me.Label5)
        Me.grupo3.Controls.Add(Me.opciontabsal)
        Me.grupo3.Controls.Add(Me.opcioncomasal)
        Me.grupo3.Controls.Add(Me.opcionespasal)
        Me.grupo3.Controls.Add(Me.Label16)
        Me.grupo3.Controls.Add(Me.nomgen)
        Me.grupo3.Controls.Add(Me.eligegen)
        Me.grupo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo3.ForeColor = System.Drawing.Color.White
        Me.grupo3.Location = New System.Drawing.Point(21, 387)
        Me.grupo3.Name = "grupo3"
        Me.grupo3.Size = New System.Drawing.Size(621, 95)
        Me.grupo3.TabIndex = 27
        Me.grupo3.TabStop = False
        Me.grupo3.Text = " Generar fichero resultados "
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(489, 58)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(90, 23)
        Me.generar.TabIndex = 56
        Me.generar.TabStop = False
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(23, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Separador : "
        '
        'opciontabsal
        '
        Me.opciontabsal.AutoSize = True
        Me.opciontabsal.Location = New System.Drawing.Point(358, 61)
        Me.opciontabsal.Name = "opciontabsal"
        Me.opciontabsal.Size = New System.Drawing.Size(114, 17)
        Me.opciontabsal.TabIndex = 54
        Me.opciontabsal.Text = "tabulador (TAB)"
        Me.opciontabsal.UseVisualStyleBackColor = True
        '
        'opcioncomasal
        '
        Me.opcioncomasal.AutoSize = True
        Me.opcioncomasal.Location = New System.Drawing.Point(242, 61)
        Me.opcioncomasal.Name = "opcioncomasal"
        Me.opcioncomasal.Size = New System.Drawing.Size(85, 17)
        Me.opcioncomasal.TabIndex = 53
        Me.opcioncomasal.Text = "comas ( , )"
        Me.opcioncomasal.UseVisualStyleBackColor = True
        '
        'opcionespasal
        '
        Me.opcionespasal.AutoSize = True
        Me.opcionespasal.Checked = True
        Me.opcionespasal.Location = New System.Drawing.Point(111, 61)
        Me.opcionespasal.Name = "opcionespasal"
        Me.opcionespasal.Size = New System.Drawing.Size(99, 17)
        Me.opcionespasal.TabIndex = 52
        Me.opcionespasal.TabStop = True
        Me.opcionespasal.Text = "espacios (   )"
        Me.opcionespasal.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(22, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "Nombre : "
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(111, 25)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(417, 22)
        Me.nomgen.TabIndex = 50
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_3
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(547, 25)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 49
        '
        'Progres
        '
        Me.Progres.Location = New System.Drawing.Point(661, 396)
        Me.Progres.Name = "Progres"
        Me.Progres.Size = New System.Drawing.Size(90, 13)
        Me.Progres.Step = 1
        Me.Progres.TabIndex = 57
        '
        'calcular
        '
        Me.calcular.BackColor = System.Drawing.Color.Transparent
        Me.calcular.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.calcular.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calcular.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calcular.FlatAppearance.BorderSize = 0
        Me.calcular.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calcular.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calcular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calcular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calcular.ForeColor = System.Drawing.Color.White
        Me.calcular.Location = New System.Drawing.Point(661, 153)
        Me.calcular.Margin = New System.Windows.Forms.Padding(4)
        Me.calcular.Name = "calcular"
        Me.calcular.Size = New System.Drawing.Size(90, 23)
        Me.calcular.TabIndex = 28
        Me.calcular.TabStop = False
        Me.calcular.Text = "Calcular"
        Me.calcular.UseVisualStyleBackColor = False
        '
        'salir
        '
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
        Me.salir.Location = New System.Drawing.Point(661, 445)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 1
        Me.salir.TabStop = False
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(748, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 17)
        Me.Panel1.TabIndex = 58
        '
        'graficplan
        '
        Me.graficplan.BackgroundImage = Global.Data_Convert.My.Resources.Resources.planta_333
        Me.graficplan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficplan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficplan.FlatAppearance.BorderSize = 0
        Me.graficplan.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficplan.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficplan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficplan.Location = New System.Drawing.Point(582, 49)
        Me.graficplan.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan.Name = "graficplan"
        Me.graficplan.Size = New System.Drawing.Size(32, 25)
        Me.graficplan.TabIndex = 30
        Me.graficplan.UseVisualStyleBackColor = True
        '
        'FormProyeccion_puntos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(778, 499)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Progres)
        Me.Controls.Add(Me.calcular)
        Me.Controls.Add(Me.grupo3)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.grupo2)
        Me.Controls.Add(Me.grupo1)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormProyeccion_puntos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Proyección de Puntos a Eje"
        Me.grupo1.ResumeLayout(False)
        Me.grupo1.PerformLayout()
        Me.grupo2.ResumeLayout(False)
        Me.grupo2.PerformLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grupo3.ResumeLayout(False)
        Me.grupo3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
