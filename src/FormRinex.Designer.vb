<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRinex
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
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Grup1 = New System.Windows.Forms.GroupBox()
        Me.indicaNumSelec = New System.Windows.Forms.Label()
        Me.desmarcarTodos = New System.Windows.Forms.Button()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.marcarTodos = New System.Windows.Forms.Button()
        Me.eligeOrigen = New System.Windows.Forms.Button()
        Me.carpetaorigen = New System.Windows.Forms.Label()
        Me.Grup2 = New System.Windows.Forms.GroupBox()
        Me.DataGrid2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.carpetadestino = New System.Windows.Forms.Label()
        Me.eligeDesti = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.salir = New System.Windows.Forms.Button()
        Me.FolderDialog2 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Convertir = New System.Windows.Forms.Button()
        Me.procesos = New System.Windows.Forms.Label()
        Me.Progress1 = New System.Windows.Forms.ProgressBar()
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grup1.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grup2.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grup1
        '
        Me.Grup1.Controls.Add(Me.indicaNumSelec)
        Me.Grup1.Controls.Add(Me.desmarcarTodos)
        Me.Grup1.Controls.Add(Me.Datagrid1)
        Me.Grup1.Controls.Add(Me.marcarTodos)
        Me.Grup1.Controls.Add(Me.eligeOrigen)
        Me.Grup1.Controls.Add(Me.carpetaorigen)
        Me.Grup1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grup1.ForeColor = System.Drawing.Color.White
        Me.Grup1.Location = New System.Drawing.Point(29, 22)
        Me.Grup1.Name = "Grup1"
        Me.Grup1.Size = New System.Drawing.Size(366, 365)
        Me.Grup1.TabIndex = 0
        Me.Grup1.TabStop = False
        Me.Grup1.Text = "  Origen  "
        '
        'indicaNumSelec
        '
        Me.indicaNumSelec.AutoSize = True
        Me.indicaNumSelec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.indicaNumSelec.ForeColor = System.Drawing.Color.White
        Me.indicaNumSelec.Location = New System.Drawing.Point(25, 338)
        Me.indicaNumSelec.Name = "indicaNumSelec"
        Me.indicaNumSelec.Size = New System.Drawing.Size(190, 13)
        Me.indicaNumSelec.TabIndex = 38
        Me.indicaNumSelec.Text = "Se han seleccionado 0 ficheros."
        '
        'desmarcarTodos
        '
        Me.desmarcarTodos.BackColor = System.Drawing.Color.Transparent
        Me.desmarcarTodos.BackgroundImage = My.Resources.Resources.boto_1
        Me.desmarcarTodos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desmarcarTodos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desmarcarTodos.FlatAppearance.BorderSize = 0
        Me.desmarcarTodos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.desmarcarTodos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.desmarcarTodos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desmarcarTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.desmarcarTodos.ForeColor = System.Drawing.Color.White
        Me.desmarcarTodos.Location = New System.Drawing.Point(206, 73)
        Me.desmarcarTodos.Margin = New System.Windows.Forms.Padding(4)
        Me.desmarcarTodos.Name = "desmarcarTodos"
        Me.desmarcarTodos.Size = New System.Drawing.Size(135, 23)
        Me.desmarcarTodos.TabIndex = 21
        Me.desmarcarTodos.TabStop = False
        Me.desmarcarTodos.Text = "Desmarcar todos"
        Me.desmarcarTodos.UseVisualStyleBackColor = False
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
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.Datagrid1.ColumnHeadersHeight = 26
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum3, Me.Colum2})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle11
        Me.Datagrid1.Location = New System.Drawing.Point(28, 102)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(313, 230)
        Me.Datagrid1.TabIndex = 37
        '
        'marcarTodos
        '
        Me.marcarTodos.BackColor = System.Drawing.Color.Transparent
        Me.marcarTodos.BackgroundImage = My.Resources.Resources.boto_1
        Me.marcarTodos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.marcarTodos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.marcarTodos.FlatAppearance.BorderSize = 0
        Me.marcarTodos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.marcarTodos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.marcarTodos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.marcarTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.marcarTodos.ForeColor = System.Drawing.Color.White
        Me.marcarTodos.Location = New System.Drawing.Point(28, 73)
        Me.marcarTodos.Margin = New System.Windows.Forms.Padding(4)
        Me.marcarTodos.Name = "marcarTodos"
        Me.marcarTodos.Size = New System.Drawing.Size(135, 23)
        Me.marcarTodos.TabIndex = 20
        Me.marcarTodos.TabStop = False
        Me.marcarTodos.Text = "Marcar todos"
        Me.marcarTodos.UseVisualStyleBackColor = False
        '
        'eligeOrigen
        '
        Me.eligeOrigen.BackColor = System.Drawing.Color.Transparent
        Me.eligeOrigen.BackgroundImage = My.Resources.Resources.carpeta_11
        Me.eligeOrigen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeOrigen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeOrigen.FlatAppearance.BorderSize = 0
        Me.eligeOrigen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeOrigen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeOrigen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeOrigen.Location = New System.Drawing.Point(309, 29)
        Me.eligeOrigen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeOrigen.Name = "eligeOrigen"
        Me.eligeOrigen.Size = New System.Drawing.Size(32, 25)
        Me.eligeOrigen.TabIndex = 19
        Me.eligeOrigen.TabStop = False
        Me.eligeOrigen.UseVisualStyleBackColor = False
        '
        'carpetaorigen
        '
        Me.carpetaorigen.AutoEllipsis = True
        Me.carpetaorigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetaorigen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.carpetaorigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carpetaorigen.ForeColor = System.Drawing.Color.Blue
        Me.carpetaorigen.Location = New System.Drawing.Point(28, 29)
        Me.carpetaorigen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetaorigen.Name = "carpetaorigen"
        Me.carpetaorigen.Size = New System.Drawing.Size(273, 22)
        Me.carpetaorigen.TabIndex = 17
        '
        'Grup2
        '
        Me.Grup2.Controls.Add(Me.DataGrid2)
        Me.Grup2.Controls.Add(Me.carpetadestino)
        Me.Grup2.Controls.Add(Me.eligeDesti)
        Me.Grup2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grup2.ForeColor = System.Drawing.Color.White
        Me.Grup2.Location = New System.Drawing.Point(475, 22)
        Me.Grup2.Name = "Grup2"
        Me.Grup2.Size = New System.Drawing.Size(366, 365)
        Me.Grup2.TabIndex = 1
        Me.Grup2.TabStop = False
        Me.Grup2.Text = "  Destino  "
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
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGrid2.ColumnHeadersHeight = 26
        Me.DataGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGrid2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGrid2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGrid2.Location = New System.Drawing.Point(30, 73)
        Me.DataGrid2.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGrid2.MultiSelect = False
        Me.DataGrid2.Name = "DataGrid2"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGrid2.RowHeadersVisible = False
        Me.DataGrid2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Blue
        Me.DataGrid2.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGrid2.RowTemplate.Height = 18
        Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid2.ShowCellToolTips = False
        Me.DataGrid2.Size = New System.Drawing.Size(313, 259)
        Me.DataGrid2.TabIndex = 38
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Blue
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nombre de archivo"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.Width = 202
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Blue
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn2.HeaderText = "Tipo"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.Width = 90
        '
        'carpetadestino
        '
        Me.carpetadestino.AutoEllipsis = True
        Me.carpetadestino.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetadestino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.carpetadestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carpetadestino.ForeColor = System.Drawing.Color.Blue
        Me.carpetadestino.Location = New System.Drawing.Point(30, 29)
        Me.carpetadestino.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetadestino.Name = "carpetadestino"
        Me.carpetadestino.Size = New System.Drawing.Size(273, 22)
        Me.carpetadestino.TabIndex = 19
        '
        'eligeDesti
        '
        Me.eligeDesti.BackColor = System.Drawing.Color.Transparent
        Me.eligeDesti.BackgroundImage = My.Resources.Resources.carpeta_11
        Me.eligeDesti.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeDesti.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeDesti.FlatAppearance.BorderSize = 0
        Me.eligeDesti.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeDesti.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeDesti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeDesti.Location = New System.Drawing.Point(311, 29)
        Me.eligeDesti.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeDesti.Name = "eligeDesti"
        Me.eligeDesti.Size = New System.Drawing.Size(32, 25)
        Me.eligeDesti.TabIndex = 18
        Me.eligeDesti.TabStop = False
        Me.eligeDesti.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(752, 394)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 2
        Me.salir.TabStop = False
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Convertir
        '
        Me.Convertir.BackgroundImage = My.Resources.Resources.fletxa_dreta_1
        Me.Convertir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Convertir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Convertir.FlatAppearance.BorderSize = 0
        Me.Convertir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Convertir.Location = New System.Drawing.Point(420, 196)
        Me.Convertir.Margin = New System.Windows.Forms.Padding(4)
        Me.Convertir.Name = "Convertir"
        Me.Convertir.Size = New System.Drawing.Size(29, 27)
        Me.Convertir.TabIndex = 34
        Me.Convertir.UseVisualStyleBackColor = True
        '
        'procesos
        '
        Me.procesos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.procesos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.procesos.ForeColor = System.Drawing.Color.Blue
        Me.procesos.Location = New System.Drawing.Point(32, 398)
        Me.procesos.Name = "procesos"
        Me.procesos.Size = New System.Drawing.Size(362, 18)
        Me.procesos.TabIndex = 35
        Me.procesos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Progress1
        '
        Me.Progress1.Location = New System.Drawing.Point(475, 400)
        Me.Progress1.Maximum = 1
        Me.Progress1.Name = "Progress1"
        Me.Progress1.Size = New System.Drawing.Size(254, 15)
        Me.Progress1.Step = 1
        Me.Progress1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.Progress1.TabIndex = 36
        '
        'Colum3
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colum3.HeaderText = "Nombre de archivo"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.Width = 202
        '
        'Colum2
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle7.NullValue = Nothing
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle7
        Me.Colum2.HeaderText = "Tipo"
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.Width = 90
        '
        'FormRinex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(869, 427)
        Me.Controls.Add(Me.Progress1)
        Me.Controls.Add(Me.procesos)
        Me.Controls.Add(Me.Convertir)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.Grup2)
        Me.Controls.Add(Me.Grup1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormRinex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversión a Rinex"
        Me.Grup1.ResumeLayout(False)
        Me.Grup1.PerformLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grup2.ResumeLayout(False)
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grup1 As System.Windows.Forms.GroupBox
    Friend WithEvents Grup2 As System.Windows.Forms.GroupBox
    Friend WithEvents carpetaorigen As System.Windows.Forms.Label
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents carpetadestino As System.Windows.Forms.Label
    Friend WithEvents eligeDesti As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents eligeOrigen As System.Windows.Forms.Button
    Friend WithEvents FolderDialog2 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents desmarcarTodos As System.Windows.Forms.Button
    Friend WithEvents marcarTodos As System.Windows.Forms.Button
    Friend WithEvents Convertir As System.Windows.Forms.Button
    Friend WithEvents procesos As System.Windows.Forms.Label
    Friend WithEvents Progress1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents indicaNumSelec As System.Windows.Forms.Label
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum2 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
