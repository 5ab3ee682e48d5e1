Partial Class FormMovimentT
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMovimentT))
        Me.ventaplan = New System.Windows.Forms.PictureBox()
        Me.ventatu = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nomplanta = New System.Windows.Forms.Label()
        Me.nomseccion = New System.Windows.Forms.Label()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.eligeseccion = New System.Windows.Forms.Button()
        Me.desplamash = New System.Windows.Forms.Button()
        Me.desplamenosh = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.iniciar = New System.Windows.Forms.Button()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.textintervalo = New System.Windows.Forms.TextBox()
        Me.Combopk = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtaz = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txty = New System.Windows.Forms.Label()
        Me.txtx = New System.Windows.Forms.Label()
        Me.dialogoseccion = New System.Windows.Forms.OpenFileDialog()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textopk = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textazplantilla = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.textplantilla = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.textav = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.textdv = New System.Windows.Forms.Label()
        Me.numsec = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ventatu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numsec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ventaplan
        '
        Me.ventaplan.BackColor = System.Drawing.Color.White
        Me.ventaplan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventaplan.Location = New System.Drawing.Point(20, 47)
        Me.ventaplan.Margin = New System.Windows.Forms.Padding(4)
        Me.ventaplan.Name = "ventaplan"
        Me.ventaplan.Size = New System.Drawing.Size(409, 245)
        Me.ventaplan.TabIndex = 0
        Me.ventaplan.TabStop = False
        '
        'ventatu
        '
        Me.ventatu.BackColor = System.Drawing.Color.White
        Me.ventatu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventatu.Location = New System.Drawing.Point(459, 47)
        Me.ventatu.Margin = New System.Windows.Forms.Padding(4)
        Me.ventatu.Name = "ventatu"
        Me.ventatu.Size = New System.Drawing.Size(1192, 852)
        Me.ventatu.TabIndex = 1
        Me.ventatu.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 331)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fichero Planta :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 402)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Fichero Tunel :"
        '
        'nomplanta
        '
        Me.nomplanta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nomplanta.Location = New System.Drawing.Point(20, 358)
        Me.nomplanta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta.Name = "nomplanta"
        Me.nomplanta.Size = New System.Drawing.Size(370, 24)
        Me.nomplanta.TabIndex = 4
        '
        'nomseccion
        '
        Me.nomseccion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomseccion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nomseccion.Location = New System.Drawing.Point(20, 430)
        Me.nomseccion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomseccion.Name = "nomseccion"
        Me.nomseccion.Size = New System.Drawing.Size(370, 24)
        Me.nomseccion.TabIndex = 5
        '
        'eligeplanta
        '
        Me.eligeplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta.Image = CType(resources.GetObject("eligeplanta.Image"), System.Drawing.Image)
        Me.eligeplanta.Location = New System.Drawing.Point(399, 358)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 7
        '
        'eligeseccion
        '
        Me.eligeseccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeseccion.Image = CType(resources.GetObject("eligeseccion.Image"), System.Drawing.Image)
        Me.eligeseccion.Location = New System.Drawing.Point(399, 430)
        Me.eligeseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeseccion.Name = "eligeseccion"
        Me.eligeseccion.Size = New System.Drawing.Size(32, 25)
        Me.eligeseccion.TabIndex = 8
        '
        'desplamash
        '
        Me.desplamash.Image = My.Resources.Resources.derecha
        Me.desplamash.Location = New System.Drawing.Point(263, 818)
        Me.desplamash.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamash.Name = "desplamash"
        Me.desplamash.Size = New System.Drawing.Size(29, 27)
        Me.desplamash.TabIndex = 33
        Me.desplamash.UseVisualStyleBackColor = True
        '
        'desplamenosh
        '
        Me.desplamenosh.Image = My.Resources.Resources.izquierda
        Me.desplamenosh.Location = New System.Drawing.Point(225, 818)
        Me.desplamenosh.Margin = New System.Windows.Forms.Padding(4)
        Me.desplamenosh.Name = "desplamenosh"
        Me.desplamenosh.Size = New System.Drawing.Size(29, 27)
        Me.desplamenosh.TabIndex = 32
        Me.desplamenosh.UseVisualStyleBackColor = True
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(344, 821)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(87, 27)
        Me.salir.TabIndex = 34
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'iniciar
        '
        Me.iniciar.Location = New System.Drawing.Point(344, 489)
        Me.iniciar.Margin = New System.Windows.Forms.Padding(4)
        Me.iniciar.Name = "iniciar"
        Me.iniciar.Size = New System.Drawing.Size(87, 27)
        Me.iniciar.TabIndex = 35
        Me.iniciar.Text = "Iniciar"
        Me.iniciar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.textintervalo)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 466)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(147, 62)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Intervalos Pk "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(96, 28)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 13)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "m"
        '
        'textintervalo
        '
        Me.textintervalo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textintervalo.Location = New System.Drawing.Point(25, 26)
        Me.textintervalo.Margin = New System.Windows.Forms.Padding(4)
        Me.textintervalo.Name = "textintervalo"
        Me.textintervalo.Size = New System.Drawing.Size(62, 20)
        Me.textintervalo.TabIndex = 0
        '
        'Combopk
        '
        Me.Combopk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combopk.FormattingEnabled = True
        Me.Combopk.Location = New System.Drawing.Point(16, 821)
        Me.Combopk.Margin = New System.Windows.Forms.Padding(4)
        Me.Combopk.Name = "Combopk"
        Me.Combopk.Size = New System.Drawing.Size(180, 21)
        Me.Combopk.TabIndex = 37
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtaz)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txty)
        Me.Panel1.Controls.Add(Me.txtx)
        Me.Panel1.Location = New System.Drawing.Point(20, 15)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(409, 32)
        Me.Panel1.TabIndex = 38
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(299, 7)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Az"
        '
        'txtaz
        '
        Me.txtaz.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtaz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtaz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtaz.Location = New System.Drawing.Point(327, 2)
        Me.txtaz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtaz.Name = "txtaz"
        Me.txtaz.Size = New System.Drawing.Size(72, 21)
        Me.txtaz.TabIndex = 40
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(151, 7)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "Y"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 7)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "X"
        '
        'txty
        '
        Me.txty.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txty.ForeColor = System.Drawing.Color.Blue
        Me.txty.Location = New System.Drawing.Point(176, 2)
        Me.txty.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txty.Name = "txty"
        Me.txty.Size = New System.Drawing.Size(107, 21)
        Me.txty.TabIndex = 39
        '
        'txtx
        '
        Me.txtx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtx.ForeColor = System.Drawing.Color.Blue
        Me.txtx.Location = New System.Drawing.Point(31, 2)
        Me.txtx.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.txtx.Name = "txtx"
        Me.txtx.Size = New System.Drawing.Size(107, 21)
        Me.txtx.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.textopk)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.textazplantilla)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.textplantilla)
        Me.Panel2.Location = New System.Drawing.Point(459, 15)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(665, 32)
        Me.Panel2.TabIndex = 39
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 7)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Pk"
        '
        'textopk
        '
        Me.textopk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textopk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textopk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.textopk.Location = New System.Drawing.Point(47, 2)
        Me.textopk.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textopk.Name = "textopk"
        Me.textopk.Size = New System.Drawing.Size(136, 21)
        Me.textopk.TabIndex = 43
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(220, 7)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Az"
        '
        'textazplantilla
        '
        Me.textazplantilla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazplantilla.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textazplantilla.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.textazplantilla.Location = New System.Drawing.Point(248, 2)
        Me.textazplantilla.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazplantilla.Name = "textazplantilla"
        Me.textazplantilla.Size = New System.Drawing.Size(72, 21)
        Me.textazplantilla.TabIndex = 40
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(364, 7)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "Plantilla"
        '
        'textplantilla
        '
        Me.textplantilla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textplantilla.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textplantilla.ForeColor = System.Drawing.Color.Blue
        Me.textplantilla.Location = New System.Drawing.Point(441, 2)
        Me.textplantilla.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textplantilla.Name = "textplantilla"
        Me.textplantilla.Size = New System.Drawing.Size(179, 21)
        Me.textplantilla.TabIndex = 0
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(11, 23)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackBar1.Maximum = 60
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TrackBar1.Size = New System.Drawing.Size(264, 46)
        Me.TrackBar1.SmallChange = 2
        Me.TrackBar1.TabIndex = 40
        '
        'TrackBar2
        '
        Me.TrackBar2.AutoSize = False
        Me.TrackBar2.Location = New System.Drawing.Point(11, 23)
        Me.TrackBar2.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackBar2.Maximum = 20
        Me.TrackBar2.Minimum = 6
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(264, 46)
        Me.TrackBar2.TabIndex = 41
        Me.TrackBar2.Value = 12
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.textav)
        Me.GroupBox2.Controls.Add(Me.TrackBar1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 548)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(285, 75)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Altura de Visión :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(197, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "m"
        '
        'textav
        '
        Me.textav.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textav.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textav.Location = New System.Drawing.Point(156, 0)
        Me.textav.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textav.Name = "textav"
        Me.textav.Size = New System.Drawing.Size(33, 25)
        Me.textav.TabIndex = 43
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.textdv)
        Me.GroupBox3.Controls.Add(Me.TrackBar2)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 642)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(285, 75)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Distancia de Visión :"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(197, 0)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 48
        Me.Label10.Text = "m"
        '
        'textdv
        '
        Me.textdv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textdv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textdv.Location = New System.Drawing.Point(156, 0)
        Me.textdv.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textdv.Name = "textdv"
        Me.textdv.Size = New System.Drawing.Size(33, 25)
        Me.textdv.TabIndex = 44
        '
        'numsec
        '
        Me.numsec.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.numsec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numsec.Location = New System.Drawing.Point(57, 32)
        Me.numsec.Margin = New System.Windows.Forms.Padding(4)
        Me.numsec.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numsec.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numsec.Name = "numsec"
        Me.numsec.Size = New System.Drawing.Size(49, 20)
        Me.numsec.TabIndex = 44
        Me.numsec.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.numsec)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 737)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Número de secciones :"
        '
        'FormMovimentT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1668, 916)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Combopk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.iniciar)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.desplamash)
        Me.Controls.Add(Me.desplamenosh)
        Me.Controls.Add(Me.eligeseccion)
        Me.Controls.Add(Me.eligeplanta)
        Me.Controls.Add(Me.nomseccion)
        Me.Controls.Add(Me.nomplanta)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ventatu)
        Me.Controls.Add(Me.ventaplan)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormMovimentT"
        Me.Text = "Desplazamiento en Tunel"
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ventatu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numsec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
