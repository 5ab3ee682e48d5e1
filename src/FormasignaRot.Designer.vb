<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormasignaRot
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GrupSec = New System.Windows.Forms.GroupBox()
        Me.ListAsign = New System.Windows.Forms.ListBox()
        Me.eliminarAsign = New System.Windows.Forms.Button()
        Me.nuevoAsign = New System.Windows.Forms.Button()
        Me.renomAsign = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grupodat = New System.Windows.Forms.GroupBox()
        Me.TextdistejeV = New System.Windows.Forms.TextBox()
        Me.TextdistejeH = New System.Windows.Forms.TextBox()
        Me.editar = New System.Windows.Forms.Button()
        Me.borrar = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.Textrotacion = New System.Windows.Forms.TextBox()
        Me.Boton1 = New System.Windows.Forms.Button()
        Me.Textpk = New System.Windows.Forms.TextBox()
        Me.grid1 = New System.Windows.Forms.DataGridView()
        Me.pk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.rotacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.distanciaH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.distanciaV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.carpetaselec = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textpkmax = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textpkmin = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nomplanta = New System.Windows.Forms.Label()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.eligecarpeta = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.GrupSec.SuspendLayout()
        Me.grupodat.SuspendLayout()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.GrupSec.TabIndex = 114
        Me.GrupSec.TabStop = False
        Me.GrupSec.Text = "Rotaciones :  "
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
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(530, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 110
        '
        'grupodat
        '
        Me.grupodat.BackColor = System.Drawing.Color.Transparent
        Me.grupodat.Controls.Add(Me.TextdistejeV)
        Me.grupodat.Controls.Add(Me.TextdistejeH)
        Me.grupodat.Controls.Add(Me.editar)
        Me.grupodat.Controls.Add(Me.borrar)
        Me.grupodat.Controls.Add(Me.guardar)
        Me.grupodat.Controls.Add(Me.Textrotacion)
        Me.grupodat.Controls.Add(Me.Boton1)
        Me.grupodat.Controls.Add(Me.Textpk)
        Me.grupodat.Controls.Add(Me.grid1)
        Me.grupodat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodat.ForeColor = System.Drawing.Color.White
        Me.grupodat.Location = New System.Drawing.Point(26, 334)
        Me.grupodat.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodat.Name = "grupodat"
        Me.grupodat.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodat.Size = New System.Drawing.Size(581, 238)
        Me.grupodat.TabIndex = 109
        Me.grupodat.TabStop = False
        Me.grupodat.Text = "Asignación de Rotaciones "
        '
        'TextdistejeV
        '
        Me.TextdistejeV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextdistejeV.Location = New System.Drawing.Point(323, 206)
        Me.TextdistejeV.Margin = New System.Windows.Forms.Padding(4)
        Me.TextdistejeV.Name = "TextdistejeV"
        Me.TextdistejeV.Size = New System.Drawing.Size(96, 20)
        Me.TextdistejeV.TabIndex = 109
        '
        'TextdistejeH
        '
        Me.TextdistejeH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextdistejeH.Location = New System.Drawing.Point(223, 206)
        Me.TextdistejeH.Margin = New System.Windows.Forms.Padding(4)
        Me.TextdistejeH.Name = "TextdistejeH"
        Me.TextdistejeH.Size = New System.Drawing.Size(96, 20)
        Me.TextdistejeH.TabIndex = 108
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
        Me.editar.Location = New System.Drawing.Point(468, 99)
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
        Me.borrar.Location = New System.Drawing.Point(468, 68)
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
        Me.guardar.Location = New System.Drawing.Point(468, 130)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(85, 23)
        Me.guardar.TabIndex = 105
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = True
        '
        'Textrotacion
        '
        Me.Textrotacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textrotacion.Location = New System.Drawing.Point(123, 206)
        Me.Textrotacion.Margin = New System.Windows.Forms.Padding(4)
        Me.Textrotacion.Name = "Textrotacion"
        Me.Textrotacion.Size = New System.Drawing.Size(96, 20)
        Me.Textrotacion.TabIndex = 107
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
        Me.Boton1.Location = New System.Drawing.Point(468, 205)
        Me.Boton1.Margin = New System.Windows.Forms.Padding(4)
        Me.Boton1.Name = "Boton1"
        Me.Boton1.Size = New System.Drawing.Size(85, 23)
        Me.Boton1.TabIndex = 110
        Me.Boton1.Text = "Añadir"
        Me.Boton1.UseVisualStyleBackColor = True
        '
        'Textpk
        '
        Me.Textpk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textpk.Location = New System.Drawing.Point(19, 206)
        Me.Textpk.Margin = New System.Windows.Forms.Padding(4)
        Me.Textpk.Name = "Textpk"
        Me.Textpk.Size = New System.Drawing.Size(100, 20)
        Me.Textpk.TabIndex = 106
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
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.grid1.ColumnHeadersHeight = 22
        Me.grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.pk, Me.rotacion, Me.distanciaH, Me.distanciaV})
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.DefaultCellStyle = DataGridViewCellStyle18
        Me.grid1.Location = New System.Drawing.Point(19, 32)
        Me.grid1.Margin = New System.Windows.Forms.Padding(4)
        Me.grid1.MultiSelect = False
        Me.grid1.Name = "grid1"
        Me.grid1.ReadOnly = True
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.grid1.RowHeadersVisible = False
        Me.grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grid1.RowTemplate.Height = 18
        Me.grid1.RowTemplate.ReadOnly = True
        Me.grid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid1.ShowCellToolTips = False
        Me.grid1.Size = New System.Drawing.Size(422, 169)
        Me.grid1.TabIndex = 20
        '
        'pk
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Black
        Me.pk.DefaultCellStyle = DataGridViewCellStyle19
        Me.pk.HeaderText = "PK "
        Me.pk.Name = "pk"
        Me.pk.ReadOnly = True
        Me.pk.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'rotacion
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.rotacion.DefaultCellStyle = DataGridViewCellStyle1
        Me.rotacion.HeaderText = "Rotación"
        Me.rotacion.Name = "rotacion"
        Me.rotacion.ReadOnly = True
        Me.rotacion.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'distanciaH
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.distanciaH.DefaultCellStyle = DataGridViewCellStyle2
        Me.distanciaH.HeaderText = "D.eje H"
        Me.distanciaH.Name = "distanciaH"
        Me.distanciaH.ReadOnly = True
        Me.distanciaH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'distanciaV
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.distanciaV.DefaultCellStyle = DataGridViewCellStyle3
        Me.distanciaV.HeaderText = "D.eje V"
        Me.distanciaV.Name = "distanciaV"
        Me.distanciaV.ReadOnly = True
        Me.distanciaV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        Me.carpetaselec.Size = New System.Drawing.Size(397, 22)
        Me.carpetaselec.TabIndex = 112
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
        Me.Label2.TabIndex = 111
        Me.Label2.Text = "Carpeta de Proyecto:"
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
        Me.GroupBox1.Size = New System.Drawing.Size(581, 102)
        Me.GroupBox1.TabIndex = 108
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
        Me.nomplanta.Size = New System.Drawing.Size(397, 22)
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
        Me.eligeplanta.Location = New System.Drawing.Point(541, 30)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 17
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
        Me.eligecarpeta.Location = New System.Drawing.Point(568, 148)
        Me.eligecarpeta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarpeta.Name = "eligecarpeta"
        Me.eligecarpeta.Size = New System.Drawing.Size(32, 25)
        Me.eligecarpeta.TabIndex = 113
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
        Me.salir.Location = New System.Drawing.Point(495, 581)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 125
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'FolderDialog1
        '
        '
        'dialogoplanta
        '
        '
        'FormasignaRot
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(635, 617)
        Me.Controls.Add(Me.GrupSec)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.eligecarpeta)
        Me.Controls.Add(Me.grupodat)
        Me.Controls.Add(Me.carpetaselec)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormasignaRot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Asignación de Rotaciones"
        Me.GrupSec.ResumeLayout(False)
        Me.grupodat.ResumeLayout(False)
        Me.grupodat.PerformLayout()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrupSec As System.Windows.Forms.GroupBox
    Friend WithEvents ListAsign As System.Windows.Forms.ListBox
    Friend WithEvents eliminarAsign As System.Windows.Forms.Button
    Friend WithEvents nuevoAsign As System.Windows.Forms.Button
    Friend WithEvents renomAsign As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents eligecarpeta As System.Windows.Forms.Button
    Friend WithEvents grupodat As System.Windows.Forms.GroupBox
    Friend WithEvents editar As System.Windows.Forms.Button
    Friend WithEvents borrar As System.Windows.Forms.Button
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents Textrotacion As System.Windows.Forms.TextBox
    Friend WithEvents Boton1 As System.Windows.Forms.Button
    Friend WithEvents Textpk As System.Windows.Forms.TextBox
    Friend WithEvents grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents carpetaselec As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textpkmax As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textpkmin As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nomplanta As System.Windows.Forms.Label
    Friend WithEvents eligeplanta As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents TextdistejeV As System.Windows.Forms.TextBox
    Friend WithEvents TextdistejeH As System.Windows.Forms.TextBox
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents rotacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents distanciaH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents distanciaV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dialogoplanta As System.Windows.Forms.OpenFileDialog
End Class
