<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formprueba1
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formprueba1))
    Me.progresopun = New System.Windows.Forms.ProgressBar()
    Me.grupodxf = New System.Windows.Forms.GroupBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.mostrartexto = New System.Windows.Forms.CheckBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Grupodecimales = New System.Windows.Forms.GroupBox()
    Me.deci3 = New System.Windows.Forms.RadioButton()
    Me.deci2 = New System.Windows.Forms.RadioButton()
    Me.Texttamaño = New System.Windows.Forms.TextBox()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.comboejey = New System.Windows.Forms.ComboBox()
    Me.comboejex = New System.Windows.Forms.ComboBox()
    Me.mostrargrid = New System.Windows.Forms.CheckBox()
    Me.textescala = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
    Me.OvalShape1 = New Microsoft.VisualBasic.PowerPacks.OvalShape()
    Me.grupconvertir2 = New System.Windows.Forms.GroupBox()
    Me.nomgen = New System.Windows.Forms.Label()
    Me.eligegen = New System.Windows.Forms.Button()
    Me.salir = New System.Windows.Forms.Button()
    Me.generar = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.Button7 = New System.Windows.Forms.Button()
    Me.Button8 = New System.Windows.Forms.Button()
    Me.Button9 = New System.Windows.Forms.Button()
    Me.Button10 = New System.Windows.Forms.Button()
    Me.Button11 = New System.Windows.Forms.Button()
    Me.CheckBox1 = New System.Windows.Forms.CheckBox()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.boton1 = New System.Windows.Forms.RadioButton()
    Me.boton2 = New System.Windows.Forms.RadioButton()
    Me.boton13 = New System.Windows.Forms.Button()
    Me.Boton12 = New System.Windows.Forms.Button()
    Me.Combo1 = New System.Windows.Forms.ComboBox()
    Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
    Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
    Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
    Me.Picture1 = New System.Windows.Forms.PictureBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Picture2 = New System.Windows.Forms.PictureBox()
    Me.TrackBar1 = New System.Windows.Forms.TrackBar()
    Me.Button12 = New System.Windows.Forms.Button()
    Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
    Me.OvalShape2 = New Microsoft.VisualBasic.PowerPacks.OvalShape()
    Me.grupodxf.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.Grupodecimales.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.grupconvertir2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'progresopun
    '
    Me.progresopun.Location = New System.Drawing.Point(45, 428)
    Me.progresopun.Margin = New System.Windows.Forms.Padding(4)
    Me.progresopun.Name = "progresopun"
    Me.progresopun.Size = New System.Drawing.Size(252, 20)
    Me.progresopun.TabIndex = 35
    '
    'grupodxf
    '
    Me.grupodxf.BackColor = System.Drawing.Color.Transparent
    Me.grupodxf.Controls.Add(Me.GroupBox2)
    Me.grupodxf.Controls.Add(Me.GroupBox1)
    Me.grupodxf.Controls.Add(Me.textescala)
    Me.grupodxf.Controls.Add(Me.Label1)
    Me.grupodxf.Controls.Add(Me.ShapeContainer2)
    Me.grupodxf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grupodxf.ForeColor = System.Drawing.Color.White
    Me.grupodxf.Location = New System.Drawing.Point(35, 125)
    Me.grupodxf.Margin = New System.Windows.Forms.Padding(4)
    Me.grupodxf.Name = "grupodxf"
    Me.grupodxf.Padding = New System.Windows.Forms.Padding(4)
    Me.grupodxf.Size = New System.Drawing.Size(463, 285)
    Me.grupodxf.TabIndex = 34
    Me.grupodxf.TabStop = False
    Me.grupodxf.Text = "Parametros"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.mostrartexto)
    Me.GroupBox2.Controls.Add(Me.Label8)
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.Grupodecimales)
    Me.GroupBox2.Controls.Add(Me.Texttamaño)
    Me.GroupBox2.Location = New System.Drawing.Point(20, 81)
    Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
    Me.GroupBox2.Size = New System.Drawing.Size(423, 87)
    Me.GroupBox2.TabIndex = 9
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "                      "
    '
    'mostrartexto
    '
    Me.mostrartexto.AutoSize = True
    Me.mostrartexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mostrartexto.Location = New System.Drawing.Point(21, 0)
    Me.mostrartexto.Margin = New System.Windows.Forms.Padding(4)
    Me.mostrartexto.Name = "mostrartexto"
    Me.mostrartexto.Size = New System.Drawing.Size(77, 17)
    Me.mostrartexto.TabIndex = 0
    Me.mostrartexto.Text = "Mostrar Pk"
    Me.mostrartexto.UseVisualStyleBackColor = True
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.Location = New System.Drawing.Point(168, 54)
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
    Me.Label2.Location = New System.Drawing.Point(69, 31)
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
    Me.Grupodecimales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
    Me.deci3.Location = New System.Drawing.Point(85, 23)
    Me.deci3.Margin = New System.Windows.Forms.Padding(4)
    Me.deci3.Name = "deci3"
    Me.deci3.Size = New System.Drawing.Size(34, 17)
    Me.deci3.TabIndex = 1
    Me.deci3.TabStop = True
    Me.deci3.Text = " 3"
    Me.deci3.UseVisualStyleBackColor = True
    '
    'deci2
    '
    Me.deci2.AutoSize = True
    Me.deci2.Location = New System.Drawing.Point(20, 23)
    Me.deci2.Margin = New System.Windows.Forms.Padding(4)
    Me.deci2.Name = "deci2"
    Me.deci2.Size = New System.Drawing.Size(34, 17)
    Me.deci2.TabIndex = 0
    Me.deci2.TabStop = True
    Me.deci2.Text = " 2"
    Me.deci2.UseVisualStyleBackColor = True
    '
    'Texttamaño
    '
    Me.Texttamaño.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Texttamaño.Location = New System.Drawing.Point(73, 51)
    Me.Texttamaño.Margin = New System.Windows.Forms.Padding(4)
    Me.Texttamaño.Name = "Texttamaño"
    Me.Texttamaño.Size = New System.Drawing.Size(91, 20)
    Me.Texttamaño.TabIndex = 3
    Me.Texttamaño.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.Label5)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.comboejey)
    Me.GroupBox1.Controls.Add(Me.comboejex)
    Me.GroupBox1.Controls.Add(Me.mostrargrid)
    Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.GroupBox1.ForeColor = System.Drawing.Color.White
    Me.GroupBox1.Location = New System.Drawing.Point(20, 185)
    Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
    Me.GroupBox1.Size = New System.Drawing.Size(423, 87)
    Me.GroupBox1.TabIndex = 7
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "                      "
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
    Me.comboejey.FlatStyle = System.Windows.Forms.FlatStyle.Popup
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
    Me.mostrargrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mostrargrid.Location = New System.Drawing.Point(21, 0)
    Me.mostrargrid.Margin = New System.Windows.Forms.Padding(4)
    Me.mostrargrid.Name = "mostrargrid"
    Me.mostrargrid.Size = New System.Drawing.Size(83, 17)
    Me.mostrargrid.TabIndex = 0
    Me.mostrargrid.Text = "Mostrar Grid"
    Me.mostrargrid.UseVisualStyleBackColor = True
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
    'ShapeContainer2
    '
    Me.ShapeContainer2.Location = New System.Drawing.Point(4, 17)
    Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
    Me.ShapeContainer2.Name = "ShapeContainer2"
    Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.OvalShape1})
    Me.ShapeContainer2.Size = New System.Drawing.Size(455, 264)
    Me.ShapeContainer2.TabIndex = 10
    Me.ShapeContainer2.TabStop = False
    '
    'OvalShape1
    '
    Me.OvalShape1.Location = New System.Drawing.Point(311, 6)
    Me.OvalShape1.Name = "OvalShape1"
    Me.OvalShape1.Size = New System.Drawing.Size(63, 36)
    '
    'grupconvertir2
    '
    Me.grupconvertir2.BackColor = System.Drawing.Color.Transparent
    Me.grupconvertir2.Controls.Add(Me.nomgen)
    Me.grupconvertir2.Controls.Add(Me.eligegen)
    Me.grupconvertir2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grupconvertir2.ForeColor = System.Drawing.Color.White
    Me.grupconvertir2.Location = New System.Drawing.Point(35, 29)
    Me.grupconvertir2.Margin = New System.Windows.Forms.Padding(4)
    Me.grupconvertir2.Name = "grupconvertir2"
    Me.grupconvertir2.Padding = New System.Windows.Forms.Padding(4)
    Me.grupconvertir2.Size = New System.Drawing.Size(463, 78)
    Me.grupconvertir2.TabIndex = 33
    Me.grupconvertir2.TabStop = False
    Me.grupconvertir2.Text = "Nombre del nuevo archivo DXF "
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
    Me.nomgen.Size = New System.Drawing.Size(383, 22)
    Me.nomgen.TabIndex = 16
    '
    'eligegen
    '
    Me.eligegen.BackColor = System.Drawing.SystemColors.Control
    Me.eligegen.Image = CType(resources.GetObject("eligegen.Image"), System.Drawing.Image)
    Me.eligegen.Location = New System.Drawing.Point(413, 34)
    Me.eligegen.Margin = New System.Windows.Forms.Padding(1)
    Me.eligegen.Name = "eligegen"
    Me.eligegen.Size = New System.Drawing.Size(32, 25)
    Me.eligegen.TabIndex = 8
    Me.eligegen.UseVisualStyleBackColor = False
    '
    'salir
    '
    Me.salir.BackColor = System.Drawing.Color.Transparent
    Me.salir.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
    Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Orange
    Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.salir.ForeColor = System.Drawing.Color.White
    Me.salir.Location = New System.Drawing.Point(537, 350)
    Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.salir.Name = "salir"
    Me.salir.Size = New System.Drawing.Size(85, 25)
    Me.salir.TabIndex = 32
    Me.salir.Text = "Salir"
    Me.salir.UseVisualStyleBackColor = False
    '
    'generar
    '
    Me.generar.Location = New System.Drawing.Point(308, 423)
    Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.generar.Name = "generar"
    Me.generar.Size = New System.Drawing.Size(85, 25)
    Me.generar.TabIndex = 31
    Me.generar.Text = "Generar"
    Me.generar.UseVisualStyleBackColor = True
    '
    'Button1
    '
    Me.Button1.BackColor = System.Drawing.Color.Transparent
    Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Black
    Me.Button1.FlatAppearance.BorderSize = 0
    Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
    Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button1.ForeColor = System.Drawing.Color.White
    Me.Button1.Location = New System.Drawing.Point(537, 388)
    Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(85, 25)
    Me.Button1.TabIndex = 36
    Me.Button1.Text = "Salir"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.BackColor = System.Drawing.Color.Transparent
    Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button2.FlatAppearance.BorderSize = 2
    Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
    Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
    Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button2.ForeColor = System.Drawing.Color.White
    Me.Button2.Location = New System.Drawing.Point(537, 310)
    Me.Button2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(85, 25)
    Me.Button2.TabIndex = 37
    Me.Button2.Text = "Salir"
    Me.Button2.UseVisualStyleBackColor = False
    '
    'Button3
    '
    Me.Button3.BackColor = System.Drawing.Color.Transparent
    Me.Button3.Enabled = False
    Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button3.FlatAppearance.BorderSize = 2
    Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button3.ForeColor = System.Drawing.Color.White
    Me.Button3.Location = New System.Drawing.Point(537, 198)
    Me.Button3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(85, 25)
    Me.Button3.TabIndex = 40
    Me.Button3.Text = "Salir"
    Me.Button3.UseVisualStyleBackColor = False
    '
    'Button4
    '
    Me.Button4.BackColor = System.Drawing.Color.Transparent
    Me.Button4.Enabled = False
    Me.Button4.FlatAppearance.BorderColor = System.Drawing.Color.Black
    Me.Button4.FlatAppearance.BorderSize = 0
    Me.Button4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.Button4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button4.ForeColor = System.Drawing.Color.White
    Me.Button4.Location = New System.Drawing.Point(537, 276)
    Me.Button4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(85, 25)
    Me.Button4.TabIndex = 39
    Me.Button4.Text = "Salir"
    Me.Button4.UseVisualStyleBackColor = False
    '
    'Button5
    '
    Me.Button5.BackColor = System.Drawing.Color.Transparent
    Me.Button5.Enabled = False
    Me.Button5.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button5.ForeColor = System.Drawing.Color.White
    Me.Button5.Location = New System.Drawing.Point(537, 238)
    Me.Button5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(85, 25)
    Me.Button5.TabIndex = 38
    Me.Button5.Text = "Salir"
    Me.Button5.UseVisualStyleBackColor = False
    '
    'Button6
    '
    Me.Button6.BackColor = System.Drawing.Color.Transparent
    Me.Button6.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Orange
    Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
    Me.Button6.Location = New System.Drawing.Point(537, 151)
    Me.Button6.Margin = New System.Windows.Forms.Padding(1)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(32, 25)
    Me.Button6.TabIndex = 41
    Me.Button6.UseVisualStyleBackColor = False
    '
    'Button7
    '
    Me.Button7.BackColor = System.Drawing.Color.Transparent
    Me.Button7.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button7.FlatAppearance.BorderSize = 2
    Me.Button7.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
    Me.Button7.Location = New System.Drawing.Point(537, 115)
    Me.Button7.Margin = New System.Windows.Forms.Padding(1)
    Me.Button7.Name = "Button7"
    Me.Button7.Size = New System.Drawing.Size(32, 25)
    Me.Button7.TabIndex = 42
    Me.Button7.UseVisualStyleBackColor = False
    '
    'Button8
    '
    Me.Button8.BackColor = System.Drawing.Color.Transparent
    Me.Button8.Enabled = False
    Me.Button8.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button8.FlatAppearance.BorderSize = 2
    Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
    Me.Button8.Location = New System.Drawing.Point(581, 115)
    Me.Button8.Margin = New System.Windows.Forms.Padding(1)
    Me.Button8.Name = "Button8"
    Me.Button8.Size = New System.Drawing.Size(32, 25)
    Me.Button8.TabIndex = 44
    Me.Button8.UseVisualStyleBackColor = False
    '
    'Button9
    '
    Me.Button9.BackColor = System.Drawing.Color.Transparent
    Me.Button9.Enabled = False
    Me.Button9.FlatAppearance.BorderColor = System.Drawing.Color.Gray
    Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
    Me.Button9.Location = New System.Drawing.Point(581, 151)
    Me.Button9.Margin = New System.Windows.Forms.Padding(1)
    Me.Button9.Name = "Button9"
    Me.Button9.Size = New System.Drawing.Size(32, 25)
    Me.Button9.TabIndex = 43
    Me.Button9.UseVisualStyleBackColor = False
    '
    'Button10
    '
    Me.Button10.BackColor = System.Drawing.Color.Transparent
    Me.Button10.FlatAppearance.BorderColor = System.Drawing.Color.Black
    Me.Button10.FlatAppearance.BorderSize = 0
    Me.Button10.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.Button10.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
    Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button10.ForeColor = System.Drawing.Color.White
    Me.Button10.Location = New System.Drawing.Point(505, 58)
    Me.Button10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button10.Name = "Button10"
    Me.Button10.Size = New System.Drawing.Size(85, 25)
    Me.Button10.TabIndex = 45
    Me.Button10.Text = "Salir"
    Me.Button10.UseVisualStyleBackColor = True
    '
    'Button11
    '
    Me.Button11.BackColor = System.Drawing.Color.Transparent
    Me.Button11.FlatAppearance.BorderColor = System.Drawing.Color.Black
    Me.Button11.FlatAppearance.BorderSize = 0
    Me.Button11.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.Button11.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
    Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Button11.ForeColor = System.Drawing.Color.White
    Me.Button11.Location = New System.Drawing.Point(446, 428)
    Me.Button11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.Button11.Name = "Button11"
    Me.Button11.Size = New System.Drawing.Size(85, 25)
    Me.Button11.TabIndex = 46
    Me.Button11.Text = "Salir"
    Me.Button11.UseVisualStyleBackColor = True
    '
    'CheckBox1
    '
    Me.CheckBox1.AutoSize = True
    Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
    Me.CheckBox1.FlatAppearance.BorderColor = System.Drawing.Color.Fuchsia
    Me.CheckBox1.FlatAppearance.BorderSize = 3
    Me.CheckBox1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
    Me.CheckBox1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
    Me.CheckBox1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Orange
    Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckBox1.ForeColor = System.Drawing.Color.White
    Me.CheckBox1.Location = New System.Drawing.Point(547, 434)
    Me.CheckBox1.Name = "CheckBox1"
    Me.CheckBox1.Size = New System.Drawing.Size(90, 17)
    Me.CheckBox1.TabIndex = 47
    Me.CheckBox1.Text = "CheckBox1"
    Me.CheckBox1.UseVisualStyleBackColor = False
    '
    'GroupBox3
    '
    Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
    Me.GroupBox3.Controls.Add(Me.boton1)
    Me.GroupBox3.Controls.Add(Me.boton2)
    Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox3.ForeColor = System.Drawing.Color.White
    Me.GroupBox3.Location = New System.Drawing.Point(466, 478)
    Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
    Me.GroupBox3.Size = New System.Drawing.Size(147, 50)
    Me.GroupBox3.TabIndex = 48
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Decimales"
    '
    'boton1
    '
    Me.boton1.AutoSize = True
    Me.boton1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.boton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.boton1.Location = New System.Drawing.Point(85, 23)
    Me.boton1.Margin = New System.Windows.Forms.Padding(4)
    Me.boton1.Name = "boton1"
    Me.boton1.Size = New System.Drawing.Size(50, 17)
    Me.boton1.TabIndex = 1
    Me.boton1.TabStop = True
    Me.boton1.Text = " 333"
    Me.boton1.UseVisualStyleBackColor = True
    '
    'boton2
    '
    Me.boton2.AutoSize = True
    Me.boton2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.boton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.boton2.Location = New System.Drawing.Point(20, 23)
    Me.boton2.Margin = New System.Windows.Forms.Padding(4)
    Me.boton2.Name = "boton2"
    Me.boton2.Size = New System.Drawing.Size(50, 17)
    Me.boton2.TabIndex = 0
    Me.boton2.TabStop = True
    Me.boton2.Text = " 222"
    Me.boton2.UseVisualStyleBackColor = True
    '
    'boton13
    '
    Me.boton13.BackColor = System.Drawing.Color.Transparent
    Me.boton13.BackgroundImage = My.Resources.Resources.graficos_1
    Me.boton13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.boton13.Cursor = System.Windows.Forms.Cursors.Hand
    Me.boton13.FlatAppearance.BorderSize = 0
    Me.boton13.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.boton13.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
    Me.boton13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.boton13.ForeColor = System.Drawing.Color.Transparent
    Me.boton13.Location = New System.Drawing.Point(349, 478)
    Me.boton13.Margin = New System.Windows.Forms.Padding(0)
    Me.boton13.Name = "boton13"
    Me.boton13.Size = New System.Drawing.Size(38, 38)
    Me.boton13.TabIndex = 51
    Me.boton13.UseVisualStyleBackColor = False
    '
    'Boton12
    '
    Me.Boton12.BackColor = System.Drawing.Color.Transparent
    Me.Boton12.BackgroundImage = My.Resources.Resources.puntos_1
    Me.Boton12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.Boton12.Cursor = System.Windows.Forms.Cursors.Hand
    Me.Boton12.FlatAppearance.BorderSize = 0
    Me.Boton12.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.Boton12.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
    Me.Boton12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Boton12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Boton12.ForeColor = System.Drawing.Color.White
    Me.Boton12.Location = New System.Drawing.Point(251, 490)
    Me.Boton12.Margin = New System.Windows.Forms.Padding(0)
    Me.Boton12.Name = "Boton12"
    Me.Boton12.Size = New System.Drawing.Size(58, 26)
    Me.Boton12.TabIndex = 52
    Me.Boton12.Text = "Salir"
    Me.Boton12.UseVisualStyleBackColor = False
    '
    'Combo1
    '
    Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.Combo1.FormattingEnabled = True
    Me.Combo1.Location = New System.Drawing.Point(581, 29)
    Me.Combo1.Name = "Combo1"
    Me.Combo1.Size = New System.Drawing.Size(56, 21)
    Me.Combo1.TabIndex = 53
    '
    'ShapeContainer1
    '
    Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
    Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
    Me.ShapeContainer1.Name = "ShapeContainer1"
    Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.OvalShape2, Me.LineShape2, Me.LineShape1, Me.RectangleShape1})
    Me.ShapeContainer1.Size = New System.Drawing.Size(1271, 554)
    Me.ShapeContainer1.TabIndex = 54
    Me.ShapeContainer1.TabStop = False
    '
    'LineShape1
    '
    Me.LineShape1.Name = "LineShape1"
    Me.LineShape1.X1 = 260
    Me.LineShape1.X2 = 434
    Me.LineShape1.Y1 = 523
    Me.LineShape1.Y2 = 523
    '
    'RectangleShape1
    '
    Me.RectangleShape1.Location = New System.Drawing.Point(60, 466)
    Me.RectangleShape1.Name = "RectangleShape1"
    Me.RectangleShape1.Size = New System.Drawing.Size(158, 57)
    '
    'Picture1
    '
    Me.Picture1.BackColor = System.Drawing.Color.Black
    Me.Picture1.Location = New System.Drawing.Point(537, 210)
    Me.Picture1.Name = "Picture1"
    Me.Picture1.Size = New System.Drawing.Size(411, 238)
    Me.Picture1.TabIndex = 55
    Me.Picture1.TabStop = False
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.ForeColor = System.Drawing.Color.Red
    Me.Label9.Location = New System.Drawing.Point(906, 357)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(72, 24)
    Me.Label9.TabIndex = 56
    Me.Label9.Text = "Label9"
    '
    'Picture2
    '
    Me.Picture2.BackColor = System.Drawing.Color.Transparent
    Me.Picture2.Image = My.Resources.Resources.alzado_2
    Me.Picture2.Location = New System.Drawing.Point(882, 98)
    Me.Picture2.Name = "Picture2"
    Me.Picture2.Size = New System.Drawing.Size(300, 331)
    Me.Picture2.TabIndex = 57
    Me.Picture2.TabStop = False
    '
    'TrackBar1
    '
    Me.TrackBar1.Location = New System.Drawing.Point(791, 466)
    Me.TrackBar1.Maximum = 255
    Me.TrackBar1.Name = "TrackBar1"
    Me.TrackBar1.Size = New System.Drawing.Size(335, 45)
    Me.TrackBar1.TabIndex = 58
    Me.TrackBar1.Value = 255
    '
    'Button12
    '
    Me.Button12.Location = New System.Drawing.Point(1174, 490)
    Me.Button12.Name = "Button12"
    Me.Button12.Size = New System.Drawing.Size(44, 22)
    Me.Button12.TabIndex = 59
    Me.Button12.Text = "Button12"
    Me.Button12.UseVisualStyleBackColor = True
    '
    'LineShape2
    '
    Me.LineShape2.BorderColor = System.Drawing.Color.Lime
    Me.LineShape2.Name = "LineShape2"
    Me.LineShape2.X1 = 833
    Me.LineShape2.X2 = 1217
    Me.LineShape2.Y1 = 48
    Me.LineShape2.Y2 = 310
    '
    'OvalShape2
    '
    Me.OvalShape2.BorderColor = System.Drawing.Color.Red
    Me.OvalShape2.Location = New System.Drawing.Point(990, 25)
    Me.OvalShape2.Name = "OvalShape2"
    Me.OvalShape2.Size = New System.Drawing.Size(162, 224)
    '
    'Formprueba1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.BackgroundImage = My.Resources.Resources.fondo_nou
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.ClientSize = New System.Drawing.Size(1271, 554)
    Me.Controls.Add(Me.Button12)
    Me.Controls.Add(Me.TrackBar1)
    Me.Controls.Add(Me.Picture2)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.Picture1)
    Me.Controls.Add(Me.Combo1)
    Me.Controls.Add(Me.Boton12)
    Me.Controls.Add(Me.boton13)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.CheckBox1)
    Me.Controls.Add(Me.Button11)
    Me.Controls.Add(Me.Button10)
    Me.Controls.Add(Me.Button8)
    Me.Controls.Add(Me.Button9)
    Me.Controls.Add(Me.Button7)
    Me.Controls.Add(Me.Button6)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.Button5)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.progresopun)
    Me.Controls.Add(Me.grupodxf)
    Me.Controls.Add(Me.grupconvertir2)
    Me.Controls.Add(Me.salir)
    Me.Controls.Add(Me.generar)
    Me.Controls.Add(Me.ShapeContainer1)
    Me.DoubleBuffered = True
    Me.KeyPreview = True
    Me.Name = "Formprueba1"
    Me.ShowIcon = False
    Me.Text = "Formprueba1"
    Me.grupodxf.ResumeLayout(False)
    Me.grupodxf.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.Grupodecimales.ResumeLayout(False)
    Me.Grupodecimales.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.grupconvertir2.ResumeLayout(False)
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents grupodxf As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents mostrartexto As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Grupodecimales As System.Windows.Forms.GroupBox
    Friend WithEvents deci3 As System.Windows.Forms.RadioButton
    Friend WithEvents deci2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texttamaño As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents comboejey As System.Windows.Forms.ComboBox
    Friend WithEvents comboejex As System.Windows.Forms.ComboBox
    Friend WithEvents mostrargrid As System.Windows.Forms.CheckBox
    Friend WithEvents textescala As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grupconvertir2 As System.Windows.Forms.GroupBox
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents boton1 As System.Windows.Forms.RadioButton
    Friend WithEvents boton2 As System.Windows.Forms.RadioButton
    Friend WithEvents boton13 As System.Windows.Forms.Button
    Friend WithEvents Boton12 As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents OvalShape1 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Picture2 As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
  Friend WithEvents Button12 As System.Windows.Forms.Button
  Friend WithEvents OvalShape2 As Microsoft.VisualBasic.PowerPacks.OvalShape
  Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
End Class
