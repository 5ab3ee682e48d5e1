Partial Class formentraejeman
    Inherits System.Windows.Forms.Form


    'Requerido por el Diseñador de Windows Forms
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle5 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle6 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle7 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle18 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle19 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle20 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle14 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle16 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle21 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle22 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle23 = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formentraejeman))
        Me.Grupo2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.oppksal = New System.Windows.Forms.RadioButton()
        Me.oplon = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opcircu = New System.Windows.Forms.RadioButton()
        Me.oprecta = New System.Windows.Forms.RadioButton()
        Me.opcloto = New System.Windows.Forms.RadioButton()
        Me.oppkini = New System.Windows.Forms.RadioButton()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.insertar = New System.Windows.Forms.Button()
        Me.Textclot = New System.Windows.Forms.TextBox()
        Me.Textrad = New System.Windows.Forms.TextBox()
        Me.Textlon = New System.Windows.Forms.TextBox()
        Me.Textacimut = New System.Windows.Forms.TextBox()
        Me.Texty = New System.Windows.Forms.TextBox()
        Me.Textx = New System.Windows.Forms.TextBox()
        Me.Textpk = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Labellon = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoguarda = New System.Windows.Forms.SaveFileDialog()
        Me.Datagrid1 = New System.Windows.Forms.DataGridView()
        Me.Colum3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colum9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.zoomventana = New System.Windows.Forms.Button()
        Me.zoomdespla = New System.Windows.Forms.Button()
        Me.zoommenos = New System.Windows.Forms.Button()
        Me.zoomtot = New System.Windows.Forms.Button()
        Me.zoommas = New System.Windows.Forms.Button()
        Me.grupo3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nombrefich = New System.Windows.Forms.Label()
        Me.dialogofondo = New System.Windows.Forms.OpenFileDialog()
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
        Me.ToolDXF = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ImportarCartografíaDeFondoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarDXFtoolMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolCartoLongi = New System.Windows.Forms.ToolStripButton()
        Me.ToolConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.ventaplan = New System.Windows.Forms.PictureBox()
        Me.graficgridEje = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.separador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.graficgridcarto = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dinamicDist = New System.Windows.Forms.Label()
        Me.Grupo2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.grupo3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.graficgridEje, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.graficgridcarto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grupo2
        '
        Me.Grupo2.BackColor = System.Drawing.Color.Transparent
        Me.Grupo2.Controls.Add(Me.GroupBox2)
        Me.Grupo2.Controls.Add(Me.GroupBox1)
        Me.Grupo2.Controls.Add(Me.cancelar)
        Me.Grupo2.Controls.Add(Me.insertar)
        Me.Grupo2.Controls.Add(Me.Textclot)
        Me.Grupo2.Controls.Add(Me.Textrad)
        Me.Grupo2.Controls.Add(Me.Textlon)
        Me.Grupo2.Controls.Add(Me.Textacimut)
        Me.Grupo2.Controls.Add(Me.Texty)
        Me.Grupo2.Controls.Add(Me.Textx)
        Me.Grupo2.Controls.Add(Me.Textpk)
        Me.Grupo2.Controls.Add(Me.Label7)
        Me.Grupo2.Controls.Add(Me.Label6)
        Me.Grupo2.Controls.Add(Me.Labellon)
        Me.Grupo2.Controls.Add(Me.Label4)
        Me.Grupo2.Controls.Add(Me.Label3)
        Me.Grupo2.Controls.Add(Me.Label2)
        Me.Grupo2.Controls.Add(Me.Label1)
        Me.Grupo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupo2.ForeColor = System.Drawing.Color.White
        Me.Grupo2.Location = New System.Drawing.Point(12, 82)
        Me.Grupo2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Grupo2.Name = "Grupo2"
        Me.Grupo2.Padding = New System.Windows.Forms.Padding(2)
        Me.Grupo2.Size = New System.Drawing.Size(251, 433)
        Me.Grupo2.TabIndex = 1
        Me.Grupo2.TabStop = False
        Me.Grupo2.Text = "Entrada de datos : "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.oppksal)
        Me.GroupBox2.Controls.Add(Me.oplon)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(19, 79)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(200, 45)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        '
        'oppksal
        '
        Me.oppksal.AutoSize = True
        Me.oppksal.ForeColor = System.Drawing.Color.White
        Me.oppksal.Location = New System.Drawing.Point(110, 19)
        Me.oppksal.Margin = New System.Windows.Forms.Padding(2)
        Me.oppksal.Name = "oppksal"
        Me.oppksal.Size = New System.Drawing.Size(68, 17)
        Me.oppksal.TabIndex = 1
        Me.oppksal.TabStop = True
        Me.oppksal.Text = "Pk salida"
        Me.oppksal.UseVisualStyleBackColor = True
        '
        'oplon
        '
        Me.oplon.AutoSize = True
        Me.oplon.ForeColor = System.Drawing.Color.White
        Me.oplon.Location = New System.Drawing.Point(9, 19)
        Me.oplon.Margin = New System.Windows.Forms.Padding(2)
        Me.oplon.Name = "oplon"
        Me.oplon.Size = New System.Drawing.Size(62, 17)
        Me.oplon.TabIndex = 0
        Me.oplon.TabStop = True
        Me.oplon.Text = "longitud"
        Me.oplon.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opcircu)
        Me.GroupBox1.Controls.Add(Me.oprecta)
        Me.GroupBox1.Controls.Add(Me.opcloto)
        Me.GroupBox1.Controls.Add(Me.oppkini)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(200, 65)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'opcircu
        '
        Me.opcircu.AutoSize = True
        Me.opcircu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcircu.Location = New System.Drawing.Point(111, 43)
        Me.opcircu.Margin = New System.Windows.Forms.Padding(2)
        Me.opcircu.Name = "opcircu"
        Me.opcircu.Size = New System.Drawing.Size(60, 17)
        Me.opcircu.TabIndex = 4
        Me.opcircu.TabStop = True
        Me.opcircu.Text = "Circular"
        Me.opcircu.UseVisualStyleBackColor = True
        '
        'oprecta
        '
        Me.oprecta.AutoSize = True
        Me.oprecta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oprecta.Location = New System.Drawing.Point(111, 19)
        Me.oprecta.Margin = New System.Windows.Forms.Padding(2)
        Me.oprecta.Name = "oprecta"
        Me.oprecta.Size = New System.Drawing.Size(54, 17)
        Me.oprecta.TabIndex = 3
        Me.oprecta.TabStop = True
        Me.oprecta.Text = "Recta"
        Me.oprecta.UseVisualStyleBackColor = True
        '
        'opcloto
        '
        Me.opcloto.AutoSize = True
        Me.opcloto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcloto.Location = New System.Drawing.Point(9, 43)
        Me.opcloto.Margin = New System.Windows.Forms.Padding(2)
        Me.opcloto.Name = "opcloto"
        Me.opcloto.Size = New System.Drawing.Size(63, 17)
        Me.opcloto.TabIndex = 2
        Me.opcloto.TabStop = True
        Me.opcloto.Text = "Clotoide"
        Me.opcloto.UseVisualStyleBackColor = True
        '
        'oppkini
        '
        Me.oppkini.AutoSize = True
        Me.oppkini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oppkini.Location = New System.Drawing.Point(9, 19)
        Me.oppkini.Margin = New System.Windows.Forms.Padding(2)
        Me.oppkini.Name = "oppkini"
        Me.oppkini.Size = New System.Drawing.Size(68, 17)
        Me.oppkini.TabIndex = 0
        Me.oppkini.TabStop = True
        Me.oppkini.Text = "PK inicial"
        Me.oppkini.UseVisualStyleBackColor = True
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_3
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Location = New System.Drawing.Point(149, 389)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(2)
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
        Me.insertar.Location = New System.Drawing.Point(11, 389)
        Me.insertar.Margin = New System.Windows.Forms.Padding(2)
        Me.insertar.Name = "insertar"
        Me.insertar.Size = New System.Drawing.Size(133, 23)
        Me.insertar.TabIndex = 19
        Me.insertar.Text = "Inserta/Calcula"
        Me.insertar.UseVisualStyleBackColor = True
        '
        'Textclot
        '
        Me.Textclot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textclot.Location = New System.Drawing.Point(104, 349)
        Me.Textclot.Margin = New System.Windows.Forms.Padding(2)
        Me.Textclot.Name = "Textclot"
        Me.Textclot.Size = New System.Drawing.Size(111, 20)
        Me.Textclot.TabIndex = 18
        '
        'Textrad
        '
        Me.Textrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textrad.Location = New System.Drawing.Point(104, 316)
        Me.Textrad.Margin = New System.Windows.Forms.Padding(2)
        Me.Textrad.Name = "Textrad"
        Me.Textrad.Size = New System.Drawing.Size(111, 20)
        Me.Textrad.TabIndex = 17
        '
        'Textlon
        '
        Me.Textlon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textlon.Location = New System.Drawing.Point(104, 279)
        Me.Textlon.Margin = New System.Windows.Forms.Padding(2)
        Me.Textlon.Name = "Textlon"
        Me.Textlon.Size = New System.Drawing.Size(111, 20)
        Me.Textlon.TabIndex = 16
        '
        'Textacimut
        '
        Me.Textacimut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textacimut.Location = New System.Drawing.Point(104, 245)
        Me.Textacimut.Margin = New System.Windows.Forms.Padding(2)
        Me.Textacimut.Name = "Textacimut"
        Me.Textacimut.Size = New System.Drawing.Size(111, 20)
        Me.Textacimut.TabIndex = 15
        '
        'Texty
        '
        Me.Texty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texty.Location = New System.Drawing.Point(104, 210)
        Me.Texty.Margin = New System.Windows.Forms.Padding(2)
        Me.Texty.Name = "Texty"
        Me.Texty.Size = New System.Drawing.Size(111, 20)
        Me.Texty.TabIndex = 14
        '
        'Textx
        '
        Me.Textx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textx.Location = New System.Drawing.Point(104, 175)
        Me.Textx.Margin = New System.Windows.Forms.Padding(2)
        Me.Textx.Name = "Textx"
        Me.Textx.Size = New System.Drawing.Size(111, 20)
        Me.Textx.TabIndex = 13
        '
        'Textpk
        '
        Me.Textpk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textpk.Location = New System.Drawing.Point(104, 141)
        Me.Textpk.Margin = New System.Windows.Forms.Padding(2)
        Me.Textpk.Name = "Textpk"
        Me.Textpk.Size = New System.Drawing.Size(111, 20)
        Me.Textpk.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(31, 352)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "P.Clot.:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(31, 316)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Radio:"
        '
        'Labellon
        '
        Me.Labellon.AutoSize = True
        Me.Labellon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labellon.Location = New System.Drawing.Point(30, 281)
        Me.Labellon.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Labellon.Name = "Labellon"
        Me.Labellon.Size = New System.Drawing.Size(51, 13)
        Me.Labellon.TabIndex = 9
        Me.Labellon.Text = "Longitud:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(30, 249)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Acimut:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(30, 212)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Y:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(30, 178)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "X:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 144)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "PK:"
        '
        'dialogoplanta
        '
        Me.dialogoplanta.CheckFileExists = False
        Me.dialogoplanta.CheckPathExists = False
        Me.dialogoplanta.FileName = "OpenFileDialog1"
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
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.Datagrid1.ColumnHeadersHeight = 26
        Me.Datagrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Datagrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum3, Me.Colum2, Me.Colum5, Me.Colum6, Me.Colum7, Me.Colum4, Me.Colum8, Me.Colum9})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.DefaultCellStyle = DataGridViewCellStyle12
        Me.Datagrid1.Location = New System.Drawing.Point(281, 374)
        Me.Datagrid1.Margin = New System.Windows.Forms.Padding(2)
        Me.Datagrid1.MultiSelect = False
        Me.Datagrid1.Name = "Datagrid1"
        Me.Datagrid1.ReadOnly = True
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Datagrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.Datagrid1.RowHeadersVisible = False
        Me.Datagrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Datagrid1.RowTemplate.Height = 18
        Me.Datagrid1.RowTemplate.ReadOnly = True
        Me.Datagrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Datagrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Datagrid1.ShowCellToolTips = False
        Me.Datagrid1.Size = New System.Drawing.Size(837, 141)
        Me.Datagrid1.TabIndex = 9
        '
        'Colum3
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Colum3.DefaultCellStyle = DataGridViewCellStyle4
        Me.Colum3.HeaderText = "Ali."
        Me.Colum3.Name = "Colum3"
        Me.Colum3.ReadOnly = True
        Me.Colum3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum3.Width = 70
        '
        'Colum2
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Colum2.DefaultCellStyle = DataGridViewCellStyle8
        Me.Colum2.HeaderText = "P.K."
        Me.Colum2.Name = "Colum2"
        Me.Colum2.ReadOnly = True
        Me.Colum2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum2.Width = 110
        '
        'Colum5
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum5.DefaultCellStyle = DataGridViewCellStyle9
        Me.Colum5.HeaderText = "X"
        Me.Colum5.Name = "Colum5"
        Me.Colum5.ReadOnly = True
        Me.Colum5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum5.Width = 120
        '
        'Colum6
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum6.DefaultCellStyle = DataGridViewCellStyle1
        Me.Colum6.HeaderText = "Y"
        Me.Colum6.Name = "Colum6"
        Me.Colum6.ReadOnly = True
        Me.Colum6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum6.Width = 120
        '
        'Colum7
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum7.DefaultCellStyle = DataGridViewCellStyle2
        Me.Colum7.HeaderText = "Acimut"
        Me.Colum7.Name = "Colum7"
        Me.Colum7.ReadOnly = True
        Me.Colum7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum7.Width = 90
        '
        'Colum4
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum4.DefaultCellStyle = DataGridViewCellStyle3
        Me.Colum4.HeaderText = "Longitud"
        Me.Colum4.Name = "Colum4"
        Me.Colum4.ReadOnly = True
        Me.Colum4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum4.Width = 105
        '
        'Colum8
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum8.DefaultCellStyle = DataGridViewCellStyle10
        Me.Colum8.HeaderText = "Radio"
        Me.Colum8.Name = "Colum8"
        Me.Colum8.ReadOnly = True
        Me.Colum8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum8.Width = 95
        '
        'Colum9
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Colum9.DefaultCellStyle = DataGridViewCellStyle17
        Me.Colum9.HeaderText = "P.Clotoide"
        Me.Colum9.Name = "Colum9"
        Me.Colum9.ReadOnly = True
        Me.Colum9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(0, 517)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(14, 10)
        Me.Panel1.TabIndex = 42
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.zoomventana)
        Me.Panel2.Controls.Add(Me.zoomdespla)
        Me.Panel2.Controls.Add(Me.zoommenos)
        Me.Panel2.Controls.Add(Me.zoomtot)
        Me.Panel2.Controls.Add(Me.zoommas)
        Me.Panel2.Enabled = False
        Me.Panel2.ForeColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(858, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(346, 37)
        Me.Panel2.TabIndex = 44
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
        Me.zoomventana.Location = New System.Drawing.Point(160, 2)
        Me.zoomventana.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomventana.Name = "zoomventana"
        Me.zoomventana.Size = New System.Drawing.Size(31, 28)
        Me.zoomventana.TabIndex = 35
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
        Me.zoomdespla.Location = New System.Drawing.Point(199, 2)
        Me.zoomdespla.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomdespla.Name = "zoomdespla"
        Me.zoomdespla.Size = New System.Drawing.Size(31, 28)
        Me.zoomdespla.TabIndex = 34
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
        Me.zoommenos.Location = New System.Drawing.Point(44, 2)
        Me.zoommenos.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommenos.Name = "zoommenos"
        Me.zoommenos.Size = New System.Drawing.Size(31, 28)
        Me.zoommenos.TabIndex = 33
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
        Me.zoomtot.Location = New System.Drawing.Point(122, 2)
        Me.zoomtot.Margin = New System.Windows.Forms.Padding(4)
        Me.zoomtot.Name = "zoomtot"
        Me.zoomtot.Size = New System.Drawing.Size(31, 28)
        Me.zoomtot.TabIndex = 32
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
        Me.zoommas.Location = New System.Drawing.Point(83, 2)
        Me.zoommas.Margin = New System.Windows.Forms.Padding(4)
        Me.zoommas.Name = "zoommas"
        Me.zoommas.Size = New System.Drawing.Size(31, 28)
        Me.zoommas.TabIndex = 31
        Me.zoommas.UseVisualStyleBackColor = True
        '
        'grupo3
        '
        Me.grupo3.BackColor = System.Drawing.Color.Transparent
        Me.grupo3.Controls.Add(Me.Label5)
        Me.grupo3.Controls.Add(Me.nombrefich)
        Me.grupo3.ForeColor = System.Drawing.Color.White
        Me.grupo3.Location = New System.Drawing.Point(12, 40)
        Me.grupo3.Name = "grupo3"
        Me.grupo3.Size = New System.Drawing.Size(251, 35)
        Me.grupo3.TabIndex = 48
        Me.grupo3.TabStop = False
        Me.grupo3.Text = " Proyecto : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Nombre :"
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFichero, Me.ToolStripSeparator1, Me.ToolDeshacer, Me.ToolRehacer, Me.ToolEditar, Me.ToolBorrar, Me.ToolStripSeparator2, Me.ToolMedir, Me.ToolCaptura, Me.ToolDXF, Me.ToolCartoLongi, Me.ToolConfig, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1127, 31)
        Me.ToolStrip1.TabIndex = 57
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
        Me.ToolDeshacer.Text = "ToolStripButton2"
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
        Me.ToolRehacer.Text = "ToolStripButton1"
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
        Me.ToolCaptura.Name = "ToolCaptura"
        Me.ToolCaptura.Size = New System.Drawing.Size(31, 28)
        Me.ToolCaptura.Text = "ToolStripButton2"
        Me.ToolCaptura.ToolTipText = "Referencia"
        '
        'ToolDXF
        '
        Me.ToolDXF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolDXF.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportarCartografíaDeFondoToolStripMenuItem, Me.ExportarDXFtoolMenu})
        Me.ToolDXF.Image = My.Resources.Resources.dxf_1
        Me.ToolDXF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDXF.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolDXF.Name = "ToolDXF"
        Me.ToolDXF.Size = New System.Drawing.Size(40, 28)
        Me.ToolDXF.Text = "ToolStripButton3"
        Me.ToolDXF.ToolTipText = "Importación/Exportación DXF"
        '
        'ImportarCartografíaDeFondoToolStripMenuItem
        '
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Image = My.Resources.Resources.linechart_2
        Me.ImportarCartografíaDeFondoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Name = "ImportarCartografíaDeFondoToolStripMenuItem"
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Text = "Importar Cartografía de Fondo"
        '
        'ExportarDXFtoolMenu
        '
        Me.ExportarDXFtoolMenu.Enabled = False
        Me.ExportarDXFtoolMenu.Image = My.Resources.Resources.chart_curve_go
        Me.ExportarDXFtoolMenu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ExportarDXFtoolMenu.Name = "ExportarDXFtoolMenu"
        Me.ExportarDXFtoolMenu.Size = New System.Drawing.Size(233, 22)
        Me.ExportarDXFtoolMenu.Text = "Exportar"
        '
        'ToolCartoLongi
        '
        Me.ToolCartoLongi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolCartoLongi.Enabled = False
        Me.ToolCartoLongi.Image = My.Resources.Resources.editor_curva_1
        Me.ToolCartoLongi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolCartoLongi.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolCartoLongi.Name = "ToolCartoLongi"
        Me.ToolCartoLongi.Size = New System.Drawing.Size(31, 28)
        Me.ToolCartoLongi.Text = "ToolStripButton5"
        Me.ToolCartoLongi.ToolTipText = "Obtener Longitudinal"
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
        'StatusStrip1
        '
        Me.StatusStrip1.AllowMerge = False
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.LightGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCoordenadas, Me.ToolInfo4, Me.ToolText4, Me.ToolInfo3, Me.ToolText3, Me.ToolInfo2, Me.ToolText2, Me.ToolInfo1, Me.ToolText1, Me.ToolProgres1, Me.ToolProceso1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 529)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(1127, 27)
        Me.StatusStrip1.TabIndex = 58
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
        Me.ToolText3.Size = New System.Drawing.Size(43, 22)
        Me.ToolText3.Text = "Acimut:"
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
        'ventaplan
        '
        Me.ventaplan.BackColor = System.Drawing.Color.Black
        Me.ventaplan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventaplan.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventaplan.Location = New System.Drawing.Point(281, 44)
        Me.ventaplan.Margin = New System.Windows.Forms.Padding(4)
        Me.ventaplan.Name = "ventaplan"
        Me.ventaplan.Size = New System.Drawing.Size(837, 313)
        Me.ventaplan.TabIndex = 43
        Me.ventaplan.TabStop = False
        Me.ventaplan.WaitOnLoad = True
        '
        'graficgridEje
        '
        Me.graficgridEje.AllowUserToAddRows = False
        Me.graficgridEje.AllowUserToDeleteRows = False
        Me.graficgridEje.AllowUserToResizeColumns = False
        Me.graficgridEje.AllowUserToResizeRows = False
        Me.graficgridEje.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridEje.CausesValidation = False
        Me.graficgridEje.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridEje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.graficgridEje.ColumnHeadersHeight = 22
        Me.graficgridEje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.graficgridEje.ColumnHeadersVisible = False
        Me.graficgridEje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.separador, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridEje.DefaultCellStyle = DataGridViewCellStyle6
        Me.graficgridEje.GridColor = System.Drawing.Color.White
        Me.graficgridEje.Location = New System.Drawing.Point(298, 236)
        Me.graficgridEje.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridEje.MultiSelect = False
        Me.graficgridEje.Name = "graficgridEje"
        Me.graficgridEje.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridEje.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.graficgridEje.RowHeadersVisible = False
        Me.graficgridEje.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridEje.RowTemplate.Height = 14
        Me.graficgridEje.RowTemplate.ReadOnly = True
        Me.graficgridEje.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridEje.ShowCellToolTips = False
        Me.graficgridEje.Size = New System.Drawing.Size(160, 108)
        Me.graficgridEje.TabIndex = 88
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn3.HeaderText = "Dato"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 55
        '
        'separador
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        Me.separador.DefaultCellStyle = DataGridViewCellStyle19
        Me.separador.HeaderText = ":"
        Me.separador.Name = "separador"
        Me.separador.ReadOnly = True
        Me.separador.Width = 15
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewTextBoxColumn4.HeaderText = "Valor"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 85
        '
        'graficgridcarto
        '
        Me.graficgridcarto.AllowUserToAddRows = False
        Me.graficgridcarto.AllowUserToDeleteRows = False
        Me.graficgridcarto.AllowUserToResizeColumns = False
        Me.graficgridcarto.AllowUserToResizeRows = False
        Me.graficgridcarto.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridcarto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.graficgridcarto.CausesValidation = False
        Me.graficgridcarto.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridcarto.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.graficgridcarto.ColumnHeadersHeight = 22
        Me.graficgridcarto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.graficgridcarto.ColumnHeadersVisible = False
        Me.graficgridcarto.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column3, Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridcarto.DefaultCellStyle = DataGridViewCellStyle15
        Me.graficgridcarto.GridColor = System.Drawing.Color.White
        Me.graficgridcarto.Location = New System.Drawing.Point(298, 138)
        Me.graficgridcarto.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridcarto.MultiSelect = False
        Me.graficgridcarto.Name = "graficgridcarto"
        Me.graficgridcarto.ReadOnly = True
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridcarto.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.graficgridcarto.RowHeadersVisible = False
        Me.graficgridcarto.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridcarto.RowTemplate.Height = 14
        Me.graficgridcarto.RowTemplate.ReadOnly = True
        Me.graficgridcarto.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridcarto.ShowCellToolTips = False
        Me.graficgridcarto.Size = New System.Drawing.Size(160, 75)
        Me.graficgridcarto.TabIndex = 87
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.Transparent
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn1.HeaderText = "Dato"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 55
        '
        'Column3
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.Transparent
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle22
        Me.Column3.HeaderText = ":"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 15
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.Transparent
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle23
        Me.DataGridViewTextBoxColumn2.HeaderText = "Valor"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 85
        '
        'dinamicDist
        '
        Me.dinamicDist.AutoSize = True
        Me.dinamicDist.BackColor = System.Drawing.Color.White
        Me.dinamicDist.ForeColor = System.Drawing.Color.Black
        Me.dinamicDist.Location = New System.Drawing.Point(777, 56)
        Me.dinamicDist.Name = "dinamicDist"
        Me.dinamicDist.Size = New System.Drawing.Size(39, 13)
        Me.dinamicDist.TabIndex = 89
        Me.dinamicDist.Text = "Label1"
        '
        'formentraejeman
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1127, 556)
        Me.Controls.Add(Me.dinamicDist)
        Me.Controls.Add(Me.graficgridEje)
        Me.Controls.Add(Me.graficgridcarto)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grupo3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ventaplan)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Datagrid1)
        Me.Controls.Add(Me.Grupo2)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(1022, 590)
        Me.Name = "formentraejeman"
        Me.ShowIcon = False
        Me.Text = "Editor eje - planta"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Grupo2.ResumeLayout(False)
        Me.Grupo2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Datagrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.grupo3.ResumeLayout(False)
        Me.grupo3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.graficgridEje, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.graficgridcarto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
