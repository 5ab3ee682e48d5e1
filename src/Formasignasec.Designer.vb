<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formasignasec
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
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textpkmax = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textpkmin = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nomplanta = New System.Windows.Forms.Label()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.grupodat = New System.Windows.Forms.GroupBox()
        Me.Aviso = New System.Windows.Forms.Label()
        Me.ChecklistCap = New System.Windows.Forms.CheckedListBox()
        Me.editar = New System.Windows.Forms.Button()
        Me.borrar = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.Combosec = New System.Windows.Forms.ComboBox()
        Me.Textpkfin = New System.Windows.Forms.TextBox()
        Me.Boton1 = New System.Windows.Forms.Button()
        Me.Textpkini = New System.Windows.Forms.TextBox()
        Me.grid1 = New System.Windows.Forms.DataGridView()
        Me.carpetaselec = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoseccionnueva = New System.Windows.Forms.SaveFileDialog()
        Me.dialogoseccion = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoseccionsalva = New System.Windows.Forms.SaveFileDialog()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GrupSec = New System.Windows.Forms.GroupBox()
        Me.ListAsign = New System.Windows.Forms.ListBox()
        Me.eliminarAsign = New System.Windows.Forms.Button()
        Me.nuevoAsign = New System.Windows.Forms.Button()
        Me.renomAsign = New System.Windows.Forms.Button()
        Me.eligecarpeta = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.Columnatipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnaV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.superficies = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.grupodat.SuspendLayout()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupSec.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.textpkmax)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.textpkmin)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.nomplanta)
        Me.GroupBox1.Controls.Add(Me.eligeplanta)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(26, 24)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(672, 102)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Información eje "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(25, 34)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Fichero planta :"
        '
        'textpkmax
        '
        Me.textpkmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkmax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkmax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpkmax.ForeColor = System.Drawing.Color.Blue
        Me.textpkmax.Location = New System.Drawing.Point(348, 68)
        Me.textpkmax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkmax.Name = "textpkmax"
        Me.textpkmax.Size = New System.Drawing.Size(100, 22)
        Me.textpkmax.TabIndex = 22
        Me.textpkmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(276, 74)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Pk Final :"
        '
        'textpkmin
        '
        Me.textpkmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkmin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpkmin.ForeColor = System.Drawing.Color.Blue
        Me.textpkmin.Location = New System.Drawing.Point(136, 68)
        Me.textpkmin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkmin.Name = "textpkmin"
        Me.textpkmin.Size = New System.Drawing.Size(100, 22)
        Me.textpkmin.TabIndex = 20
        Me.textpkmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(49, 74)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Pk Inicial :"
        '
        'nomplanta
        '
        Me.nomplanta.AutoEllipsis = True
        Me.nomplanta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta.Location = New System.Drawing.Point(136, 33)
        Me.nomplanta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta.Name = "nomplanta"
        Me.nomplanta.Size = New System.Drawing.Size(465, 22)
        Me.nomplanta.TabIndex = 18
        Me.nomplanta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'eligeplanta
        '
        Me.eligeplanta.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligeplanta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta.FlatAppearance.BorderSize = 0
        Me.eligeplanta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta.Location = New System.Drawing.Point(619, 30)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 17
        '
        'grupodat
        '
        Me.grupodat.BackColor = System.Drawing.Color.Transparent
        Me.grupodat.Controls.Add(Me.Aviso)
        Me.grupodat.Controls.Add(Me.ChecklistCap)
        Me.grupodat.Controls.Add(Me.editar)
        Me.grupodat.Controls.Add(Me.borrar)
        Me.grupodat.Controls.Add(Me.guardar)
        Me.grupodat.Controls.Add(Me.Combosec)
        Me.grupodat.Controls.Add(Me.Textpkfin)
        Me.grupodat.Controls.Add(Me.Boton1)
        Me.grupodat.Controls.Add(Me.Textpkini)
        Me.grupodat.Controls.Add(Me.grid1)
        Me.grupodat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodat.ForeColor = System.Drawing.Color.White
        Me.grupodat.Location = New System.Drawing.Point(26, 334)
        Me.grupodat.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodat.Name = "grupodat"
        Me.grupodat.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodat.Size = New System.Drawing.Size(672, 310)
        Me.grupodat.TabIndex = 2
        Me.grupodat.TabStop = False
        Me.grupodat.Text = "Asignación de Secciones "
        '
        'Aviso
        '
        Me.Aviso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Aviso.Location = New System.Drawing.Point(20, 269)
        Me.Aviso.Name = "Aviso"
        Me.Aviso.Size = New System.Drawing.Size(631, 30)
        Me.Aviso.TabIndex = 107
        Me.Aviso.Text = "Label5"
        '
        'ChecklistCap
        '
        Me.ChecklistCap.CheckOnClick = True
        Me.ChecklistCap.ColumnWidth = 150
        Me.ChecklistCap.FormattingEnabled = True
        Me.ChecklistCap.Location = New System.Drawing.Point(19, 232)
        Me.ChecklistCap.MultiColumn = True
        Me.ChecklistCap.Name = "ChecklistCap"
        Me.ChecklistCap.Size = New System.Drawing.Size(523, 34)
        Me.ChecklistCap.TabIndex = 29
        '
        'editar
        '
        Me.editar.BackgroundImage = My.Resources.Resources.boto_1
        Me.editar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editar.FlatAppearance.BorderSize = 0
        Me.editar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editar.Location = New System.Drawing.Point(566, 97)
        Me.editar.Margin = New System.Windows.Forms.Padding(4)
        Me.editar.Name = "editar"
        Me.editar.Size = New System.Drawing.Size(85, 23)
        Me.editar.TabIndex = 104
        Me.editar.Text = "Editar"
        Me.editar.UseVisualStyleBackColor = True
        '
        'borrar
        '
        Me.borrar.BackgroundImage = My.Resources.Resources.boto_1
        Me.borrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.borrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.borrar.FlatAppearance.BorderSize = 0
        Me.borrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.borrar.Location = New System.Drawing.Point(566, 66)
        Me.borrar.Margin = New System.Windows.Forms.Padding(4)
        Me.borrar.Name = "borrar"
        Me.borrar.Size = New System.Drawing.Size(85, 23)
        Me.borrar.TabIndex = 103
        Me.borrar.Text = "Borrar"
        Me.borrar.UseVisualStyleBackColor = True
        '
        'guardar
        '
        Me.guardar.BackgroundImage = My.Resources.Resources.boto_1
        Me.guardar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardar.FlatAppearance.BorderSize = 0
        Me.guardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardar.ForeColor = System.Drawing.Color.White
        Me.guardar.Location = New System.Drawing.Point(566, 128)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(85, 23)
        Me.guardar.TabIndex = 105
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = True
        '
        'Combosec
        '
        Me.Combosec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combosec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combosec.FormattingEnabled = True
        Me.Combosec.Location = New System.Drawing.Point(222, 206)
        Me.Combosec.Margin = New System.Windows.Forms.Padding(4)
        Me.Combosec.Name = "Combosec"
        Me.Combosec.Size = New System.Drawing.Size(99, 21)
        Me.Combosec.TabIndex = 10
        '
        'Textpkfin
        '
        Me.Textpkfin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textpkfin.Location = New System.Drawing.Point(123, 206)
        Me.Textpkfin.Margin = New System.Windows.Forms.Padding(4)
        Me.Textpkfin.Name = "Textpkfin"
        Me.Textpkfin.Size = New System.Drawing.Size(96, 20)
        Me.Textpkfin.TabIndex = 9
        '
        'Boton1
        '
        Me.Boton1.BackgroundImage = My.Resources.Resources.boto_1
        Me.Boton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Boton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Boton1.FlatAppearance.BorderSize = 0
        Me.Boton1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Boton1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Boton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Boton1.Location = New System.Drawing.Point(566, 203)
        Me.Boton1.Margin = New System.Windows.Forms.Padding(4)
        Me.Boton1.Name = "Boton1"
        Me.Boton1.Size = New System.Drawing.Size(85, 23)
        Me.Boton1.TabIndex = 106
        Me.Boton1.Text = "Añadir"
        Me.Boton1.UseVisualStyleBackColor = True
        '
        'Textpkini
        '
        Me.Textpkini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textpkini.Location = New System.Drawing.Point(19, 206)
        Me.Textpkini.Margin = New System.Windows.Forms.Padding(4)
        Me.Textpkini.Name = "Textpkini"
        Me.Textpkini.Size = New System.Drawing.Size(100, 20)
        Me.Textpkini.TabIndex = 8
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
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grid1.ColumnHeadersHeight = 22
        Me.grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Columnatipo, Me.ColumnaH, Me.ColumnaV, Me.superficies})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.DefaultCellStyle = DataGridViewCellStyle11
        Me.grid1.Location = New System.Drawing.Point(19, 32)
        Me.grid1.Margin = New System.Windows.Forms.Padding(4)
        Me.grid1.MultiSelect = False
        Me.grid1.Name = "grid1"
        Me.grid1.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grid1.RowHeadersVisible = False
        Me.grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grid1.RowTemplate.Height = 18
        Me.grid1.RowTemplate.ReadOnly = True
        Me.grid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid1.ShowCellToolTips = False
        Me.grid1.Size = New System.Drawing.Size(523, 169)
        Me.grid1.TabIndex = 20
        '
        'carpetaselec
        '
        Me.carpetaselec.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetaselec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.carpetaselec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carpetaselec.ForeColor = System.Drawing.Color.Blue
        Me.carpetaselec.Location = New System.Drawing.Point(163, 149)
        Me.carpetaselec.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetaselec.Name = "carpetaselec"
        Me.carpetaselec.Size = New System.Drawing.Size(465, 22)
        Me.carpetaselec.TabIndex = 34
        Me.carpetaselec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(28, 155)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Carpeta de Proyecto:"
        '
        'dialogoplanta
        '
        '
        'dialogoseccionnueva
        '
        '
        'dialogoseccion
        '
        '
        'dialogoseccionsalva
        '
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(529, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 31
        '
        'GrupSec
        '
        Me.GrupSec.BackColor = System.Drawing.Color.Transparent
        Me.GrupSec.Controls.Add(Me.ListAsign)
        Me.GrupSec.Controls.Add(Me.eliminarAsign)
        Me.GrupSec.Controls.Add(Me.nuevoAsign)
        Me.GrupSec.Controls.Add(Me.renomAsign)
        Me.GrupSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupSec.ForeColor = System.Drawing.Color.White
        Me.GrupSec.Location = New System.Drawing.Point(26, 194)
        Me.GrupSec.Name = "GrupSec"
        Me.GrupSec.Size = New System.Drawing.Size(368, 124)
        Me.GrupSec.TabIndex = 37
        Me.GrupSec.TabStop = False
        Me.GrupSec.Text = "Asignaciones :  "
        '
        'ListAsign
        '
        Me.ListAsign.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListAsign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListAsign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListAsign.ForeColor = System.Drawing.Color.Blue
        Me.ListAsign.FormattingEnabled = True
        Me.ListAsign.Location = New System.Drawing.Point(27, 27)
        Me.ListAsign.Name = "ListAsign"
        Me.ListAsign.Size = New System.Drawing.Size(191, 80)
        Me.ListAsign.TabIndex = 0
        '
        'eliminarAsign
        '
        Me.eliminarAsign.BackColor = System.Drawing.Color.Transparent
        Me.eliminarAsign.BackgroundImage = My.Resources.Resources.boto_1
        Me.eliminarAsign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eliminarAsign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eliminarAsign.FlatAppearance.BorderSize = 0
        Me.eliminarAsign.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eliminarAsign.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eliminarAsign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eliminarAsign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eliminarAsign.ForeColor = System.Drawing.Color.White
        Me.eliminarAsign.Location = New System.Drawing.Point(248, 84)
        Me.eliminarAsign.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminarAsign.Name = "eliminarAsign"
        Me.eliminarAsign.Size = New System.Drawing.Size(85, 23)
        Me.eliminarAsign.TabIndex = 102
        Me.eliminarAsign.Text = "Eliminar"
        Me.eliminarAsign.UseVisualStyleBackColor = False
        '
        'nuevoAsign
        '
        Me.nuevoAsign.BackColor = System.Drawing.Color.Transparent
        Me.nuevoAsign.BackgroundImage = My.Resources.Resources.boto_1
        Me.nuevoAsign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nuevoAsign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nuevoAsign.FlatAppearance.BorderSize = 0
        Me.nuevoAsign.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.nuevoAsign.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.nuevoAsign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nuevoAsign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nuevoAsign.ForeColor = System.Drawing.Color.White
        Me.nuevoAsign.Location = New System.Drawing.Point(248, 22)
        Me.nuevoAsign.Margin = New System.Windows.Forms.Padding(4)
        Me.nuevoAsign.Name = "nuevoAsign"
        Me.nuevoAsign.Size = New System.Drawing.Size(85, 23)
        Me.nuevoAsign.TabIndex = 100
        Me.nuevoAsign.Text = "Nuevo"
        Me.nuevoAsign.UseVisualStyleBackColor = False
        '
        'renomAsign
        '
        Me.renomAsign.BackColor = System.Drawing.Color.Transparent
        Me.renomAsign.BackgroundImage = My.Resources.Resources.boto_1
        Me.renomAsign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.renomAsign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.renomAsign.FlatAppearance.BorderSize = 0
        Me.renomAsign.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.renomAsign.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.renomAsign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.renomAsign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.renomAsign.ForeColor = System.Drawing.Color.White
        Me.renomAsign.Location = New System.Drawing.Point(248, 53)
        Me.renomAsign.Margin = New System.Windows.Forms.Padding(4)
        Me.renomAsign.Name = "renomAsign"
        Me.renomAsign.Size = New System.Drawing.Size(85, 23)
        Me.renomAsign.TabIndex = 101
        Me.renomAsign.Text = "Renombrar"
        Me.renomAsign.UseVisualStyleBackColor = False
        '
        'eligecarpeta
        '
        Me.eligecarpeta.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligecarpeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligecarpeta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligecarpeta.FlatAppearance.BorderSize = 0
        Me.eligecarpeta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligecarpeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligecarpeta.Location = New System.Drawing.Point(645, 146)
        Me.eligecarpeta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarpeta.Name = "eligecarpeta"
        Me.eligecarpeta.Size = New System.Drawing.Size(32, 25)
        Me.eligecarpeta.TabIndex = 35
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
        Me.salir.Location = New System.Drawing.Point(592, 652)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 107
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Columnatipo
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.Columnatipo.DefaultCellStyle = DataGridViewCellStyle1
        Me.Columnatipo.HeaderText = "PK Inicial"
        Me.Columnatipo.Name = "Columnatipo"
        Me.Columnatipo.ReadOnly = True
        Me.Columnatipo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnaH
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.ColumnaH.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColumnaH.HeaderText = "PK Final"
        Me.ColumnaH.Name = "ColumnaH"
        Me.ColumnaH.ReadOnly = True
        Me.ColumnaH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnaV
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.ColumnaV.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColumnaV.HeaderText = "Sección"
        Me.ColumnaV.Name = "ColumnaV"
        Me.ColumnaV.ReadOnly = True
        Me.ColumnaV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'superficies
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.superficies.DefaultCellStyle = DataGridViewCellStyle9
        Me.superficies.HeaderText = "Superficies"
        Me.superficies.Name = "superficies"
        Me.superficies.ReadOnly = True
        Me.superficies.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.superficies.Width = 200
        '
        'Formasignasec
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(727, 688)
        Me.Controls.Add(Me.GrupSec)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.eligecarpeta)
        Me.Controls.Add(Me.grupodat)
        Me.Controls.Add(Me.carpetaselec)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formasignasec"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Asignación de Secciones Túnel"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grupodat.ResumeLayout(False)
        Me.grupodat.PerformLayout()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupSec.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grupodat As System.Windows.Forms.GroupBox
    Friend WithEvents nomplanta As System.Windows.Forms.Label
    Friend WithEvents eligeplanta As System.Windows.Forms.Button
    Friend WithEvents dialogoplanta As System.Windows.Forms.OpenFileDialog
    Friend WithEvents textpkmax As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textpkmin As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Boton1 As System.Windows.Forms.Button
    Friend WithEvents Textpkfin As System.Windows.Forms.TextBox
    Friend WithEvents Textpkini As System.Windows.Forms.TextBox
    Friend WithEvents Combosec As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents editar As System.Windows.Forms.Button
    Friend WithEvents borrar As System.Windows.Forms.Button
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents dialogoseccionnueva As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dialogoseccion As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoseccionsalva As System.Windows.Forms.SaveFileDialog
    Friend WithEvents eligecarpeta As System.Windows.Forms.Button
    Friend WithEvents carpetaselec As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GrupSec As System.Windows.Forms.GroupBox
    Friend WithEvents ListAsign As System.Windows.Forms.ListBox
    Friend WithEvents eliminarAsign As System.Windows.Forms.Button
    Friend WithEvents nuevoAsign As System.Windows.Forms.Button
    Friend WithEvents renomAsign As System.Windows.Forms.Button
    Friend WithEvents ChecklistCap As System.Windows.Forms.CheckedListBox
    Friend WithEvents Aviso As System.Windows.Forms.Label
    Friend WithEvents Columnatipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnaH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnaV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents superficies As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
