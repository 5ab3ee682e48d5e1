<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formregreori
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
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
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.salir = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.eligefichdesvia = New System.Windows.Forms.Button()
        Me.nomdesviacion = New System.Windows.Forms.Label()
        Me.generar = New System.Windows.Forms.Button()
        Me.dialogosalvadesviacion = New System.Windows.Forms.SaveFileDialog()
        Me.progreso2 = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.contreitera = New System.Windows.Forms.Button()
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
        Me.col10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGrid2 = New System.Windows.Forms.DataGridView()
        Me.Punto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.opdecimal3 = New System.Windows.Forms.RadioButton()
        Me.opdecimal4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.eligefichcompara = New System.Windows.Forms.Button()
        Me.nomcompara = New System.Windows.Forms.Label()
        Me.generarcompara = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dialogosalvacompara = New System.Windows.Forms.SaveFileDialog()
        Me.Frame1.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.salir.Location = New System.Drawing.Point(710, 269)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 26
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.eligefichdesvia)
        Me.Frame1.Controls.Add(Me.nomdesviacion)
        Me.Frame1.Controls.Add(Me.generar)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.White
        Me.Frame1.Location = New System.Drawing.Point(28, 239)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(487, 57)
        Me.Frame1.TabIndex = 35
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Nombre del fichero para exportar :"
        '
        'eligefichdesvia
        '
        Me.eligefichdesvia.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichdesvia.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligefichdesvia.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichdesvia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichdesvia.FlatAppearance.BorderSize = 0
        Me.eligefichdesvia.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichdesvia.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichdesvia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichdesvia.Location = New System.Drawing.Point(331, 23)
        Me.eligefichdesvia.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichdesvia.Name = "eligefichdesvia"
        Me.eligefichdesvia.Size = New System.Drawing.Size(32, 25)
        Me.eligefichdesvia.TabIndex = 36
        '
        'nomdesviacion
        '
        Me.nomdesviacion.AutoEllipsis = True
        Me.nomdesviacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomdesviacion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomdesviacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomdesviacion.ForeColor = System.Drawing.Color.Blue
        Me.nomdesviacion.Location = New System.Drawing.Point(16, 26)
        Me.nomdesviacion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomdesviacion.Name = "nomdesviacion"
        Me.nomdesviacion.Size = New System.Drawing.Size(307, 22)
        Me.nomdesviacion.TabIndex = 18
        '
        'generar
        '
        Me.generar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.Enabled = False
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Location = New System.Drawing.Point(379, 27)
        Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 24
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = True
        '
        'progreso2
        '
        Me.progreso2.Location = New System.Drawing.Point(576, 239)
        Me.progreso2.Name = "progreso2"
        Me.progreso2.Size = New System.Drawing.Size(273, 22)
        Me.progreso2.TabIndex = 36
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(831, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 85
        '
        'contreitera
        '
        Me.contreitera.BackColor = System.Drawing.Color.Transparent
        Me.contreitera.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.contreitera.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.contreitera.Cursor = System.Windows.Forms.Cursors.Hand
        Me.contreitera.Enabled = False
        Me.contreitera.FlatAppearance.BorderSize = 0
        Me.contreitera.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.contreitera.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.contreitera.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.contreitera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.contreitera.ForeColor = System.Drawing.Color.White
        Me.contreitera.Location = New System.Drawing.Point(676, 273)
        Me.contreitera.Name = "contreitera"
        Me.contreitera.Size = New System.Drawing.Size(149, 23)
        Me.contreitera.TabIndex = 86
        Me.contreitera.Text = "eje de regresión"
        Me.contreitera.UseVisualStyleBackColor = False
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
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Datagrid1.ColumnHeadersHeight = 22
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum2, Me.Colum5, Me.Colum6, Me.Colum4, Me.Colum7, Me.Colum8, Me.Colum9, Me.Colum3, Me.Comentario, Me.col10, Me.col11})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Datagrid1.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Datagrid1.Location = New System.Drawing.Point(28, 26)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.Datagrid1.Size = New System.Drawing.Size(818, 207)
        Me.Datagrid1.TabIndex = 87
        '
        'Colum2
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.NullValue = Nothing
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle15
        Me.Colum2.HeaderText = "Nombre"
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 60
        '
        'Colum5
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle16
        Me.Colum5.HeaderText = "PK"
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 70
        '
        'Colum6
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle17
        Me.Colum6.HeaderText = "Coord.X"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 90
        '
        'Colum4
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum4.DefaultCellStyle = DataGridViewCellStyle18
        Me.Colum4.HeaderText = "Coord.Y"
        Me.Colum4.Name = "Colum4"
        Me.Colum4.ReadOnly = True
        Me.Colum4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum4.Width = 90
        '
        'Colum7
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle19
        Me.Colum7.HeaderText = "Acimut"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 60
        '
        'Colum8
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum8.DefaultCellStyle = DataGridViewCellStyle20
        Me.Colum8.HeaderText = "Radio"
        Me.Colum8.Name = "Colum8"
        Me.Colum8.ReadOnly = True
        Me.Colum8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum8.Width = 80
        '
        'Colum9
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum9.DefaultCellStyle = DataGridViewCellStyle21
        Me.Colum9.HeaderText = "Param."
        Me.Colum9.Name = "Colum9"
        Me.Colum9.ReadOnly = True
        Me.Colum9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum9.Width = 80
        '
        'Colum3
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle22
        Me.Colum3.HeaderText = "Tipo"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum3.Width = 40
        '
        'Comentario
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Comentario.DefaultCellStyle = DataGridViewCellStyle23
        Me.Comentario.HeaderText = "Distancia"
        Me.Comentario.Name = "Comentario"
        Me.Comentario.ReadOnly = True
        Me.Comentario.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Comentario.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Comentario.Width = 60
        '
        'col10
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.col10.DefaultCellStyle = DataGridViewCellStyle24
        Me.col10.HeaderText = "Desv.Típica"
        Me.col10.Name = "col10"
        Me.col10.ReadOnly = True
        Me.col10.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col10.Width = 80
        '
        'col11
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col11.DefaultCellStyle = DataGridViewCellStyle25
        Me.col11.HeaderText = "Modelo"
        Me.col11.Name = "col11"
        Me.col11.ReadOnly = True
        Me.col11.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col11.Width = 50
        '
        'DataGrid2
        '
        Me.DataGrid2.AllowUserToAddRows = False
        Me.DataGrid2.AllowUserToDeleteRows = False
        Me.DataGrid2.AllowUserToResizeColumns = False
        Me.DataGrid2.AllowUserToResizeRows = False
        Me.DataGrid2.BackgroundColor = System.Drawing.Color.White
        Me.DataGrid2.CausesValidation = False
        Me.DataGrid2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGrid2.ColumnHeadersHeight = 22
        Me.DataGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGrid2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Punto, Me.DataGridViewTextBoxColumn1, Me.Column4, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.Column1, Me.DataGridViewTextBoxColumn7, Me.Column2, Me.Column5, Me.Column3, Me.Column6})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGrid2.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGrid2.Location = New System.Drawing.Point(14, 14)
        Me.DataGrid2.MultiSelect = False
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGrid2.RowHeadersVisible = False
        Me.DataGrid2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGrid2.RowTemplate.Height = 18
        Me.DataGrid2.RowTemplate.ReadOnly = True
        Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid2.ShowCellToolTips = False
        Me.DataGrid2.Size = New System.Drawing.Size(781, 207)
        Me.DataGrid2.TabIndex = 88
        '
        'Punto
        '
        Me.Punto.Frozen = True
        Me.Punto.HeaderText = "P.K."
        Me.Punto.Name = "Punto"
        Me.Punto.ReadOnly = True
        Me.Punto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Punto.Width = 80
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.NullValue = Nothing
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Elemento"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 70
        '
        'Column4
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column4.Frozen = True
        Me.Column4.HeaderText = "Nºpuntos"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 70
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Maroon
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Red
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn2.Frozen = True
        Me.DataGridViewTextBoxColumn2.HeaderText = "Módulo 2"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 90
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn3.HeaderText = "Op. rectas_1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn4.HeaderText = "It. clotoides_1"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn5.HeaderText = "Itera. arcos_1"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle13
        Me.Column1.HeaderText = "Op. rectas_2"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTextBoxColumn7.HeaderText = "It. clotoides_2"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle26
        Me.Column2.HeaderText = "Itera. arcos_2"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle27
        Me.Column5.HeaderText = "Op. rectas_3"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle28
        Me.Column3.HeaderText = "It.clotoides_3"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle29
        Me.Column6.HeaderText = "Itera. arcos_3"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'opdecimal3
        '
        Me.opdecimal3.AutoSize = True
        Me.opdecimal3.Checked = True
        Me.opdecimal3.Location = New System.Drawing.Point(19, 25)
        Me.opdecimal3.Name = "opdecimal3"
        Me.opdecimal3.Size = New System.Drawing.Size(36, 17)
        Me.opdecimal3.TabIndex = 87
        Me.opdecimal3.TabStop = True
        Me.opdecimal3.Text = "3 "
        Me.opdecimal3.UseVisualStyleBackColor = True
        '
        'opdecimal4
        '
        Me.opdecimal4.AutoSize = True
        Me.opdecimal4.Location = New System.Drawing.Point(61, 26)
        Me.opdecimal4.Name = "opdecimal4"
        Me.opdecimal4.Size = New System.Drawing.Size(32, 17)
        Me.opdecimal4.TabIndex = 88
        Me.opdecimal4.Text = "4"
        Me.opdecimal4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.eligefichcompara)
        Me.GroupBox2.Controls.Add(Me.nomcompara)
        Me.GroupBox2.Controls.Add(Me.generarcompara)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(14, 242)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(487, 57)
        Me.GroupBox2.TabIndex = 89
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Nombre del fichero de iteraciones para exportar :"
        '
        'eligefichcompara
        '
        Me.eligefichcompara.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichcompara.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_3
        Me.eligefichcompara.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichcompara.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichcompara.FlatAppearance.BorderSize = 0
        Me.eligefichcompara.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichcompara.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichcompara.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichcompara.Location = New System.Drawing.Point(331, 23)
        Me.eligefichcompara.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichcompara.Name = "eligefichcompara"
        Me.eligefichcompara.Size = New System.Drawing.Size(32, 25)
        Me.eligefichcompara.TabIndex = 36
        '
        'nomcompara
        '
        Me.nomcompara.AutoEllipsis = True
        Me.nomcompara.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcompara.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcompara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcompara.ForeColor = System.Drawing.Color.Blue
        Me.nomcompara.Location = New System.Drawing.Point(16, 26)
        Me.nomcompara.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcompara.Name = "nomcompara"
        Me.nomcompara.Size = New System.Drawing.Size(307, 22)
        Me.nomcompara.TabIndex = 18
        '
        'generarcompara
        '
        Me.generarcompara.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.generarcompara.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generarcompara.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generarcompara.Enabled = False
        Me.generarcompara.FlatAppearance.BorderSize = 0
        Me.generarcompara.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generarcompara.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generarcompara.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generarcompara.Location = New System.Drawing.Point(379, 27)
        Me.generarcompara.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generarcompara.Name = "generarcompara"
        Me.generarcompara.Size = New System.Drawing.Size(85, 23)
        Me.generarcompara.TabIndex = 24
        Me.generarcompara.Text = "Generar"
        Me.generarcompara.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.DataGrid2)
        Me.Panel2.Controls.Add(Me.salir)
        Me.Panel2.Location = New System.Drawing.Point(28, 316)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(821, 319)
        Me.Panel2.TabIndex = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opdecimal3)
        Me.GroupBox1.Controls.Add(Me.opdecimal4)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(518, 242)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(106, 57)
        Me.GroupBox1.TabIndex = 90
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "decimales :"
        '
        'Formregreori
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(869, 652)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.contreitera)
        Me.Controls.Add(Me.progreso2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formregreori"
        Me.Text = "Proyección - Puntos originales"
        Me.Frame1.ResumeLayout(False)
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents eligefichdesvia As System.Windows.Forms.Button
    Friend WithEvents nomdesviacion As System.Windows.Forms.Label
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents dialogosalvadesviacion As System.Windows.Forms.SaveFileDialog
    Friend WithEvents progreso2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents contreitera As System.Windows.Forms.Button
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Colum2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Comentario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents opdecimal3 As System.Windows.Forms.RadioButton
    Friend WithEvents opdecimal4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents eligefichcompara As System.Windows.Forms.Button
    Friend WithEvents nomcompara As System.Windows.Forms.Label
    Friend WithEvents generarcompara As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dialogosalvacompara As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Punto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
