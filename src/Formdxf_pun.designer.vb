Partial Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.nomgen = New System.Windows.Forms.Label()
        Me.eligegen = New System.Windows.Forms.Button()
        Me.progresopun = New System.Windows.Forms.ProgressBar()
        Me.grupoGrid = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.comboejey = New System.Windows.Forms.ComboBox()
        Me.comboejex = New System.Windows.Forms.ComboBox()
        Me.mostrargrid = New System.Windows.Forms.CheckBox()
        Me.salir = New System.Windows.Forms.Button()
        Me.generar = New System.Windows.Forms.Button()
        Me.grupoparametros = New System.Windows.Forms.GroupBox()
        Me.textescala = New System.Windows.Forms.ComboBox()
        Me.grupodimension = New System.Windows.Forms.GroupBox()
        Me.dimen3 = New System.Windows.Forms.RadioButton()
        Me.dimen2 = New System.Windows.Forms.RadioButton()
        Me.grupodecimales = New System.Windows.Forms.GroupBox()
        Me.deci3 = New System.Windows.Forms.RadioButton()
        Me.deci2 = New System.Windows.Forms.RadioButton()
        Me.Texttamaño = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog()
        Me.procesopun = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.carpetablocs = New System.Windows.Forms.Label()
        Me.eligecarpetablocs = New System.Windows.Forms.Button()
        Me.Checkcodigos = New System.Windows.Forms.CheckBox()
        Me.nomcod = New System.Windows.Forms.Label()
        Me.eligetablacod = New System.Windows.Forms.Button()
        Me.grupocodigos = New System.Windows.Forms.GroupBox()
        Me.dialogocod = New System.Windows.Forms.OpenFileDialog()
        Me.dialogocarpetablocs = New System.Windows.Forms.FolderBrowserDialog()
        Me.grupoDXF = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dialogofondo = New System.Windows.Forms.OpenFileDialog()
        Me.grupoGrid.SuspendLayout()
        Me.grupoparametros.SuspendLayout()
        Me.grupodimension.SuspendLayout()
        Me.grupodecimales.SuspendLayout()
        Me.grupocodigos.SuspendLayout()
        Me.grupoDXF.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(544, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 42
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(21, 54)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(337, 22)
        Me.nomgen.TabIndex = 16
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(366, 51)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 8
        '
        'progresopun
        '
        Me.progresopun.Location = New System.Drawing.Point(30, 449)
        Me.progresopun.Margin = New System.Windows.Forms.Padding(4)
        Me.progresopun.Name = "progresopun"
        Me.progresopun.Size = New System.Drawing.Size(287, 20)
        Me.progresopun.TabIndex = 46
        '
        'grupoGrid
        '
        Me.grupoGrid.BackColor = System.Drawing.Color.Transparent
        Me.grupoGrid.Controls.Add(Me.Label7)
        Me.grupoGrid.Controls.Add(Me.Label6)
        Me.grupoGrid.Controls.Add(Me.Label5)
        Me.grupoGrid.Controls.Add(Me.Label4)
        Me.grupoGrid.Controls.Add(Me.Label3)
        Me.grupoGrid.Controls.Add(Me.comboejey)
        Me.grupoGrid.Controls.Add(Me.comboejex)
        Me.grupoGrid.Controls.Add(Me.mostrargrid)
        Me.grupoGrid.ForeColor = System.Drawing.Color.White
        Me.grupoGrid.Location = New System.Drawing.Point(21, 189)
        Me.grupoGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.grupoGrid.Name = "grupoGrid"
        Me.grupoGrid.Padding = New System.Windows.Forms.Padding(4)
        Me.grupoGrid.Size = New System.Drawing.Size(463, 74)
        Me.grupoGrid.TabIndex = 7
        Me.grupoGrid.TabStop = False
        Me.grupoGrid.Text = "                                    "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(396, 49)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "m"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(234, 49)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "m"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(49, 49)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "cada :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(316, 25)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "eje Y"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(150, 25)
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
        Me.comboejey.Location = New System.Drawing.Point(292, 45)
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
        Me.comboejex.Location = New System.Drawing.Point(130, 45)
        Me.comboejex.Margin = New System.Windows.Forms.Padding(4)
        Me.comboejex.Name = "comboejex"
        Me.comboejex.Size = New System.Drawing.Size(92, 21)
        Me.comboejex.TabIndex = 1
        '
        'mostrargrid
        '
        Me.mostrargrid.AutoSize = True
        Me.mostrargrid.BackColor = System.Drawing.Color.Transparent
        Me.mostrargrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mostrargrid.ForeColor = System.Drawing.Color.White
        Me.mostrargrid.Location = New System.Drawing.Point(21, 0)
        Me.mostrargrid.Margin = New System.Windows.Forms.Padding(4)
        Me.mostrargrid.Name = "mostrargrid"
        Me.mostrargrid.Size = New System.Drawing.Size(95, 17)
        Me.mostrargrid.TabIndex = 0
        Me.mostrargrid.Text = "Mostrar Grid"
        Me.mostrargrid.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(429, 449)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 44
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(407, 54)
        Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 43
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'grupoparametros
        '
        Me.grupoparametros.BackColor = System.Drawing.Color.Transparent
        Me.grupoparametros.Controls.Add(Me.textescala)
        Me.grupoparametros.Controls.Add(Me.grupodimension)
        Me.grupoparametros.Controls.Add(Me.grupodecimales)
        Me.grupoparametros.Controls.Add(Me.Texttamaño)
        Me.grupoparametros.Controls.Add(Me.Label2)
        Me.grupoparametros.Controls.Add(Me.Label1)
        Me.grupoparametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupoparametros.ForeColor = System.Drawing.Color.White
        Me.grupoparametros.Location = New System.Drawing.Point(21, 97)
        Me.grupoparametros.Margin = New System.Windows.Forms.Padding(4)
        Me.grupoparametros.Name = "grupoparametros"
        Me.grupoparametros.Padding = New System.Windows.Forms.Padding(4)
        Me.grupoparametros.Size = New System.Drawing.Size(463, 74)
        Me.grupoparametros.TabIndex = 47
        Me.grupoparametros.TabStop = False
        Me.grupoparametros.Text = "Parametros"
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
        'grupodimension
        '
        Me.grupodimension.Controls.Add(Me.dimen3)
        Me.grupodimension.Controls.Add(Me.dimen2)
        Me.grupodimension.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodimension.ForeColor = System.Drawing.Color.White
        Me.grupodimension.Location = New System.Drawing.Point(334, 21)
        Me.grupodimension.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodimension.Name = "grupodimension"
        Me.grupodimension.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodimension.Size = New System.Drawing.Size(111, 42)
        Me.grupodimension.TabIndex = 5
        Me.grupodimension.TabStop = False
        Me.grupodimension.Text = "Dimensión"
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
        'grupodecimales
        '
        Me.grupodecimales.Controls.Add(Me.deci3)
        Me.grupodecimales.Controls.Add(Me.deci2)
        Me.grupodecimales.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodecimales.ForeColor = System.Drawing.Color.White
        Me.grupodecimales.Location = New System.Drawing.Point(225, 21)
        Me.grupodecimales.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodecimales.Name = "grupodecimales"
        Me.grupodecimales.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodecimales.Size = New System.Drawing.Size(101, 42)
        Me.grupodecimales.TabIndex = 4
        Me.grupodecimales.TabStop = False
        Me.grupodecimales.Text = "Decimales"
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
        Me.Texttamaño.Location = New System.Drawing.Point(144, 43)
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
        Me.Label2.Location = New System.Drawing.Point(140, 21)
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
        'dialogogen
        '
        Me.dialogogen.CheckPathExists = False
        '
        'procesopun
        '
        Me.procesopun.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.procesopun.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.procesopun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.procesopun.ForeColor = System.Drawing.Color.Blue
        Me.procesopun.Location = New System.Drawing.Point(30, 477)
        Me.procesopun.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.procesopun.Name = "procesopun"
        Me.procesopun.Size = New System.Drawing.Size(287, 22)
        Me.procesopun.TabIndex = 48
        Me.procesopun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "(AutoCad ver. 2000)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Tabla de Códigos:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 69)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 13)
        Me.Label10.TabIndex = 54
        Me.Label10.Text = "Carpeta de Bloques:"
        '
        'carpetablocs
        '
        Me.carpetablocs.AutoEllipsis = True
        Me.carpetablocs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.carpetablocs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.carpetablocs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.carpetablocs.ForeColor = System.Drawing.Color.Blue
        Me.carpetablocs.Location = New System.Drawing.Point(150, 67)
        Me.carpetablocs.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.carpetablocs.Name = "carpetablocs"
        Me.carpetablocs.Size = New System.Drawing.Size(253, 22)
        Me.carpetablocs.TabIndex = 53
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
        Me.eligecarpetablocs.Location = New System.Drawing.Point(410, 67)
        Me.eligecarpetablocs.Margin = New System.Windows.Forms.Padding(4)
        Me.eligecarpetablocs.Name = "eligecarpetablocs"
        Me.eligecarpetablocs.Size = New System.Drawing.Size(32, 25)
        Me.eligecarpetablocs.TabIndex = 52
        '
        'Checkcodigos
        '
        Me.Checkcodigos.AutoSize = True
        Me.Checkcodigos.BackColor = System.Drawing.Color.Transparent
        Me.Checkcodigos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkcodigos.ForeColor = System.Drawing.Color.White
        Me.Checkcodigos.Location = New System.Drawing.Point(21, 0)
        Me.Checkcodigos.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkcodigos.Name = "Checkcodigos"
        Me.Checkcodigos.Size = New System.Drawing.Size(163, 17)
        Me.Checkcodigos.TabIndex = 51
        Me.Checkcodigos.Text = "Aplicar tabla de códigos"
        Me.Checkcodigos.UseVisualStyleBackColor = False
        '
        'nomcod
        '
        Me.nomcod.AutoEllipsis = True
        Me.nomcod.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomcod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomcod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomcod.ForeColor = System.Drawing.Color.Blue
        Me.nomcod.Location = New System.Drawing.Point(150, 31)
        Me.nomcod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomcod.Name = "nomcod"
        Me.nomcod.Size = New System.Drawing.Size(252, 22)
        Me.nomcod.TabIndex = 50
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
        Me.eligetablacod.Location = New System.Drawing.Point(410, 31)
        Me.eligetablacod.Margin = New System.Windows.Forms.Padding(4)
        Me.eligetablacod.Name = "eligetablacod"
        Me.eligetablacod.Size = New System.Drawing.Size(32, 25)
        Me.eligetablacod.TabIndex = 49
        '
        'grupocodigos
        '
        Me.grupocodigos.BackColor = System.Drawing.Color.Transparent
        Me.grupocodigos.Controls.Add(Me.Checkcodigos)
        Me.grupocodigos.Controls.Add(Me.carpetablocs)
        Me.grupocodigos.Controls.Add(Me.Label8)
        Me.grupocodigos.Controls.Add(Me.eligetablacod)
        Me.grupocodigos.Controls.Add(Me.Label9)
        Me.grupocodigos.Controls.Add(Me.nomcod)
        Me.grupocodigos.Controls.Add(Me.Label10)
        Me.grupocodigos.Controls.Add(Me.eligecarpetablocs)
        Me.grupocodigos.ForeColor = System.Drawing.Color.White
        Me.grupocodigos.Location = New System.Drawing.Point(24, 287)
        Me.grupocodigos.Name = "grupocodigos"
        Me.grupocodigos.Size = New System.Drawing.Size(460, 113)
        Me.grupocodigos.TabIndex = 58
        Me.grupocodigos.TabStop = False
        Me.grupocodigos.Text = "                                                          "
        '
        'grupoDXF
        '
        Me.grupoDXF.Controls.Add(Me.nomgen)
        Me.grupoDXF.Controls.Add(Me.eligegen)
        Me.grupoDXF.Controls.Add(Me.Label11)
        Me.grupoDXF.Controls.Add(Me.generar)
        Me.grupoDXF.Controls.Add(Me.grupocodigos)
        Me.grupoDXF.Controls.Add(Me.grupoGrid)
        Me.grupoDXF.Controls.Add(Me.grupoparametros)
        Me.grupoDXF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupoDXF.ForeColor = System.Drawing.Color.White
        Me.grupoDXF.Location = New System.Drawing.Point(30, 12)
        Me.grupoDXF.Name = "grupoDXF"
        Me.grupoDXF.Size = New System.Drawing.Size(508, 419)
        Me.grupoDXF.TabIndex = 59
        Me.grupoDXF.TabStop = False
        Me.grupoDXF.Text = "Exportación en DXF "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(21, 28)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(153, 13)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "Nombre del nuevo fichero DXF"
        '
        'Formdxf_pun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(570, 513)
        Me.Controls.Add(Me.grupoDXF)
        Me.Controls.Add(Me.procesopun)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.progresopun)
        Me.Controls.Add(Me.salir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formdxf_pun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generador gráfico DXF"
        Me.grupoGrid.ResumeLayout(False)
        Me.grupoGrid.PerformLayout()
        Me.grupoparametros.ResumeLayout(False)
        Me.grupoparametros.PerformLayout()
        Me.grupodimension.ResumeLayout(False)
        Me.grupodimension.PerformLayout()
        Me.grupodecimales.ResumeLayout(False)
        Me.grupodecimales.PerformLayout()
        Me.grupocodigos.ResumeLayout(False)
        Me.grupocodigos.PerformLayout()
        Me.grupoDXF.ResumeLayout(False)
        Me.grupoDXF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
