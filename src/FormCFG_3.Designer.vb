<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCFG_3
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Grupo1 = New System.Windows.Forms.GroupBox
        Me.Textcodfin = New System.Windows.Forms.TextBox
        Me.Textcodini = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Datagrid1 = New System.Windows.Forms.DataGridView
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colum7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Grupo2 = New System.Windows.Forms.GroupBox
        Me.Textbloc = New System.Windows.Forms.TextBox
        Me.Textcolor = New System.Windows.Forms.TextBox
        Me.Texttiplinea = New System.Windows.Forms.TextBox
        Me.Textcapa = New System.Windows.Forms.TextBox
        Me.Textcodigo = New System.Windows.Forms.TextBox
        Me.Labellon = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.nomcod = New System.Windows.Forms.Label
        Me.dialogocod = New System.Windows.Forms.OpenFileDialog
        Me.dialogoguarda = New System.Windows.Forms.SaveFileDialog
        Me.DialogoASC = New System.Windows.Forms.OpenFileDialog
        Me.dialogocolor = New System.Windows.Forms.ColorDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.importar = New System.Windows.Forms.Button
        Me.guardarcomo = New System.Windows.Forms.Button
        Me.cerrar = New System.Windows.Forms.Button
        Me.eligefichcod = New System.Windows.Forms.Button
        Me.salir = New System.Windows.Forms.Button
        Me.guardar = New System.Windows.Forms.Button
        Me.borrar = New System.Windows.Forms.Button
        Me.editar = New System.Windows.Forms.Button
        Me.aceptar = New System.Windows.Forms.Button
        Me.elige_color = New System.Windows.Forms.Button
        Me.elige_tipolin = New System.Windows.Forms.Button
        Me.cancelar = New System.Windows.Forms.Button
        Me.insertar = New System.Windows.Forms.Button
        Me.Grupo1.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grupo2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grupo1
        '
        Me.Grupo1.BackColor = System.Drawing.Color.Transparent
        Me.Grupo1.Controls.Add(Me.aceptar)
        Me.Grupo1.Controls.Add(Me.Textcodfin)
        Me.Grupo1.Controls.Add(Me.Textcodini)
        Me.Grupo1.Controls.Add(Me.Label5)
        Me.Grupo1.Controls.Add(Me.Label6)
        Me.Grupo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupo1.ForeColor = System.Drawing.Color.White
        Me.Grupo1.Location = New System.Drawing.Point(47, 84)
        Me.Grupo1.Name = "Grupo1"
        Me.Grupo1.Size = New System.Drawing.Size(213, 116)
        Me.Grupo1.TabIndex = 15
        Me.Grupo1.TabStop = False
        Me.Grupo1.Text = "Unión Líneas : "
        '
        'Textcodfin
        '
        Me.Textcodfin.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcodfin.Location = New System.Drawing.Point(119, 54)
        Me.Textcodfin.MaxLength = 7
        Me.Textcodfin.Name = "Textcodfin"
        Me.Textcodfin.Size = New System.Drawing.Size(47, 20)
        Me.Textcodfin.TabIndex = 17
        Me.Textcodfin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcodini
        '
        Me.Textcodini.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Textcodini.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcodini.Location = New System.Drawing.Point(119, 24)
        Me.Textcodini.MaxLength = 7
        Me.Textcodini.Name = "Textcodini"
        Me.Textcodini.Size = New System.Drawing.Size(47, 20)
        Me.Textcodini.TabIndex = 16
        Me.Textcodini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Indicador final:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Indicador inicio:"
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
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum3, Me.Colum2, Me.Colum5, Me.Colum6, Me.Colum7})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Datagrid1.Location = New System.Drawing.Point(266, 100)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(463, 341)
        Me.Datagrid1.TabIndex = 14
        '
        'Colum3
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle3
        Me.Colum3.HeaderText = "Código"
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.Width = 65
        '
        'Colum2
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.NullValue = Nothing
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle4
        Me.Colum2.HeaderText = "Capa"
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 160
        '
        'Colum5
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle5
        Me.Colum5.HeaderText = "Tipo Línea"
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 80
        '
        'Colum6
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle6
        Me.Colum6.HeaderText = "Color"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 60
        '
        'Colum7
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle7
        Me.Colum7.HeaderText = "Bloc"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 80
        '
        'Grupo2
        '
        Me.Grupo2.BackColor = System.Drawing.Color.Transparent
        Me.Grupo2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Grupo2.Controls.Add(Me.elige_color)
        Me.Grupo2.Controls.Add(Me.elige_tipolin)
        Me.Grupo2.Controls.Add(Me.cancelar)
        Me.Grupo2.Controls.Add(Me.insertar)
        Me.Grupo2.Controls.Add(Me.Textbloc)
        Me.Grupo2.Controls.Add(Me.Textcolor)
        Me.Grupo2.Controls.Add(Me.Texttiplinea)
        Me.Grupo2.Controls.Add(Me.Textcapa)
        Me.Grupo2.Controls.Add(Me.Textcodigo)
        Me.Grupo2.Controls.Add(Me.Labellon)
        Me.Grupo2.Controls.Add(Me.Label4)
        Me.Grupo2.Controls.Add(Me.Label3)
        Me.Grupo2.Controls.Add(Me.Label2)
        Me.Grupo2.Controls.Add(Me.Label1)
        Me.Grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupo2.ForeColor = System.Drawing.Color.White
        Me.Grupo2.Location = New System.Drawing.Point(47, 206)
        Me.Grupo2.Name = "Grupo2"
        Me.Grupo2.Size = New System.Drawing.Size(213, 235)
        Me.Grupo2.TabIndex = 13
        Me.Grupo2.TabStop = False
        Me.Grupo2.Text = "Entrada de datos : "
        '
        'Textbloc
        '
        Me.Textbloc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textbloc.Location = New System.Drawing.Point(89, 153)
        Me.Textbloc.Name = "Textbloc"
        Me.Textbloc.Size = New System.Drawing.Size(111, 20)
        Me.Textbloc.TabIndex = 16
        '
        'Textcolor
        '
        Me.Textcolor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcolor.Location = New System.Drawing.Point(89, 123)
        Me.Textcolor.Name = "Textcolor"
        Me.Textcolor.Size = New System.Drawing.Size(70, 20)
        Me.Textcolor.TabIndex = 15
        '
        'Texttiplinea
        '
        Me.Texttiplinea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texttiplinea.Location = New System.Drawing.Point(89, 93)
        Me.Texttiplinea.Name = "Texttiplinea"
        Me.Texttiplinea.Size = New System.Drawing.Size(70, 20)
        Me.Texttiplinea.TabIndex = 14
        '
        'Textcapa
        '
        Me.Textcapa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcapa.Location = New System.Drawing.Point(89, 63)
        Me.Textcapa.Name = "Textcapa"
        Me.Textcapa.Size = New System.Drawing.Size(111, 20)
        Me.Textcapa.TabIndex = 13
        '
        'Textcodigo
        '
        Me.Textcodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcodigo.Location = New System.Drawing.Point(89, 33)
        Me.Textcodigo.Name = "Textcodigo"
        Me.Textcodigo.Size = New System.Drawing.Size(111, 20)
        Me.Textcodigo.TabIndex = 12
        '
        'Labellon
        '
        Me.Labellon.AutoSize = True
        Me.Labellon.Location = New System.Drawing.Point(15, 156)
        Me.Labellon.Name = "Labellon"
        Me.Labellon.Size = New System.Drawing.Size(36, 13)
        Me.Labellon.TabIndex = 9
        Me.Labellon.Text = "Bloc:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Color:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Tipo Línea:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Capa:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Código:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Frame1.Controls.Add(Me.cerrar)
        Me.Frame1.Controls.Add(Me.nomcod)
        Me.Frame1.Controls.Add(Me.eligefichcod)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.White
        Me.Frame1.Location = New System.Drawing.Point(47, 21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(487, 57)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Nombre del fichero de códigos :"
        '
        'nomcod
        '
        Me.nomcod.AutoEllipsis = True
        Me.nomcod.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcod.ForeColor = System.Drawing.Color.Blue
        Me.nomcod.Location = New System.Drawing.Point(16, 26)
        Me.nomcod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcod.Name = "nomcod"
        Me.nomcod.Size = New System.Drawing.Size(307, 22)
        Me.nomcod.TabIndex = 18
        '
        'dialogocod
        '
        Me.dialogocod.CheckFileExists = False
        Me.dialogocod.CheckPathExists = False
        Me.dialogocod.FileName = "OpenFileDialog1"
        '
        'DialogoASC
        '
        Me.DialogoASC.CheckFileExists = False
        Me.DialogoASC.CheckPathExists = False
        Me.DialogoASC.FileName = "OpenFileDialog1"
        '
        'dialogocolor
        '
        Me.dialogocolor.AllowFullOpen = False
        Me.dialogocolor.AnyColor = True
        Me.dialogocolor.SolidColorOnly = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(723, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 34
        '
        'importar
        '
        Me.importar.BackColor = System.Drawing.Color.Transparent
        Me.importar.BackgroundImage = My.Resources.Resources.boto_1
        Me.importar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.importar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.importar.FlatAppearance.BorderSize = 0
        Me.importar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.importar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.importar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.importar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.importar.ForeColor = System.Drawing.Color.White
        Me.importar.Location = New System.Drawing.Point(587, 47)
        Me.importar.Name = "importar"
        Me.importar.Size = New System.Drawing.Size(85, 23)
        Me.importar.TabIndex = 22
        Me.importar.Text = "Importar"
        Me.importar.UseVisualStyleBackColor = False
        '
        'guardarcomo
        '
        Me.guardarcomo.BackColor = System.Drawing.Color.Transparent
        Me.guardarcomo.BackgroundImage = My.Resources.Resources.boto_3
        Me.guardarcomo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardarcomo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardarcomo.FlatAppearance.BorderSize = 0
        Me.guardarcomo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.guardarcomo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.guardarcomo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardarcomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guardarcomo.ForeColor = System.Drawing.Color.White
        Me.guardarcomo.Location = New System.Drawing.Point(528, 456)
        Me.guardarcomo.Name = "guardarcomo"
        Me.guardarcomo.Size = New System.Drawing.Size(95, 23)
        Me.guardarcomo.TabIndex = 21
        Me.guardarcomo.Text = "Guardar Como"
        Me.guardarcomo.UseVisualStyleBackColor = False
        '
        'cerrar
        '
        Me.cerrar.BackColor = System.Drawing.Color.Transparent
        Me.cerrar.BackgroundImage = My.Resources.Resources.boto_3
        Me.cerrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cerrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cerrar.FlatAppearance.BorderSize = 0
        Me.cerrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cerrar.Location = New System.Drawing.Point(392, 26)
        Me.cerrar.Name = "cerrar"
        Me.cerrar.Size = New System.Drawing.Size(85, 23)
        Me.cerrar.TabIndex = 19
        Me.cerrar.Text = "Cerrar"
        Me.cerrar.UseVisualStyleBackColor = False
        '
        'eligefichcod
        '
        Me.eligefichcod.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichcod.BackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefichcod.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichcod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichcod.FlatAppearance.BorderSize = 0
        Me.eligefichcod.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichcod.Location = New System.Drawing.Point(330, 26)
        Me.eligefichcod.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichcod.Name = "eligefichcod"
        Me.eligefichcod.Size = New System.Drawing.Size(32, 25)
        Me.eligefichcod.TabIndex = 17
        Me.eligefichcod.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(645, 456)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 19
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'guardar
        '
        Me.guardar.BackColor = System.Drawing.Color.Transparent
        Me.guardar.BackgroundImage = My.Resources.Resources.boto_3
        Me.guardar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardar.FlatAppearance.BorderSize = 0
        Me.guardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guardar.ForeColor = System.Drawing.Color.White
        Me.guardar.Location = New System.Drawing.Point(439, 456)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(85, 23)
        Me.guardar.TabIndex = 18
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = False
        '
        'borrar
        '
        Me.borrar.BackColor = System.Drawing.Color.Transparent
        Me.borrar.BackgroundImage = My.Resources.Resources.boto_3
        Me.borrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.borrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.borrar.FlatAppearance.BorderSize = 0
        Me.borrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.borrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.borrar.ForeColor = System.Drawing.Color.White
        Me.borrar.Location = New System.Drawing.Point(325, 456)
        Me.borrar.Name = "borrar"
        Me.borrar.Size = New System.Drawing.Size(85, 23)
        Me.borrar.TabIndex = 17
        Me.borrar.Text = "Borrar"
        Me.borrar.UseVisualStyleBackColor = False
        '
        'editar
        '
        Me.editar.BackColor = System.Drawing.Color.Transparent
        Me.editar.BackgroundImage = My.Resources.Resources.boto_3
        Me.editar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editar.FlatAppearance.BorderSize = 0
        Me.editar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editar.ForeColor = System.Drawing.Color.White
        Me.editar.Location = New System.Drawing.Point(234, 456)
        Me.editar.Name = "editar"
        Me.editar.Size = New System.Drawing.Size(85, 23)
        Me.editar.TabIndex = 16
        Me.editar.Text = "Editar"
        Me.editar.UseVisualStyleBackColor = False
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Location = New System.Drawing.Point(65, 87)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 19
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'elige_color
        '
        Me.elige_color.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.elige_color.BackColor = System.Drawing.Color.Transparent
        Me.elige_color.BackgroundImage = My.Resources.Resources.colorlineas_3
        Me.elige_color.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.elige_color.Cursor = System.Windows.Forms.Cursors.Hand
        Me.elige_color.FlatAppearance.BorderSize = 0
        Me.elige_color.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.elige_color.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.elige_color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.elige_color.Location = New System.Drawing.Point(166, 120)
        Me.elige_color.Margin = New System.Windows.Forms.Padding(4)
        Me.elige_color.Name = "elige_color"
        Me.elige_color.Size = New System.Drawing.Size(32, 25)
        Me.elige_color.TabIndex = 22
        Me.elige_color.UseVisualStyleBackColor = False
        '
        'elige_tipolin
        '
        Me.elige_tipolin.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.elige_tipolin.BackColor = System.Drawing.Color.Transparent
        Me.elige_tipolin.BackgroundImage = My.Resources.Resources.tipolineas_3
        Me.elige_tipolin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.elige_tipolin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.elige_tipolin.FlatAppearance.BorderSize = 0
        Me.elige_tipolin.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.elige_tipolin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.elige_tipolin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.elige_tipolin.Location = New System.Drawing.Point(166, 90)
        Me.elige_tipolin.Margin = New System.Windows.Forms.Padding(4)
        Me.elige_tipolin.Name = "elige_tipolin"
        Me.elige_tipolin.Size = New System.Drawing.Size(32, 25)
        Me.elige_tipolin.TabIndex = 21
        Me.elige_tipolin.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_3
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Location = New System.Drawing.Point(119, 197)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 20
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'insertar
        '
        Me.insertar.BackColor = System.Drawing.Color.Transparent
        Me.insertar.BackgroundImage = My.Resources.Resources.boto_3
        Me.insertar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.insertar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.insertar.FlatAppearance.BorderSize = 0
        Me.insertar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.insertar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.insertar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.insertar.Location = New System.Drawing.Point(22, 197)
        Me.insertar.Name = "insertar"
        Me.insertar.Size = New System.Drawing.Size(85, 23)
        Me.insertar.TabIndex = 19
        Me.insertar.Text = "Insertar"
        Me.insertar.UseVisualStyleBackColor = False
        '
        'FormCFG_3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(777, 519)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.importar)
        Me.Controls.Add(Me.guardarcomo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.guardar)
        Me.Controls.Add(Me.borrar)
        Me.Controls.Add(Me.editar)
        Me.Controls.Add(Me.Grupo1)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.Grupo2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormCFG_3"
        Me.Text = "Codificación - Levantamientos"
        Me.Grupo1.ResumeLayout(False)
        Me.Grupo1.PerformLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grupo2.ResumeLayout(False)
        Me.Grupo2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents borrar As System.Windows.Forms.Button
    Friend WithEvents editar As System.Windows.Forms.Button
    Friend WithEvents Grupo1 As System.Windows.Forms.GroupBox
    Friend WithEvents Textcodfin As System.Windows.Forms.TextBox
    Friend WithEvents Textcodini As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Datagrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Grupo2 As System.Windows.Forms.GroupBox
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents insertar As System.Windows.Forms.Button
    Friend WithEvents Textbloc As System.Windows.Forms.TextBox
    Friend WithEvents Textcolor As System.Windows.Forms.TextBox
    Friend WithEvents Texttiplinea As System.Windows.Forms.TextBox
    Friend WithEvents Textcapa As System.Windows.Forms.TextBox
    Friend WithEvents Textcodigo As System.Windows.Forms.TextBox
    Friend WithEvents Labellon As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents cerrar As System.Windows.Forms.Button
    Friend WithEvents nomcod As System.Windows.Forms.Label
    Friend WithEvents eligefichcod As System.Windows.Forms.Button
    Friend WithEvents dialogocod As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoguarda As System.Windows.Forms.SaveFileDialog
    Friend WithEvents guardarcomo As System.Windows.Forms.Button
    Friend WithEvents importar As System.Windows.Forms.Button
    Friend WithEvents DialogoASC As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Colum3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colum7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents elige_tipolin As System.Windows.Forms.Button
    Friend WithEvents elige_color As System.Windows.Forms.Button
    Friend WithEvents dialogocolor As System.Windows.Forms.ColorDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
