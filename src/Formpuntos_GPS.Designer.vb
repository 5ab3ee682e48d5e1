<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formpuntos_GPS
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NumericV = New System.Windows.Forms.NumericUpDown()
        Me.NumericH = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Numeric1 = New System.Windows.Forms.NumericUpDown()
        Me.Checkminsat = New System.Windows.Forms.CheckBox()
        Me.CheckPrecision = New System.Windows.Forms.CheckBox()
        Me.CheckAutonomo = New System.Windows.Forms.CheckBox()
        Me.CheckDGPS = New System.Windows.Forms.CheckBox()
        Me.CheckFlot = New System.Windows.Forms.CheckBox()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog()
        Me.puntosAcep = New System.Windows.Forms.Label()
        Me.puntosDescar = New System.Windows.Forms.Label()
        Me.colFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHora = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLatitud = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLongitud = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCotaElip = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAlturaAntena = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBaseRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTipoPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSatelites = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecisionH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecisionV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPDOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Numeric1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NumericV)
        Me.GroupBox1.Controls.Add(Me.NumericH)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Numeric1)
        Me.GroupBox1.Controls.Add(Me.Checkminsat)
        Me.GroupBox1.Controls.Add(Me.CheckPrecision)
        Me.GroupBox1.Controls.Add(Me.CheckAutonomo)
        Me.GroupBox1.Controls.Add(Me.CheckDGPS)
        Me.GroupBox1.Controls.Add(Me.CheckFlot)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(27, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(962, 56)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Descartar puntos : "
        '
        'NumericV
        '
        Me.NumericV.DecimalPlaces = 2
        Me.NumericV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericV.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericV.Location = New System.Drawing.Point(655, 22)
        Me.NumericV.Maximum = New Decimal(New Integer() {20, 0, 0, 131072})
        Me.NumericV.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericV.Name = "NumericV"
        Me.NumericV.Size = New System.Drawing.Size(47, 20)
        Me.NumericV.TabIndex = 10
        Me.NumericV.Value = New Decimal(New Integer() {20, 0, 0, 131072})
        '
        'NumericH
        '
        Me.NumericH.DecimalPlaces = 2
        Me.NumericH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericH.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericH.Location = New System.Drawing.Point(577, 22)
        Me.NumericH.Maximum = New Decimal(New Integer() {20, 0, 0, 131072})
        Me.NumericH.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericH.Name = "NumericH"
        Me.NumericH.Size = New System.Drawing.Size(47, 20)
        Me.NumericH.TabIndex = 9
        Me.NumericH.Value = New Decimal(New Integer() {20, 0, 0, 131072})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(634, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "V"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(555, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "H"
        '
        'Numeric1
        '
        Me.Numeric1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Numeric1.Location = New System.Drawing.Point(907, 22)
        Me.Numeric1.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Numeric1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Numeric1.Name = "Numeric1"
        Me.Numeric1.Size = New System.Drawing.Size(34, 20)
        Me.Numeric1.TabIndex = 6
        Me.Numeric1.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Checkminsat
        '
        Me.Checkminsat.AutoSize = True
        Me.Checkminsat.Location = New System.Drawing.Point(767, 22)
        Me.Checkminsat.Name = "Checkminsat"
        Me.Checkminsat.Size = New System.Drawing.Size(125, 17)
        Me.Checkminsat.TabIndex = 5
        Me.Checkminsat.Text = "Satélites mínimos"
        Me.Checkminsat.UseVisualStyleBackColor = True
        '
        'CheckPrecision
        '
        Me.CheckPrecision.AutoSize = True
        Me.CheckPrecision.Location = New System.Drawing.Point(402, 23)
        Me.CheckPrecision.Name = "CheckPrecision"
        Me.CheckPrecision.Size = New System.Drawing.Size(150, 17)
        Me.CheckPrecision.TabIndex = 3
        Me.CheckPrecision.Text = "Precisión superior a : "
        Me.CheckPrecision.UseVisualStyleBackColor = True
        '
        'CheckAutonomo
        '
        Me.CheckAutonomo.AutoSize = True
        Me.CheckAutonomo.Location = New System.Drawing.Point(265, 23)
        Me.CheckAutonomo.Name = "CheckAutonomo"
        Me.CheckAutonomo.Size = New System.Drawing.Size(88, 17)
        Me.CheckAutonomo.TabIndex = 2
        Me.CheckAutonomo.Text = "Autónomos"
        Me.CheckAutonomo.UseVisualStyleBackColor = True
        '
        'CheckDGPS
        '
        Me.CheckDGPS.AutoSize = True
        Me.CheckDGPS.Location = New System.Drawing.Point(160, 23)
        Me.CheckDGPS.Name = "CheckDGPS"
        Me.CheckDGPS.Size = New System.Drawing.Size(60, 17)
        Me.CheckDGPS.TabIndex = 1
        Me.CheckDGPS.Text = "DGPS"
        Me.CheckDGPS.UseVisualStyleBackColor = True
        '
        'CheckFlot
        '
        Me.CheckFlot.AutoSize = True
        Me.CheckFlot.Location = New System.Drawing.Point(29, 23)
        Me.CheckFlot.Name = "CheckFlot"
        Me.CheckFlot.Size = New System.Drawing.Size(80, 17)
        Me.CheckFlot.TabIndex = 0
        Me.CheckFlot.Text = "RTK Flot."
        Me.CheckFlot.UseVisualStyleBackColor = True
        '
        'Datagrid1
        '
        Me.Datagrid1.AllowUserToAddRows = False
        Me.Datagrid1.AllowUserToDeleteRows = False
        Me.Datagrid1.AllowUserToResizeRows = False
        Me.Datagrid1.BackgroundColor = System.Drawing.Color.White
        Me.Datagrid1.CausesValidation = False
        Me.Datagrid1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.Datagrid1.ColumnHeadersHeight = 26
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFecha, Me.colHora, Me.colNombre, Me.colLatitud, Me.colLongitud, Me.colCotaElip, Me.colAlturaAntena, Me.colCodigo, Me.colBaseRef, Me.colTipoPos, Me.colSatelites, Me.colPrecisionH, Me.colPrecisionV, Me.colPDOP})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle12
        Me.Datagrid1.Location = New System.Drawing.Point(27, 107)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(962, 337)
        Me.Datagrid1.TabIndex = 27
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = My.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(776, 461)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(90, 23)
        Me.aceptar.TabIndex = 29
        Me.aceptar.TabStop = False
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(896, 461)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(90, 23)
        Me.cancelar.TabIndex = 30
        Me.cancelar.TabStop = False
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'puntosAcep
        '
        Me.puntosAcep.AutoSize = True
        Me.puntosAcep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.puntosAcep.Location = New System.Drawing.Point(53, 461)
        Me.puntosAcep.Name = "puntosAcep"
        Me.puntosAcep.Size = New System.Drawing.Size(108, 13)
        Me.puntosAcep.TabIndex = 31
        Me.puntosAcep.Text = "puntos aceptados"
        '
        'puntosDescar
        '
        Me.puntosDescar.AutoSize = True
        Me.puntosDescar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.puntosDescar.Location = New System.Drawing.Point(289, 461)
        Me.puntosDescar.Name = "puntosDescar"
        Me.puntosDescar.Size = New System.Drawing.Size(108, 13)
        Me.puntosDescar.TabIndex = 32
        Me.puntosDescar.Text = "puntos eliminados"
        '
        'colFecha
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Blue
        Me.colFecha.DefaultCellStyle = DataGridViewCellStyle1
        Me.colFecha.HeaderText = "Fecha"
        Me.colFecha.Name = "colFecha"
        Me.colFecha.ReadOnly = True
        Me.colFecha.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colFecha.Width = 90
        '
        'colHora
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
        Me.colHora.DefaultCellStyle = DataGridViewCellStyle2
        Me.colHora.HeaderText = "Hora"
        Me.colHora.Name = "colHora"
        Me.colHora.ReadOnly = True
        Me.colHora.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colHora.Width = 90
        '
        'colNombre
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        Me.colNombre.DefaultCellStyle = DataGridViewCellStyle3
        Me.colNombre.HeaderText = "Nombre"
        Me.colNombre.Name = "colNombre"
        Me.colNombre.ReadOnly = True
        Me.colNombre.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colNombre.Width = 60
        '
        'colLatitud
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Blue
        Me.colLatitud.DefaultCellStyle = DataGridViewCellStyle4
        Me.colLatitud.HeaderText = "Latitud"
        Me.colLatitud.Name = "colLatitud"
        Me.colLatitud.ReadOnly = True
        Me.colLatitud.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colLatitud.Width = 120
        '
        'colLongitud
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colLongitud.DefaultCellStyle = DataGridViewCellStyle5
        Me.colLongitud.HeaderText = "Longitud"
        Me.colLongitud.Name = "colLongitud"
        Me.colLongitud.ReadOnly = True
        Me.colLongitud.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colLongitud.Width = 120
        '
        'colCotaElip
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Blue
        Me.colCotaElip.DefaultCellStyle = DataGridViewCellStyle6
        Me.colCotaElip.HeaderText = "Cota Elipsoide"
        Me.colCotaElip.Name = "colCotaElip"
        Me.colCotaElip.ReadOnly = True
        Me.colCotaElip.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colCotaElip.Width = 90
        '
        'colAlturaAntena
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Blue
        Me.colAlturaAntena.DefaultCellStyle = DataGridViewCellStyle7
        Me.colAlturaAntena.HeaderText = "Altura Antena"
        Me.colAlturaAntena.Name = "colAlturaAntena"
        Me.colAlturaAntena.ReadOnly = True
        Me.colAlturaAntena.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colAlturaAntena.Width = 80
        '
        'colCodigo
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Blue
        Me.colCodigo.DefaultCellStyle = DataGridViewCellStyle8
        Me.colCodigo.HeaderText = "Código"
        Me.colCodigo.Name = "colCodigo"
        Me.colCodigo.ReadOnly = True
        Me.colCodigo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colCodigo.Width = 130
        '
        'colBaseRef
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Blue
        Me.colBaseRef.DefaultCellStyle = DataGridViewCellStyle9
        Me.colBaseRef.HeaderText = "Base de Referéncia"
        Me.colBaseRef.Name = "colBaseRef"
        Me.colBaseRef.ReadOnly = True
        Me.colBaseRef.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colBaseRef.Width = 110
        '
        'colTipoPos
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Blue
        Me.colTipoPos.DefaultCellStyle = DataGridViewCellStyle10
        Me.colTipoPos.HeaderText = "Tipo de Posición"
        Me.colTipoPos.Name = "colTipoPos"
        Me.colTipoPos.ReadOnly = True
        Me.colTipoPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colSatelites
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Blue
        Me.colSatelites.DefaultCellStyle = DataGridViewCellStyle11
        Me.colSatelites.HeaderText = "Nº Satélites"
        Me.colSatelites.Name = "colSatelites"
        Me.colSatelites.ReadOnly = True
        Me.colSatelites.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colSatelites.Width = 85
        '
        'colPrecisionH
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Blue
        Me.colPrecisionH.DefaultCellStyle = DataGridViewCellStyle13
        Me.colPrecisionH.HeaderText = "Precisión H."
        Me.colPrecisionH.Name = "colPrecisionH"
        Me.colPrecisionH.ReadOnly = True
        Me.colPrecisionH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPrecisionH.Width = 75
        '
        'colPrecisionV
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Blue
        Me.colPrecisionV.DefaultCellStyle = DataGridViewCellStyle14
        Me.colPrecisionV.HeaderText = "Precisión V."
        Me.colPrecisionV.Name = "colPrecisionV"
        Me.colPrecisionV.ReadOnly = True
        Me.colPrecisionV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPrecisionV.Width = 75
        '
        'colPDOP
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Blue
        Me.colPDOP.DefaultCellStyle = DataGridViewCellStyle15
        Me.colPDOP.HeaderText = "PDOP"
        Me.colPDOP.Name = "colPDOP"
        Me.colPDOP.ReadOnly = True
        Me.colPDOP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPDOP.Width = 50
        '
        'Formpuntos_GPS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1019, 498)
        Me.Controls.Add(Me.puntosDescar)
        Me.Controls.Add(Me.puntosAcep)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formpuntos_GPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Puntos  GPS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Numeric1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAutonomo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDGPS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckFlot As System.Windows.Forms.CheckBox
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents CheckPrecision As System.Windows.Forms.CheckBox
    Friend WithEvents Numeric1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Checkminsat As System.Windows.Forms.CheckBox
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NumericV As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericH As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents puntosAcep As System.Windows.Forms.Label
    Friend WithEvents puntosDescar As System.Windows.Forms.Label
    Friend WithEvents colFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHora As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNombre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLatitud As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLongitud As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCotaElip As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAlturaAntena As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCodigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBaseRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTipoPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSatelites As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecisionH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecisionV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPDOP As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
