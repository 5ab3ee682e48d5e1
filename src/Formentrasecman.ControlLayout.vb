Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formentrasecman))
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
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.salir = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.ComboNcalza = New System.Windows.Forms.ComboBox()
        Me.nomalzado2 = New System.Windows.Forms.Label()
        Me.eligealza = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Grup2 = New System.Windows.Forms.GroupBox()
        Me.genselec = New System.Windows.Forms.Button()
        Me.genauto = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.Colu1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Colu3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Colu4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu9 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Colu10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colu15 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Colu16 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dialogoalza = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.Tab2 = New System.Windows.Forms.TabPage()
        Me.grup2Tab2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGrid2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Datagrid2col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.datagrid2col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Datagrid2col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckPeralte = New System.Windows.Forms.CheckBox()
        Me.Grup1Tab2 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.opcion2peralte = New System.Windows.Forms.RadioButton()
        Me.opcion1peralte = New System.Windows.Forms.RadioButton()
        Me.nomplanta2 = New System.Windows.Forms.Label()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Tab3 = New System.Windows.Forms.TabPage()
        Me.añadirtalud = New System.Windows.Forms.Button()
        Me.insertartalud = New System.Windows.Forms.Button()
        Me.borrartalud = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ventatalud = New System.Windows.Forms.PictureBox()
        Me.guardarcomtalud = New System.Windows.Forms.Button()
        Me.guardartalud = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.nomtalud = New System.Windows.Forms.Label()
        Me.eligetalud = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGrid3 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tab4 = New System.Windows.Forms.TabPage()
        Me.añadircuneta = New System.Windows.Forms.Button()
        Me.insertarcuneta = New System.Windows.Forms.Button()
        Me.borrarcuneta = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ventacuneta = New System.Windows.Forms.PictureBox()
        Me.guardarcomcuneta = New System.Windows.Forms.Button()
        Me.guardarcuneta = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nomcuneta = New System.Windows.Forms.Label()
        Me.eligecuneta = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Datagrid4 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tab5 = New System.Windows.Forms.TabPage()
        Me.añadirmediana = New System.Windows.Forms.Button()
        Me.insertarmediana = New System.Windows.Forms.Button()
        Me.borrarmediana = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.guardarcommediana = New System.Windows.Forms.Button()
        Me.guardarmediana = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.nommediana = New System.Windows.Forms.Label()
        Me.eligemediana = New System.Windows.Forms.Button()
        Me.Datagrid7 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.dialogotalud = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoguarda = New System.Windows.Forms.SaveFileDialog()
        Me.dialogocuneta = New System.Windows.Forms.OpenFileDialog()
        Me.dialogomediana = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.Grup2.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.grup2Tab2.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grup1Tab2.SuspendLayout()
        Me.Tab3.SuspendLayout()
        CType(Me.ventatalud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab4.SuspendLayout()
        CType(Me.ventacuneta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Datagrid4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Datagrid7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(702, 27)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(84, 21)
        Me.salir.TabIndex = 7
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'guardar
        '
        Me.guardar.Location = New System.Drawing.Point(475, 355)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(84, 21)
        Me.guardar.TabIndex = 6
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = True
        '
        'ComboNcalza
        '
        Me.ComboNcalza.FormattingEnabled = True
        Me.ComboNcalza.Location = New System.Drawing.Point(16, 18)
        Me.ComboNcalza.Name = "ComboNcalza"
        Me.ComboNcalza.Size = New System.Drawing.Size(56, 21)
        Me.ComboNcalza.TabIndex = 9
        '
        'nomalzado2
        '
        Me.nomalzado2.AutoEllipsis = True
        Me.nomalzado2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado2.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado2.Location = New System.Drawing.Point(7, 18)
        Me.nomalzado2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado2.Name = "nomalzado2"
        Me.nomalzado2.Size = New System.Drawing.Size(155, 22)
        Me.nomalzado2.TabIndex = 20
        '
        'eligealza
        '
        Me.eligealza.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligealza.Image = CType(resources.GetObject("eligealza.Image"), System.Drawing.Image)
        Me.eligealza.Location = New System.Drawing.Point(170, 16)
        Me.eligealza.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealza.Name = "eligealza"
        Me.eligealza.Size = New System.Drawing.Size(32, 25)
        Me.eligealza.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboNcalza)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(87, 45)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nº Calzadas :"
        '
        'Grup2
        '
        Me.Grup2.Controls.Add(Me.nomalzado2)
        Me.Grup2.Controls.Add(Me.eligealza)
        Me.Grup2.Location = New System.Drawing.Point(115, 12)
        Me.Grup2.Name = "Grup2"
        Me.Grup2.Size = New System.Drawing.Size(212, 45)
        Me.Grup2.TabIndex = 23
        Me.Grup2.TabStop = False
        Me.Grup2.Text = "Nombre Alzado:"
        '
        'genselec
        '
        Me.genselec.Location = New System.Drawing.Point(387, 15)
        Me.genselec.Name = "genselec"
        Me.genselec.Size = New System.Drawing.Size(139, 21)
        Me.genselec.TabIndex = 8
        Me.genselec.Text = "Seleccionar-Editar"
        Me.genselec.UseVisualStyleBackColor = True
        '
        'genauto
        '
        Me.genauto.Location = New System.Drawing.Point(234, 15)
        Me.genauto.Name = "genauto"
        Me.genauto.Size = New System.Drawing.Size(142, 21)
        Me.genauto.TabIndex = 7
        Me.genauto.Text = "Generar Automaticamente"
        Me.genauto.UseVisualStyleBackColor = True
        '
        'aceptar
        '
        Me.aceptar.Location = New System.Drawing.Point(575, 27)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(84, 21)
        Me.aceptar.TabIndex = 25
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = True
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
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Datagrid1.ColumnHeadersHeight = 22
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colu1, Me.Colu2, Me.Colu3, Me.Colu4, Me.Colu5, Me.Colu6, Me.Colu7, Me.Colu8, Me.Colu9, Me.Colu10, Me.Colu11, Me.Colu12, Me.Colu13, Me.Colu14, Me.Colu15, Me.Colu16})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Datagrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Datagrid1.Location = New System.Drawing.Point(6, 6)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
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
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(791, 286)
        Me.Datagrid1.TabIndex = 26
        '
        'Colu1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.NullValue = Nothing
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Colu1.HeaderText = "PK"
        Me.Colu1.Name = "Colu1"
        Me.Colu1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu1.Width = 90
        '
        'Colu2
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu2.DefaultCellStyle = DataGridViewCellStyle5
        Me.Colu2.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Colu2.HeaderText = "Talud I"
        Me.Colu2.Name = "Colu2"
        Me.Colu2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Colu2.Width = 80
        '
        'Colu3
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu3.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colu3.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Colu3.HeaderText = "Cuneta I"
        Me.Colu3.Name = "Colu3"
        Me.Colu3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Colu3.Width = 80
        '
        'Colu4
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu4.DefaultCellStyle = DataGridViewCellStyle7
        Me.Colu4.HeaderText = "Berm I"
        Me.Colu4.Name = "Colu4"
        Me.Colu4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu4.Width = 60
        '
        'Colu5
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu5.DefaultCellStyle = DataGridViewCellStyle8
        Me.Colu5.HeaderText = "Arcén I"
        Me.Colu5.Name = "Colu5"
        Me.Colu5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu5.Width = 60
        '
        'Colu6
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu6.DefaultCellStyle = DataGridViewCellStyle9
        Me.Colu6.HeaderText = "Calz I"
        Me.Colu6.Name = "Colu6"
        Me.Colu6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu6.Width = 60
        '
        'Colu7
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu7.DefaultCellStyle = DataGridViewCellStyle10
        Me.Colu7.HeaderText = "Ar Int I"
        Me.Colu7.Name = "Colu7"
        Me.Colu7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu7.Width = 60
        '
        'Colu8
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu8.DefaultCellStyle = DataGridViewCellStyle11
        Me.Colu8.HeaderText = "Ber Int I"
        Me.Colu8.Name = "Colu8"
        Me.Colu8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colu8.Width = 60
        '
        'Colu9
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu9.DefaultCellStyle = DataGridViewCellStyle12
        Me.Colu9.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Colu9.HeaderText = "Mediana"
        Me.Colu9.Name = "Colu9"
        Me.Colu9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Colu9.Width = 80
        '
        'Colu10
        '
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu10.DefaultCellStyle = DataGridViewCellStyle13
        Me.Colu10.HeaderText = "Ber Int D"
        Me.Colu10.Name = "Colu10"
        Me.Colu10.Width = 60
        '
        'Colu11
        '
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu11.DefaultCellStyle = DataGridViewCellStyle14
        Me.Colu11.HeaderText = "Ar Int D"
        Me.Colu11.Name = "Colu11"
        Me.Colu11.Width = 60
        '
        'Colu12
        '
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu12.DefaultCellStyle = DataGridViewCellStyle15
        Me.Colu12.HeaderText = "Calz D"
        Me.Colu12.Name = "Colu12"
        Me.Colu12.Width = 60
        '
        'Colu13
        '
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu13.DefaultCellStyle = DataGridViewCellStyle16
        Me.Colu13.HeaderText = "Arcén D"
        Me.Colu13.Name = "Colu13"
        Me.Colu13.Width = 60
        '
        'Colu14
        '
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu14.DefaultCellStyle = DataGridViewCellStyle17
        Me.Colu14.HeaderText = "Berm D"
        Me.Colu14.Name = "Colu14"
        Me.Colu14.Width = 60
        '
        'Colu15
        '
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu15.DefaultCellStyle = DataGridViewCellStyle18
        Me.Colu15.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Colu15.HeaderText = "Cuneta D"
        Me.Colu15.Name = "Colu15"
        Me.Colu15.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Colu15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Colu15.Width = 80
        '
        'Colu16
        '
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Red
        Me.Colu16.DefaultCellStyle = DataGridViewCellStyle19
        Me.Colu16.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Colu16.HeaderText = "Talud D"
        Me.Colu16.Name = "Colu16"
        Me.Colu16.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Colu16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Colu16.Width = 80
        '
        'dialogoalza
        '
        Me.dialogoalza.CheckFileExists = False
        Me.dialogoalza.CheckPathExists = False
        Me.dialogoalza.FileName = "OpenFileDialog1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab1)
        Me.TabControl1.Controls.Add(Me.Tab2)
        Me.TabControl1.Controls.Add(Me.Tab3)
        Me.TabControl1.Controls.Add(Me.Tab4)
        Me.TabControl1.Controls.Add(Me.Tab5)
        Me.TabControl1.Location = New System.Drawing.Point(5, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(816, 425)
        Me.TabControl1.TabIndex = 53
        '
        'Tab1
        '
        Me.Tab1.BackColor = System.Drawing.Color.Transparent
        Me.Tab1.Controls.Add(Me.Datagrid1)
        Me.Tab1.Controls.Add(Me.guardar)
        Me.Tab1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab1.Size = New System.Drawing.Size(808, 399)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "Editar Sección"
        Me.Tab1.UseVisualStyleBackColor = True
        '
        'Tab2
        '
        Me.Tab2.Controls.Add(Me.grup2Tab2)
        Me.Tab2.Controls.Add(Me.Grup1Tab2)
        Me.Tab2.Controls.Add(Me.genselec)
        Me.Tab2.Controls.Add(Me.genauto)
        Me.Tab2.Location = New System.Drawing.Point(4, 22)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab2.Size = New System.Drawing.Size(808, 399)
        Me.Tab2.TabIndex = 1
        Me.Tab2.Text = "Editar Peraltes"
        Me.Tab2.UseVisualStyleBackColor = True
        '
        'grup2Tab2
        '
        Me.grup2Tab2.Controls.Add(Me.Button2)
        Me.grup2Tab2.Controls.Add(Me.Button1)
        Me.grup2Tab2.Controls.Add(Me.DataGrid2)
        Me.grup2Tab2.Controls.Add(Me.CheckPeralte)
        Me.grup2Tab2.Location = New System.Drawing.Point(22, 129)
        Me.grup2Tab2.Name = "grup2Tab2"
        Me.grup2Tab2.Size = New System.Drawing.Size(534, 164)
        Me.grup2Tab2.TabIndex = 10
        Me.grup2Tab2.TabStop = False
        Me.grup2Tab2.Text = "Seleccionar, Editar :"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(313, 83)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 21)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Cancelar"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(313, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 21)
        Me.Button1.TabIndex = 28
        Me.Button1.Text = "Guardar"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGrid2
        '
        Me.DataGrid2.AllowUserToResizeColumns = False
        Me.DataGrid2.AllowUserToResizeRows = False
        Me.DataGrid2.BackgroundColor = System.Drawing.Color.White
        Me.DataGrid2.CausesValidation = False
        Me.DataGrid2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DataGrid2.ColumnHeadersHeight = 22
        Me.DataGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGrid2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Datagrid2col1, Me.datagrid2col2, Me.Datagrid2col3})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.MistyRose
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGrid2.Location = New System.Drawing.Point(21, 32)
        Me.DataGrid2.MultiSelect = False
        Me.DataGrid2.Name = "DataGrid2"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DataGrid2.RowHeadersVisible = False
        Me.DataGrid2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGrid2.RowTemplate.Height = 18
        Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid2.ShowCellToolTips = False
        Me.DataGrid2.Size = New System.Drawing.Size(275, 121)
        Me.DataGrid2.TabIndex = 27
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.NullValue = Nothing
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle23
        Me.DataGridViewTextBoxColumn1.HeaderText = "PK"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 90
        '
        'Datagrid2col1
        '
        Me.Datagrid2col1.HeaderText = "Peralte"
        Me.Datagrid2col1.Name = "Datagrid2col1"
        Me.Datagrid2col1.Width = 80
        '
        'datagrid2col2
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.datagrid2col2.DefaultCellStyle = DataGridViewCellStyle24
        Me.datagrid2col2.HeaderText = "Peralte I"
        Me.datagrid2col2.Name = "datagrid2col2"
        Me.datagrid2col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.datagrid2col2.Width = 80
        '
        'Datagrid2col3
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Datagrid2col3.DefaultCellStyle = DataGridViewCellStyle25
        Me.Datagrid2col3.HeaderText = "Peralte D"
        Me.Datagrid2col3.Name = "Datagrid2col3"
        Me.Datagrid2col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Datagrid2col3.Width = 80
        '
        'CheckPeralte
        '
        Me.CheckPeralte.AutoSize = True
        Me.CheckPeralte.Location = New System.Drawing.Point(313, 19)
        Me.CheckPeralte.Name = "CheckPeralte"
        Me.CheckPeralte.Size = New System.Drawing.Size(206, 17)
        Me.CheckPeralte.TabIndex = 0
        Me.CheckPeralte.Text = "Peraltes iguales para ambas calzadas."
        Me.CheckPeralte.UseVisualStyleBackColor = True
        '
        'Grup1Tab2
        '
        Me.Grup1Tab2.Controls.Add(Me.Button4)
        Me.Grup1Tab2.Controls.Add(Me.Button3)
        Me.Grup1Tab2.Controls.Add(Me.opcion2peralte)
        Me.Grup1Tab2.Controls.Add(Me.opcion1peralte)
        Me.Grup1Tab2.Controls.Add(Me.nomplanta2)
        Me.Grup1Tab2.Controls.Add(Me.eligeplanta)
        Me.Grup1Tab2.Controls.Add(Me.Label20)
        Me.Grup1Tab2.Location = New System.Drawing.Point(22, 42)
        Me.Grup1Tab2.Name = "Grup1Tab2"
        Me.Grup1Tab2.Size = New System.Drawing.Size(722, 73)
        Me.Grup1Tab2.TabIndex = 9
        Me.Grup1Tab2.TabStop = False
        Me.Grup1Tab2.Text = "Automaticamente :"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(623, 44)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(84, 21)
        Me.Button4.TabIndex = 24
        Me.Button4.Text = "Cancelar"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(623, 17)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(84, 21)
        Me.Button3.TabIndex = 23
        Me.Button3.Text = "Aceptar"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'opcion2peralte
        '
        Me.opcion2peralte.AutoSize = True
        Me.opcion2peralte.Location = New System.Drawing.Point(331, 40)
        Me.opcion2peralte.Name = "opcion2peralte"
        Me.opcion2peralte.Size = New System.Drawing.Size(155, 17)
        Me.opcion2peralte.TabIndex = 22
        Me.opcion2peralte.TabStop = True
        Me.opcion2peralte.Text = "Grupo 2: C-80, C-60 y C-40."
        Me.opcion2peralte.UseVisualStyleBackColor = True
        '
        'opcion1peralte
        '
        Me.opcion1peralte.AutoSize = True
        Me.opcion1peralte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opcion1peralte.Location = New System.Drawing.Point(331, 17)
        Me.opcion1peralte.Name = "opcion1peralte"
        Me.opcion1peralte.Size = New System.Drawing.Size(272, 17)
        Me.opcion1peralte.TabIndex = 21
        Me.opcion1peralte.TabStop = True
        Me.opcion1peralte.Text = "Grupo 1: Autopistas, autovías, vías rápidas y C-100."
        Me.opcion1peralte.UseVisualStyleBackColor = True
        '
        'nomplanta2
        '
        Me.nomplanta2.AutoEllipsis = True
        Me.nomplanta2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta2.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta2.Location = New System.Drawing.Point(69, 27)
        Me.nomplanta2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta2.Name = "nomplanta2"
        Me.nomplanta2.Size = New System.Drawing.Size(194, 22)
        Me.nomplanta2.TabIndex = 20
        Me.nomplanta2.Text = " "
        '
        'eligeplanta
        '
        Me.eligeplanta.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligeplanta.Image = CType(resources.GetObject("eligeplanta.Image"), System.Drawing.Image)
        Me.eligeplanta.Location = New System.Drawing.Point(271, 24)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 19
        Me.eligeplanta.Text = "           "
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(23, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Planta:"
        '
        'Tab3
        '
        Me.Tab3.Controls.Add(Me.añadirtalud)
        Me.Tab3.Controls.Add(Me.insertartalud)
        Me.Tab3.Controls.Add(Me.borrartalud)
        Me.Tab3.Controls.Add(Me.Label4)
        Me.Tab3.Controls.Add(Me.Label2)
        Me.Tab3.Controls.Add(Me.ventatalud)
        Me.Tab3.Controls.Add(Me.guardarcomtalud)
        Me.Tab3.Controls.Add(Me.guardartalud)
        Me.Tab3.Controls.Add(Me.Frame1)
        Me.Tab3.Controls.Add(Me.Label1)
        Me.Tab3.Controls.Add(Me.DataGrid3)
        Me.Tab3.Location = New System.Drawing.Point(4, 22)
        Me.Tab3.Name = "Tab3"
        Me.Tab3.Size = New System.Drawing.Size(808, 399)
        Me.Tab3.TabIndex = 2
        Me.Tab3.Text = "Editar Taludes"
        Me.Tab3.UseVisualStyleBackColor = True
        '
        'añadirtalud
        '
        Me.añadirtalud.Location = New System.Drawing.Point(298, 173)
        Me.añadirtalud.Name = "añadirtalud"
        Me.añadirtalud.Size = New System.Drawing.Size(84, 21)
        Me.añadirtalud.TabIndex = 38
        Me.añadirtalud.Text = "Añadir"
        Me.añadirtalud.UseVisualStyleBackColor = True
        '
        'insertartalud
        '
        Me.insertartalud.Location = New System.Drawing.Point(298, 211)
        Me.insertartalud.Name = "insertartalud"
        Me.insertartalud.Size = New System.Drawing.Size(84, 21)
        Me.insertartalud.TabIndex = 37
        Me.insertartalud.Text = "Insertar"
        Me.insertartalud.UseVisualStyleBackColor = True
        '
        'borrartalud
        '
        Me.borrartalud.Location = New System.Drawing.Point(298, 249)
        Me.borrartalud.Name = "borrartalud"
        Me.borrartalud.Size = New System.Drawing.Size(84, 21)
        Me.borrartalud.TabIndex = 36
        Me.borrartalud.Text = "Borrar"
        Me.borrartalud.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(410, 352)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "___________  trazado talud"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(410, 330)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(149, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "___  ___  ___   borde calzada"
        '
        'ventatalud
        '
        Me.ventatalud.BackColor = System.Drawing.Color.Black
        Me.ventatalud.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventatalud.Location = New System.Drawing.Point(402, 131)
        Me.ventatalud.Name = "ventatalud"
        Me.ventatalud.Size = New System.Drawing.Size(290, 192)
        Me.ventatalud.TabIndex = 33
        Me.ventatalud.TabStop = False
        '
        'guardarcomtalud
        '
        Me.guardarcomtalud.Location = New System.Drawing.Point(140, 335)
        Me.guardarcomtalud.Name = "guardarcomtalud"
        Me.guardarcomtalud.Size = New System.Drawing.Size(84, 21)
        Me.guardarcomtalud.TabIndex = 32
        Me.guardarcomtalud.Text = "Guardar como"
        Me.guardarcomtalud.UseVisualStyleBackColor = True
        '
        'guardartalud
        '
        Me.guardartalud.Location = New System.Drawing.Point(35, 335)
        Me.guardartalud.Name = "guardartalud"
        Me.guardartalud.Size = New System.Drawing.Size(84, 21)
        Me.guardartalud.TabIndex = 31
        Me.guardartalud.Text = "Guardar"
        Me.guardartalud.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.nomtalud)
        Me.Frame1.Controls.Add(Me.eligetalud)
        Me.Frame1.Location = New System.Drawing.Point(19, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(332, 52)
        Me.Frame1.TabIndex = 30
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Nombre del Talud :"
        '
        'nomtalud
        '
        Me.nomtalud.AutoEllipsis = True
        Me.nomtalud.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomtalud.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomtalud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomtalud.ForeColor = System.Drawing.Color.Blue
        Me.nomtalud.Location = New System.Drawing.Point(16, 20)
        Me.nomtalud.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomtalud.Name = "nomtalud"
        Me.nomtalud.Size = New System.Drawing.Size(269, 22)
        Me.nomtalud.TabIndex = 18
        '
        'eligetalud
        '
        Me.eligetalud.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligetalud.Image = CType(resources.GetObject("eligetalud.Image"), System.Drawing.Image)
        Me.eligetalud.Location = New System.Drawing.Point(293, 17)
        Me.eligetalud.Margin = New System.Windows.Forms.Padding(4)
        Me.eligetalud.Name = "eligetalud"
        Me.eligetalud.Size = New System.Drawing.Size(32, 25)
        Me.eligetalud.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(361, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "( El diseño es único, se podrá aplicar indistintamente a derecha e izquierda)"
        '
        'DataGrid3
        '
        Me.DataGrid3.AllowUserToAddRows = False
        Me.DataGrid3.AllowUserToDeleteRows = False
        Me.DataGrid3.AllowUserToResizeColumns = False
        Me.DataGrid3.AllowUserToResizeRows = False
        Me.DataGrid3.BackgroundColor = System.Drawing.Color.White
        Me.DataGrid3.CausesValidation = False
        Me.DataGrid3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        Me.DataGrid3.ColumnHeadersHeight = 22
        Me.DataGrid3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGrid3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Column1})
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid3.DefaultCellStyle = DataGridViewCellStyle27
        Me.DataGrid3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGrid3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGrid3.Location = New System.Drawing.Point(24, 131)
        Me.DataGrid3.MultiSelect = False
        Me.DataGrid3.Name = "DataGrid3"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid3.RowHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.DataGrid3.RowHeadersVisible = False
        Me.DataGrid3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGrid3.RowTemplate.Height = 18
        Me.DataGrid3.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid3.ShowCellToolTips = False
        Me.DataGrid3.Size = New System.Drawing.Size(255, 192)
        Me.DataGrid3.TabIndex = 28
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.NullValue = Nothing
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle29
        Me.DataGridViewTextBoxColumn2.HeaderText = "Incre.Dist."
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 70
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridViewTextBoxColumn3.HeaderText = "Incre.Cota"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 70
        '
        'Column1
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.Color.Black
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle31
        Me.Column1.HeaderText = " relación(H/V)"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 95
        '
        'Tab4
        '
        Me.Tab4.Controls.Add(Me.añadircuneta)
        Me.Tab4.Controls.Add(Me.insertarcuneta)
        Me.Tab4.Controls.Add(Me.borrarcuneta)
        Me.Tab4.Controls.Add(Me.Label5)
        Me.Tab4.Controls.Add(Me.Label6)
        Me.Tab4.Controls.Add(Me.ventacuneta)
        Me.Tab4.Controls.Add(Me.guardarcomcuneta)
        Me.Tab4.Controls.Add(Me.guardarcuneta)
        Me.Tab4.Controls.Add(Me.GroupBox2)
        Me.Tab4.Controls.Add(Me.Label3)
        Me.Tab4.Controls.Add(Me.Datagrid4)
        Me.Tab4.Location = New System.Drawing.Point(4, 22)
        Me.Tab4.Name = "Tab4"
        Me.Tab4.Size = New System.Drawing.Size(808, 399)
        Me.Tab4.TabIndex = 3
        Me.Tab4.Text = "Editar Cunetas"
        Me.Tab4.UseVisualStyleBackColor = True
        '
        'añadircuneta
        '
        Me.añadircuneta.Location = New System.Drawing.Point(210, 172)
        Me.añadircuneta.Name = "añadircuneta"
        Me.añadircuneta.Size = New System.Drawing.Size(84, 21)
        Me.añadircuneta.TabIndex = 44
        Me.añadircuneta.Text = "Añadir"
        Me.añadircuneta.UseVisualStyleBackColor = True
        '
        'insertarcuneta
        '
        Me.insertarcuneta.Location = New System.Drawing.Point(210, 211)
        Me.insertarcuneta.Name = "insertarcuneta"
        Me.insertarcuneta.Size = New System.Drawing.Size(84, 21)
        Me.insertarcuneta.TabIndex = 43
        Me.insertarcuneta.Text = "Insertar"
        Me.insertarcuneta.UseVisualStyleBackColor = True
        '
        'borrarcuneta
        '
        Me.borrarcuneta.Location = New System.Drawing.Point(210, 249)
        Me.borrarcuneta.Name = "borrarcuneta"
        Me.borrarcuneta.Size = New System.Drawing.Size(84, 21)
        Me.borrarcuneta.TabIndex = 42
        Me.borrarcuneta.Text = "Borrar"
        Me.borrarcuneta.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(329, 352)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "___________  trazado cuneta"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(329, 330)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(149, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "___  ___  ___   borde calzada"
        '
        'ventacuneta
        '
        Me.ventacuneta.BackColor = System.Drawing.Color.Black
        Me.ventacuneta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventacuneta.Location = New System.Drawing.Point(321, 131)
        Me.ventacuneta.Name = "ventacuneta"
        Me.ventacuneta.Size = New System.Drawing.Size(290, 192)
        Me.ventacuneta.TabIndex = 39
        Me.ventacuneta.TabStop = False
        '
        'guardarcomcuneta
        '
        Me.guardarcomcuneta.Location = New System.Drawing.Point(140, 335)
        Me.guardarcomcuneta.Name = "guardarcomcuneta"
        Me.guardarcomcuneta.Size = New System.Drawing.Size(84, 21)
        Me.guardarcomcuneta.TabIndex = 38
        Me.guardarcomcuneta.Text = "Guardar como"
        Me.guardarcomcuneta.UseVisualStyleBackColor = True
        '
        'guardarcuneta
        '
        Me.guardarcuneta.Location = New System.Drawing.Point(35, 335)
        Me.guardarcuneta.Name = "guardarcuneta"
        Me.guardarcuneta.Size = New System.Drawing.Size(84, 21)
        Me.guardarcuneta.TabIndex = 37
        Me.guardarcuneta.Text = "Guardar"
        Me.guardarcuneta.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nomcuneta)
        Me.GroupBox2.Controls.Add(Me.eligecuneta)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(332, 52)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Nombre de la Cuneta :"
        '
        'nomcuneta
        '
        Me.nomcuneta.AutoEllipsis = True
        Me.nomcuneta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcuneta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcuneta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcuneta.ForeColor = System.Drawing.Color.Blue
        Me.nomcuneta.Location = New System.Drawing.Point(16, 20)
        Me.nomcuneta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcuneta.Name = "nomcuneta"
        Me.nomcuneta.Size = New System.Drawing.Size(269, 22)
        Me.nomcuneta.TabIndex = 18
        '
        'eligecuneta
        '
        Me.eligecuneta.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligecuneta.Image = CType(resources.GetObject("eligecuneta.Image"), System.Drawing.Image)
        Me.eligecuneta.Location = New System.Drawing.Point(293, 17)
        Me.eligecuneta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecuneta.Name = "eligecuneta"
        Me.eligecuneta.Size = New System.Drawing.Size(32, 25)
        Me.eligecuneta.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(361, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "( El diseño es único, se podrá aplicar indistintamente a derecha e izquierda)"
        '
        'Datagrid4
        '
        Me.Datagrid4.AllowUserToAddRows = False
        Me.Datagrid4.AllowUserToDeleteRows = False
        Me.Datagrid4.AllowUserToResizeColumns = False
        Me.Datagrid4.AllowUserToResizeRows = False
        Me.Datagrid4.BackgroundColor = System.Drawing.Color.White
        Me.Datagrid4.CausesValidation = False
        Me.Datagrid4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle32.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid4.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.Datagrid4.ColumnHeadersHeight = 22
        Me.Datagrid4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid4.DefaultCellStyle = DataGridViewCellStyle33
        Me.Datagrid4.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Datagrid4.Location = New System.Drawing.Point(24, 131)
        Me.Datagrid4.MultiSelect = False
        Me.Datagrid4.Name = "Datagrid4"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid4.RowHeadersDefaultCellStyle = DataGridViewCellStyle34
        Me.Datagrid4.RowHeadersVisible = False
        Me.Datagrid4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid4.RowTemplate.Height = 18
        Me.Datagrid4.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid4.ShowCellToolTips = False
        Me.Datagrid4.Size = New System.Drawing.Size(161, 192)
        Me.Datagrid4.TabIndex = 34
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle35.NullValue = Nothing
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle35
        Me.DataGridViewTextBoxColumn8.HeaderText = "Incre.Dist."
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 70
        '
        'DataGridViewTextBoxColumn9
        '
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle36
        Me.DataGridViewTextBoxColumn9.HeaderText = "Incre.Cota"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 70
        '
        'Tab5
        '
        Me.Tab5.Controls.Add(Me.añadirmediana)
        Me.Tab5.Controls.Add(Me.insertarmediana)
        Me.Tab5.Controls.Add(Me.borrarmediana)
        Me.Tab5.Controls.Add(Me.PictureBox1)
        Me.Tab5.Controls.Add(Me.guardarcommediana)
        Me.Tab5.Controls.Add(Me.guardarmediana)
        Me.Tab5.Controls.Add(Me.GroupBox3)
        Me.Tab5.Controls.Add(Me.Datagrid7)
        Me.Tab5.Location = New System.Drawing.Point(4, 22)
        Me.Tab5.Name = "Tab5"
        Me.Tab5.Size = New System.Drawing.Size(808, 399)
        Me.Tab5.TabIndex = 4
        Me.Tab5.Text = "Editar Mediana"
        Me.Tab5.UseVisualStyleBackColor = True
        '
        'añadirmediana
        '
        Me.añadirmediana.Location = New System.Drawing.Point(292, 354)
        Me.añadirmediana.Name = "añadirmediana"
        Me.añadirmediana.Size = New System.Drawing.Size(84, 21)
        Me.añadirmediana.TabIndex = 46
        Me.añadirmediana.Text = "Añadir"
        Me.añadirmediana.UseVisualStyleBackColor = True
        '
        'insertarmediana
        '
        Me.insertarmediana.Location = New System.Drawing.Point(393, 354)
        Me.insertarmediana.Name = "insertarmediana"
        Me.insertarmediana.Size = New System.Drawing.Size(84, 21)
        Me.insertarmediana.TabIndex = 45
        Me.insertarmediana.Text = "Insertar"
        Me.insertarmediana.UseVisualStyleBackColor = True
        '
        'borrarmediana
        '
        Me.borrarmediana.Location = New System.Drawing.Point(494, 354)
        Me.borrarmediana.Name = "borrarmediana"
        Me.borrarmediana.Size = New System.Drawing.Size(84, 21)
        Me.borrarmediana.TabIndex = 44
        Me.borrarmediana.Text = "Borrar"
        Me.borrarmediana.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(19, 76)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(602, 103)
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        '
        'guardarcommediana
        '
        Me.guardarcommediana.Location = New System.Drawing.Point(123, 354)
        Me.guardarcommediana.Name = "guardarcommediana"
        Me.guardarcommediana.Size = New System.Drawing.Size(84, 21)
        Me.guardarcommediana.TabIndex = 40
        Me.guardarcommediana.Text = "Guardar como"
        Me.guardarcommediana.UseVisualStyleBackColor = True
        '
        'guardarmediana
        '
        Me.guardarmediana.Location = New System.Drawing.Point(19, 354)
        Me.guardarmediana.Name = "guardarmediana"
        Me.guardarmediana.Size = New System.Drawing.Size(84, 21)
        Me.guardarmediana.TabIndex = 39
        Me.guardarmediana.Text = "Guardar"
        Me.guardarmediana.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.nommediana)
        Me.GroupBox3.Controls.Add(Me.eligemediana)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(332, 52)
        Me.GroupBox3.TabIndex = 37
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Nombre del fichero de Medianas :"
        '
        'nommediana
        '
        Me.nommediana.AutoEllipsis = True
        Me.nommediana.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nommediana.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nommediana.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nommediana.ForeColor = System.Drawing.Color.Blue
        Me.nommediana.Location = New System.Drawing.Point(16, 20)
        Me.nommediana.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nommediana.Name = "nommediana"
        Me.nommediana.Size = New System.Drawing.Size(269, 22)
        Me.nommediana.TabIndex = 18
        '
        'eligemediana
        '
        Me.eligemediana.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligemediana.Image = CType(resources.GetObject("eligemediana.Image"), System.Drawing.Image)
        Me.eligemediana.Location = New System.Drawing.Point(293, 17)
        Me.eligemediana.Margin = New System.Windows.Forms.Padding(4)
        Me.eligemediana.Name = "eligemediana"
        Me.eligemediana.Size = New System.Drawing.Size(32, 25)
        Me.eligemediana.TabIndex = 17
        '
        'Datagrid7
        '
        Me.Datagrid7.AllowUserToAddRows = False
        Me.Datagrid7.AllowUserToDeleteRows = False
        Me.Datagrid7.AllowUserToResizeColumns = False
        Me.Datagrid7.AllowUserToResizeRows = False
        Me.Datagrid7.BackgroundColor = System.Drawing.Color.White
        Me.Datagrid7.CausesValidation = False
        Me.Datagrid7.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid7.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.Datagrid7.ColumnHeadersHeight = 22
        Me.Datagrid7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid7.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewComboBoxColumn1, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewComboBoxColumn3})
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid7.DefaultCellStyle = DataGridViewCellStyle38
        Me.Datagrid7.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Datagrid7.Location = New System.Drawing.Point(19, 202)
        Me.Datagrid7.MultiSelect = False
        Me.Datagrid7.Name = "Datagrid7"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid7.RowHeadersDefaultCellStyle = DataGridViewCellStyle39
        Me.Datagrid7.RowHeadersVisible = False
        Me.Datagrid7.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid7.RowTemplate.Height = 18
        Me.Datagrid7.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid7.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid7.ShowCellToolTips = False
        Me.Datagrid7.Size = New System.Drawing.Size(603, 132)
        Me.Datagrid7.TabIndex = 27
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle40.NullValue = Nothing
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle40
        Me.DataGridViewTextBoxColumn4.HeaderText = "Nombre"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 90
        '
        'DataGridViewComboBoxColumn1
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewComboBoxColumn1.DefaultCellStyle = DataGridViewCellStyle41
        Me.DataGridViewComboBoxColumn1.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.DataGridViewComboBoxColumn1.HeaderText = "Tipo"
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewComboBoxColumn1.Width = 110
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle42
        Me.DataGridViewTextBoxColumn5.HeaderText = "Profundidad"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 80
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle43.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle43.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle43
        Me.DataGridViewTextBoxColumn6.HeaderText = "Dist.Eje"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 80
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle44
        Me.DataGridViewTextBoxColumn7.HeaderText = "Incli.Cuneta(H/V)"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 110
        '
        'DataGridViewComboBoxColumn3
        '
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewComboBoxColumn3.DefaultCellStyle = DataGridViewCellStyle45
        Me.DataGridViewComboBoxColumn3.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.DataGridViewComboBoxColumn3.HeaderText = "Pos.Cuneta Fija"
        Me.DataGridViewComboBoxColumn3.Name = "DataGridViewComboBoxColumn3"
        Me.DataGridViewComboBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewComboBoxColumn3.Width = 110
        '
        'dialogoplanta
        '
        Me.dialogoplanta.CheckFileExists = False
        Me.dialogoplanta.CheckPathExists = False
        Me.dialogoplanta.FileName = "OpenFileDialog1"
        '
        'dialogotalud
        '
        Me.dialogotalud.CheckFileExists = False
        Me.dialogotalud.CheckPathExists = False
        Me.dialogotalud.FileName = "OpenFileDialog1"
        '
        'dialogocuneta
        '
        Me.dialogocuneta.CheckFileExists = False
        Me.dialogocuneta.CheckPathExists = False
        Me.dialogocuneta.FileName = "OpenFileDialog1"
        '
        'dialogomediana
        '
        Me.dialogomediana.CheckFileExists = False
        Me.dialogomediana.CheckPathExists = False
        Me.dialogomediana.FileName = "OpenFileDialog1"
        '
        'Formentrasecman
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(825, 552)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.Grup2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formentrasecman"
        Me.Text = "Editor Sección Tipo"
        Me.GroupBox1.ResumeLayout(False)
        Me.Grup2.ResumeLayout(False)
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.Tab2.ResumeLayout(False)
        Me.grup2Tab2.ResumeLayout(False)
        Me.grup2Tab2.PerformLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grup1Tab2.ResumeLayout(False)
        Me.Grup1Tab2.PerformLayout()
        Me.Tab3.ResumeLayout(False)
        Me.Tab3.PerformLayout()
        CType(Me.ventatalud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab4.ResumeLayout(False)
        Me.Tab4.PerformLayout()
        CType(Me.ventacuneta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.Datagrid4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab5.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.Datagrid7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
