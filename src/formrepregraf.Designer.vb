Partial Class formrepregraf
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grupconvertir2 = New System.Windows.Forms.GroupBox()
        Me.graficalza2 = New System.Windows.Forms.Button()
        Me.graficplan2 = New System.Windows.Forms.Button()
        Me.Checkpe = New System.Windows.Forms.CheckBox()
        Me.Checkse = New System.Windows.Forms.CheckBox()
        Me.Checkal = New System.Windows.Forms.CheckBox()
        Me.Checkpl = New System.Windows.Forms.CheckBox()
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opcioncartografia = New System.Windows.Forms.RadioButton()
        Me.formatocartograf = New System.Windows.Forms.ComboBox()
        Me.formatopun = New System.Windows.Forms.ComboBox()
        Me.opcionejes = New System.Windows.Forms.RadioButton()
        Me.opcionpuntos = New System.Windows.Forms.RadioButton()
        Me.formatoeje = New System.Windows.Forms.ComboBox()
        Me.dialogosalvaplanta2 = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosalvaalzado2 = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosalvaseccion2 = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosalvaperalte2 = New System.Windows.Forms.OpenFileDialog()
        Me.proceso = New System.Windows.Forms.Label()
        Me.grupconvertir3 = New System.Windows.Forms.GroupBox()
        Me.graficalza3 = New System.Windows.Forms.Button()
        Me.graficplan3 = New System.Windows.Forms.Button()
        Me.graficsec3 = New System.Windows.Forms.Button()
        Me.nomjob = New System.Windows.Forms.Label()
        Me.verplanta3 = New System.Windows.Forms.Button()
        Me.eligeplanta3 = New System.Windows.Forms.Button()
        Me.intervalopk = New System.Windows.Forms.TextBox()
        Me.nomctra = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grupconvertir4 = New System.Windows.Forms.GroupBox()
        Me.graficalza4 = New System.Windows.Forms.Button()
        Me.graficplan4 = New System.Windows.Forms.Button()
        Me.graficsec4 = New System.Windows.Forms.Button()
        Me.nomjob4 = New System.Windows.Forms.Label()
        Me.verplanta4 = New System.Windows.Forms.Button()
        Me.eligeplanta4 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grupPunt = New System.Windows.Forms.GroupBox()
        Me.graficpunt = New System.Windows.Forms.Button()
        Me.nompunt = New System.Windows.Forms.Label()
        Me.verpunt = New System.Windows.Forms.Button()
        Me.eligepunt = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dialogosalvapuntos = New System.Windows.Forms.OpenFileDialog()
        Me.grupCarto = New System.Windows.Forms.GroupBox()
        Me.graficcarto = New System.Windows.Forms.Button()
        Me.nomcarto = New System.Windows.Forms.Label()
        Me.vercarto = New System.Windows.Forms.Button()
        Me.eligecarto = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dialogosalvacartograf = New System.Windows.Forms.OpenFileDialog()
        Me.salir = New System.Windows.Forms.Button()
        Me.grupconvertir2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grupconvertir3.SuspendLayout()
        Me.grupconvertir4.SuspendLayout()
        Me.grupPunt.SuspendLayout()
        Me.grupCarto.SuspendLayout()
        Me.SuspendLayout()
        '
        'grupconvertir2
        '
        Me.grupconvertir2.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir2.Controls.Add(Me.graficalza2)
        Me.grupconvertir2.Controls.Add(Me.graficplan2)
        Me.grupconvertir2.Controls.Add(Me.Checkpe)
        Me.grupconvertir2.Controls.Add(Me.Checkse)
        Me.grupconvertir2.Controls.Add(Me.Checkal)
        Me.grupconvertir2.Controls.Add(Me.Checkpl)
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
        Me.grupconvertir2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir2.ForeColor = System.Drawing.Color.White
        Me.grupconvertir2.Location = New System.Drawing.Point(603, 22)
        Me.grupconvertir2.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Name = "grupconvertir2"
        Me.grupconvertir2.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Size = New System.Drawing.Size(547, 172)
        Me.grupconvertir2.TabIndex = 24
        Me.grupconvertir2.TabStop = False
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
        Me.graficalza2.Location = New System.Drawing.Point(504, 63)
        Me.graficalza2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza2.Name = "graficalza2"
        Me.graficalza2.Size = New System.Drawing.Size(32, 25)
        Me.graficalza2.TabIndex = 28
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
        Me.graficplan2.Location = New System.Drawing.Point(504, 29)
        Me.graficplan2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan2.Name = "graficplan2"
        Me.graficplan2.Size = New System.Drawing.Size(32, 25)
        Me.graficplan2.TabIndex = 25
        Me.graficplan2.UseVisualStyleBackColor = True
        '
        'Checkpe
        '
        Me.Checkpe.AutoSize = True
        Me.Checkpe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkpe.Location = New System.Drawing.Point(15, 138)
        Me.Checkpe.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpe.Name = "Checkpe"
        Me.Checkpe.Size = New System.Drawing.Size(65, 17)
        Me.Checkpe.TabIndex = 24
        Me.Checkpe.Text = "  Peralte"
        Me.Checkpe.UseVisualStyleBackColor = True
        '
        'Checkse
        '
        Me.Checkse.AutoSize = True
        Me.Checkse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkse.Location = New System.Drawing.Point(15, 105)
        Me.Checkse.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkse.Name = "Checkse"
        Me.Checkse.Size = New System.Drawing.Size(82, 17)
        Me.Checkse.TabIndex = 23
        Me.Checkse.Text = "  Secciones"
        Me.Checkse.UseVisualStyleBackColor = True
        '
        'Checkal
        '
        Me.Checkal.AutoSize = True
        Me.Checkal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkal.Location = New System.Drawing.Point(15, 68)
        Me.Checkal.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkal.Name = "Checkal"
        Me.Checkal.Size = New System.Drawing.Size(64, 17)
        Me.Checkal.TabIndex = 22
        Me.Checkal.Text = "  Alzado"
        Me.Checkal.UseVisualStyleBackColor = True
        '
        'Checkpl
        '
        Me.Checkpl.AutoSize = True
        Me.Checkpl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkpl.Location = New System.Drawing.Point(15, 33)
        Me.Checkpl.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpl.Name = "Checkpl"
        Me.Checkpl.Size = New System.Drawing.Size(62, 17)
        Me.Checkpl.TabIndex = 21
        Me.Checkpl.Text = "  Planta"
        Me.Checkpl.UseVisualStyleBackColor = True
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
        Me.graficsec2.Location = New System.Drawing.Point(504, 99)
        Me.graficsec2.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec2.Name = "graficsec2"
        Me.graficsec2.Size = New System.Drawing.Size(32, 25)
        Me.graficsec2.TabIndex = 20
        Me.graficsec2.UseVisualStyleBackColor = True
        '
        'nomperalte2
        '
        Me.nomperalte2.AutoEllipsis = True
        Me.nomperalte2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomperalte2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomperalte2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomperalte2.ForeColor = System.Drawing.Color.Blue
        Me.nomperalte2.Location = New System.Drawing.Point(117, 133)
        Me.nomperalte2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomperalte2.Name = "nomperalte2"
        Me.nomperalte2.Size = New System.Drawing.Size(302, 22)
        Me.nomperalte2.TabIndex = 19
        '
        'nomseccion2
        '
        Me.nomseccion2.AutoEllipsis = True
        Me.nomseccion2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomseccion2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomseccion2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomseccion2.ForeColor = System.Drawing.Color.Blue
        Me.nomseccion2.Location = New System.Drawing.Point(117, 99)
        Me.nomseccion2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomseccion2.Name = "nomseccion2"
        Me.nomseccion2.Size = New System.Drawing.Size(302, 22)
        Me.nomseccion2.TabIndex = 18
        '
        'nomalzado2
        '
        Me.nomalzado2.AutoEllipsis = True
        Me.nomalzado2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado2.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado2.Location = New System.Drawing.Point(117, 63)
        Me.nomalzado2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado2.Name = "nomalzado2"
        Me.nomalzado2.Size = New System.Drawing.Size(302, 22)
        Me.nomalzado2.TabIndex = 17
        '
        'nomplanta2
        '
        Me.nomplanta2.AutoEllipsis = True
        Me.nomplanta2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta2.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta2.Location = New System.Drawing.Point(117, 29)
        Me.nomplanta2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta2.Name = "nomplanta2"
        Me.nomplanta2.Size = New System.Drawing.Size(302, 22)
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
        Me.verperalte2.Location = New System.Drawing.Point(465, 133)
        Me.verperalte2.Margin = New System.Windows.Forms.Padding(4)
        Me.verperalte2.Name = "verperalte2"
        Me.verperalte2.Size = New System.Drawing.Size(32, 25)
        Me.verperalte2.TabIndex = 15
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
        Me.verseccion2.Location = New System.Drawing.Point(465, 99)
        Me.verseccion2.Margin = New System.Windows.Forms.Padding(4)
        Me.verseccion2.Name = "verseccion2"
        Me.verseccion2.Size = New System.Drawing.Size(32, 25)
        Me.verseccion2.TabIndex = 14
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
        Me.veralzado2.Location = New System.Drawing.Point(465, 63)
        Me.veralzado2.Margin = New System.Windows.Forms.Padding(4)
        Me.veralzado2.Name = "veralzado2"
        Me.veralzado2.Size = New System.Drawing.Size(32, 25)
        Me.veralzado2.TabIndex = 13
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
        Me.verplanta2.Location = New System.Drawing.Point(465, 29)
        Me.verplanta2.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta2.Name = "verplanta2"
        Me.verplanta2.Size = New System.Drawing.Size(32, 25)
        Me.verplanta2.TabIndex = 12
        '
        'eligeperalte2
        '
        Me.eligeperalte2.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligeperalte2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeperalte2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeperalte2.FlatAppearance.BorderSize = 0
        Me.eligeperalte2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeperalte2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeperalte2.Location = New System.Drawing.Point(426, 133)
        Me.eligeperalte2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeperalte2.Name = "eligeperalte2"
        Me.eligeperalte2.Size = New System.Drawing.Size(32, 25)
        Me.eligeperalte2.TabIndex = 11
        '
        'eligeseccion2
        '
        Me.eligeseccion2.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligeseccion2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeseccion2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeseccion2.FlatAppearance.BorderSize = 0
        Me.eligeseccion2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeseccion2.Location = New System.Drawing.Point(426, 99)
        Me.eligeseccion2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeseccion2.Name = "eligeseccion2"
        Me.eligeseccion2.Size = New System.Drawing.Size(32, 25)
        Me.eligeseccion2.TabIndex = 10
        '
        'eligealzado2
        '
        Me.eligealzado2.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligealzado2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligealzado2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligealzado2.FlatAppearance.BorderSize = 0
        Me.eligealzado2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligealzado2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligealzado2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligealzado2.Location = New System.Drawing.Point(426, 63)
        Me.eligealzado2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealzado2.Name = "eligealzado2"
        Me.eligealzado2.Size = New System.Drawing.Size(32, 25)
        Me.eligealzado2.TabIndex = 9
        '
        'eligeplanta2
        '
        Me.eligeplanta2.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligeplanta2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta2.FlatAppearance.BorderSize = 0
        Me.eligeplanta2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta2.Location = New System.Drawing.Point(426, 29)
        Me.eligeplanta2.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta2.Name = "eligeplanta2"
        Me.eligeplanta2.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta2.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.opcioncartografia)
        Me.GroupBox1.Controls.Add(Me.formatocartograf)
        Me.GroupBox1.Controls.Add(Me.formatopun)
        Me.GroupBox1.Controls.Add(Me.opcionejes)
        Me.GroupBox1.Controls.Add(Me.opcionpuntos)
        Me.GroupBox1.Controls.Add(Me.formatoeje)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(38, 23)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(547, 123)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo de Formato "
        '
        'opcioncartografia
        '
        Me.opcioncartografia.AutoSize = True
        Me.opcioncartografia.Location = New System.Drawing.Point(40, 89)
        Me.opcioncartografia.Name = "opcioncartografia"
        Me.opcioncartografia.Size = New System.Drawing.Size(89, 17)
        Me.opcioncartografia.TabIndex = 5
        Me.opcioncartografia.TabStop = True
        Me.opcioncartografia.Text = "Cartografía"
        Me.opcioncartografia.UseVisualStyleBackColor = True
        '
        'formatocartograf
        '
        Me.formatocartograf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatocartograf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.formatocartograf.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatocartograf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatocartograf.Location = New System.Drawing.Point(163, 88)
        Me.formatocartograf.Margin = New System.Windows.Forms.Padding(4)
        Me.formatocartograf.Name = "formatocartograf"
        Me.formatocartograf.Size = New System.Drawing.Size(349, 21)
        Me.formatocartograf.TabIndex = 4
        '
        'formatopun
        '
        Me.formatopun.BackColor = System.Drawing.Color.White
        Me.formatopun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatopun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.formatopun.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatopun.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatopun.Location = New System.Drawing.Point(163, 24)
        Me.formatopun.Margin = New System.Windows.Forms.Padding(4)
        Me.formatopun.Name = "formatopun"
        Me.formatopun.Size = New System.Drawing.Size(349, 21)
        Me.formatopun.TabIndex = 3
        '
        'opcionejes
        '
        Me.opcionejes.AutoSize = True
        Me.opcionejes.Location = New System.Drawing.Point(40, 57)
        Me.opcionejes.Name = "opcionejes"
        Me.opcionejes.Size = New System.Drawing.Size(49, 17)
        Me.opcionejes.TabIndex = 2
        Me.opcionejes.TabStop = True
        Me.opcionejes.Text = "Ejes"
        Me.opcionejes.UseVisualStyleBackColor = True
        '
        'opcionpuntos
        '
        Me.opcionpuntos.AutoSize = True
        Me.opcionpuntos.Location = New System.Drawing.Point(40, 25)
        Me.opcionpuntos.Name = "opcionpuntos"
        Me.opcionpuntos.Size = New System.Drawing.Size(64, 17)
        Me.opcionpuntos.TabIndex = 1
        Me.opcionpuntos.TabStop = True
        Me.opcionpuntos.Text = "Puntos"
        Me.opcionpuntos.UseVisualStyleBackColor = True
        '
        'formatoeje
        '
        Me.formatoeje.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatoeje.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.formatoeje.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatoeje.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatoeje.Location = New System.Drawing.Point(163, 56)
        Me.formatoeje.Margin = New System.Windows.Forms.Padding(4)
        Me.formatoeje.Name = "formatoeje"
        Me.formatoeje.Size = New System.Drawing.Size(349, 21)
        Me.formatoeje.TabIndex = 0
        '
        'proceso
        '
        Me.proceso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.proceso.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.proceso.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.proceso.ForeColor = System.Drawing.Color.Blue
        Me.proceso.Location = New System.Drawing.Point(38, 355)
        Me.proceso.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.proceso.Name = "proceso"
        Me.proceso.Size = New System.Drawing.Size(437, 22)
        Me.proceso.TabIndex = 26
        Me.proceso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grupconvertir3
        '
        Me.grupconvertir3.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir3.Controls.Add(Me.graficalza3)
        Me.grupconvertir3.Controls.Add(Me.graficplan3)
        Me.grupconvertir3.Controls.Add(Me.graficsec3)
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
        Me.grupconvertir3.Location = New System.Drawing.Point(594, 266)
        Me.grupconvertir3.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir3.Name = "grupconvertir3"
        Me.grupconvertir3.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir3.Size = New System.Drawing.Size(547, 176)
        Me.grupconvertir3.TabIndex = 27
        Me.grupconvertir3.TabStop = False
        Me.grupconvertir3.Text = "Trimble Survey Controller"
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
        Me.graficalza3.Location = New System.Drawing.Point(504, 49)
        Me.graficalza3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza3.Name = "graficalza3"
        Me.graficalza3.Size = New System.Drawing.Size(32, 25)
        Me.graficalza3.TabIndex = 24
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
        Me.graficplan3.Location = New System.Drawing.Point(504, 20)
        Me.graficplan3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan3.Name = "graficplan3"
        Me.graficplan3.Size = New System.Drawing.Size(32, 25)
        Me.graficplan3.TabIndex = 23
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
        Me.graficsec3.Location = New System.Drawing.Point(504, 78)
        Me.graficsec3.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec3.Name = "graficsec3"
        Me.graficsec3.Size = New System.Drawing.Size(32, 25)
        Me.graficsec3.TabIndex = 10
        Me.graficsec3.UseVisualStyleBackColor = True
        '
        'nomjob
        '
        Me.nomjob.AutoEllipsis = True
        Me.nomjob.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomjob.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomjob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomjob.ForeColor = System.Drawing.Color.Blue
        Me.nomjob.Location = New System.Drawing.Point(87, 49)
        Me.nomjob.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomjob.Name = "nomjob"
        Me.nomjob.Size = New System.Drawing.Size(335, 22)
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
        Me.verplanta3.Location = New System.Drawing.Point(468, 49)
        Me.verplanta3.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta3.Name = "verplanta3"
        Me.verplanta3.Size = New System.Drawing.Size(32, 25)
        Me.verplanta3.TabIndex = 7
        '
        'eligeplanta3
        '
        Me.eligeplanta3.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligeplanta3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta3.FlatAppearance.BorderSize = 0
        Me.eligeplanta3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta3.Location = New System.Drawing.Point(430, 49)
        Me.eligeplanta3.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta3.Name = "eligeplanta3"
        Me.eligeplanta3.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta3.TabIndex = 6
        '
        'intervalopk
        '
        Me.intervalopk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervalopk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.intervalopk.Location = New System.Drawing.Point(128, 133)
        Me.intervalopk.Margin = New System.Windows.Forms.Padding(4)
        Me.intervalopk.Name = "intervalopk"
        Me.intervalopk.Size = New System.Drawing.Size(72, 19)
        Me.intervalopk.TabIndex = 5
        '
        'nomctra
        '
        Me.nomctra.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomctra.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomctra.Location = New System.Drawing.Point(128, 92)
        Me.nomctra.Margin = New System.Windows.Forms.Padding(4)
        Me.nomctra.Name = "nomctra"
        Me.nomctra.Size = New System.Drawing.Size(169, 19)
        Me.nomctra.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 135)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Intervalo PK's"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 97)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 33)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Nombre Ctra"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 52)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Job"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(567, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 28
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
        Me.grupconvertir4.Controls.Add(Me.Label7)
        Me.grupconvertir4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir4.ForeColor = System.Drawing.Color.White
        Me.grupconvertir4.Location = New System.Drawing.Point(603, 202)
        Me.grupconvertir4.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir4.Name = "grupconvertir4"
        Me.grupconvertir4.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir4.Size = New System.Drawing.Size(547, 122)
        Me.grupconvertir4.TabIndex = 29
        Me.grupconvertir4.TabStop = False
        Me.grupconvertir4.Text = "SalidaUnica"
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
        Me.graficalza4.Location = New System.Drawing.Point(504, 49)
        Me.graficalza4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficalza4.Name = "graficalza4"
        Me.graficalza4.Size = New System.Drawing.Size(32, 25)
        Me.graficalza4.TabIndex = 24
        Me.graficalza4.UseVisualStyleBackColor = True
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
        Me.graficplan4.Location = New System.Drawing.Point(504, 20)
        Me.graficplan4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan4.Name = "graficplan4"
        Me.graficplan4.Size = New System.Drawing.Size(32, 25)
        Me.graficplan4.TabIndex = 23
        Me.graficplan4.UseVisualStyleBackColor = True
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
        Me.graficsec4.Location = New System.Drawing.Point(504, 78)
        Me.graficsec4.Margin = New System.Windows.Forms.Padding(4)
        Me.graficsec4.Name = "graficsec4"
        Me.graficsec4.Size = New System.Drawing.Size(32, 25)
        Me.graficsec4.TabIndex = 10
        Me.graficsec4.UseVisualStyleBackColor = True
        '
        'nomjob4
        '
        Me.nomjob4.AutoEllipsis = True
        Me.nomjob4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomjob4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomjob4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomjob4.ForeColor = System.Drawing.Color.Blue
        Me.nomjob4.Location = New System.Drawing.Point(87, 49)
        Me.nomjob4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomjob4.Name = "nomjob4"
        Me.nomjob4.Size = New System.Drawing.Size(335, 22)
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
        Me.verplanta4.Location = New System.Drawing.Point(468, 49)
        Me.verplanta4.Margin = New System.Windows.Forms.Padding(4)
        Me.verplanta4.Name = "verplanta4"
        Me.verplanta4.Size = New System.Drawing.Size(32, 25)
        Me.verplanta4.TabIndex = 7
        '
        'eligeplanta4
        '
        Me.eligeplanta4.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligeplanta4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta4.FlatAppearance.BorderSize = 0
        Me.eligeplanta4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeplanta4.Location = New System.Drawing.Point(430, 49)
        Me.eligeplanta4.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta4.Name = "eligeplanta4"
        Me.eligeplanta4.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta4.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(19, 52)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 18)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Eje"
        '
        'grupPunt
        '
        Me.grupPunt.BackColor = System.Drawing.Color.Transparent
        Me.grupPunt.Controls.Add(Me.graficpunt)
        Me.grupPunt.Controls.Add(Me.nompunt)
        Me.grupPunt.Controls.Add(Me.verpunt)
        Me.grupPunt.Controls.Add(Me.eligepunt)
        Me.grupPunt.Controls.Add(Me.Label5)
        Me.grupPunt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupPunt.ForeColor = System.Drawing.Color.White
        Me.grupPunt.Location = New System.Drawing.Point(38, 154)
        Me.grupPunt.Margin = New System.Windows.Forms.Padding(4)
        Me.grupPunt.Name = "grupPunt"
        Me.grupPunt.Padding = New System.Windows.Forms.Padding(4)
        Me.grupPunt.Size = New System.Drawing.Size(547, 122)
        Me.grupPunt.TabIndex = 30
        Me.grupPunt.TabStop = False
        Me.grupPunt.Text = "Archivo de Puntos "
        '
        'graficpunt
        '
        Me.graficpunt.BackgroundImage = My.Resources.Resources.puntos_33
        Me.graficpunt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficpunt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficpunt.FlatAppearance.BorderSize = 0
        Me.graficpunt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficpunt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficpunt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficpunt.Location = New System.Drawing.Point(504, 49)
        Me.graficpunt.Margin = New System.Windows.Forms.Padding(4)
        Me.graficpunt.Name = "graficpunt"
        Me.graficpunt.Size = New System.Drawing.Size(32, 25)
        Me.graficpunt.TabIndex = 24
        Me.graficpunt.UseVisualStyleBackColor = True
        '
        'nompunt
        '
        Me.nompunt.AutoEllipsis = True
        Me.nompunt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nompunt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nompunt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nompunt.ForeColor = System.Drawing.Color.Blue
        Me.nompunt.Location = New System.Drawing.Point(87, 49)
        Me.nompunt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nompunt.Name = "nompunt"
        Me.nompunt.Size = New System.Drawing.Size(335, 22)
        Me.nompunt.TabIndex = 8
        '
        'verpunt
        '
        Me.verpunt.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verpunt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verpunt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verpunt.FlatAppearance.BorderSize = 0
        Me.verpunt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verpunt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verpunt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verpunt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.verpunt.Location = New System.Drawing.Point(468, 49)
        Me.verpunt.Margin = New System.Windows.Forms.Padding(4)
        Me.verpunt.Name = "verpunt"
        Me.verpunt.Size = New System.Drawing.Size(32, 25)
        Me.verpunt.TabIndex = 7
        '
        'eligepunt
        '
        Me.eligepunt.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligepunt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligepunt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligepunt.FlatAppearance.BorderSize = 0
        Me.eligepunt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligepunt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligepunt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligepunt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligepunt.Location = New System.Drawing.Point(430, 49)
        Me.eligepunt.Margin = New System.Windows.Forms.Padding(4)
        Me.eligepunt.Name = "eligepunt"
        Me.eligepunt.Size = New System.Drawing.Size(32, 25)
        Me.eligepunt.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(19, 52)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 18)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "nombre"
        '
        'grupCarto
        '
        Me.grupCarto.BackColor = System.Drawing.Color.Transparent
        Me.grupCarto.Controls.Add(Me.graficcarto)
        Me.grupCarto.Controls.Add(Me.nomcarto)
        Me.grupCarto.Controls.Add(Me.vercarto)
        Me.grupCarto.Controls.Add(Me.eligecarto)
        Me.grupCarto.Controls.Add(Me.Label6)
        Me.grupCarto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupCarto.ForeColor = System.Drawing.Color.White
        Me.grupCarto.Location = New System.Drawing.Point(567, 315)
        Me.grupCarto.Margin = New System.Windows.Forms.Padding(4)
        Me.grupCarto.Name = "grupCarto"
        Me.grupCarto.Padding = New System.Windows.Forms.Padding(4)
        Me.grupCarto.Size = New System.Drawing.Size(547, 122)
        Me.grupCarto.TabIndex = 31
        Me.grupCarto.TabStop = False
        Me.grupCarto.Text = "Archivo de Cartografía "
        '
        'graficcarto
        '
        Me.graficcarto.BackgroundImage = My.Resources.Resources.cartografia_alzado_3
        Me.graficcarto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficcarto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficcarto.FlatAppearance.BorderSize = 0
        Me.graficcarto.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficcarto.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficcarto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficcarto.Location = New System.Drawing.Point(504, 49)
        Me.graficcarto.Margin = New System.Windows.Forms.Padding(4)
        Me.graficcarto.Name = "graficcarto"
        Me.graficcarto.Size = New System.Drawing.Size(32, 25)
        Me.graficcarto.TabIndex = 24
        Me.graficcarto.UseVisualStyleBackColor = True
        '
        'nomcarto
        '
        Me.nomcarto.AutoEllipsis = True
        Me.nomcarto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcarto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcarto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcarto.ForeColor = System.Drawing.Color.Blue
        Me.nomcarto.Location = New System.Drawing.Point(87, 49)
        Me.nomcarto.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcarto.Name = "nomcarto"
        Me.nomcarto.Size = New System.Drawing.Size(335, 22)
        Me.nomcarto.TabIndex = 8
        '
        'vercarto
        '
        Me.vercarto.BackgroundImage = My.Resources.Resources.llistat_3
        Me.vercarto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.vercarto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.vercarto.FlatAppearance.BorderSize = 0
        Me.vercarto.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.vercarto.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.vercarto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.vercarto.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vercarto.Location = New System.Drawing.Point(468, 49)
        Me.vercarto.Margin = New System.Windows.Forms.Padding(4)
        Me.vercarto.Name = "vercarto"
        Me.vercarto.Size = New System.Drawing.Size(32, 25)
        Me.vercarto.TabIndex = 7
        '
        'eligecarto
        '
        Me.eligecarto.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligecarto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligecarto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligecarto.FlatAppearance.BorderSize = 0
        Me.eligecarto.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligecarto.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligecarto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligecarto.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligecarto.Location = New System.Drawing.Point(430, 49)
        Me.eligecarto.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarto.Name = "eligecarto"
        Me.eligecarto.Size = New System.Drawing.Size(32, 25)
        Me.eligecarto.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 52)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 18)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "nombre"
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
        Me.salir.Location = New System.Drawing.Point(495, 355)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 0
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'formrepregraf
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1192, 461)
        Me.Controls.Add(Me.grupCarto)
        Me.Controls.Add(Me.grupPunt)
        Me.Controls.Add(Me.grupconvertir4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grupconvertir3)
        Me.Controls.Add(Me.proceso)
        Me.Controls.Add(Me.grupconvertir2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.salir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formrepregraf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Representaciones Gráficas"
        Me.grupconvertir2.ResumeLayout(False)
        Me.grupconvertir2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grupconvertir3.ResumeLayout(False)
        Me.grupconvertir3.PerformLayout()
        Me.grupconvertir4.ResumeLayout(False)
        Me.grupPunt.ResumeLayout(False)
        Me.grupCarto.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
