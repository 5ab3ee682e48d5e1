<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCalGeo_7param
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.Colum5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OK = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nada2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grupo2 = New System.Windows.Forms.GroupBox()
        Me.eligegen = New System.Windows.Forms.Button()
        Me.nomfichsale = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.generar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.grupo1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.textSde = New System.Windows.Forms.Label()
        Me.textRotZde = New System.Windows.Forms.Label()
        Me.textRotYde = New System.Windows.Forms.Label()
        Me.textRotXde = New System.Windows.Forms.Label()
        Me.textZde = New System.Windows.Forms.Label()
        Me.textYde = New System.Windows.Forms.Label()
        Me.textXde = New System.Windows.Forms.Label()
        Me.grupo3 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.textdesviacion = New System.Windows.Forms.Label()
        Me.dialogosal = New System.Windows.Forms.SaveFileDialog()
        Me.grupo4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.textSa = New System.Windows.Forms.Label()
        Me.textRotZa = New System.Windows.Forms.Label()
        Me.textRotYa = New System.Windows.Forms.Label()
        Me.textRotXa = New System.Windows.Forms.Label()
        Me.textZa = New System.Windows.Forms.Label()
        Me.textYa = New System.Windows.Forms.Label()
        Me.textXa = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.recalcular = New System.Windows.Forms.Button()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grupo2.SuspendLayout()
        Me.grupo1.SuspendLayout()
        Me.grupo3.SuspendLayout()
        Me.grupo4.SuspendLayout()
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
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Datagrid1.ColumnHeadersHeight = 40
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum5, Me.OK, Me.Colum3, Me.Colum2, Me.Colum6, Me.Colum9, Me.Colum7, Me.Colum4, Me.Colum8, Me.nada2, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column9, Me.Column8})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Datagrid1.Location = New System.Drawing.Point(23, 222)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(843, 163)
        Me.Datagrid1.TabIndex = 10
        '
        'Colum5
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colum5.HeaderText = "nº punto"
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 50
        '
        'OK
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle13.NullValue = False
        Me.OK.DefaultCellStyle = DataGridViewCellStyle13
        Me.OK.HeaderText = "OK"
        Me.OK.Name = "OK"
        Me.OK.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OK.Width = 30
        '
        'Colum3
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle17
        Me.Colum3.HeaderText = "Global     X(m)"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum3.Width = 90
        '
        'Colum2
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.NullValue = Nothing
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle18
        Me.Colum2.HeaderText = "Global     Y(m)"
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 90
        '
        'Colum6
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle7
        Me.Colum6.HeaderText = "Global     Z(m)"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 90
        '
        'Colum9
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Colum9.DefaultCellStyle = DataGridViewCellStyle8
        Me.Colum9.HeaderText = "nada1"
        Me.Colum9.Name = "Colum9"
        Me.Colum9.ReadOnly = True
        Me.Colum9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Colum9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum9.Width = 7
        '
        'Colum7
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle9
        Me.Colum7.HeaderText = "Local     x(m)"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 90
        '
        'Colum4
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum4.DefaultCellStyle = DataGridViewCellStyle10
        Me.Colum4.HeaderText = "Local     y(m)"
        Me.Colum4.Name = "Colum4"
        Me.Colum4.ReadOnly = True
        Me.Colum4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum4.Width = 90
        '
        'Colum8
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum8.DefaultCellStyle = DataGridViewCellStyle11
        Me.Colum8.HeaderText = "Local     z(m)"
        Me.Colum8.Name = "Colum8"
        Me.Colum8.ReadOnly = True
        Me.Colum8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum8.Width = 90
        '
        'nada2
        '
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.nada2.DefaultCellStyle = DataGridViewCellStyle12
        Me.nada2.HeaderText = "nada2"
        Me.nada2.Name = "nada2"
        Me.nada2.ReadOnly = True
        Me.nada2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.nada2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.nada2.Width = 7
        '
        'Column1
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle14
        Me.Column1.HeaderText = "Calculada X(m)"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 90
        '
        'Column2
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle15
        Me.Column2.HeaderText = "Calculada Y(m)"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 90
        '
        'Column3
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle16
        Me.Column3.HeaderText = "Calculada Z(m)"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 90
        '
        'Column4
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle19
        Me.Column4.HeaderText = "nada3"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 7
        '
        'Column5
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle20
        Me.Column5.HeaderText = "Residuos Vx(m)"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 60
        '
        'Column6
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle21
        Me.Column6.HeaderText = "Residuos Vy(m)"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 60
        '
        'Column7
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle22
        Me.Column7.HeaderText = "Residuos Vz(m)"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 60
        '
        'Column9
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column9.HeaderText = "nada4"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 7
        '
        'Column8
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column8.HeaderText = "TOTAL(m)"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 60
        '
        'grupo2
        '
        Me.grupo2.BackColor = System.Drawing.Color.Transparent
        Me.grupo2.Controls.Add(Me.eligegen)
        Me.grupo2.Controls.Add(Me.nomfichsale)
        Me.grupo2.Controls.Add(Me.Label14)
        Me.grupo2.Controls.Add(Me.generar)
        Me.grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo2.ForeColor = System.Drawing.Color.White
        Me.grupo2.Location = New System.Drawing.Point(23, 399)
        Me.grupo2.Name = "grupo2"
        Me.grupo2.Size = New System.Drawing.Size(594, 82)
        Me.grupo2.TabIndex = 11
        Me.grupo2.TabStop = False
        Me.grupo2.Text = "  Generar archivo :  "
        '
        'eligegen
        '
        Me.eligegen.BackColor = System.Drawing.Color.Transparent
        Me.eligegen.BackgroundImage = My.Resources.carpeta_11
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(430, 34)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 59
        Me.eligegen.TabStop = False
        Me.eligegen.UseVisualStyleBackColor = False
        '
        'nomfichsale
        '
        Me.nomfichsale.AutoEllipsis = True
        Me.nomfichsale.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichsale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichsale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichsale.ForeColor = System.Drawing.Color.Blue
        Me.nomfichsale.Location = New System.Drawing.Point(86, 34)
        Me.nomfichsale.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichsale.Name = "nomfichsale"
        Me.nomfichsale.Size = New System.Drawing.Size(336, 22)
        Me.nomfichsale.TabIndex = 60
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 13)
        Me.Label14.TabIndex = 61
        Me.Label14.Text = "Nombre  :"
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = My.Resources.boto_1
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(483, 36)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(90, 23)
        Me.generar.TabIndex = 58
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'salir
        '
        Me.salir.BackColor = System.Drawing.Color.Transparent
        Me.salir.BackgroundImage = My.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(776, 463)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 12
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'grupo1
        '
        Me.grupo1.BackColor = System.Drawing.Color.Transparent
        Me.grupo1.Controls.Add(Me.Label7)
        Me.grupo1.Controls.Add(Me.Label6)
        Me.grupo1.Controls.Add(Me.Label5)
        Me.grupo1.Controls.Add(Me.Label4)
        Me.grupo1.Controls.Add(Me.Label3)
        Me.grupo1.Controls.Add(Me.Label2)
        Me.grupo1.Controls.Add(Me.Label1)
        Me.grupo1.Controls.Add(Me.textSde)
        Me.grupo1.Controls.Add(Me.textRotZde)
        Me.grupo1.Controls.Add(Me.textRotYde)
        Me.grupo1.Controls.Add(Me.textRotXde)
        Me.grupo1.Controls.Add(Me.textZde)
        Me.grupo1.Controls.Add(Me.textYde)
        Me.grupo1.Controls.Add(Me.textXde)
        Me.grupo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo1.ForeColor = System.Drawing.Color.White
        Me.grupo1.Location = New System.Drawing.Point(23, 34)
        Me.grupo1.Name = "grupo1"
        Me.grupo1.Size = New System.Drawing.Size(843, 84)
        Me.grupo1.TabIndex = 13
        Me.grupo1.TabStop = False
        Me.grupo1.Text = "  De WGS84  "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(745, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "S (ppm)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(629, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Rot Z ("")"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(512, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Rot Y ("")"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(394, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Rot X ("")"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(295, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Z (m)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(182, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Y (m)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(63, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "X (m)"
        '
        'textSde
        '
        Me.textSde.BackColor = System.Drawing.Color.White
        Me.textSde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textSde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textSde.ForeColor = System.Drawing.Color.Blue
        Me.textSde.Location = New System.Drawing.Point(716, 49)
        Me.textSde.Name = "textSde"
        Me.textSde.Size = New System.Drawing.Size(111, 23)
        Me.textSde.TabIndex = 6
        Me.textSde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotZde
        '
        Me.textRotZde.BackColor = System.Drawing.Color.White
        Me.textRotZde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotZde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotZde.ForeColor = System.Drawing.Color.Blue
        Me.textRotZde.Location = New System.Drawing.Point(599, 49)
        Me.textRotZde.Name = "textRotZde"
        Me.textRotZde.Size = New System.Drawing.Size(111, 23)
        Me.textRotZde.TabIndex = 5
        Me.textRotZde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotYde
        '
        Me.textRotYde.BackColor = System.Drawing.Color.White
        Me.textRotYde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotYde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotYde.ForeColor = System.Drawing.Color.Blue
        Me.textRotYde.Location = New System.Drawing.Point(482, 49)
        Me.textRotYde.Name = "textRotYde"
        Me.textRotYde.Size = New System.Drawing.Size(111, 23)
        Me.textRotYde.TabIndex = 4
        Me.textRotYde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotXde
        '
        Me.textRotXde.BackColor = System.Drawing.Color.White
        Me.textRotXde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotXde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotXde.ForeColor = System.Drawing.Color.Blue
        Me.textRotXde.Location = New System.Drawing.Point(365, 49)
        Me.textRotXde.Name = "textRotXde"
        Me.textRotXde.Size = New System.Drawing.Size(111, 23)
        Me.textRotXde.TabIndex = 3
        Me.textRotXde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textZde
        '
        Me.textZde.BackColor = System.Drawing.Color.White
        Me.textZde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textZde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZde.ForeColor = System.Drawing.Color.Blue
        Me.textZde.Location = New System.Drawing.Point(248, 49)
        Me.textZde.Name = "textZde"
        Me.textZde.Size = New System.Drawing.Size(111, 23)
        Me.textZde.TabIndex = 2
        Me.textZde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textYde
        '
        Me.textYde.BackColor = System.Drawing.Color.White
        Me.textYde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textYde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textYde.ForeColor = System.Drawing.Color.Blue
        Me.textYde.Location = New System.Drawing.Point(131, 49)
        Me.textYde.Name = "textYde"
        Me.textYde.Size = New System.Drawing.Size(111, 23)
        Me.textYde.TabIndex = 1
        Me.textYde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textXde
        '
        Me.textXde.BackColor = System.Drawing.Color.White
        Me.textXde.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textXde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXde.ForeColor = System.Drawing.Color.Blue
        Me.textXde.Location = New System.Drawing.Point(14, 49)
        Me.textXde.Name = "textXde"
        Me.textXde.Size = New System.Drawing.Size(111, 23)
        Me.textXde.TabIndex = 0
        Me.textXde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grupo3
        '
        Me.grupo3.BackColor = System.Drawing.Color.Transparent
        Me.grupo3.Controls.Add(Me.Label17)
        Me.grupo3.Controls.Add(Me.Label9)
        Me.grupo3.Controls.Add(Me.textdesviacion)
        Me.grupo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo3.ForeColor = System.Drawing.Color.White
        Me.grupo3.Location = New System.Drawing.Point(650, 399)
        Me.grupo3.Name = "grupo3"
        Me.grupo3.Size = New System.Drawing.Size(216, 53)
        Me.grupo3.TabIndex = 14
        Me.grupo3.TabStop = False
        Me.grupo3.Text = "  Desviación Media :  "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(190, 26)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 13)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "(m)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Em = +/-"
        '
        'textdesviacion
        '
        Me.textdesviacion.BackColor = System.Drawing.Color.White
        Me.textdesviacion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textdesviacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textdesviacion.ForeColor = System.Drawing.Color.Blue
        Me.textdesviacion.Location = New System.Drawing.Point(80, 21)
        Me.textdesviacion.Name = "textdesviacion"
        Me.textdesviacion.Size = New System.Drawing.Size(104, 23)
        Me.textdesviacion.TabIndex = 7
        Me.textdesviacion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grupo4
        '
        Me.grupo4.BackColor = System.Drawing.Color.Transparent
        Me.grupo4.Controls.Add(Me.Label8)
        Me.grupo4.Controls.Add(Me.Label10)
        Me.grupo4.Controls.Add(Me.Label11)
        Me.grupo4.Controls.Add(Me.Label12)
        Me.grupo4.Controls.Add(Me.Label13)
        Me.grupo4.Controls.Add(Me.Label15)
        Me.grupo4.Controls.Add(Me.Label16)
        Me.grupo4.Controls.Add(Me.textSa)
        Me.grupo4.Controls.Add(Me.textRotZa)
        Me.grupo4.Controls.Add(Me.textRotYa)
        Me.grupo4.Controls.Add(Me.textRotXa)
        Me.grupo4.Controls.Add(Me.textZa)
        Me.grupo4.Controls.Add(Me.textYa)
        Me.grupo4.Controls.Add(Me.textXa)
        Me.grupo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupo4.ForeColor = System.Drawing.Color.White
        Me.grupo4.Location = New System.Drawing.Point(22, 124)
        Me.grupo4.Name = "grupo4"
        Me.grupo4.Size = New System.Drawing.Size(843, 84)
        Me.grupo4.TabIndex = 15
        Me.grupo4.TabStop = False
        Me.grupo4.Text = "  A WGS84  "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(746, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "S (ppm)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(629, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Rot Z ("")"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(512, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Rot Y ("")"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(394, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Rot X ("")"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(295, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Z (m)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(182, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(36, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Y (m)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(63, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "X (m)"
        '
        'textSa
        '
        Me.textSa.BackColor = System.Drawing.Color.White
        Me.textSa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textSa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textSa.ForeColor = System.Drawing.Color.Blue
        Me.textSa.Location = New System.Drawing.Point(716, 49)
        Me.textSa.Name = "textSa"
        Me.textSa.Size = New System.Drawing.Size(111, 23)
        Me.textSa.TabIndex = 6
        Me.textSa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotZa
        '
        Me.textRotZa.BackColor = System.Drawing.Color.White
        Me.textRotZa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotZa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotZa.ForeColor = System.Drawing.Color.Blue
        Me.textRotZa.Location = New System.Drawing.Point(599, 49)
        Me.textRotZa.Name = "textRotZa"
        Me.textRotZa.Size = New System.Drawing.Size(111, 23)
        Me.textRotZa.TabIndex = 5
        Me.textRotZa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotYa
        '
        Me.textRotYa.BackColor = System.Drawing.Color.White
        Me.textRotYa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotYa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotYa.ForeColor = System.Drawing.Color.Blue
        Me.textRotYa.Location = New System.Drawing.Point(482, 49)
        Me.textRotYa.Name = "textRotYa"
        Me.textRotYa.Size = New System.Drawing.Size(111, 23)
        Me.textRotYa.TabIndex = 4
        Me.textRotYa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textRotXa
        '
        Me.textRotXa.BackColor = System.Drawing.Color.White
        Me.textRotXa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textRotXa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textRotXa.ForeColor = System.Drawing.Color.Blue
        Me.textRotXa.Location = New System.Drawing.Point(365, 49)
        Me.textRotXa.Name = "textRotXa"
        Me.textRotXa.Size = New System.Drawing.Size(111, 23)
        Me.textRotXa.TabIndex = 3
        Me.textRotXa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textZa
        '
        Me.textZa.BackColor = System.Drawing.Color.White
        Me.textZa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textZa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZa.ForeColor = System.Drawing.Color.Blue
        Me.textZa.Location = New System.Drawing.Point(248, 49)
        Me.textZa.Name = "textZa"
        Me.textZa.Size = New System.Drawing.Size(111, 23)
        Me.textZa.TabIndex = 2
        Me.textZa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textYa
        '
        Me.textYa.BackColor = System.Drawing.Color.White
        Me.textYa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textYa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textYa.ForeColor = System.Drawing.Color.Blue
        Me.textYa.Location = New System.Drawing.Point(131, 49)
        Me.textYa.Name = "textYa"
        Me.textYa.Size = New System.Drawing.Size(111, 23)
        Me.textYa.TabIndex = 1
        Me.textYa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textXa
        '
        Me.textXa.BackColor = System.Drawing.Color.White
        Me.textXa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textXa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textXa.ForeColor = System.Drawing.Color.Blue
        Me.textXa.Location = New System.Drawing.Point(14, 49)
        Me.textXa.Name = "textXa"
        Me.textXa.Size = New System.Drawing.Size(111, 23)
        Me.textXa.TabIndex = 0
        Me.textXa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(768, 15)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(92, 18)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Bursa Wolf"
        '
        'recalcular
        '
        Me.recalcular.BackColor = System.Drawing.Color.Transparent
        Me.recalcular.BackgroundImage = My.Resources.boto_3
        Me.recalcular.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.recalcular.Cursor = System.Windows.Forms.Cursors.Hand
        Me.recalcular.FlatAppearance.BorderSize = 0
        Me.recalcular.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.recalcular.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.recalcular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.recalcular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.recalcular.ForeColor = System.Drawing.Color.White
        Me.recalcular.Location = New System.Drawing.Point(650, 463)
        Me.recalcular.Margin = New System.Windows.Forms.Padding(4)
        Me.recalcular.Name = "recalcular"
        Me.recalcular.Size = New System.Drawing.Size(90, 23)
        Me.recalcular.TabIndex = 17
        Me.recalcular.Text = "Recalcular"
        Me.recalcular.UseVisualStyleBackColor = False
        '
        'FormCalGeo_7param
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(885, 499)
        Me.Controls.Add(Me.recalcular)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.grupo4)
        Me.Controls.Add(Me.grupo3)
        Me.Controls.Add(Me.grupo1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.grupo2)
        Me.Controls.Add(Me.Datagrid1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormCalGeo_7param"
        Me.Text = "Resultado del Calculo 7 parámetros"
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grupo2.ResumeLayout(False)
        Me.grupo2.PerformLayout()
        Me.grupo1.ResumeLayout(False)
        Me.grupo1.PerformLayout()
        Me.grupo3.ResumeLayout(False)
        Me.grupo3.PerformLayout()
        Me.grupo4.ResumeLayout(False)
        Me.grupo4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents grupo2 As System.Windows.Forms.GroupBox
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents nomfichsale As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents grupo1 As System.Windows.Forms.GroupBox
    Friend WithEvents textRotYde As System.Windows.Forms.Label
    Friend WithEvents textRotXde As System.Windows.Forms.Label
    Friend WithEvents textZde As System.Windows.Forms.Label
    Friend WithEvents textYde As System.Windows.Forms.Label
    Friend WithEvents textXde As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textSde As System.Windows.Forms.Label
    Friend WithEvents textRotZde As System.Windows.Forms.Label
    Friend WithEvents grupo3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents textdesviacion As System.Windows.Forms.Label
    Friend WithEvents dialogosal As System.Windows.Forms.SaveFileDialog
    Friend WithEvents grupo4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents textSa As System.Windows.Forms.Label
    Friend WithEvents textRotZa As System.Windows.Forms.Label
    Friend WithEvents textRotYa As System.Windows.Forms.Label
    Friend WithEvents textRotXa As System.Windows.Forms.Label
    Friend WithEvents textZa As System.Windows.Forms.Label
    Friend WithEvents textYa As System.Windows.Forms.Label
    Friend WithEvents textXa As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Colum5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OK As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Colum3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nada2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents recalcular As System.Windows.Forms.Button
End Class
