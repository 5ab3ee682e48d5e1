Partial Class Formdxf_plan
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.nomgen = New System.Windows.Forms.Label
        Me.eligegen = New System.Windows.Forms.Button
        Me.progresopun = New System.Windows.Forms.ProgressBar
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.salir = New System.Windows.Forms.Button
        Me.generar = New System.Windows.Forms.Button
        Me.grupocartografia = New System.Windows.Forms.GroupBox
        Me.eligefondo = New System.Windows.Forms.Button
        Me.nomDXFimport = New System.Windows.Forms.Label
        Me.importar = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.textescala = New System.Windows.Forms.ComboBox
        Me.grupogrid = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.comboejey = New System.Windows.Forms.ComboBox
        Me.comboejex = New System.Windows.Forms.ComboBox
        Me.mostrargrid = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.ComboNormales = New System.Windows.Forms.ComboBox
        Me.ComboMaestras = New System.Windows.Forms.ComboBox
        Me.Checkpkp3 = New System.Windows.Forms.CheckBox
        Me.Checkpkp2 = New System.Windows.Forms.CheckBox
        Me.Checkpkp = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Grupodecimales = New System.Windows.Forms.GroupBox
        Me.deci3 = New System.Windows.Forms.RadioButton
        Me.deci2 = New System.Windows.Forms.RadioButton
        Me.Texttamaño = New System.Windows.Forms.TextBox
        Me.grupodxf = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.dialogofondo = New System.Windows.Forms.OpenFileDialog
        Me.grupocartografia.SuspendLayout()
        Me.grupogrid.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Grupodecimales.SuspendLayout()
        Me.grupodxf.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(25, 46)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(335, 22)
        Me.nomgen.TabIndex = 16
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(368, 43)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 8
        '
        'progresopun
        '
        Me.progresopun.Location = New System.Drawing.Point(37, 553)
        Me.progresopun.Margin = New System.Windows.Forms.Padding(4)
        Me.progresopun.Name = "progresopun"
        Me.progresopun.Size = New System.Drawing.Size(252, 20)
        Me.progresopun.TabIndex = 30
        '
        'dialogogen
        '
        Me.dialogogen.CheckPathExists = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(12, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 40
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
        Me.salir.Location = New System.Drawing.Point(440, 553)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 21
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = My.Resources.Resources.boto_3
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(407, 43)
        Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 20
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'grupocartografia
        '
        Me.grupocartografia.Controls.Add(Me.eligefondo)
        Me.grupocartografia.Controls.Add(Me.nomDXFimport)
        Me.grupocartografia.Controls.Add(Me.importar)
        Me.grupocartografia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupocartografia.ForeColor = System.Drawing.Color.White
        Me.grupocartografia.Location = New System.Drawing.Point(37, 15)
        Me.grupocartografia.Name = "grupocartografia"
        Me.grupocartografia.Size = New System.Drawing.Size(510, 64)
        Me.grupocartografia.TabIndex = 41
        Me.grupocartografia.TabStop = False
        Me.grupocartografia.Text = "Importar Cartografía de Fondo "
        '
        'eligefondo
        '
        Me.eligefondo.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefondo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefondo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefondo.FlatAppearance.BorderSize = 0
        Me.eligefondo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefondo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefondo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefondo.Location = New System.Drawing.Point(368, 25)
        Me.eligefondo.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefondo.Name = "eligefondo"
        Me.eligefondo.Size = New System.Drawing.Size(32, 25)
        Me.eligefondo.TabIndex = 23
        '
        'nomDXFimport
        '
        Me.nomDXFimport.AutoEllipsis = True
        Me.nomDXFimport.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomDXFimport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomDXFimport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomDXFimport.ForeColor = System.Drawing.Color.Blue
        Me.nomDXFimport.Location = New System.Drawing.Point(25, 27)
        Me.nomDXFimport.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomDXFimport.Name = "nomDXFimport"
        Me.nomDXFimport.Size = New System.Drawing.Size(335, 22)
        Me.nomDXFimport.TabIndex = 22
        '
        'importar
        '
        Me.importar.BackColor = System.Drawing.Color.Transparent
        Me.importar.BackgroundImage = My.Resources.Resources.boto_3
        Me.importar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.importar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.importar.FlatAppearance.BorderSize = 0
        Me.importar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.importar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.importar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.importar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.importar.ForeColor = System.Drawing.Color.White
        Me.importar.Location = New System.Drawing.Point(407, 26)
        Me.importar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.importar.Name = "importar"
        Me.importar.Size = New System.Drawing.Size(85, 23)
        Me.importar.TabIndex = 21
        Me.importar.Text = "Importar"
        Me.importar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Escala 1/"
        '
        'textescala
        '
        Me.textescala.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.textescala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textescala.FormattingEnabled = True
        Me.textescala.Location = New System.Drawing.Point(20, 47)
        Me.textescala.Margin = New System.Windows.Forms.Padding(4)
        Me.textescala.Name = "textescala"
        Me.textescala.Size = New System.Drawing.Size(124, 21)
        Me.textescala.TabIndex = 6
        '
        'grupogrid
        '
        Me.grupogrid.Controls.Add(Me.Label7)
        Me.grupogrid.Controls.Add(Me.Label6)
        Me.grupogrid.Controls.Add(Me.Label5)
        Me.grupogrid.Controls.Add(Me.Label4)
        Me.grupogrid.Controls.Add(Me.Label3)
        Me.grupogrid.Controls.Add(Me.comboejey)
        Me.grupogrid.Controls.Add(Me.comboejex)
        Me.grupogrid.Controls.Add(Me.mostrargrid)
        Me.grupogrid.Location = New System.Drawing.Point(20, 241)
        Me.grupogrid.Margin = New System.Windows.Forms.Padding(4)
        Me.grupogrid.Name = "grupogrid"
        Me.grupogrid.Padding = New System.Windows.Forms.Padding(4)
        Me.grupogrid.Size = New System.Drawing.Size(423, 87)
        Me.grupogrid.TabIndex = 7
        Me.grupogrid.TabStop = False
        Me.grupogrid.Text = "                            "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(371, 47)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "m"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(209, 47)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "m"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 47)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "cada :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(291, 23)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "eje Y"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(125, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "eje X"
        '
        'comboejey
        '
        Me.comboejey.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.comboejey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboejey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboejey.FormattingEnabled = True
        Me.comboejey.Location = New System.Drawing.Point(267, 43)
        Me.comboejey.Margin = New System.Windows.Forms.Padding(4)
        Me.comboejey.Name = "comboejey"
        Me.comboejey.Size = New System.Drawing.Size(92, 21)
        Me.comboejey.TabIndex = 2
        '
        'comboejex
        '
        Me.comboejex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboejex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboejex.FormattingEnabled = True
        Me.comboejex.Location = New System.Drawing.Point(105, 43)
        Me.comboejex.Margin = New System.Windows.Forms.Padding(4)
        Me.comboejex.Name = "comboejex"
        Me.comboejex.Size = New System.Drawing.Size(92, 21)
        Me.comboejex.TabIndex = 1
        '
        'mostrargrid
        '
        Me.mostrargrid.AutoSize = True
        Me.mostrargrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mostrargrid.Location = New System.Drawing.Point(21, 0)
        Me.mostrargrid.Margin = New System.Windows.Forms.Padding(4)
        Me.mostrargrid.Name = "mostrargrid"
        Me.mostrargrid.Size = New System.Drawing.Size(95, 17)
        Me.mostrargrid.TabIndex = 0
        Me.mostrargrid.Text = "Mostrar Grid"
        Me.mostrargrid.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.ComboNormales)
        Me.GroupBox2.Controls.Add(Me.ComboMaestras)
        Me.GroupBox2.Controls.Add(Me.Checkpkp3)
        Me.GroupBox2.Controls.Add(Me.Checkpkp2)
        Me.GroupBox2.Controls.Add(Me.Checkpkp)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Grupodecimales)
        Me.GroupBox2.Controls.Add(Me.Texttamaño)
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(20, 81)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(423, 152)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = ""
        Me.GroupBox2.Text = "Texto "
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(202, 98)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(20, 13)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "m."
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(202, 66)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(20, 13)
        Me.Label28.TabIndex = 23
        Me.Label28.Text = "m."
        '
        'ComboNormales
        '
        Me.ComboNormales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboNormales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboNormales.FormattingEnabled = True
        Me.ComboNormales.Location = New System.Drawing.Point(134, 96)
        Me.ComboNormales.Name = "ComboNormales"
        Me.ComboNormales.Size = New System.Drawing.Size(61, 21)
        Me.ComboNormales.TabIndex = 22
        '
        'ComboMaestras
        '
        Me.ComboMaestras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMaestras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboMaestras.FormattingEnabled = True
        Me.ComboMaestras.Location = New System.Drawing.Point(134, 63)
        Me.ComboMaestras.Name = "ComboMaestras"
        Me.ComboMaestras.Size = New System.Drawing.Size(61, 21)
        Me.ComboMaestras.TabIndex = 21
        '
        'Checkpkp3
        '
        Me.Checkpkp3.AutoSize = True
        Me.Checkpkp3.ForeColor = System.Drawing.Color.White
        Me.Checkpkp3.Location = New System.Drawing.Point(27, 96)
        Me.Checkpkp3.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp3.Name = "Checkpkp3"
        Me.Checkpkp3.Size = New System.Drawing.Size(78, 17)
        Me.Checkpkp3.TabIndex = 20
        Me.Checkpkp3.Text = "Normales"
        Me.Checkpkp3.UseVisualStyleBackColor = True
        '
        'Checkpkp2
        '
        Me.Checkpkp2.AutoSize = True
        Me.Checkpkp2.ForeColor = System.Drawing.Color.White
        Me.Checkpkp2.Location = New System.Drawing.Point(27, 63)
        Me.Checkpkp2.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp2.Name = "Checkpkp2"
        Me.Checkpkp2.Size = New System.Drawing.Size(77, 17)
        Me.Checkpkp2.TabIndex = 19
        Me.Checkpkp2.Text = "Maestros"
        Me.Checkpkp2.UseVisualStyleBackColor = True
        '
        'Checkpkp
        '
        Me.Checkpkp.AutoSize = True
        Me.Checkpkp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkpkp.ForeColor = System.Drawing.Color.White
        Me.Checkpkp.Location = New System.Drawing.Point(27, 29)
        Me.Checkpkp.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp.Name = "Checkpkp"
        Me.Checkpkp.Size = New System.Drawing.Size(85, 17)
        Me.Checkpkp.TabIndex = 18
        Me.Checkpkp.Text = "Singulares"
        Me.Checkpkp.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(384, 117)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "mm"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(285, 94)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tamaño texto"
        '
        'Grupodecimales
        '
        Me.Grupodecimales.Controls.Add(Me.deci3)
        Me.Grupodecimales.Controls.Add(Me.deci2)
        Me.Grupodecimales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupodecimales.ForeColor = System.Drawing.Color.White
        Me.Grupodecimales.Location = New System.Drawing.Point(258, 29)
        Me.Grupodecimales.Margin = New System.Windows.Forms.Padding(4)
        Me.Grupodecimales.Name = "Grupodecimales"
        Me.Grupodecimales.Padding = New System.Windows.Forms.Padding(4)
        Me.Grupodecimales.Size = New System.Drawing.Size(147, 50)
        Me.Grupodecimales.TabIndex = 4
        Me.Grupodecimales.TabStop = False
        Me.Grupodecimales.Text = "Decimales"
        '
        'deci3
        '
        Me.deci3.AutoSize = True
        Me.deci3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.deci3.Location = New System.Drawing.Point(85, 23)
        Me.deci3.Margin = New System.Windows.Forms.Padding(4)
        Me.deci3.Name = "deci3"
        Me.deci3.Size = New System.Drawing.Size(37, 19)
        Me.deci3.TabIndex = 1
        Me.deci3.TabStop = True
        Me.deci3.Text = " 3"
        Me.deci3.UseVisualStyleBackColor = True
        '
        'deci2
        '
        Me.deci2.AutoSize = True
        Me.deci2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.deci2.Location = New System.Drawing.Point(20, 23)
        Me.deci2.Margin = New System.Windows.Forms.Padding(4)
        Me.deci2.Name = "deci2"
        Me.deci2.Size = New System.Drawing.Size(37, 19)
        Me.deci2.TabIndex = 0
        Me.deci2.TabStop = True
        Me.deci2.Text = " 2"
        Me.deci2.UseVisualStyleBackColor = True
        '
        'Texttamaño
        '
        Me.Texttamaño.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Texttamaño.Location = New System.Drawing.Point(289, 114)
        Me.Texttamaño.Margin = New System.Windows.Forms.Padding(4)
        Me.Texttamaño.Name = "Texttamaño"
        Me.Texttamaño.Size = New System.Drawing.Size(91, 20)
        Me.Texttamaño.TabIndex = 3
        Me.Texttamaño.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grupodxf
        '
        Me.grupodxf.BackColor = System.Drawing.Color.Transparent
        Me.grupodxf.Controls.Add(Me.GroupBox2)
        Me.grupodxf.Controls.Add(Me.grupogrid)
        Me.grupodxf.Controls.Add(Me.textescala)
        Me.grupodxf.Controls.Add(Me.Label1)
        Me.grupodxf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodxf.ForeColor = System.Drawing.Color.White
        Me.grupodxf.Location = New System.Drawing.Point(25, 78)
        Me.grupodxf.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Name = "grupodxf"
        Me.grupodxf.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Size = New System.Drawing.Size(463, 344)
        Me.grupodxf.TabIndex = 29
        Me.grupodxf.TabStop = False
        Me.grupodxf.Text = "Parametros  "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.nomgen)
        Me.GroupBox3.Controls.Add(Me.eligegen)
        Me.GroupBox3.Controls.Add(Me.grupodxf)
        Me.GroupBox3.Controls.Add(Me.generar)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(37, 98)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(510, 439)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Exportación en DXF "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(22, 26)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(153, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Nombre del nuevo fichero DXF"
        '
        'Formdxf_plan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(583, 589)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grupocartografia)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.progresopun)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formdxf_plan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gráfico DXF"
        Me.grupocartografia.ResumeLayout(False)
        Me.grupogrid.ResumeLayout(False)
        Me.grupogrid.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Grupodecimales.ResumeLayout(False)
        Me.Grupodecimales.PerformLayout()
        Me.grupodxf.ResumeLayout(False)
        Me.grupodxf.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
