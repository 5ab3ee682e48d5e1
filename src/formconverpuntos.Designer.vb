Partial Class formconverpuntos
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.formato = New System.Windows.Forms.GroupBox
        Me.formatoini = New System.Windows.Forms.ComboBox
        Me.grupconvertir = New System.Windows.Forms.GroupBox
        Me.nomasc = New System.Windows.Forms.Label
        Me.editasc = New System.Windows.Forms.Button
        Me.eligeasc = New System.Windows.Forms.Button
        Me.grupconvertir2 = New System.Windows.Forms.GroupBox
        Me.graficpunt = New System.Windows.Forms.Button
        Me.checkcalidad = New System.Windows.Forms.CheckBox
        Me.vergen = New System.Windows.Forms.Button
        Me.nomgen = New System.Windows.Forms.Label
        Me.eligegen = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.formatogen = New System.Windows.Forms.ComboBox
        Me.dialogoasc = New System.Windows.Forms.OpenFileDialog
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog
        Me.grupodxf = New System.Windows.Forms.GroupBox
        Me.textescala = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dimen3 = New System.Windows.Forms.RadioButton
        Me.dimen2 = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.deci3 = New System.Windows.Forms.RadioButton
        Me.deci2 = New System.Windows.Forms.RadioButton
        Me.Texttamaño = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.procesopun = New System.Windows.Forms.Label
        Me.progresopun = New System.Windows.Forms.ProgressBar
        Me.grupoduplica = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.carpetablocs = New System.Windows.Forms.Label
        Me.eligecarpetablocs = New System.Windows.Forms.Button
        Me.Checkcodigos = New System.Windows.Forms.CheckBox
        Me.nomcod = New System.Windows.Forms.Label
        Me.eligetablacod = New System.Windows.Forms.Button
        Me.duplicacionpun = New System.Windows.Forms.CheckBox
        Me.dialogocod = New System.Windows.Forms.OpenFileDialog
        Me.dialogocarpetablocs = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grupoGoogle = New System.Windows.Forms.GroupBox
        Me.colico = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.UpDown1 = New System.Windows.Forms.NumericUpDown
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.conversion = New System.Windows.Forms.Button
        Me.salir = New System.Windows.Forms.Button
        Me.formato.SuspendLayout()
        Me.grupconvertir.SuspendLayout()
        Me.grupconvertir2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grupodxf.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.grupoduplica.SuspendLayout()
        Me.grupoGoogle.SuspendLayout()
        CType(Me.UpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.formato.Size = New System.Drawing.Size(445, 70)
        Me.formato.TabIndex = 22
        Me.formato.TabStop = False
        Me.formato.Text = "Formato ASCII Origen"
        '
        'formatoini
        '
        Me.formatoini.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatoini.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatoini.Location = New System.Drawing.Point(23, 26)
        Me.formatoini.Margin = New System.Windows.Forms.Padding(4)
        Me.formatoini.Name = "formatoini"
        Me.formatoini.Size = New System.Drawing.Size(259, 21)
        Me.formatoini.TabIndex = 0
        '
        'grupconvertir
        '
        Me.grupconvertir.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir.Controls.Add(Me.nomasc)
        Me.grupconvertir.Controls.Add(Me.editasc)
        Me.grupconvertir.Controls.Add(Me.eligeasc)
        Me.grupconvertir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir.ForeColor = System.Drawing.Color.White
        Me.grupconvertir.Location = New System.Drawing.Point(41, 124)
        Me.grupconvertir.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Name = "grupconvertir"
        Me.grupconvertir.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Size = New System.Drawing.Size(445, 86)
        Me.grupconvertir.TabIndex = 24
        Me.grupconvertir.TabStop = False
        Me.grupconvertir.Text = "Fichero Origen "
        '
        'nomasc
        '
        Me.nomasc.AutoEllipsis = True
        Me.nomasc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomasc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomasc.ForeColor = System.Drawing.Color.Blue
        Me.nomasc.Location = New System.Drawing.Point(23, 34)
        Me.nomasc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomasc.Name = "nomasc"
        Me.nomasc.Size = New System.Drawing.Size(331, 22)
        Me.nomasc.TabIndex = 16
        '
        'editasc
        '
        Me.editasc.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llapis_3
        Me.editasc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editasc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editasc.FlatAppearance.BorderSize = 0
        Me.editasc.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editasc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editasc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editasc.Location = New System.Drawing.Point(405, 34)
        Me.editasc.Margin = New System.Windows.Forms.Padding(4)
        Me.editasc.Name = "editasc"
        Me.editasc.Size = New System.Drawing.Size(32, 25)
        Me.editasc.TabIndex = 9
        '
        'eligeasc
        '
        Me.eligeasc.BackColor = System.Drawing.Color.Transparent
        Me.eligeasc.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligeasc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeasc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeasc.FlatAppearance.BorderSize = 0
        Me.eligeasc.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeasc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeasc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeasc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eligeasc.Location = New System.Drawing.Point(363, 34)
        Me.eligeasc.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeasc.Name = "eligeasc"
        Me.eligeasc.Size = New System.Drawing.Size(32, 25)
        Me.eligeasc.TabIndex = 8
        Me.eligeasc.UseVisualStyleBackColor = False
        '
        'grupconvertir2
        '
        Me.grupconvertir2.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir2.Controls.Add(Me.graficpunt)
        Me.grupconvertir2.Controls.Add(Me.checkcalidad)
        Me.grupconvertir2.Controls.Add(Me.vergen)
        Me.grupconvertir2.Controls.Add(Me.nomgen)
        Me.grupconvertir2.Controls.Add(Me.eligegen)
        Me.grupconvertir2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir2.ForeColor = System.Drawing.Color.White
        Me.grupconvertir2.Location = New System.Drawing.Point(505, 124)
        Me.grupconvertir2.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Name = "grupconvertir2"
        Me.grupconvertir2.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Size = New System.Drawing.Size(490, 86)
        Me.grupconvertir2.TabIndex = 25
        Me.grupconvertir2.TabStop = False
        Me.grupconvertir2.Text = "Fichero Generado "
        '
        'graficpunt
        '
        Me.graficpunt.BackgroundImage = Global.Data_Convert.My.Resources.Resources.puntos_33
        Me.graficpunt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficpunt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficpunt.FlatAppearance.BorderSize = 0
        Me.graficpunt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficpunt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficpunt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficpunt.Location = New System.Drawing.Point(443, 33)
        Me.graficpunt.Margin = New System.Windows.Forms.Padding(4)
        Me.graficpunt.Name = "graficpunt"
        Me.graficpunt.Size = New System.Drawing.Size(32, 25)
        Me.graficpunt.TabIndex = 25
        Me.graficpunt.UseVisualStyleBackColor = True
        '
        'checkcalidad
        '
        Me.checkcalidad.AutoSize = True
        Me.checkcalidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkcalidad.Location = New System.Drawing.Point(33, 61)
        Me.checkcalidad.Name = "checkcalidad"
        Me.checkcalidad.Size = New System.Drawing.Size(179, 17)
        Me.checkcalidad.TabIndex = 18
        Me.checkcalidad.Text = "En calidad de puntos de control."
        Me.checkcalidad.UseVisualStyleBackColor = True
        '
        'vergen
        '
        Me.vergen.BackgroundImage = Global.Data_Convert.My.Resources.Resources.llistat_3
        Me.vergen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.vergen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.vergen.FlatAppearance.BorderSize = 0
        Me.vergen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.vergen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.vergen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.vergen.Location = New System.Drawing.Point(403, 34)
        Me.vergen.Margin = New System.Windows.Forms.Padding(4)
        Me.vergen.Name = "vergen"
        Me.vergen.Size = New System.Drawing.Size(32, 25)
        Me.vergen.TabIndex = 17
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(23, 34)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(331, 22)
        Me.nomgen.TabIndex = 16
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_3
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(363, 34)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 8
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.formatogen)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(505, 39)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(490, 70)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Formato Generado"
        '
        'formatogen
        '
        Me.formatogen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatogen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatogen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatogen.Location = New System.Drawing.Point(23, 26)
        Me.formatogen.Margin = New System.Windows.Forms.Padding(4)
        Me.formatogen.Name = "formatogen"
        Me.formatogen.Size = New System.Drawing.Size(259, 21)
        Me.formatogen.TabIndex = 0
        '
        'dialogogen
        '
        Me.dialogogen.CheckPathExists = False
        '
        'grupodxf
        '
        Me.grupodxf.BackColor = System.Drawing.Color.Transparent
        Me.grupodxf.Controls.Add(Me.textescala)
        Me.grupodxf.Controls.Add(Me.GroupBox1)
        Me.grupodxf.Controls.Add(Me.GroupBox5)
        Me.grupodxf.Controls.Add(Me.Texttamaño)
        Me.grupodxf.Controls.Add(Me.Label2)
        Me.grupodxf.Controls.Add(Me.Label1)
        Me.grupodxf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodxf.ForeColor = System.Drawing.Color.White
        Me.grupodxf.Location = New System.Drawing.Point(505, 220)
        Me.grupodxf.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Name = "grupodxf"
        Me.grupodxf.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Size = New System.Drawing.Size(490, 73)
        Me.grupodxf.TabIndex = 27
        Me.grupodxf.TabStop = False
        Me.grupodxf.Text = "Parametros"
        '
        'textescala
        '
        Me.textescala.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.textescala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textescala.FormattingEnabled = True
        Me.textescala.Location = New System.Drawing.Point(23, 43)
        Me.textescala.Margin = New System.Windows.Forms.Padding(4)
        Me.textescala.Name = "textescala"
        Me.textescala.Size = New System.Drawing.Size(105, 21)
        Me.textescala.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dimen3)
        Me.GroupBox1.Controls.Add(Me.dimen2)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(363, 21)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(111, 42)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dimensión"
        '
        'dimen3
        '
        Me.dimen3.AutoSize = True
        Me.dimen3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dimen3.Location = New System.Drawing.Point(60, 20)
        Me.dimen3.Margin = New System.Windows.Forms.Padding(4)
        Me.dimen3.Name = "dimen3"
        Me.dimen3.Size = New System.Drawing.Size(42, 20)
        Me.dimen3.TabIndex = 1
        Me.dimen3.TabStop = True
        Me.dimen3.Text = "3D"
        Me.dimen3.UseVisualStyleBackColor = True
        '
        'dimen2
        '
        Me.dimen2.AutoSize = True
        Me.dimen2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dimen2.Location = New System.Drawing.Point(8, 20)
        Me.dimen2.Margin = New System.Windows.Forms.Padding(4)
        Me.dimen2.Name = "dimen2"
        Me.dimen2.Size = New System.Drawing.Size(42, 20)
        Me.dimen2.TabIndex = 0
        Me.dimen2.TabStop = True
        Me.dimen2.Text = "2D"
        Me.dimen2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.deci3)
        Me.GroupBox5.Controls.Add(Me.deci2)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(254, 21)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(101, 42)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Decimales"
        '
        'deci3
        '
        Me.deci3.AutoSize = True
        Me.deci3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.deci3.Location = New System.Drawing.Point(60, 20)
        Me.deci3.Margin = New System.Windows.Forms.Padding(4)
        Me.deci3.Name = "deci3"
        Me.deci3.Size = New System.Drawing.Size(33, 20)
        Me.deci3.TabIndex = 1
        Me.deci3.TabStop = True
        Me.deci3.Text = "3"
        Me.deci3.UseVisualStyleBackColor = True
        '
        'deci2
        '
        Me.deci2.AutoSize = True
        Me.deci2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.deci2.Location = New System.Drawing.Point(8, 20)
        Me.deci2.Margin = New System.Windows.Forms.Padding(4)
        Me.deci2.Name = "deci2"
        Me.deci2.Size = New System.Drawing.Size(33, 20)
        Me.deci2.TabIndex = 0
        Me.deci2.TabStop = True
        Me.deci2.Text = "2"
        Me.deci2.UseVisualStyleBackColor = True
        '
        'Texttamaño
        '
        Me.Texttamaño.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texttamaño.Location = New System.Drawing.Point(157, 43)
        Me.Texttamaño.Margin = New System.Windows.Forms.Padding(4)
        Me.Texttamaño.Name = "Texttamaño"
        Me.Texttamaño.Size = New System.Drawing.Size(68, 20)
        Me.Texttamaño.TabIndex = 3
        Me.Texttamaño.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(153, 21)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tamaño texto"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Escala 1/"
        '
        'procesopun
        '
        Me.procesopun.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.procesopun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.procesopun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.procesopun.ForeColor = System.Drawing.Color.Blue
        Me.procesopun.Location = New System.Drawing.Point(507, 331)
        Me.procesopun.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.procesopun.Name = "procesopun"
        Me.procesopun.Size = New System.Drawing.Size(452, 22)
        Me.procesopun.TabIndex = 29
        Me.procesopun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'progresopun
        '
        Me.progresopun.Location = New System.Drawing.Point(506, 301)
        Me.progresopun.Margin = New System.Windows.Forms.Padding(4)
        Me.progresopun.Name = "progresopun"
        Me.progresopun.Size = New System.Drawing.Size(453, 17)
        Me.progresopun.TabIndex = 28
        '
        'grupoduplica
        '
        Me.grupoduplica.BackColor = System.Drawing.Color.Transparent
        Me.grupoduplica.Controls.Add(Me.Label3)
        Me.grupoduplica.Controls.Add(Me.Label5)
        Me.grupoduplica.Controls.Add(Me.Label4)
        Me.grupoduplica.Controls.Add(Me.carpetablocs)
        Me.grupoduplica.Controls.Add(Me.eligecarpetablocs)
        Me.grupoduplica.Controls.Add(Me.Checkcodigos)
        Me.grupoduplica.Controls.Add(Me.nomcod)
        Me.grupoduplica.Controls.Add(Me.eligetablacod)
        Me.grupoduplica.Controls.Add(Me.duplicacionpun)
        Me.grupoduplica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupoduplica.ForeColor = System.Drawing.Color.White
        Me.grupoduplica.Location = New System.Drawing.Point(41, 220)
        Me.grupoduplica.Margin = New System.Windows.Forms.Padding(4)
        Me.grupoduplica.Name = "grupoduplica"
        Me.grupoduplica.Padding = New System.Windows.Forms.Padding(4)
        Me.grupoduplica.Size = New System.Drawing.Size(445, 164)
        Me.grupoduplica.TabIndex = 30
        Me.grupoduplica.TabStop = False
        Me.grupoduplica.Text = "Opción "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(21, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "(AutoCad ver. 2000)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Tabla de Códigos:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Carpeta de Bloques:"
        '
        'carpetablocs
        '
        Me.carpetablocs.AutoEllipsis = True
        Me.carpetablocs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetablocs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.carpetablocs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carpetablocs.ForeColor = System.Drawing.Color.Blue
        Me.carpetablocs.Location = New System.Drawing.Point(158, 122)
        Me.carpetablocs.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetablocs.Name = "carpetablocs"
        Me.carpetablocs.Size = New System.Drawing.Size(237, 22)
        Me.carpetablocs.TabIndex = 21
        '
        'eligecarpetablocs
        '
        Me.eligecarpetablocs.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_3
        Me.eligecarpetablocs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligecarpetablocs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligecarpetablocs.FlatAppearance.BorderSize = 0
        Me.eligecarpetablocs.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligecarpetablocs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligecarpetablocs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligecarpetablocs.Location = New System.Drawing.Point(405, 122)
        Me.eligecarpetablocs.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarpetablocs.Name = "eligecarpetablocs"
        Me.eligecarpetablocs.Size = New System.Drawing.Size(32, 25)
        Me.eligecarpetablocs.TabIndex = 20
        '
        'Checkcodigos
        '
        Me.Checkcodigos.AutoSize = True
        Me.Checkcodigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkcodigos.ForeColor = System.Drawing.Color.White
        Me.Checkcodigos.Location = New System.Drawing.Point(23, 56)
        Me.Checkcodigos.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkcodigos.Name = "Checkcodigos"
        Me.Checkcodigos.Size = New System.Drawing.Size(139, 17)
        Me.Checkcodigos.TabIndex = 19
        Me.Checkcodigos.Text = "Aplicar tabla de códigos"
        Me.Checkcodigos.UseVisualStyleBackColor = True
        '
        'nomcod
        '
        Me.nomcod.AutoEllipsis = True
        Me.nomcod.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcod.ForeColor = System.Drawing.Color.Blue
        Me.nomcod.Location = New System.Drawing.Point(158, 86)
        Me.nomcod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcod.Name = "nomcod"
        Me.nomcod.Size = New System.Drawing.Size(237, 22)
        Me.nomcod.TabIndex = 18
        '
        'eligetablacod
        '
        Me.eligetablacod.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_3
        Me.eligetablacod.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligetablacod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligetablacod.FlatAppearance.BorderSize = 0
        Me.eligetablacod.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligetablacod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligetablacod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligetablacod.Location = New System.Drawing.Point(405, 86)
        Me.eligetablacod.Margin = New System.Windows.Forms.Padding(4)
        Me.eligetablacod.Name = "eligetablacod"
        Me.eligetablacod.Size = New System.Drawing.Size(32, 25)
        Me.eligetablacod.TabIndex = 17
        '
        'duplicacionpun
        '
        Me.duplicacionpun.AutoSize = True
        Me.duplicacionpun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.duplicacionpun.ForeColor = System.Drawing.Color.White
        Me.duplicacionpun.Location = New System.Drawing.Point(23, 25)
        Me.duplicacionpun.Margin = New System.Windows.Forms.Padding(4)
        Me.duplicacionpun.Name = "duplicacionpun"
        Me.duplicacionpun.Size = New System.Drawing.Size(156, 17)
        Me.duplicacionpun.TabIndex = 0
        Me.duplicacionpun.Text = "Detectar puntos duplicados"
        Me.duplicacionpun.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(945, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 37
        '
        'grupoGoogle
        '
        Me.grupoGoogle.BackColor = System.Drawing.Color.Transparent
        Me.grupoGoogle.Controls.Add(Me.colico)
        Me.grupoGoogle.Controls.Add(Me.Label8)
        Me.grupoGoogle.Controls.Add(Me.Label7)
        Me.grupoGoogle.Controls.Add(Me.UpDown1)
        Me.grupoGoogle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupoGoogle.ForeColor = System.Drawing.Color.White
        Me.grupoGoogle.Location = New System.Drawing.Point(490, 402)
        Me.grupoGoogle.Name = "grupoGoogle"
        Me.grupoGoogle.Size = New System.Drawing.Size(490, 73)
        Me.grupoGoogle.TabIndex = 39
        Me.grupoGoogle.TabStop = False
        Me.grupoGoogle.Text = "Parametros Icono"
        '
        'colico
        '
        Me.colico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colico.Location = New System.Drawing.Point(313, 39)
        Me.colico.Margin = New System.Windows.Forms.Padding(4)
        Me.colico.Name = "colico"
        Me.colico.Size = New System.Drawing.Size(72, 12)
        Me.colico.TabIndex = 7
        Me.colico.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(249, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Color :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(71, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Escala : "
        '
        'UpDown1
        '
        Me.UpDown1.DecimalPlaces = 1
        Me.UpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.UpDown1.Location = New System.Drawing.Point(136, 36)
        Me.UpDown1.Maximum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.UpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.UpDown1.Name = "UpDown1"
        Me.UpDown1.Size = New System.Drawing.Size(42, 20)
        Me.UpDown1.TabIndex = 0
        Me.UpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(41, 402)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(52, 16)
        Me.Button1.TabIndex = 40
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(112, 402)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(52, 16)
        Me.Button2.TabIndex = 41
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'conversion
        '
        Me.conversion.BackColor = System.Drawing.Color.Transparent
        Me.conversion.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.conversion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.conversion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.conversion.FlatAppearance.BorderSize = 0
        Me.conversion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.conversion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.conversion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.conversion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conversion.ForeColor = System.Drawing.Color.White
        Me.conversion.Location = New System.Drawing.Point(598, 363)
        Me.conversion.Margin = New System.Windows.Forms.Padding(4)
        Me.conversion.Name = "conversion"
        Me.conversion.Size = New System.Drawing.Size(90, 23)
        Me.conversion.TabIndex = 21
        Me.conversion.Text = "Convertir"
        Me.conversion.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(746, 363)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 20
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'formconverpuntos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1025, 430)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.grupoGoogle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grupoduplica)
        Me.Controls.Add(Me.procesopun)
        Me.Controls.Add(Me.progresopun)
        Me.Controls.Add(Me.grupodxf)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grupconvertir2)
        Me.Controls.Add(Me.grupconvertir)
        Me.Controls.Add(Me.formato)
        Me.Controls.Add(Me.conversion)
        Me.Controls.Add(Me.salir)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "formconverpuntos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversor de Puntos"
        Me.formato.ResumeLayout(False)
        Me.grupconvertir.ResumeLayout(False)
        Me.grupconvertir2.ResumeLayout(False)
        Me.grupconvertir2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.grupodxf.ResumeLayout(False)
        Me.grupodxf.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.grupoduplica.ResumeLayout(False)
        Me.grupoduplica.PerformLayout()
        Me.grupoGoogle.ResumeLayout(False)
        Me.grupoGoogle.PerformLayout()
        CType(Me.UpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
