Partial Class FormCFG
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrupGrid = New System.Windows.Forms.GroupBox()
        Me.numfijop = New System.Windows.Forms.TextBox()
        Me.intervalop = New System.Windows.Forms.RadioButton()
        Me.nfijop = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboGridXp = New System.Windows.Forms.ComboBox()
        Me.CheckGridp = New System.Windows.Forms.CheckBox()
        Me.aplicar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.coltextpkp = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.restablecerp = New System.Windows.Forms.Button()
        Me.colrejillap = New System.Windows.Forms.Button()
        Me.coltramop = New System.Windows.Forms.Button()
        Me.colejep = New System.Windows.Forms.Button()
        Me.colfondop = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Puntos = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TrackBarVisibilidadpun = New System.Windows.Forms.TrackBar()
        Me.CheckFondopun = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.opcionpunto = New System.Windows.Forms.RadioButton()
        Me.opcionaspa = New System.Windows.Forms.RadioButton()
        Me.opcioncruz = New System.Windows.Forms.RadioButton()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Checkvercodic = New System.Windows.Forms.CheckBox()
        Me.CheckverNP = New System.Windows.Forms.CheckBox()
        Me.Combofuentepun = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Combotamañotextpun = New System.Windows.Forms.ComboBox()
        Me.Checkvercota = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.numfijopun = New System.Windows.Forms.TextBox()
        Me.intervalopun = New System.Windows.Forms.RadioButton()
        Me.nfijopun = New System.Windows.Forms.RadioButton()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.CombogridXpun = New System.Windows.Forms.ComboBox()
        Me.checkgridpun = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.colrejillapun = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.coliconopun = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.restablecerpun = New System.Windows.Forms.Button()
        Me.colpunt = New System.Windows.Forms.Button()
        Me.coltexcodic = New System.Windows.Forms.Button()
        Me.coltexcota = New System.Windows.Forms.Button()
        Me.coltexNP = New System.Windows.Forms.Button()
        Me.colfondopun = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Plantas = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TrackBarVisibilidad = New System.Windows.Forms.TrackBar()
        Me.CheckFondo = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.ComboNormales = New System.Windows.Forms.ComboBox()
        Me.ComboMaestras = New System.Windows.Forms.ComboBox()
        Me.Checkpkp3 = New System.Windows.Forms.CheckBox()
        Me.Combofuentep2 = New System.Windows.Forms.ComboBox()
        Me.Combotamañotextp2 = New System.Windows.Forms.ComboBox()
        Me.Checkpkp2 = New System.Windows.Forms.CheckBox()
        Me.combofuentep = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Combotamañotextp = New System.Windows.Forms.ComboBox()
        Me.Checkpkp = New System.Windows.Forms.CheckBox()
        Me.Alzados = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TrackBarVisibilidadalza = New System.Windows.Forms.TrackBar()
        Me.CheckFondoalza = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextrelacionV = New System.Windows.Forms.TextBox()
        Me.TextrelacionHz = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.colLongia = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.restablecera = New System.Windows.Forms.Button()
        Me.colrejillaa = New System.Windows.Forms.Button()
        Me.colverticea = New System.Windows.Forms.Button()
        Me.colrasantea = New System.Windows.Forms.Button()
        Me.colpendientea = New System.Windows.Forms.Button()
        Me.colfondoa = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ComboGridya = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.numfijoya = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numfijoxa = New System.Windows.Forms.TextBox()
        Me.intervaloa = New System.Windows.Forms.RadioButton()
        Me.nfijoa = New System.Windows.Forms.RadioButton()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboGridxa = New System.Windows.Forms.ComboBox()
        Me.Checkgrida = New System.Windows.Forms.CheckBox()
        Me.Secciones = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.restablecers = New System.Windows.Forms.Button()
        Me.colrejillas = New System.Windows.Forms.Button()
        Me.coltramos = New System.Windows.Forms.Button()
        Me.colejes = New System.Windows.Forms.Button()
        Me.colrasantes = New System.Windows.Forms.Button()
        Me.colsuperficie = New System.Windows.Forms.Button()
        Me.colfondos = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.numfijos = New System.Windows.Forms.TextBox()
        Me.intervalos = New System.Windows.Forms.RadioButton()
        Me.nfijos = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboGridXs = New System.Windows.Forms.ComboBox()
        Me.Checkgrids = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.colsuperficieselec = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.GrupGrid.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Puntos.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.TrackBarVisibilidadpun, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Plantas.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.TrackBarVisibilidad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.Alzados.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        CType(Me.TrackBarVisibilidadalza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Secciones.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrupGrid
        '
        Me.GrupGrid.BackColor = System.Drawing.Color.Transparent
        Me.GrupGrid.Controls.Add(Me.numfijop)
        Me.GrupGrid.Controls.Add(Me.intervalop)
        Me.GrupGrid.Controls.Add(Me.nfijop)
        Me.GrupGrid.Controls.Add(Me.Label3)
        Me.GrupGrid.Controls.Add(Me.ComboGridXp)
        Me.GrupGrid.Controls.Add(Me.CheckGridp)
        Me.GrupGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupGrid.Location = New System.Drawing.Point(234, 18)
        Me.GrupGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.GrupGrid.Name = "GrupGrid"
        Me.GrupGrid.Padding = New System.Windows.Forms.Padding(4)
        Me.GrupGrid.Size = New System.Drawing.Size(392, 89)
        Me.GrupGrid.TabIndex = 0
        Me.GrupGrid.TabStop = False
        Me.GrupGrid.Text = "                                       "
        '
        'numfijop
        '
        Me.numfijop.Location = New System.Drawing.Point(193, 26)
        Me.numfijop.Margin = New System.Windows.Forms.Padding(4)
        Me.numfijop.Name = "numfijop"
        Me.numfijop.Size = New System.Drawing.Size(53, 20)
        Me.numfijop.TabIndex = 11
        '
        'intervalop
        '
        Me.intervalop.AutoSize = True
        Me.intervalop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervalop.ForeColor = System.Drawing.Color.White
        Me.intervalop.Location = New System.Drawing.Point(23, 62)
        Me.intervalop.Margin = New System.Windows.Forms.Padding(4)
        Me.intervalop.Name = "intervalop"
        Me.intervalop.Size = New System.Drawing.Size(102, 17)
        Me.intervalop.TabIndex = 10
        Me.intervalop.TabStop = True
        Me.intervalop.Text = "Intervalo Grid"
        Me.intervalop.UseVisualStyleBackColor = True
        '
        'nfijop
        '
        Me.nfijop.AutoSize = True
        Me.nfijop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nfijop.ForeColor = System.Drawing.Color.White
        Me.nfijop.Location = New System.Drawing.Point(23, 26)
        Me.nfijop.Margin = New System.Windows.Forms.Padding(4)
        Me.nfijop.Name = "nfijop"
        Me.nfijop.Size = New System.Drawing.Size(127, 17)
        Me.nfijop.TabIndex = 9
        Me.nfijop.TabStop = True
        Me.nfijop.Text = "Nº  de líneas Grid"
        Me.nfijop.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(285, 65)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "m."
        '
        'ComboGridXp
        '
        Me.ComboGridXp.FormattingEnabled = True
        Me.ComboGridXp.Location = New System.Drawing.Point(193, 57)
        Me.ComboGridXp.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboGridXp.Name = "ComboGridXp"
        Me.ComboGridXp.Size = New System.Drawing.Size(83, 21)
        Me.ComboGridXp.TabIndex = 1
        '
        'CheckGridp
        '
        Me.CheckGridp.AutoSize = True
        Me.CheckGridp.BackColor = System.Drawing.Color.Transparent
        Me.CheckGridp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckGridp.ForeColor = System.Drawing.Color.White
        Me.CheckGridp.Location = New System.Drawing.Point(23, 0)
        Me.CheckGridp.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckGridp.Name = "CheckGridp"
        Me.CheckGridp.Size = New System.Drawing.Size(99, 17)
        Me.CheckGridp.TabIndex = 0
        Me.CheckGridp.Text = "Mostrar Grid "
        Me.CheckGridp.UseVisualStyleBackColor = False
        '
        'aplicar
        '
        Me.aplicar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aplicar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aplicar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aplicar.FlatAppearance.BorderSize = 0
        Me.aplicar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aplicar.ForeColor = System.Drawing.Color.White
        Me.aplicar.Location = New System.Drawing.Point(302, 370)
        Me.aplicar.Margin = New System.Windows.Forms.Padding(4)
        Me.aplicar.Name = "aplicar"
        Me.aplicar.Size = New System.Drawing.Size(90, 23)
        Me.aplicar.TabIndex = 1
        Me.aplicar.Text = "Aplicar"
        Me.aplicar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.coltextpkp)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.restablecerp)
        Me.GroupBox1.Controls.Add(Me.colrejillap)
        Me.GroupBox1.Controls.Add(Me.coltramop)
        Me.GroupBox1.Controls.Add(Me.colejep)
        Me.GroupBox1.Controls.Add(Me.colfondop)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(191, 272)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Colores "
        '
        'coltextpkp
        '
        Me.coltextpkp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltextpkp.Location = New System.Drawing.Point(112, 155)
        Me.coltextpkp.Margin = New System.Windows.Forms.Padding(4)
        Me.coltextpkp.Name = "coltextpkp"
        Me.coltextpkp.Size = New System.Drawing.Size(47, 12)
        Me.coltextpkp.TabIndex = 14
        Me.coltextpkp.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 154)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Pk "
        '
        'restablecerp
        '
        Me.restablecerp.BackgroundImage = My.Resources.Resources.boto_1
        Me.restablecerp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.restablecerp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.restablecerp.FlatAppearance.BorderSize = 0
        Me.restablecerp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.restablecerp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.restablecerp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.restablecerp.Location = New System.Drawing.Point(40, 241)
        Me.restablecerp.Margin = New System.Windows.Forms.Padding(4)
        Me.restablecerp.Name = "restablecerp"
        Me.restablecerp.Size = New System.Drawing.Size(110, 23)
        Me.restablecerp.TabIndex = 12
        Me.restablecerp.Text = "Restablecer"
        Me.restablecerp.UseVisualStyleBackColor = True
        '
        'colrejillap
        '
        Me.colrejillap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrejillap.Location = New System.Drawing.Point(112, 124)
        Me.colrejillap.Margin = New System.Windows.Forms.Padding(4)
        Me.colrejillap.Name = "colrejillap"
        Me.colrejillap.Size = New System.Drawing.Size(47, 12)
        Me.colrejillap.TabIndex = 11
        Me.colrejillap.UseVisualStyleBackColor = True
        '
        'coltramop
        '
        Me.coltramop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltramop.Location = New System.Drawing.Point(112, 94)
        Me.coltramop.Margin = New System.Windows.Forms.Padding(4)
        Me.coltramop.Name = "coltramop"
        Me.coltramop.Size = New System.Drawing.Size(47, 12)
        Me.coltramop.TabIndex = 10
        Me.coltramop.UseVisualStyleBackColor = True
        '
        'colejep
        '
        Me.colejep.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colejep.Location = New System.Drawing.Point(112, 63)
        Me.colejep.Margin = New System.Windows.Forms.Padding(4)
        Me.colejep.Name = "colejep"
        Me.colejep.Size = New System.Drawing.Size(47, 12)
        Me.colejep.TabIndex = 9
        Me.colejep.UseVisualStyleBackColor = True
        '
        'colfondop
        '
        Me.colfondop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colfondop.Location = New System.Drawing.Point(112, 34)
        Me.colfondop.Margin = New System.Windows.Forms.Padding(4)
        Me.colfondop.Name = "colfondop"
        Me.colfondop.Size = New System.Drawing.Size(47, 12)
        Me.colfondop.TabIndex = 6
        Me.colfondop.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 123)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Rejilla"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 92)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Tramo selec."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 62)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Eje"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 31)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Fondo"
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(432, 370)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(90, 23)
        Me.cancelar.TabIndex = 3
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Puntos)
        Me.TabControl1.Controls.Add(Me.Plantas)
        Me.TabControl1.Controls.Add(Me.Alzados)
        Me.TabControl1.Controls.Add(Me.Secciones)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(47, 18)
        Me.TabControl1.Location = New System.Drawing.Point(38, 31)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(645, 331)
        Me.TabControl1.TabIndex = 6
        '
        'Puntos
        '
        Me.Puntos.BackColor = System.Drawing.Color.SteelBlue
        Me.Puntos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Puntos.Controls.Add(Me.GroupBox13)
        Me.Puntos.Controls.Add(Me.GroupBox11)
        Me.Puntos.Controls.Add(Me.GroupBox10)
        Me.Puntos.Controls.Add(Me.GroupBox9)
        Me.Puntos.Controls.Add(Me.GroupBox8)
        Me.Puntos.Location = New System.Drawing.Point(4, 22)
        Me.Puntos.Name = "Puntos"
        Me.Puntos.Size = New System.Drawing.Size(637, 305)
        Me.Puntos.TabIndex = 3
        Me.Puntos.Text = "Puntos"
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox13.Controls.Add(Me.Label42)
        Me.GroupBox13.Controls.Add(Me.TrackBarVisibilidadpun)
        Me.GroupBox13.Controls.Add(Me.CheckFondopun)
        Me.GroupBox13.ForeColor = System.Drawing.Color.White
        Me.GroupBox13.Location = New System.Drawing.Point(234, 112)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(392, 39)
        Me.GroupBox13.TabIndex = 10
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = " Fondo "
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(170, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(72, 13)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "Visibilidad :"
        '
        'TrackBarVisibilidadpun
        '
        Me.TrackBarVisibilidadpun.AutoSize = False
        Me.TrackBarVisibilidadpun.BackColor = System.Drawing.Color.SteelBlue
        Me.TrackBarVisibilidadpun.Location = New System.Drawing.Point(239, 10)
        Me.TrackBarVisibilidadpun.Maximum = 255
        Me.TrackBarVisibilidadpun.Minimum = 1
        Me.TrackBarVisibilidadpun.Name = "TrackBarVisibilidadpun"
        Me.TrackBarVisibilidadpun.Size = New System.Drawing.Size(139, 23)
        Me.TrackBarVisibilidadpun.TabIndex = 1
        Me.TrackBarVisibilidadpun.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarVisibilidadpun.Value = 255
        '
        'CheckFondopun
        '
        Me.CheckFondopun.AutoSize = True
        Me.CheckFondopun.Location = New System.Drawing.Point(26, 16)
        Me.CheckFondopun.Name = "CheckFondopun"
        Me.CheckFondopun.Size = New System.Drawing.Size(107, 17)
        Me.CheckFondopun.TabIndex = 0
        Me.CheckFondopun.Text = "Mostrar Fondo"
        Me.CheckFondopun.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox11.Controls.Add(Me.opcionpunto)
        Me.GroupBox11.Controls.Add(Me.opcionaspa)
        Me.GroupBox11.Controls.Add(Me.opcioncruz)
        Me.GroupBox11.ForeColor = System.Drawing.Color.White
        Me.GroupBox11.Location = New System.Drawing.Point(235, 241)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(391, 48)
        Me.GroupBox11.TabIndex = 9
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = " Punto "
        '
        'opcionpunto
        '
        Me.opcionpunto.AutoSize = True
        Me.opcionpunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcionpunto.Location = New System.Drawing.Point(35, 16)
        Me.opcionpunto.Name = "opcionpunto"
        Me.opcionpunto.Size = New System.Drawing.Size(42, 24)
        Me.opcionpunto.TabIndex = 2
        Me.opcionpunto.TabStop = True
        Me.opcionpunto.Text = "  ·"
        Me.opcionpunto.UseVisualStyleBackColor = True
        '
        'opcionaspa
        '
        Me.opcionaspa.AutoSize = True
        Me.opcionaspa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcionaspa.Location = New System.Drawing.Point(310, 16)
        Me.opcionaspa.Name = "opcionaspa"
        Me.opcionaspa.Size = New System.Drawing.Size(45, 24)
        Me.opcionaspa.TabIndex = 1
        Me.opcionaspa.TabStop = True
        Me.opcionaspa.Text = "  x"
        Me.opcionaspa.UseVisualStyleBackColor = True
        '
        'opcioncruz
        '
        Me.opcioncruz.AutoSize = True
        Me.opcioncruz.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcioncruz.Location = New System.Drawing.Point(177, 16)
        Me.opcioncruz.Name = "opcioncruz"
        Me.opcioncruz.Size = New System.Drawing.Size(47, 24)
        Me.opcioncruz.TabIndex = 0
        Me.opcioncruz.TabStop = True
        Me.opcioncruz.Text = "  +"
        Me.opcioncruz.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox10.Controls.Add(Me.Checkvercodic)
        Me.GroupBox10.Controls.Add(Me.CheckverNP)
        Me.GroupBox10.Controls.Add(Me.Combofuentepun)
        Me.GroupBox10.Controls.Add(Me.Label44)
        Me.GroupBox10.Controls.Add(Me.Label45)
        Me.GroupBox10.Controls.Add(Me.Combotamañotextpun)
        Me.GroupBox10.Controls.Add(Me.Checkvercota)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.ForeColor = System.Drawing.Color.White
        Me.GroupBox10.Location = New System.Drawing.Point(234, 156)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Size = New System.Drawing.Size(392, 80)
        Me.GroupBox10.TabIndex = 8
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "  Mostrar texto  "
        '
        'Checkvercodic
        '
        Me.Checkvercodic.AutoSize = True
        Me.Checkvercodic.ForeColor = System.Drawing.Color.White
        Me.Checkvercodic.Location = New System.Drawing.Point(211, 27)
        Me.Checkvercodic.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkvercodic.Name = "Checkvercodic"
        Me.Checkvercodic.Size = New System.Drawing.Size(65, 17)
        Me.Checkvercodic.TabIndex = 8
        Me.Checkvercodic.Text = "Código"
        Me.Checkvercodic.UseVisualStyleBackColor = True
        '
        'CheckverNP
        '
        Me.CheckverNP.AutoSize = True
        Me.CheckverNP.ForeColor = System.Drawing.Color.White
        Me.CheckverNP.Location = New System.Drawing.Point(121, 27)
        Me.CheckverNP.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckverNP.Name = "CheckverNP"
        Me.CheckverNP.Size = New System.Drawing.Size(43, 17)
        Me.CheckverNP.TabIndex = 5
        Me.CheckverNP.Text = "NP"
        Me.CheckverNP.UseVisualStyleBackColor = True
        '
        'Combofuentepun
        '
        Me.Combofuentepun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combofuentepun.FormattingEnabled = True
        Me.Combofuentepun.Location = New System.Drawing.Point(97, 52)
        Me.Combofuentepun.Margin = New System.Windows.Forms.Padding(4)
        Me.Combofuentepun.Name = "Combofuentepun"
        Me.Combofuentepun.Size = New System.Drawing.Size(128, 21)
        Me.Combofuentepun.TabIndex = 4
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(28, 55)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(46, 13)
        Me.Label44.TabIndex = 3
        Me.Label44.Text = "Fuente"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(247, 56)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(56, 13)
        Me.Label45.TabIndex = 2
        Me.Label45.Text = "Tamaño "
        '
        'Combotamañotextpun
        '
        Me.Combotamañotextpun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combotamañotextpun.FormattingEnabled = True
        Me.Combotamañotextpun.Location = New System.Drawing.Point(311, 53)
        Me.Combotamañotextpun.Margin = New System.Windows.Forms.Padding(4)
        Me.Combotamañotextpun.Name = "Combotamañotextpun"
        Me.Combotamañotextpun.Size = New System.Drawing.Size(51, 21)
        Me.Combotamañotextpun.TabIndex = 1
        '
        'Checkvercota
        '
        Me.Checkvercota.AutoSize = True
        Me.Checkvercota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkvercota.ForeColor = System.Drawing.Color.White
        Me.Checkvercota.Location = New System.Drawing.Point(31, 28)
        Me.Checkvercota.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkvercota.Name = "Checkvercota"
        Me.Checkvercota.Size = New System.Drawing.Size(52, 17)
        Me.Checkvercota.TabIndex = 0
        Me.Checkvercota.Text = "Cota"
        Me.Checkvercota.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox9.Controls.Add(Me.numfijopun)
        Me.GroupBox9.Controls.Add(Me.intervalopun)
        Me.GroupBox9.Controls.Add(Me.nfijopun)
        Me.GroupBox9.Controls.Add(Me.Label40)
        Me.GroupBox9.Controls.Add(Me.CombogridXpun)
        Me.GroupBox9.Controls.Add(Me.checkgridpun)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(234, 18)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Size = New System.Drawing.Size(392, 88)
        Me.GroupBox9.TabIndex = 7
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "                                       "
        '
        'numfijopun
        '
        Me.numfijopun.Location = New System.Drawing.Point(193, 25)
        Me.numfijopun.Margin = New System.Windows.Forms.Padding(4)
        Me.numfijopun.Name = "numfijopun"
        Me.numfijopun.Size = New System.Drawing.Size(53, 20)
        Me.numfijopun.TabIndex = 11
        '
        'intervalopun
        '
        Me.intervalopun.AutoSize = True
        Me.intervalopun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervalopun.ForeColor = System.Drawing.Color.White
        Me.intervalopun.Location = New System.Drawing.Point(23, 61)
        Me.intervalopun.Margin = New System.Windows.Forms.Padding(4)
        Me.intervalopun.Name = "intervalopun"
        Me.intervalopun.Size = New System.Drawing.Size(102, 17)
        Me.intervalopun.TabIndex = 10
        Me.intervalopun.TabStop = True
        Me.intervalopun.Text = "Intervalo Grid"
        Me.intervalopun.UseVisualStyleBackColor = True
        '
        'nfijopun
        '
        Me.nfijopun.AutoSize = True
        Me.nfijopun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nfijopun.ForeColor = System.Drawing.Color.White
        Me.nfijopun.Location = New System.Drawing.Point(23, 25)
        Me.nfijopun.Margin = New System.Windows.Forms.Padding(4)
        Me.nfijopun.Name = "nfijopun"
        Me.nfijopun.Size = New System.Drawing.Size(127, 17)
        Me.nfijopun.TabIndex = 9
        Me.nfijopun.TabStop = True
        Me.nfijopun.Text = "Nº  de líneas Grid"
        Me.nfijopun.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(285, 64)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(18, 13)
        Me.Label40.TabIndex = 5
        Me.Label40.Text = "m."
        '
        'CombogridXpun
        '
        Me.CombogridXpun.FormattingEnabled = True
        Me.CombogridXpun.Location = New System.Drawing.Point(193, 56)
        Me.CombogridXpun.Margin = New System.Windows.Forms.Padding(4)
        Me.CombogridXpun.Name = "CombogridXpun"
        Me.CombogridXpun.Size = New System.Drawing.Size(83, 21)
        Me.CombogridXpun.TabIndex = 1
        '
        'checkgridpun
        '
        Me.checkgridpun.AutoSize = True
        Me.checkgridpun.BackColor = System.Drawing.Color.Transparent
        Me.checkgridpun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkgridpun.ForeColor = System.Drawing.Color.White
        Me.checkgridpun.Location = New System.Drawing.Point(23, 0)
        Me.checkgridpun.Margin = New System.Windows.Forms.Padding(4)
        Me.checkgridpun.Name = "checkgridpun"
        Me.checkgridpun.Size = New System.Drawing.Size(99, 17)
        Me.checkgridpun.TabIndex = 0
        Me.checkgridpun.Text = "Mostrar Grid "
        Me.checkgridpun.UseVisualStyleBackColor = False
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox8.Controls.Add(Me.colrejillapun)
        Me.GroupBox8.Controls.Add(Me.Label39)
        Me.GroupBox8.Controls.Add(Me.coliconopun)
        Me.GroupBox8.Controls.Add(Me.Label38)
        Me.GroupBox8.Controls.Add(Me.restablecerpun)
        Me.GroupBox8.Controls.Add(Me.colpunt)
        Me.GroupBox8.Controls.Add(Me.coltexcodic)
        Me.GroupBox8.Controls.Add(Me.coltexcota)
        Me.GroupBox8.Controls.Add(Me.coltexNP)
        Me.GroupBox8.Controls.Add(Me.colfondopun)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Controls.Add(Me.Label35)
        Me.GroupBox8.Controls.Add(Me.Label36)
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.Color.White
        Me.GroupBox8.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Size = New System.Drawing.Size(191, 272)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Colores "
        '
        'colrejillapun
        '
        Me.colrejillapun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrejillapun.Location = New System.Drawing.Point(112, 213)
        Me.colrejillapun.Margin = New System.Windows.Forms.Padding(4)
        Me.colrejillapun.Name = "colrejillapun"
        Me.colrejillapun.Size = New System.Drawing.Size(47, 12)
        Me.colrejillapun.TabIndex = 16
        Me.colrejillapun.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(23, 213)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(42, 13)
        Me.Label39.TabIndex = 15
        Me.Label39.Text = "Rejilla"
        '
        'coliconopun
        '
        Me.coliconopun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coliconopun.Location = New System.Drawing.Point(112, 184)
        Me.coliconopun.Margin = New System.Windows.Forms.Padding(4)
        Me.coliconopun.Name = "coliconopun"
        Me.coliconopun.Size = New System.Drawing.Size(47, 12)
        Me.coliconopun.TabIndex = 14
        Me.coliconopun.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(23, 184)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 13
        Me.Label38.Text = "Icono punto"
        '
        'restablecerpun
        '
        Me.restablecerpun.BackgroundImage = My.Resources.Resources.boto_1
        Me.restablecerpun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.restablecerpun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.restablecerpun.FlatAppearance.BorderSize = 0
        Me.restablecerpun.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.restablecerpun.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.restablecerpun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.restablecerpun.Location = New System.Drawing.Point(40, 241)
        Me.restablecerpun.Margin = New System.Windows.Forms.Padding(4)
        Me.restablecerpun.Name = "restablecerpun"
        Me.restablecerpun.Size = New System.Drawing.Size(110, 23)
        Me.restablecerpun.TabIndex = 12
        Me.restablecerpun.Text = "Restablecer"
        Me.restablecerpun.UseVisualStyleBackColor = True
        '
        'colpunt
        '
        Me.colpunt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colpunt.Location = New System.Drawing.Point(112, 154)
        Me.colpunt.Margin = New System.Windows.Forms.Padding(4)
        Me.colpunt.Name = "colpunt"
        Me.colpunt.Size = New System.Drawing.Size(47, 12)
        Me.colpunt.TabIndex = 10
        Me.colpunt.UseVisualStyleBackColor = True
        '
        'coltexcodic
        '
        Me.coltexcodic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltexcodic.Location = New System.Drawing.Point(112, 124)
        Me.coltexcodic.Margin = New System.Windows.Forms.Padding(4)
        Me.coltexcodic.Name = "coltexcodic"
        Me.coltexcodic.Size = New System.Drawing.Size(47, 12)
        Me.coltexcodic.TabIndex = 9
        Me.coltexcodic.UseVisualStyleBackColor = True
        '
        'coltexcota
        '
        Me.coltexcota.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltexcota.Location = New System.Drawing.Point(112, 94)
        Me.coltexcota.Margin = New System.Windows.Forms.Padding(4)
        Me.coltexcota.Name = "coltexcota"
        Me.coltexcota.Size = New System.Drawing.Size(47, 12)
        Me.coltexcota.TabIndex = 8
        Me.coltexcota.UseVisualStyleBackColor = True
        '
        'coltexNP
        '
        Me.coltexNP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltexNP.Location = New System.Drawing.Point(112, 63)
        Me.coltexNP.Margin = New System.Windows.Forms.Padding(4)
        Me.coltexNP.Name = "coltexNP"
        Me.coltexNP.Size = New System.Drawing.Size(47, 12)
        Me.coltexNP.TabIndex = 7
        Me.coltexNP.UseVisualStyleBackColor = True
        '
        'colfondopun
        '
        Me.colfondopun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colfondopun.Location = New System.Drawing.Point(112, 34)
        Me.colfondopun.Margin = New System.Windows.Forms.Padding(4)
        Me.colfondopun.Name = "colfondopun"
        Me.colfondopun.Size = New System.Drawing.Size(47, 12)
        Me.colfondopun.TabIndex = 6
        Me.colfondopun.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(23, 154)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(78, 13)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Punto selec."
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(23, 123)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(81, 13)
        Me.Label34.TabIndex = 3
        Me.Label34.Text = "Texto código"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(23, 92)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 13)
        Me.Label35.TabIndex = 2
        Me.Label35.Text = "Texto cota"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(23, 62)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(60, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Texto NP"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(23, 31)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(42, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Fondo"
        '
        'Plantas
        '
        Me.Plantas.BackColor = System.Drawing.Color.SteelBlue
        Me.Plantas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Plantas.Controls.Add(Me.GroupBox12)
        Me.Plantas.Controls.Add(Me.GroupBox4)
        Me.Plantas.Controls.Add(Me.GroupBox1)
        Me.Plantas.Controls.Add(Me.GrupGrid)
        Me.Plantas.Location = New System.Drawing.Point(4, 22)
        Me.Plantas.Margin = New System.Windows.Forms.Padding(4)
        Me.Plantas.Name = "Plantas"
        Me.Plantas.Padding = New System.Windows.Forms.Padding(4)
        Me.Plantas.Size = New System.Drawing.Size(637, 305)
        Me.Plantas.TabIndex = 0
        Me.Plantas.Text = "Plantas"
        '
        'GroupBox12
        '
        Me.GroupBox12.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox12.Controls.Add(Me.Label41)
        Me.GroupBox12.Controls.Add(Me.TrackBarVisibilidad)
        Me.GroupBox12.Controls.Add(Me.CheckFondo)
        Me.GroupBox12.ForeColor = System.Drawing.Color.White
        Me.GroupBox12.Location = New System.Drawing.Point(234, 114)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(392, 39)
        Me.GroupBox12.TabIndex = 4
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = " Fondo "
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(170, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(72, 13)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "Visibilidad :"
        '
        'TrackBarVisibilidad
        '
        Me.TrackBarVisibilidad.AutoSize = False
        Me.TrackBarVisibilidad.BackColor = System.Drawing.Color.SteelBlue
        Me.TrackBarVisibilidad.Location = New System.Drawing.Point(239, 10)
        Me.TrackBarVisibilidad.Maximum = 255
        Me.TrackBarVisibilidad.Minimum = 1
        Me.TrackBarVisibilidad.Name = "TrackBarVisibilidad"
        Me.TrackBarVisibilidad.Size = New System.Drawing.Size(139, 23)
        Me.TrackBarVisibilidad.TabIndex = 1
        Me.TrackBarVisibilidad.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarVisibilidad.Value = 255
        '
        'CheckFondo
        '
        Me.CheckFondo.AutoSize = True
        Me.CheckFondo.Location = New System.Drawing.Point(26, 16)
        Me.CheckFondo.Name = "CheckFondo"
        Me.CheckFondo.Size = New System.Drawing.Size(107, 17)
        Me.CheckFondo.TabIndex = 0
        Me.CheckFondo.Text = "Mostrar Fondo"
        Me.CheckFondo.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.ComboNormales)
        Me.GroupBox4.Controls.Add(Me.ComboMaestras)
        Me.GroupBox4.Controls.Add(Me.Checkpkp3)
        Me.GroupBox4.Controls.Add(Me.Combofuentep2)
        Me.GroupBox4.Controls.Add(Me.Combotamañotextp2)
        Me.GroupBox4.Controls.Add(Me.Checkpkp2)
        Me.GroupBox4.Controls.Add(Me.combofuentep)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Combotamañotextp)
        Me.GroupBox4.Controls.Add(Me.Checkpkp)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.White
        Me.GroupBox4.Location = New System.Drawing.Point(234, 160)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(392, 130)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "  Mostrar PK's  "
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(367, 98)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(20, 13)
        Me.Label29.TabIndex = 13
        Me.Label29.Text = "m."
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(367, 66)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(20, 13)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "m."
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(300, 12)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(57, 13)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Intervalo"
        '
        'ComboNormales
        '
        Me.ComboNormales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboNormales.FormattingEnabled = True
        Me.ComboNormales.Location = New System.Drawing.Point(299, 96)
        Me.ComboNormales.Name = "ComboNormales"
        Me.ComboNormales.Size = New System.Drawing.Size(61, 21)
        Me.ComboNormales.TabIndex = 10
        '
        'ComboMaestras
        '
        Me.ComboMaestras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboMaestras.FormattingEnabled = True
        Me.ComboMaestras.Location = New System.Drawing.Point(299, 63)
        Me.ComboMaestras.Name = "ComboMaestras"
        Me.ComboMaestras.Size = New System.Drawing.Size(61, 21)
        Me.ComboMaestras.TabIndex = 9
        '
        'Checkpkp3
        '
        Me.Checkpkp3.AutoSize = True
        Me.Checkpkp3.ForeColor = System.Drawing.Color.White
        Me.Checkpkp3.Location = New System.Drawing.Point(7, 98)
        Me.Checkpkp3.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp3.Name = "Checkpkp3"
        Me.Checkpkp3.Size = New System.Drawing.Size(78, 17)
        Me.Checkpkp3.TabIndex = 8
        Me.Checkpkp3.Text = "Normales"
        Me.Checkpkp3.UseVisualStyleBackColor = True
        '
        'Combofuentep2
        '
        Me.Combofuentep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combofuentep2.FormattingEnabled = True
        Me.Combofuentep2.Location = New System.Drawing.Point(105, 63)
        Me.Combofuentep2.Margin = New System.Windows.Forms.Padding(4)
        Me.Combofuentep2.Name = "Combofuentep2"
        Me.Combofuentep2.Size = New System.Drawing.Size(128, 21)
        Me.Combofuentep2.TabIndex = 7
        '
        'Combotamañotextp2
        '
        Me.Combotamañotextp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combotamañotextp2.FormattingEnabled = True
        Me.Combotamañotextp2.Location = New System.Drawing.Point(241, 63)
        Me.Combotamañotextp2.Margin = New System.Windows.Forms.Padding(4)
        Me.Combotamañotextp2.Name = "Combotamañotextp2"
        Me.Combotamañotextp2.Size = New System.Drawing.Size(51, 21)
        Me.Combotamañotextp2.TabIndex = 6
        '
        'Checkpkp2
        '
        Me.Checkpkp2.AutoSize = True
        Me.Checkpkp2.ForeColor = System.Drawing.Color.White
        Me.Checkpkp2.Location = New System.Drawing.Point(7, 65)
        Me.Checkpkp2.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp2.Name = "Checkpkp2"
        Me.Checkpkp2.Size = New System.Drawing.Size(77, 17)
        Me.Checkpkp2.TabIndex = 5
        Me.Checkpkp2.Text = "Maestros"
        Me.Checkpkp2.UseVisualStyleBackColor = True
        '
        'combofuentep
        '
        Me.combofuentep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.combofuentep.FormattingEnabled = True
        Me.combofuentep.Location = New System.Drawing.Point(105, 29)
        Me.combofuentep.Margin = New System.Windows.Forms.Padding(4)
        Me.combofuentep.Name = "combofuentep"
        Me.combofuentep.Size = New System.Drawing.Size(128, 21)
        Me.combofuentep.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(113, 12)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Fuente"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 12)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tamaño "
        '
        'Combotamañotextp
        '
        Me.Combotamañotextp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combotamañotextp.FormattingEnabled = True
        Me.Combotamañotextp.Location = New System.Drawing.Point(241, 29)
        Me.Combotamañotextp.Margin = New System.Windows.Forms.Padding(4)
        Me.Combotamañotextp.Name = "Combotamañotextp"
        Me.Combotamañotextp.Size = New System.Drawing.Size(51, 21)
        Me.Combotamañotextp.TabIndex = 1
        '
        'Checkpkp
        '
        Me.Checkpkp.AutoSize = True
        Me.Checkpkp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkpkp.ForeColor = System.Drawing.Color.White
        Me.Checkpkp.Location = New System.Drawing.Point(7, 31)
        Me.Checkpkp.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpkp.Name = "Checkpkp"
        Me.Checkpkp.Size = New System.Drawing.Size(85, 17)
        Me.Checkpkp.TabIndex = 0
        Me.Checkpkp.Text = "Singulares"
        Me.Checkpkp.UseVisualStyleBackColor = True
        '
        'Alzados
        '
        Me.Alzados.BackColor = System.Drawing.Color.SteelBlue
        Me.Alzados.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Alzados.Controls.Add(Me.GroupBox14)
        Me.Alzados.Controls.Add(Me.GroupBox7)
        Me.Alzados.Controls.Add(Me.GroupBox5)
        Me.Alzados.Controls.Add(Me.GroupBox6)
        Me.Alzados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Alzados.Location = New System.Drawing.Point(4, 22)
        Me.Alzados.Margin = New System.Windows.Forms.Padding(4)
        Me.Alzados.Name = "Alzados"
        Me.Alzados.Padding = New System.Windows.Forms.Padding(4)
        Me.Alzados.Size = New System.Drawing.Size(637, 305)
        Me.Alzados.TabIndex = 1
        Me.Alzados.Text = "Alzados"
        '
        'GroupBox14
        '
        Me.GroupBox14.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox14.Controls.Add(Me.Label43)
        Me.GroupBox14.Controls.Add(Me.TrackBarVisibilidadalza)
        Me.GroupBox14.Controls.Add(Me.CheckFondoalza)
        Me.GroupBox14.ForeColor = System.Drawing.Color.White
        Me.GroupBox14.Location = New System.Drawing.Point(234, 187)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(392, 39)
        Me.GroupBox14.TabIndex = 7
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = " Fondo "
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(170, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(72, 13)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Visibilidad :"
        '
        'TrackBarVisibilidadalza
        '
        Me.TrackBarVisibilidadalza.AutoSize = False
        Me.TrackBarVisibilidadalza.BackColor = System.Drawing.Color.SteelBlue
        Me.TrackBarVisibilidadalza.Location = New System.Drawing.Point(239, 10)
        Me.TrackBarVisibilidadalza.Maximum = 255
        Me.TrackBarVisibilidadalza.Minimum = 1
        Me.TrackBarVisibilidadalza.Name = "TrackBarVisibilidadalza"
        Me.TrackBarVisibilidadalza.Size = New System.Drawing.Size(139, 23)
        Me.TrackBarVisibilidadalza.TabIndex = 1
        Me.TrackBarVisibilidadalza.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarVisibilidadalza.Value = 255
        '
        'CheckFondoalza
        '
        Me.CheckFondoalza.AutoSize = True
        Me.CheckFondoalza.Location = New System.Drawing.Point(26, 16)
        Me.CheckFondoalza.Name = "CheckFondoalza"
        Me.CheckFondoalza.Size = New System.Drawing.Size(141, 17)
        Me.CheckFondoalza.TabIndex = 0
        Me.CheckFondoalza.Text = "Mostrar Longitudinal"
        Me.CheckFondoalza.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.TextrelacionV)
        Me.GroupBox7.Controls.Add(Me.TextrelacionHz)
        Me.GroupBox7.ForeColor = System.Drawing.Color.White
        Me.GroupBox7.Location = New System.Drawing.Point(234, 237)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(392, 53)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = " Relación ejes"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(183, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 33)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "/"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(203, 27)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(19, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = " V"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(114, 27)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(22, 13)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Hz"
        '
        'TextrelacionV
        '
        Me.TextrelacionV.Location = New System.Drawing.Point(228, 22)
        Me.TextrelacionV.MaxLength = 4
        Me.TextrelacionV.Name = "TextrelacionV"
        Me.TextrelacionV.Size = New System.Drawing.Size(35, 20)
        Me.TextrelacionV.TabIndex = 1
        Me.TextrelacionV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextrelacionHz
        '
        Me.TextrelacionHz.Location = New System.Drawing.Point(142, 22)
        Me.TextrelacionHz.MaxLength = 4
        Me.TextrelacionHz.Name = "TextrelacionHz"
        Me.TextrelacionHz.Size = New System.Drawing.Size(35, 20)
        Me.TextrelacionHz.TabIndex = 0
        Me.TextrelacionHz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.colLongia)
        Me.GroupBox5.Controls.Add(Me.Label46)
        Me.GroupBox5.Controls.Add(Me.restablecera)
        Me.GroupBox5.Controls.Add(Me.colrejillaa)
        Me.GroupBox5.Controls.Add(Me.colverticea)
        Me.GroupBox5.Controls.Add(Me.colrasantea)
        Me.GroupBox5.Controls.Add(Me.colpendientea)
        Me.GroupBox5.Controls.Add(Me.colfondoa)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(191, 272)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Colores "
        '
        'colLongia
        '
        Me.colLongia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colLongia.Location = New System.Drawing.Point(112, 185)
        Me.colLongia.Margin = New System.Windows.Forms.Padding(4)
        Me.colLongia.Name = "colLongia"
        Me.colLongia.Size = New System.Drawing.Size(47, 12)
        Me.colLongia.TabIndex = 14
        Me.colLongia.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(23, 185)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(76, 13)
        Me.Label46.TabIndex = 13
        Me.Label46.Text = "Longitudinal"
        '
        'restablecera
        '
        Me.restablecera.BackgroundImage = My.Resources.Resources.boto_1
        Me.restablecera.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.restablecera.Cursor = System.Windows.Forms.Cursors.Hand
        Me.restablecera.FlatAppearance.BorderSize = 0
        Me.restablecera.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.restablecera.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.restablecera.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.restablecera.Location = New System.Drawing.Point(40, 241)
        Me.restablecera.Margin = New System.Windows.Forms.Padding(4)
        Me.restablecera.Name = "restablecera"
        Me.restablecera.Size = New System.Drawing.Size(110, 23)
        Me.restablecera.TabIndex = 12
        Me.restablecera.Text = "Restablecer"
        Me.restablecera.UseVisualStyleBackColor = True
        '
        'colrejillaa
        '
        Me.colrejillaa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrejillaa.Location = New System.Drawing.Point(112, 154)
        Me.colrejillaa.Margin = New System.Windows.Forms.Padding(4)
        Me.colrejillaa.Name = "colrejillaa"
        Me.colrejillaa.Size = New System.Drawing.Size(47, 12)
        Me.colrejillaa.TabIndex = 10
        Me.colrejillaa.UseVisualStyleBackColor = True
        '
        'colverticea
        '
        Me.colverticea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colverticea.Location = New System.Drawing.Point(112, 124)
        Me.colverticea.Margin = New System.Windows.Forms.Padding(4)
        Me.colverticea.Name = "colverticea"
        Me.colverticea.Size = New System.Drawing.Size(47, 12)
        Me.colverticea.TabIndex = 9
        Me.colverticea.UseVisualStyleBackColor = True
        '
        'colrasantea
        '
        Me.colrasantea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrasantea.Location = New System.Drawing.Point(112, 94)
        Me.colrasantea.Margin = New System.Windows.Forms.Padding(4)
        Me.colrasantea.Name = "colrasantea"
        Me.colrasantea.Size = New System.Drawing.Size(47, 12)
        Me.colrasantea.TabIndex = 8
        Me.colrasantea.UseVisualStyleBackColor = True
        '
        'colpendientea
        '
        Me.colpendientea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colpendientea.Location = New System.Drawing.Point(112, 63)
        Me.colpendientea.Margin = New System.Windows.Forms.Padding(4)
        Me.colpendientea.Name = "colpendientea"
        Me.colpendientea.Size = New System.Drawing.Size(47, 12)
        Me.colpendientea.TabIndex = 7
        Me.colpendientea.UseVisualStyleBackColor = True
        '
        'colfondoa
        '
        Me.colfondoa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colfondoa.Location = New System.Drawing.Point(112, 34)
        Me.colfondoa.Margin = New System.Windows.Forms.Padding(4)
        Me.colfondoa.Name = "colfondoa"
        Me.colfondoa.Size = New System.Drawing.Size(47, 12)
        Me.colfondoa.TabIndex = 6
        Me.colfondoa.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 154)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Rejilla"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(23, 123)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(85, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Vertice selec."
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(23, 92)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(54, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Rasante"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(23, 62)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 13)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Pendientes"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(23, 31)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(42, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Fondo"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.ComboGridya)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.numfijoya)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.numfijoxa)
        Me.GroupBox6.Controls.Add(Me.intervaloa)
        Me.GroupBox6.Controls.Add(Me.nfijoa)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.ComboGridxa)
        Me.GroupBox6.Controls.Add(Me.Checkgrida)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(234, 18)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(392, 156)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "                                      "
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(190, 130)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 13)
        Me.Label25.TabIndex = 18
        Me.Label25.Text = "Hz"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(324, 130)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(18, 13)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "m."
        '
        'ComboGridya
        '
        Me.ComboGridya.FormattingEnabled = True
        Me.ComboGridya.Location = New System.Drawing.Point(239, 123)
        Me.ComboGridya.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboGridya.Name = "ComboGridya"
        Me.ComboGridya.Size = New System.Drawing.Size(83, 21)
        Me.ComboGridya.TabIndex = 16
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(190, 100)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(14, 13)
        Me.Label24.TabIndex = 15
        Me.Label24.Text = "V"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(190, 64)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(20, 13)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "Hz"
        '
        'numfijoya
        '
        Me.numfijoya.Location = New System.Drawing.Point(240, 59)
        Me.numfijoya.Margin = New System.Windows.Forms.Padding(4)
        Me.numfijoya.Name = "numfijoya"
        Me.numfijoya.Size = New System.Drawing.Size(53, 20)
        Me.numfijoya.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(190, 33)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "V"
        '
        'numfijoxa
        '
        Me.numfijoxa.Location = New System.Drawing.Point(240, 28)
        Me.numfijoxa.Margin = New System.Windows.Forms.Padding(4)
        Me.numfijoxa.Name = "numfijoxa"
        Me.numfijoxa.Size = New System.Drawing.Size(53, 20)
        Me.numfijoxa.TabIndex = 11
        '
        'intervaloa
        '
        Me.intervaloa.AutoSize = True
        Me.intervaloa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervaloa.ForeColor = System.Drawing.Color.White
        Me.intervaloa.Location = New System.Drawing.Point(24, 94)
        Me.intervaloa.Margin = New System.Windows.Forms.Padding(4)
        Me.intervaloa.Name = "intervaloa"
        Me.intervaloa.Size = New System.Drawing.Size(102, 17)
        Me.intervaloa.TabIndex = 10
        Me.intervaloa.TabStop = True
        Me.intervaloa.Text = "Intervalo Grid"
        Me.intervaloa.UseVisualStyleBackColor = True
        '
        'nfijoa
        '
        Me.nfijoa.AutoSize = True
        Me.nfijoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nfijoa.ForeColor = System.Drawing.Color.White
        Me.nfijoa.Location = New System.Drawing.Point(24, 28)
        Me.nfijoa.Margin = New System.Windows.Forms.Padding(4)
        Me.nfijoa.Name = "nfijoa"
        Me.nfijoa.Size = New System.Drawing.Size(127, 17)
        Me.nfijoa.TabIndex = 9
        Me.nfijoa.TabStop = True
        Me.nfijoa.Text = "Nº  de líneas Grid"
        Me.nfijoa.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(324, 100)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(18, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "m."
        '
        'ComboGridxa
        '
        Me.ComboGridxa.FormattingEnabled = True
        Me.ComboGridxa.Location = New System.Drawing.Point(239, 92)
        Me.ComboGridxa.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboGridxa.Name = "ComboGridxa"
        Me.ComboGridxa.Size = New System.Drawing.Size(83, 21)
        Me.ComboGridxa.TabIndex = 1
        '
        'Checkgrida
        '
        Me.Checkgrida.AutoSize = True
        Me.Checkgrida.BackColor = System.Drawing.Color.Transparent
        Me.Checkgrida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkgrida.ForeColor = System.Drawing.Color.White
        Me.Checkgrida.Location = New System.Drawing.Point(23, 0)
        Me.Checkgrida.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkgrida.Name = "Checkgrida"
        Me.Checkgrida.Size = New System.Drawing.Size(99, 17)
        Me.Checkgrida.TabIndex = 0
        Me.Checkgrida.Text = "Mostrar Grid "
        Me.Checkgrida.UseVisualStyleBackColor = False
        '
        'Secciones
        '
        Me.Secciones.BackColor = System.Drawing.Color.SteelBlue
        Me.Secciones.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Secciones.Controls.Add(Me.GroupBox2)
        Me.Secciones.Controls.Add(Me.GroupBox3)
        Me.Secciones.Location = New System.Drawing.Point(4, 22)
        Me.Secciones.Margin = New System.Windows.Forms.Padding(4)
        Me.Secciones.Name = "Secciones"
        Me.Secciones.Size = New System.Drawing.Size(637, 305)
        Me.Secciones.TabIndex = 2
        Me.Secciones.Text = "Secciones"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.colsuperficieselec)
        Me.GroupBox2.Controls.Add(Me.Label47)
        Me.GroupBox2.Controls.Add(Me.restablecers)
        Me.GroupBox2.Controls.Add(Me.colrejillas)
        Me.GroupBox2.Controls.Add(Me.coltramos)
        Me.GroupBox2.Controls.Add(Me.colejes)
        Me.GroupBox2.Controls.Add(Me.colrasantes)
        Me.GroupBox2.Controls.Add(Me.colsuperficie)
        Me.GroupBox2.Controls.Add(Me.colfondos)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(20, 18)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(191, 272)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Colores "
        '
        'restablecers
        '
        Me.restablecers.BackgroundImage = My.Resources.Resources.boto_1
        Me.restablecers.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.restablecers.Cursor = System.Windows.Forms.Cursors.Hand
        Me.restablecers.FlatAppearance.BorderSize = 0
        Me.restablecers.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.restablecers.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.restablecers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.restablecers.Location = New System.Drawing.Point(40, 241)
        Me.restablecers.Margin = New System.Windows.Forms.Padding(4)
        Me.restablecers.Name = "restablecers"
        Me.restablecers.Size = New System.Drawing.Size(110, 23)
        Me.restablecers.TabIndex = 12
        Me.restablecers.Text = "Restablecer"
        Me.restablecers.UseVisualStyleBackColor = True
        '
        'colrejillas
        '
        Me.colrejillas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrejillas.Location = New System.Drawing.Point(112, 210)
        Me.colrejillas.Margin = New System.Windows.Forms.Padding(4)
        Me.colrejillas.Name = "colrejillas"
        Me.colrejillas.Size = New System.Drawing.Size(47, 12)
        Me.colrejillas.TabIndex = 11
        Me.colrejillas.UseVisualStyleBackColor = True
        '
        'coltramos
        '
        Me.coltramos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.coltramos.Location = New System.Drawing.Point(112, 180)
        Me.coltramos.Margin = New System.Windows.Forms.Padding(4)
        Me.coltramos.Name = "coltramos"
        Me.coltramos.Size = New System.Drawing.Size(47, 12)
        Me.coltramos.TabIndex = 10
        Me.coltramos.UseVisualStyleBackColor = True
        '
        'colejes
        '
        Me.colejes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colejes.Location = New System.Drawing.Point(112, 150)
        Me.colejes.Margin = New System.Windows.Forms.Padding(4)
        Me.colejes.Name = "colejes"
        Me.colejes.Size = New System.Drawing.Size(47, 12)
        Me.colejes.TabIndex = 9
        Me.colejes.UseVisualStyleBackColor = True
        '
        'colrasantes
        '
        Me.colrasantes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colrasantes.Location = New System.Drawing.Point(112, 120)
        Me.colrasantes.Margin = New System.Windows.Forms.Padding(4)
        Me.colrasantes.Name = "colrasantes"
        Me.colrasantes.Size = New System.Drawing.Size(47, 12)
        Me.colrasantes.TabIndex = 8
        Me.colrasantes.UseVisualStyleBackColor = True
        '
        'colsuperficie
        '
        Me.colsuperficie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colsuperficie.Location = New System.Drawing.Point(112, 60)
        Me.colsuperficie.Margin = New System.Windows.Forms.Padding(4)
        Me.colsuperficie.Name = "colsuperficie"
        Me.colsuperficie.Size = New System.Drawing.Size(47, 12)
        Me.colsuperficie.TabIndex = 7
        Me.colsuperficie.UseVisualStyleBackColor = True
        '
        'colfondos
        '
        Me.colfondos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colfondos.Location = New System.Drawing.Point(112, 30)
        Me.colfondos.Margin = New System.Windows.Forms.Padding(4)
        Me.colfondos.Name = "colfondos"
        Me.colfondos.Size = New System.Drawing.Size(47, 12)
        Me.colfondos.TabIndex = 6
        Me.colfondos.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 210)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Rejilla"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(23, 180)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Tramo"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 150)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Eje"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(23, 120)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Rasante"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 60)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Superficie"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(23, 30)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Fondo"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.numfijos)
        Me.GroupBox3.Controls.Add(Me.intervalos)
        Me.GroupBox3.Controls.Add(Me.nfijos)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.ComboGridXs)
        Me.GroupBox3.Controls.Add(Me.Checkgrids)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(234, 18)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(392, 118)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "                            "
        '
        'numfijos
        '
        Me.numfijos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numfijos.Location = New System.Drawing.Point(193, 34)
        Me.numfijos.Margin = New System.Windows.Forms.Padding(4)
        Me.numfijos.Name = "numfijos"
        Me.numfijos.Size = New System.Drawing.Size(53, 20)
        Me.numfijos.TabIndex = 13
        '
        'intervalos
        '
        Me.intervalos.AutoSize = True
        Me.intervalos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.intervalos.Location = New System.Drawing.Point(23, 70)
        Me.intervalos.Margin = New System.Windows.Forms.Padding(4)
        Me.intervalos.Name = "intervalos"
        Me.intervalos.Size = New System.Drawing.Size(102, 17)
        Me.intervalos.TabIndex = 12
        Me.intervalos.TabStop = True
        Me.intervalos.Text = "Intervalo Grid"
        Me.intervalos.UseVisualStyleBackColor = True
        '
        'nfijos
        '
        Me.nfijos.AutoSize = True
        Me.nfijos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nfijos.Location = New System.Drawing.Point(23, 34)
        Me.nfijos.Margin = New System.Windows.Forms.Padding(4)
        Me.nfijos.Name = "nfijos"
        Me.nfijos.Size = New System.Drawing.Size(127, 17)
        Me.nfijos.TabIndex = 11
        Me.nfijos.TabStop = True
        Me.nfijos.Text = "Nº  de líneas Grid"
        Me.nfijos.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(281, 73)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(18, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "m."
        '
        'ComboGridXs
        '
        Me.ComboGridXs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGridXs.FormattingEnabled = True
        Me.ComboGridXs.Location = New System.Drawing.Point(193, 65)
        Me.ComboGridXs.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboGridXs.Name = "ComboGridXs"
        Me.ComboGridXs.Size = New System.Drawing.Size(81, 21)
        Me.ComboGridXs.TabIndex = 2
        '
        'Checkgrids
        '
        Me.Checkgrids.AutoSize = True
        Me.Checkgrids.BackColor = System.Drawing.Color.Transparent
        Me.Checkgrids.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkgrids.ForeColor = System.Drawing.Color.White
        Me.Checkgrids.Location = New System.Drawing.Point(23, 0)
        Me.Checkgrids.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkgrids.Name = "Checkgrids"
        Me.Checkgrids.Size = New System.Drawing.Size(95, 17)
        Me.Checkgrids.TabIndex = 0
        Me.Checkgrids.Text = "Mostrar Grid"
        Me.Checkgrids.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(665, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 32
        '
        'colsuperficieselec
        '
        Me.colsuperficieselec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colsuperficieselec.Location = New System.Drawing.Point(112, 90)
        Me.colsuperficieselec.Margin = New System.Windows.Forms.Padding(4)
        Me.colsuperficieselec.Name = "colsuperficieselec"
        Me.colsuperficieselec.Size = New System.Drawing.Size(47, 12)
        Me.colsuperficieselec.TabIndex = 14
        Me.colsuperficieselec.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(23, 90)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(82, 13)
        Me.Label47.TabIndex = 13
        Me.Label47.Text = "Super. selec."
        '
        'FormCFG
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(725, 424)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aplicar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormCFG"
        Me.Text = "Configuración - Gráficos"
        Me.GrupGrid.ResumeLayout(False)
        Me.GrupGrid.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Puntos.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        CType(Me.TrackBarVisibilidadpun, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Plantas.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.TrackBarVisibilidad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Alzados.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        CType(Me.TrackBarVisibilidadalza, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Secciones.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
