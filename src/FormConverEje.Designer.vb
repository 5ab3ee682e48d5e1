Partial Class formconvereje
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.proceso = New System.Windows.Forms.Label()
        Me.grupconvertir3 = New System.Windows.Forms.GroupBox()
        Me.Labelplan = New System.Windows.Forms.Label()
        Me.tipapliplan = New System.Windows.Forms.ComboBox()
        Me.graficalza3 = New System.Windows.Forms.Button()
        Me.graficplan3 = New System.Windows.Forms.Button()
        Me.graficsec3 = New System.Windows.Forms.Button()
        Me.Checktalud = New System.Windows.Forms.CheckBox()
        Me.nomjob = New System.Windows.Forms.Label()
        Me.verplanta3 = New System.Windows.Forms.Button()
        Me.eligeplanta3 = New System.Windows.Forms.Button()
        Me.intervalopk = New System.Windows.Forms.TextBox()
        Me.nomctra = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grupconvertir2 = New System.Windows.Forms.GroupBox()
        Me.graficalza2 = New System.Windows.Forms.Button()
        Me.graficplan2 = New System.Windows.Forms.Button()
        Me.graficsec2 = New System.Windows.Forms.Button()
        Me.nomperalte2 = New System.Windows.Forms.Label()
        Me.nomseccion2 = New System.Windows.Forms.Label()
        Me.nomalzado2 = New System.Windows.Forms.Label()
        Me.nomplanta2 = New System.Windows.Forms.Label()
        Me.verperalte2 = New System.Windows.Forms.Button()
        Me.verseccion2 = New System.Windows.Forms.Button()
        Me.veralzado2 = New System.Windows.Forms.Button()
        Me.verplanta2 = New System.Windows.Forms.Button()
        Me.eligeperalte2 = New System.Windows.Forms.Button()
        Me.eligeseccion2 = New System.Windows.Forms.Button()
        Me.eligealzado2 = New System.Windows.Forms.Button()
        Me.eligeplanta2 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grupconvertir4 = New System.Windows.Forms.GroupBox()
        Me.graficalza4 = New System.Windows.Forms.Button()
        Me.graficplan4 = New System.Windows.Forms.Button()
        Me.graficsec4 = New System.Windows.Forms.Button()
        Me.nomjob4 = New System.Windows.Forms.Label()
        Me.verplanta4 = New System.Windows.Forms.Button()
        Me.eligeplanta4 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.formatofin = New System.Windows.Forms.ComboBox()
        Me.progreso1 = New System.Windows.Forms.ProgressBar()
        Me.grupconvertir = New System.Windows.Forms.GroupBox()
        Me.nomperalte = New System.Windows.Forms.Label()
        Me.nomseccion = New System.Windows.Forms.Label()
        Me.nomalzado = New System.Windows.Forms.Label()
        Me.nomplanta = New System.Windows.Forms.Label()
        Me.editperalte = New System.Windows.Forms.Button()
        Me.eligeperalte = New System.Windows.Forms.Button()
        Me.editseccion = New System.Windows.Forms.Button()
        Me.eligeseccion = New System.Windows.Forms.Button()
        Me.editalzado = New System.Windows.Forms.Button()
        Me.eligealzado = New System.Windows.Forms.Button()
        Me.editplanta = New System.Windows.Forms.Button()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.Checkperalte = New System.Windows.Forms.CheckBox()
        Me.Checkseccion = New System.Windows.Forms.CheckBox()
        Me.Checkalzado = New System.Windows.Forms.CheckBox()
        Me.Checkplanta = New System.Windows.Forms.CheckBox()
        Me.formato = New System.Windows.Forms.GroupBox()
        Me.formatoini = New System.Windows.Forms.ComboBox()
        Me.dialogosalvaplanta2 = New System.Windows.Forms.SaveFileDialog()
        Me.dialogosalvaalzado2 = New System.Windows.Forms.SaveFileDialog()
        Me.dialogosalvaseccion2 = New System.Windows.Forms.SaveFileDialog()
        Me.dialogosalvaperalte2 = New System.Windows.Forms.SaveFileDialog()
        Me.dialogoplanta = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoalzado = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoseccion = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoperalte = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grupconverEnUnic = New System.Windows.Forms.GroupBox()
        Me.editEjeUnic = New System.Windows.Forms.Button()
        Me.nomEjeUnic = New System.Windows.Forms.Label()
        Me.eligeEjeUnic = New System.Windows.Forms.Button()
        Me.rotul = New System.Windows.Forms.Label()
        Me.dialogoEjeUnic = New System.Windows.Forms.OpenFileDialog()
        Me.conversion = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.grupconvertir3.SuspendLayout()
        Me.grupconvertir2.SuspendLayout()
        Me.grupconvertir4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grupconvertir.SuspendLayout()
        Me.formato.SuspendLayout()
        Me.grupconverEnUnic.SuspendLayout()
        Me.SuspendLayout()
        '
        'proceso
        '
        Me.proceso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.proceso.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.proceso.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.proceso.ForeColor = System.Drawing.Color.Blue
        Me.proceso.Location = New System.Drawing.Point(41, 341)
        Me.proceso.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.proceso.Name = "proceso"
        Me.proceso.Size = New System.Drawing.Size(472, 23)
        Me.proceso.TabIndex = 25
        Me.proceso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grupconvertir3
        '
        Me.grupconvertir3.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir3.Controls.Add(Me.Labelplan)
        Me.grupconvertir3.Controls.Add(Me.tipapliplan)
        Me.grupconvertir3.Controls.Add(Me.graficalza3)
        Me.grupconvertir3.Controls.Add(Me.graficplan3)
        Me.grupconvertir3.Controls.Add(Me.graficsec3)
        Me.grupconvertir3.Controls.Add(Me.Checktalud)
        Me.grupconvertir3.Controls.Add(Me.nomjob)
        Me.grupconvertir3.Controls.Add(Me.verplanta3)
        Me.grupconvertir3.Controls.Add(Me.eligeplanta3)
        Me.grupconvertir3.Controls.Add(Me.intervalopk)
        Me.grupconvertir3.Controls.Add(Me.nomctra)
        Me.grupconvertir3.Controls.Add(Me.Label3)
        Me.grupconvertir3.Controls.Add(Me.Label2)
        Me.grupconvertir3.Controls.Add(Me.Label1)
        Me.grupconvertir3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir3.ForeColor = System.Drawing.Color.White
        Me.grupconvertir3.Location = New System.Drawing.Point(527, 152)
        Me.grupconvertir3.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir3.Name = "grupconvertir3"
        Me.grupconvertir3.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir3.Size = New System.Drawing.Size(517, 171)
        Me.grupconvertir3.TabIndex = 24
        Me.grupconvertir3.TabStop = False
        Me.grupconvertir3.Text = "Trimble Survey Controler"
        '
        'Labelplan
        '
        Me.Labelplan.AutoSize = True
        Me.Labelplan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labelplan.Location = New System.Drawing.Point(203, 131)
        Me.Labelplan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelplan.Name = "Labelplan"
        Me.Labelplan.Size = New System.Drawing.Size(104, 14)
        Me.Labelplan.TabIndex = 25
        Me.Labelplan.Text = "Aplicación  plantillas"
        '
        'tipapliplan
        '
        Me.tipapliplan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tipapliplan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tipapliplan.ForeColor = System.Drawing.Color.Blue
        Me.tipapliplan.FormattingEnabled = True
        Me.tipapliplan.Location = New System.Drawing.Point(338, 130)
        Me.tipapliplan.Margin = New System.Windows.Forms.Padding(4)
        Me.tipapliplan.Name = "tipapliplan"
        Me.tipapliplan.Size = New System.Drawing.Size(128, 21)
        Me.tipapliplan.TabIndex = 24
        '
        'graficalza3
        '
        Me.graficalza3.BackgroundImage = My.Resources.Resources.alzado_3
        Me.graficalza3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficalza3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficalza3.FlatAppearance.BorderSize = 0
        Me.graficalza3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficalza3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficalza3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficalza3.Location = New System.Drawing.Point(474, 46)
        Me.graficalza3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza3.Name = "graficalza3"
        Me.graficalza3.Size = New System.Drawing.Size(32, 25)
        Me.graficalza3.TabIndex = 23
        Me.graficalza3.TabStop = False
        Me.graficalza3.UseVisualStyleBackColor = True
        '
        'graficplan3
        '
        Me.graficplan3.BackgroundImage = My.Resources.Resources.planta_333
        Me.graficplan3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficplan3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficplan3.FlatAppearance.BorderSize = 0
        Me.graficplan3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficplan3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficplan3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficplan3.Location = New System.Drawing.Point(474, 16)
        Me.graficplan3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan3.Name = "graficplan3"
        Me.graficplan3.Size = New System.Drawing.Size(32, 25)
        Me.graficplan3.TabIndex = 22
        Me.graficplan3.TabStop = False
        Me.graficplan3.UseVisualStyleBackColor = True
        '
        'graficsec3
        '
        Me.graficsec3.BackgroundImage = My.Resources.Resources.seccion_tipo_3
        Me.graficsec3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficsec3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficsec3.FlatAppearance.BorderSize = 0
        Me.graficsec3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficsec3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficsec3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficsec3.Location = New System.Drawing.Point(474, 78)
        Me.graficsec3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec3.Name = "graficsec3"
        Me.graficsec3.Size = New System.Drawing.Size(32, 25)
        Me.graficsec3.TabIndex = 10
        Me.graficsec3.TabStop = False
        Me.graficsec3.UseVisualStyleBackColor = True
        '
        'Checktalud
        '
        Me.Checktalud.AutoSize = True
        Me.Checktalud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checktalud.Location = New System.Drawing.Point(293, 91)
        Me.Checktalud.Margin = New System.Windows.Forms.Padding(4)
        Me.Checktalud.Name = "Checktalud"
        Me.Checktalud.Size = New System.Drawing.Size(99, 17)
        Me.Checktalud.TabIndex = 9
        Me.Checktalud.Text = "Aplicar Taludes"
        Me.Checktalud.UseVisualStyleBackColor = True
        '
        'nomjob
        '
        Me.nomjob.AutoEllipsis = True
        Me.nomjob.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomjob.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomjob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomjob.ForeColor = System.Drawing.Color.Blue
        Me.nomjob.Location = New System.Drawing.Point(108, 46)
        Me.nomjob.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomjob.Name = "nomjob"
        Me.nomjob.Size = New System.Drawing.Size(281, 22)
        Me.nomjob.TabIndex = 8
        '
        'verplanta3
        '
        Me.verplanta3.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verplanta3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verplanta3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verplanta3.FlatAppearance.BorderSize = 0
        Me.verplanta3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verplanta3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verplanta3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verplanta3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.verplanta3.Location = New System.Drawing.Point(436, 46)
        Me.verplanta3.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta3.Name = "verplanta3"
        Me.verplanta3.Size = New System.Drawing.Size(32, 25)
        Me.verplanta3.TabIndex = 7
        Me.verplanta3.TabStop = False
        '
        'eligeplanta3
        '
        Me.eligeplanta3.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligeplanta3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta3.FlatAppearance.BorderSize = 0
        Me.eligeplanta3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta3.Location = New System.Drawing.Point(397, 46)
        Me.eligeplanta3.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta3.Name = "eligeplanta3"
        Me.eligeplanta3.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta3.TabIndex = 6
        Me.eligeplanta3.TabStop = False
        '
        'intervalopk
        '
        Me.intervalopk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervalopk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.intervalopk.Location = New System.Drawing.Point(108, 131)
        Me.intervalopk.Margin = New System.Windows.Forms.Padding(4)
        Me.intervalopk.Name = "intervalopk"
        Me.intervalopk.Size = New System.Drawing.Size(72, 19)
        Me.intervalopk.TabIndex = 5
        '
        'nomctra
        '
        Me.nomctra.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomctra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomctra.Location = New System.Drawing.Point(108, 90)
        Me.nomctra.Margin = New System.Windows.Forms.Padding(4)
        Me.nomctra.Name = "nomctra"
        Me.nomctra.Size = New System.Drawing.Size(150, 19)
        Me.nomctra.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 131)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Intervalo PK's"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 93)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 33)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Nombre Ctra"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Job"
        '
        'grupconvertir2
        '
        Me.grupconvertir2.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir2.Controls.Add(Me.graficalza2)
        Me.grupconvertir2.Controls.Add(Me.graficplan2)
        Me.grupconvertir2.Controls.Add(Me.graficsec2)
        Me.grupconvertir2.Controls.Add(Me.nomperalte2)
        Me.grupconvertir2.Controls.Add(Me.nomseccion2)
        Me.grupconvertir2.Controls.Add(Me.nomalzado2)
        Me.grupconvertir2.Controls.Add(Me.nomplanta2)
        Me.grupconvertir2.Controls.Add(Me.verperalte2)
        Me.grupconvertir2.Controls.Add(Me.verseccion2)
        Me.grupconvertir2.Controls.Add(Me.veralzado2)
        Me.grupconvertir2.Controls.Add(Me.verplanta2)
        Me.grupconvertir2.Controls.Add(Me.eligeperalte2)
        Me.grupconvertir2.Controls.Add(Me.eligeseccion2)
        Me.grupconvertir2.Controls.Add(Me.eligealzado2)
        Me.grupconvertir2.Controls.Add(Me.eligeplanta2)
        Me.grupconvertir2.Controls.Add(Me.Label15)
        Me.grupconvertir2.Controls.Add(Me.Label14)
        Me.grupconvertir2.Controls.Add(Me.Label13)
        Me.grupconvertir2.Controls.Add(Me.Label12)
        Me.grupconvertir2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir2.ForeColor = System.Drawing.Color.White
        Me.grupconvertir2.Location = New System.Drawing.Point(543, 352)
        Me.grupconvertir2.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Name = "grupconvertir2"
        Me.grupconvertir2.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Size = New System.Drawing.Size(517, 171)
        Me.grupconvertir2.TabIndex = 23
        Me.grupconvertir2.TabStop = False
        Me.grupconvertir2.Text = "Nuevo"
        '
        'graficalza2
        '
        Me.graficalza2.BackgroundImage = My.Resources.Resources.alzado_3
        Me.graficalza2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficalza2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficalza2.FlatAppearance.BorderSize = 0
        Me.graficalza2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficalza2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficalza2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficalza2.Location = New System.Drawing.Point(477, 66)
        Me.graficalza2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza2.Name = "graficalza2"
        Me.graficalza2.Size = New System.Drawing.Size(32, 25)
        Me.graficalza2.TabIndex = 22
        Me.graficalza2.TabStop = False
        Me.graficalza2.UseVisualStyleBackColor = True
        '
        'graficplan2
        '
        Me.graficplan2.BackgroundImage = My.Resources.Resources.planta_333
        Me.graficplan2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficplan2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficplan2.FlatAppearance.BorderSize = 0
        Me.graficplan2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficplan2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficplan2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficplan2.Location = New System.Drawing.Point(477, 32)
        Me.graficplan2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan2.Name = "graficplan2"
        Me.graficplan2.Size = New System.Drawing.Size(32, 25)
        Me.graficplan2.TabIndex = 21
        Me.graficplan2.TabStop = False
        Me.graficplan2.UseVisualStyleBackColor = True
        '
        'graficsec2
        '
        Me.graficsec2.BackgroundImage = My.Resources.Resources.seccion_tipo_3
        Me.graficsec2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficsec2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficsec2.FlatAppearance.BorderSize = 0
        Me.graficsec2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficsec2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficsec2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficsec2.Location = New System.Drawing.Point(477, 102)
        Me.graficsec2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec2.Name = "graficsec2"
        Me.graficsec2.Size = New System.Drawing.Size(32, 25)
        Me.graficsec2.TabIndex = 20
        Me.graficsec2.TabStop = False
        Me.graficsec2.UseVisualStyleBackColor = True
        '
        'nomperalte2
        '
        Me.nomperalte2.AutoEllipsis = True
        Me.nomperalte2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomperalte2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomperalte2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomperalte2.ForeColor = System.Drawing.Color.Blue
        Me.nomperalte2.Location = New System.Drawing.Point(88, 137)
        Me.nomperalte2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomperalte2.Name = "nomperalte2"
        Me.nomperalte2.Size = New System.Drawing.Size(304, 22)
        Me.nomperalte2.TabIndex = 19
        '
        'nomseccion2
        '
        Me.nomseccion2.AutoEllipsis = True
        Me.nomseccion2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomseccion2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomseccion2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomseccion2.ForeColor = System.Drawing.Color.Blue
        Me.nomseccion2.Location = New System.Drawing.Point(88, 102)
        Me.nomseccion2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomseccion2.Name = "nomseccion2"
        Me.nomseccion2.Size = New System.Drawing.Size(304, 22)
        Me.nomseccion2.TabIndex = 18
        '
        'nomalzado2
        '
        Me.nomalzado2.AutoEllipsis = True
        Me.nomalzado2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado2.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado2.Location = New System.Drawing.Point(88, 66)
        Me.nomalzado2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado2.Name = "nomalzado2"
        Me.nomalzado2.Size = New System.Drawing.Size(304, 22)
        Me.nomalzado2.TabIndex = 17
        '
        'nomplanta2
        '
        Me.nomplanta2.AutoEllipsis = True
        Me.nomplanta2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta2.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta2.Location = New System.Drawing.Point(88, 32)
        Me.nomplanta2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta2.Name = "nomplanta2"
        Me.nomplanta2.Size = New System.Drawing.Size(304, 22)
        Me.nomplanta2.TabIndex = 16
        '
        'verperalte2
        '
        Me.verperalte2.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verperalte2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verperalte2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verperalte2.FlatAppearance.BorderSize = 0
        Me.verperalte2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verperalte2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verperalte2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verperalte2.Location = New System.Drawing.Point(439, 137)
        Me.verperalte2.Margin = New System.Windows.Forms.Padding(4)
        Me.verperalte2.Name = "verperalte2"
        Me.verperalte2.Size = New System.Drawing.Size(32, 25)
        Me.verperalte2.TabIndex = 15
        Me.verperalte2.TabStop = False
        '
        'verseccion2
        '
        Me.verseccion2.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verseccion2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verseccion2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verseccion2.FlatAppearance.BorderSize = 0
        Me.verseccion2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verseccion2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verseccion2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verseccion2.Location = New System.Drawing.Point(439, 102)
        Me.verseccion2.Margin = New System.Windows.Forms.Padding(4)
        Me.verseccion2.Name = "verseccion2"
        Me.verseccion2.Size = New System.Drawing.Size(32, 25)
        Me.verseccion2.TabIndex = 14
        Me.verseccion2.TabStop = False
        '
        'veralzado2
        '
        Me.veralzado2.BackgroundImage = My.Resources.Resources.llistat_3
        Me.veralzado2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.veralzado2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.veralzado2.FlatAppearance.BorderSize = 0
        Me.veralzado2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.veralzado2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.veralzado2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.veralzado2.Location = New System.Drawing.Point(439, 66)
        Me.veralzado2.Margin = New System.Windows.Forms.Padding(4)
        Me.veralzado2.Name = "veralzado2"
        Me.veralzado2.Size = New System.Drawing.Size(32, 25)
        Me.veralzado2.TabIndex = 13
        Me.veralzado2.TabStop = False
        '
        'verplanta2
        '
        Me.verplanta2.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verplanta2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verplanta2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verplanta2.FlatAppearance.BorderSize = 0
        Me.verplanta2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verplanta2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verplanta2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verplanta2.Location = New System.Drawing.Point(439, 32)
        Me.verplanta2.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta2.Name = "verplanta2"
        Me.verplanta2.Size = New System.Drawing.Size(32, 25)
        Me.verplanta2.TabIndex = 12
        Me.verplanta2.TabStop = False
        '
        'eligeperalte2
        '
        Me.eligeperalte2.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeperalte2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeperalte2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeperalte2.FlatAppearance.BorderSize = 0
        Me.eligeperalte2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeperalte2.Location = New System.Drawing.Point(400, 137)
        Me.eligeperalte2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeperalte2.Name = "eligeperalte2"
        Me.eligeperalte2.Size = New System.Drawing.Size(32, 25)
        Me.eligeperalte2.TabIndex = 11
        Me.eligeperalte2.TabStop = False
        '
        'eligeseccion2
        '
        Me.eligeseccion2.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeseccion2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeseccion2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeseccion2.FlatAppearance.BorderSize = 0
        Me.eligeseccion2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeseccion2.Location = New System.Drawing.Point(400, 102)
        Me.eligeseccion2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeseccion2.Name = "eligeseccion2"
        Me.eligeseccion2.Size = New System.Drawing.Size(32, 25)
        Me.eligeseccion2.TabIndex = 10
        Me.eligeseccion2.TabStop = False
        '
        'eligealzado2
        '
        Me.eligealzado2.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligealzado2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligealzado2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligealzado2.FlatAppearance.BorderSize = 0
        Me.eligealzado2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligealzado2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligealzado2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligealzado2.Location = New System.Drawing.Point(400, 66)
        Me.eligealzado2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealzado2.Name = "eligealzado2"
        Me.eligealzado2.Size = New System.Drawing.Size(32, 25)
        Me.eligealzado2.TabIndex = 9
        Me.eligealzado2.TabStop = False
        '
        'eligeplanta2
        '
        Me.eligeplanta2.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeplanta2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta2.FlatAppearance.BorderSize = 0
        Me.eligeplanta2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta2.Location = New System.Drawing.Point(400, 32)
        Me.eligeplanta2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta2.Name = "eligeplanta2"
        Me.eligeplanta2.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta2.TabIndex = 8
        Me.eligeplanta2.TabStop = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(16, 139)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 22)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Peralte"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(16, 105)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 20)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Secciones"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 69)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 25)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Alzado"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 34)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 18)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Planta"
        '
        'grupconvertir4
        '
        Me.grupconvertir4.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir4.Controls.Add(Me.graficalza4)
        Me.grupconvertir4.Controls.Add(Me.graficplan4)
        Me.grupconvertir4.Controls.Add(Me.graficsec4)
        Me.grupconvertir4.Controls.Add(Me.nomjob4)
        Me.grupconvertir4.Controls.Add(Me.verplanta4)
        Me.grupconvertir4.Controls.Add(Me.eligeplanta4)
        Me.grupconvertir4.Controls.Add(Me.Label8)
        Me.grupconvertir4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir4.ForeColor = System.Drawing.Color.White
        Me.grupconvertir4.Location = New System.Drawing.Point(551, 0)
        Me.grupconvertir4.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir4.Name = "grupconvertir4"
        Me.grupconvertir4.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir4.Size = New System.Drawing.Size(517, 126)
        Me.grupconvertir4.TabIndex = 27
        Me.grupconvertir4.TabStop = False
        Me.grupconvertir4.Text = "fichero unico de salida"
        '
        'graficalza4
        '
        Me.graficalza4.BackgroundImage = My.Resources.Resources.alzado_3
        Me.graficalza4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficalza4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficalza4.FlatAppearance.BorderSize = 0
        Me.graficalza4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficalza4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficalza4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficalza4.Location = New System.Drawing.Point(477, 57)
        Me.graficalza4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza4.Name = "graficalza4"
        Me.graficalza4.Size = New System.Drawing.Size(32, 25)
        Me.graficalza4.TabIndex = 23
        Me.graficalza4.TabStop = False
        Me.graficalza4.UseVisualStyleBackColor = True
        Me.graficalza4.Visible = False
        '
        'graficplan4
        '
        Me.graficplan4.BackgroundImage = My.Resources.Resources.planta_333
        Me.graficplan4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficplan4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficplan4.FlatAppearance.BorderSize = 0
        Me.graficplan4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficplan4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficplan4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficplan4.Location = New System.Drawing.Point(477, 27)
        Me.graficplan4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan4.Name = "graficplan4"
        Me.graficplan4.Size = New System.Drawing.Size(32, 25)
        Me.graficplan4.TabIndex = 22
        Me.graficplan4.TabStop = False
        Me.graficplan4.UseVisualStyleBackColor = True
        Me.graficplan4.Visible = False
        '
        'graficsec4
        '
        Me.graficsec4.BackgroundImage = My.Resources.Resources.seccion_tipo_3
        Me.graficsec4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficsec4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficsec4.FlatAppearance.BorderSize = 0
        Me.graficsec4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficsec4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficsec4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficsec4.Location = New System.Drawing.Point(477, 89)
        Me.graficsec4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec4.Name = "graficsec4"
        Me.graficsec4.Size = New System.Drawing.Size(32, 25)
        Me.graficsec4.TabIndex = 10
        Me.graficsec4.TabStop = False
        Me.graficsec4.UseVisualStyleBackColor = True
        Me.graficsec4.Visible = False
        '
        'nomjob4
        '
        Me.nomjob4.AutoEllipsis = True
        Me.nomjob4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomjob4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomjob4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomjob4.ForeColor = System.Drawing.Color.Blue
        Me.nomjob4.Location = New System.Drawing.Point(74, 57)
        Me.nomjob4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomjob4.Name = "nomjob4"
        Me.nomjob4.Size = New System.Drawing.Size(319, 22)
        Me.nomjob4.TabIndex = 8
        '
        'verplanta4
        '
        Me.verplanta4.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verplanta4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verplanta4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verplanta4.FlatAppearance.BorderSize = 0
        Me.verplanta4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verplanta4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verplanta4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verplanta4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.verplanta4.Location = New System.Drawing.Point(439, 57)
        Me.verplanta4.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta4.Name = "verplanta4"
        Me.verplanta4.Size = New System.Drawing.Size(32, 25)
        Me.verplanta4.TabIndex = 7
        Me.verplanta4.TabStop = False
        '
        'eligeplanta4
        '
        Me.eligeplanta4.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligeplanta4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta4.FlatAppearance.BorderSize = 0
        Me.eligeplanta4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta4.Location = New System.Drawing.Point(400, 57)
        Me.eligeplanta4.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta4.Name = "eligeplanta4"
        Me.eligeplanta4.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta4.TabIndex = 6
        Me.eligeplanta4.TabStop = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(22, 61)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 18)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Eje"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.formatofin)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(522, 39)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(517, 68)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Formato Nuevo"
        '
        'formatofin
        '
        Me.formatofin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatofin.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatofin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatofin.Location = New System.Drawing.Point(23, 26)
        Me.formatofin.Margin = New System.Windows.Forms.Padding(4)
        Me.formatofin.Name = "formatofin"
        Me.formatofin.Size = New System.Drawing.Size(349, 21)
        Me.formatofin.TabIndex = 0
        '
        'progreso1
        '
        Me.progreso1.Location = New System.Drawing.Point(41, 309)
        Me.progreso1.Margin = New System.Windows.Forms.Padding(4)
        Me.progreso1.Name = "progreso1"
        Me.progreso1.Size = New System.Drawing.Size(472, 20)
        Me.progreso1.TabIndex = 21
        '
        'grupconvertir
        '
        Me.grupconvertir.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir.Controls.Add(Me.nomperalte)
        Me.grupconvertir.Controls.Add(Me.nomseccion)
        Me.grupconvertir.Controls.Add(Me.nomalzado)
        Me.grupconvertir.Controls.Add(Me.nomplanta)
        Me.grupconvertir.Controls.Add(Me.editperalte)
        Me.grupconvertir.Controls.Add(Me.eligeperalte)
        Me.grupconvertir.Controls.Add(Me.editseccion)
        Me.grupconvertir.Controls.Add(Me.eligeseccion)
        Me.grupconvertir.Controls.Add(Me.editalzado)
        Me.grupconvertir.Controls.Add(Me.eligealzado)
        Me.grupconvertir.Controls.Add(Me.editplanta)
        Me.grupconvertir.Controls.Add(Me.eligeplanta)
        Me.grupconvertir.Controls.Add(Me.Checkperalte)
        Me.grupconvertir.Controls.Add(Me.Checkseccion)
        Me.grupconvertir.Controls.Add(Me.Checkalzado)
        Me.grupconvertir.Controls.Add(Me.Checkplanta)
        Me.grupconvertir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir.ForeColor = System.Drawing.Color.White
        Me.grupconvertir.Location = New System.Drawing.Point(41, 122)
        Me.grupconvertir.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Name = "grupconvertir"
        Me.grupconvertir.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Size = New System.Drawing.Size(472, 171)
        Me.grupconvertir.TabIndex = 18
        Me.grupconvertir.TabStop = False
        Me.grupconvertir.Text = "Origen"
        '
        'nomperalte
        '
        Me.nomperalte.AutoEllipsis = True
        Me.nomperalte.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomperalte.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomperalte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomperalte.ForeColor = System.Drawing.Color.Blue
        Me.nomperalte.Location = New System.Drawing.Point(121, 139)
        Me.nomperalte.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomperalte.Name = "nomperalte"
        Me.nomperalte.Size = New System.Drawing.Size(262, 22)
        Me.nomperalte.TabIndex = 19
        '
        'nomseccion
        '
        Me.nomseccion.AutoEllipsis = True
        Me.nomseccion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomseccion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomseccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomseccion.ForeColor = System.Drawing.Color.Blue
        Me.nomseccion.Location = New System.Drawing.Point(121, 107)
        Me.nomseccion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomseccion.Name = "nomseccion"
        Me.nomseccion.Size = New System.Drawing.Size(262, 22)
        Me.nomseccion.TabIndex = 18
        '
        'nomalzado
        '
        Me.nomalzado.AutoEllipsis = True
        Me.nomalzado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado.Location = New System.Drawing.Point(121, 68)
        Me.nomalzado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado.Name = "nomalzado"
        Me.nomalzado.Size = New System.Drawing.Size(262, 22)
        Me.nomalzado.TabIndex = 17
        '
        'nomplanta
        '
        Me.nomplanta.AutoEllipsis = True
        Me.nomplanta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta.Location = New System.Drawing.Point(121, 34)
        Me.nomplanta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta.Name = "nomplanta"
        Me.nomplanta.Size = New System.Drawing.Size(262, 22)
        Me.nomplanta.TabIndex = 16
        '
        'editperalte
        '
        Me.editperalte.BackgroundImage = My.Resources.Resources.llapis_3
        Me.editperalte.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editperalte.FlatAppearance.BorderSize = 0
        Me.editperalte.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editperalte.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editperalte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editperalte.Location = New System.Drawing.Point(430, 139)
        Me.editperalte.Margin = New System.Windows.Forms.Padding(4)
        Me.editperalte.Name = "editperalte"
        Me.editperalte.Size = New System.Drawing.Size(32, 25)
        Me.editperalte.TabIndex = 15
        Me.editperalte.TabStop = False
        '
        'eligeperalte
        '
        Me.eligeperalte.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeperalte.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeperalte.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeperalte.FlatAppearance.BorderSize = 0
        Me.eligeperalte.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeperalte.Location = New System.Drawing.Point(391, 139)
        Me.eligeperalte.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeperalte.Name = "eligeperalte"
        Me.eligeperalte.Size = New System.Drawing.Size(32, 25)
        Me.eligeperalte.TabIndex = 14
        Me.eligeperalte.TabStop = False
        '
        'editseccion
        '
        Me.editseccion.BackgroundImage = My.Resources.Resources.llapis_3
        Me.editseccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editseccion.FlatAppearance.BorderSize = 0
        Me.editseccion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editseccion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editseccion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editseccion.Location = New System.Drawing.Point(430, 104)
        Me.editseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.editseccion.Name = "editseccion"
        Me.editseccion.Size = New System.Drawing.Size(32, 25)
        Me.editseccion.TabIndex = 13
        Me.editseccion.TabStop = False
        '
        'eligeseccion
        '
        Me.eligeseccion.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeseccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeseccion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeseccion.FlatAppearance.BorderSize = 0
        Me.eligeseccion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeseccion.Location = New System.Drawing.Point(391, 104)
        Me.eligeseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeseccion.Name = "eligeseccion"
        Me.eligeseccion.Size = New System.Drawing.Size(32, 25)
        Me.eligeseccion.TabIndex = 12
        Me.eligeseccion.TabStop = False
        '
        'editalzado
        '
        Me.editalzado.BackgroundImage = My.Resources.Resources.llapis_3
        Me.editalzado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editalzado.FlatAppearance.BorderSize = 0
        Me.editalzado.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editalzado.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editalzado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editalzado.Location = New System.Drawing.Point(430, 68)
        Me.editalzado.Margin = New System.Windows.Forms.Padding(4)
        Me.editalzado.Name = "editalzado"
        Me.editalzado.Size = New System.Drawing.Size(32, 25)
        Me.editalzado.TabIndex = 11
        Me.editalzado.TabStop = False
        '
        'eligealzado
        '
        Me.eligealzado.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligealzado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligealzado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligealzado.FlatAppearance.BorderSize = 0
        Me.eligealzado.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligealzado.Location = New System.Drawing.Point(391, 68)
        Me.eligealzado.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealzado.Name = "eligealzado"
        Me.eligealzado.Size = New System.Drawing.Size(32, 25)
        Me.eligealzado.TabIndex = 10
        Me.eligealzado.TabStop = False
        '
        'editplanta
        '
        Me.editplanta.BackgroundImage = My.Resources.Resources.llapis_3
        Me.editplanta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editplanta.FlatAppearance.BorderSize = 0
        Me.editplanta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editplanta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editplanta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editplanta.Location = New System.Drawing.Point(430, 34)
        Me.editplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.editplanta.Name = "editplanta"
        Me.editplanta.Size = New System.Drawing.Size(32, 25)
        Me.editplanta.TabIndex = 9
        Me.editplanta.TabStop = False
        '
        'eligeplanta
        '
        Me.eligeplanta.BackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeplanta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta.FlatAppearance.BorderSize = 0
        Me.eligeplanta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta.Location = New System.Drawing.Point(391, 34)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 8
        Me.eligeplanta.TabStop = False
        Me.eligeplanta.UseVisualStyleBackColor = False
        '
        'Checkperalte
        '
        Me.Checkperalte.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkperalte.Location = New System.Drawing.Point(13, 139)
        Me.Checkperalte.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkperalte.Name = "Checkperalte"
        Me.Checkperalte.Size = New System.Drawing.Size(80, 22)
        Me.Checkperalte.TabIndex = 3
        Me.Checkperalte.Text = "Peralte"
        '
        'Checkseccion
        '
        Me.Checkseccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkseccion.Location = New System.Drawing.Point(13, 94)
        Me.Checkseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkseccion.Name = "Checkseccion"
        Me.Checkseccion.Size = New System.Drawing.Size(117, 42)
        Me.Checkseccion.TabIndex = 2
        Me.Checkseccion.Text = "Secciones"
        '
        'Checkalzado
        '
        Me.Checkalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkalzado.Location = New System.Drawing.Point(13, 68)
        Me.Checkalzado.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkalzado.Name = "Checkalzado"
        Me.Checkalzado.Size = New System.Drawing.Size(77, 23)
        Me.Checkalzado.TabIndex = 1
        Me.Checkalzado.Text = "Alzado"
        '
        'Checkplanta
        '
        Me.Checkplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkplanta.Location = New System.Drawing.Point(13, 35)
        Me.Checkplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkplanta.Name = "Checkplanta"
        Me.Checkplanta.Size = New System.Drawing.Size(77, 22)
        Me.Checkplanta.TabIndex = 0
        Me.Checkplanta.Text = "Planta"
        '
        'formato
        '
        Me.formato.BackColor = System.Drawing.Color.Transparent
        Me.formato.Controls.Add(Me.formatoini)
        Me.formato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formato.ForeColor = System.Drawing.Color.White
        Me.formato.Location = New System.Drawing.Point(41, 39)
        Me.formato.Margin = New System.Windows.Forms.Padding(4)
        Me.formato.Name = "formato"
        Me.formato.Padding = New System.Windows.Forms.Padding(4)
        Me.formato.Size = New System.Drawing.Size(472, 68)
        Me.formato.TabIndex = 17
        Me.formato.TabStop = False
        Me.formato.Text = "Formato Origen"
        '
        'formatoini
        '
        Me.formatoini.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatoini.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatoini.Location = New System.Drawing.Point(23, 26)
        Me.formatoini.Margin = New System.Windows.Forms.Padding(4)
        Me.formatoini.Name = "formatoini"
        Me.formatoini.Size = New System.Drawing.Size(349, 21)
        Me.formatoini.TabIndex = 0
        '
        'dialogosalvaalzado2
        '
        Me.dialogosalvaalzado2.CheckPathExists = False
        '
        'dialogosalvaseccion2
        '
        Me.dialogosalvaseccion2.CheckPathExists = False
        '
        'dialogosalvaperalte2
        '
        Me.dialogosalvaperalte2.CheckPathExists = False
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.Transparent
        Me.Button1.Location = New System.Drawing.Point(30, 309)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(11, 22)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(30, 370)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 36
        '
        'grupconverEnUnic
        '
        Me.grupconverEnUnic.BackColor = System.Drawing.Color.Transparent
        Me.grupconverEnUnic.Controls.Add(Me.editEjeUnic)
        Me.grupconverEnUnic.Controls.Add(Me.nomEjeUnic)
        Me.grupconverEnUnic.Controls.Add(Me.eligeEjeUnic)
        Me.grupconverEnUnic.Controls.Add(Me.rotul)
        Me.grupconverEnUnic.Enabled = False
        Me.grupconverEnUnic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconverEnUnic.ForeColor = System.Drawing.Color.White
        Me.grupconverEnUnic.Location = New System.Drawing.Point(13, 259)
        Me.grupconverEnUnic.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconverEnUnic.Name = "grupconverEnUnic"
        Me.grupconverEnUnic.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconverEnUnic.Size = New System.Drawing.Size(472, 126)
        Me.grupconverEnUnic.TabIndex = 37
        Me.grupconverEnUnic.TabStop = False
        Me.grupconverEnUnic.Text = "fichero unico de entrada"
        Me.grupconverEnUnic.Visible = False
        '
        'editEjeUnic
        '
        Me.editEjeUnic.BackgroundImage = My.Resources.Resources.llapis_3
        Me.editEjeUnic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editEjeUnic.Enabled = False
        Me.editEjeUnic.FlatAppearance.BorderSize = 0
        Me.editEjeUnic.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editEjeUnic.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editEjeUnic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editEjeUnic.Location = New System.Drawing.Point(429, 57)
        Me.editEjeUnic.Margin = New System.Windows.Forms.Padding(4)
        Me.editEjeUnic.Name = "editEjeUnic"
        Me.editEjeUnic.Size = New System.Drawing.Size(32, 25)
        Me.editEjeUnic.TabIndex = 10
        Me.editEjeUnic.TabStop = False
        '
        'nomEjeUnic
        '
        Me.nomEjeUnic.AutoEllipsis = True
        Me.nomEjeUnic.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomEjeUnic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomEjeUnic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomEjeUnic.ForeColor = System.Drawing.Color.Blue
        Me.nomEjeUnic.Location = New System.Drawing.Point(74, 57)
        Me.nomEjeUnic.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomEjeUnic.Name = "nomEjeUnic"
        Me.nomEjeUnic.Size = New System.Drawing.Size(307, 22)
        Me.nomEjeUnic.TabIndex = 8
        '
        'eligeEjeUnic
        '
        Me.eligeEjeUnic.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligeEjeUnic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeEjeUnic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeEjeUnic.FlatAppearance.BorderSize = 0
        Me.eligeEjeUnic.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeEjeUnic.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeEjeUnic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeEjeUnic.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeEjeUnic.Location = New System.Drawing.Point(389, 57)
        Me.eligeEjeUnic.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeEjeUnic.Name = "eligeEjeUnic"
        Me.eligeEjeUnic.Size = New System.Drawing.Size(32, 25)
        Me.eligeEjeUnic.TabIndex = 6
        Me.eligeEjeUnic.TabStop = False
        '
        'rotul
        '
        Me.rotul.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rotul.Location = New System.Drawing.Point(22, 61)
        Me.rotul.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.rotul.Name = "rotul"
        Me.rotul.Size = New System.Drawing.Size(89, 18)
        Me.rotul.TabIndex = 0
        Me.rotul.Text = "Eje"
        '
        'conversion
        '
        Me.conversion.BackColor = System.Drawing.Color.Transparent
        Me.conversion.BackgroundImage = My.Resources.Resources.boto_3
        Me.conversion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.conversion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.conversion.FlatAppearance.BorderSize = 0
        Me.conversion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.conversion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.conversion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.conversion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conversion.ForeColor = System.Drawing.Color.White
        Me.conversion.Location = New System.Drawing.Point(730, 321)
        Me.conversion.Margin = New System.Windows.Forms.Padding(4)
        Me.conversion.Name = "conversion"
        Me.conversion.Size = New System.Drawing.Size(90, 23)
        Me.conversion.TabIndex = 19
        Me.conversion.TabStop = False
        Me.conversion.Text = "Convertir"
        Me.conversion.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(895, 321)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 0
        Me.salir.TabStop = False
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'formconvereje
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1079, 383)
        Me.Controls.Add(Me.grupconverEnUnic)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grupconvertir4)
        Me.Controls.Add(Me.grupconvertir2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.grupconvertir3)
        Me.Controls.Add(Me.proceso)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.progreso1)
        Me.Controls.Add(Me.conversion)
        Me.Controls.Add(Me.grupconvertir)
        Me.Controls.Add(Me.formato)
        Me.Controls.Add(Me.salir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "formconvereje"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversor de Ejes"
        Me.grupconvertir3.ResumeLayout(False)
        Me.grupconvertir3.PerformLayout()
        Me.grupconvertir2.ResumeLayout(False)
        Me.grupconvertir4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.grupconvertir.ResumeLayout(False)
        Me.formato.ResumeLayout(False)
        Me.grupconverEnUnic.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
