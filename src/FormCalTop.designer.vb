Partial Class FormCalTop
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle62 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle63 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.dialogoACU = New System.Windows.Forms.OpenFileDialog()
        Me.dialogoSalva = New System.Windows.Forms.SaveFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GrupDistaAcimut = New System.Windows.Forms.GroupBox()
        Me.decicota = New System.Windows.Forms.NumericUpDown()
        Me.decigeo = New System.Windows.Forms.NumericUpDown()
        Me.deciredu = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.textDistGeo = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.calculardista = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.textAcimgrad = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.textDifCota = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.textDistRedu = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.textZ2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.textY2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.textX2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.textZ1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.textY1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textX1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Page1 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.form1txtKprisma = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.marcaTot = New System.Windows.Forms.Button()
        Me.desmarcaTot = New System.Windows.Forms.Button()
        Me.GridResultados = New System.Windows.Forms.DataGridView()
        Me.columna0 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.columna1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columna2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columna3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columna4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columna5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columna6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.form1txtAngleHori = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.entradatos = New System.Windows.Forms.Button()
        Me.form1ChkBoxCorrAngRef = New System.Windows.Forms.CheckBox()
        Me.form1ChkBoxCorrMeteo = New System.Windows.Forms.CheckBox()
        Me.GrupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.i_2 = New System.Windows.Forms.TextBox()
        Me.AV_2 = New System.Windows.Forms.TextBox()
        Me.m_2 = New System.Windows.Forms.TextBox()
        Me.DG_2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.form1Rbtn2CorrecAngRef = New System.Windows.Forms.RadioButton()
        Me.form1txtCorrAngRefrK = New System.Windows.Forms.TextBox()
        Me.form1Rbtn1CorrecAngRef = New System.Windows.Forms.RadioButton()
        Me.form1LblCorrecAngRefK = New System.Windows.Forms.Label()
        Me.GrupBox3 = New System.Windows.Forms.GroupBox()
        Me.form1CmbBox1CorrecMeteo = New System.Windows.Forms.ComboBox()
        Me.form1lblFormulas = New System.Windows.Forms.Label()
        Me.form1lblPressio = New System.Windows.Forms.Label()
        Me.form1lblTemp = New System.Windows.Forms.Label()
        Me.form1Lbl5 = New System.Windows.Forms.Label()
        Me.form1Rbtn1CmbBox2CorrecMete = New System.Windows.Forms.ComboBox()
        Me.form1lblTempHum = New System.Windows.Forms.Label()
        Me.form1lblLongOna = New System.Windows.Forms.Label()
        Me.form1lblHumitat = New System.Windows.Forms.Label()
        Me.form1Lbl6 = New System.Windows.Forms.Label()
        Me.form1Lbl7 = New System.Windows.Forms.Label()
        Me.form1Lbl8 = New System.Windows.Forms.Label()
        Me.form1TxtPressio = New System.Windows.Forms.TextBox()
        Me.form1TxtTemp = New System.Windows.Forms.TextBox()
        Me.form1TxtTempHum = New System.Windows.Forms.TextBox()
        Me.form1TxtLongOna = New System.Windows.Forms.TextBox()
        Me.form1TxtHumitat = New System.Windows.Forms.TextBox()
        Me.calculaReduccion = New System.Windows.Forms.Button()
        Me.form1LblDadesInCoordEstX = New System.Windows.Forms.Label()
        Me.form1LblTit1 = New System.Windows.Forms.Label()
        Me.txtHighPrisma = New System.Windows.Forms.TextBox()
        Me.form1txtAngleVert = New System.Windows.Forms.TextBox()
        Me.form1txtHighInstru = New System.Windows.Forms.TextBox()
        Me.form1txtDistGeom = New System.Windows.Forms.TextBox()
        Me.form1Lbl3 = New System.Windows.Forms.Label()
        Me.form1Lbl4 = New System.Windows.Forms.Label()
        Me.form1Lbl2 = New System.Windows.Forms.Label()
        Me.form1Lbl1 = New System.Windows.Forms.Label()
        Me.form1lblHighPris = New System.Windows.Forms.Label()
        Me.form1lblAngVert = New System.Windows.Forms.Label()
        Me.form1lblM = New System.Windows.Forms.Label()
        Me.form1lblDistGeo = New System.Windows.Forms.Label()
        Me.Page2 = New System.Windows.Forms.TabPage()
        Me.gridCoordenadas = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.separador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ListAyuda = New System.Windows.Forms.ListBox()
        Me.ayuda = New System.Windows.Forms.Button()
        Me.config = New System.Windows.Forms.Button()
        Me.GrupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtZonaDC = New System.Windows.Forms.Label()
        Me.txtProyeccionDC = New System.Windows.Forms.Label()
        Me.txtPaisDC = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.calculaReduccionArchivo = New System.Windows.Forms.Button()
        Me.GridPunt = New System.Windows.Forms.DataGridView()
        Me.Column33 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboGeoide = New System.Windows.Forms.ComboBox()
        Me.LabelDatum = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ComboDatum = New System.Windows.Forms.ComboBox()
        Me.ComboProyec = New System.Windows.Forms.ComboBox()
        Me.ComboPais = New System.Windows.Forms.ComboBox()
        Me.progreso1 = New System.Windows.Forms.ProgressBar()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.nomACU = New System.Windows.Forms.Label()
        Me.eligeACU = New System.Windows.Forms.Button()
        Me.GridEst = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.salir = New System.Windows.Forms.Button()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NuevoValor = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SoloEste = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosPuntos = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosPuntosColumna = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntosSeleccionados = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Coordenadas = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrupDistaAcimut.SuspendLayout()
        CType(Me.decicota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.decigeo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deciredu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Page1.SuspendLayout()
        CType(Me.GridResultados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupBox4.SuspendLayout()
        Me.GrupBox3.SuspendLayout()
        Me.Page2.SuspendLayout()
        CType(Me.gridCoordenadas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupBox5.SuspendLayout()
        CType(Me.GridPunt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupBox6.SuspendLayout()
        CType(Me.GridEst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Combo1
        '
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(130, 13)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(291, 21)
        Me.Combo1.TabIndex = 1
        '
        'dialogoSalva
        '
        Me.dialogoSalva.CheckFileExists = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tipo de Calculo : "
        '
        'GrupDistaAcimut
        '
        Me.GrupDistaAcimut.BackColor = System.Drawing.Color.Transparent
        Me.GrupDistaAcimut.Controls.Add(Me.decicota)
        Me.GrupDistaAcimut.Controls.Add(Me.decigeo)
        Me.GrupDistaAcimut.Controls.Add(Me.deciredu)
        Me.GrupDistaAcimut.Controls.Add(Me.Label13)
        Me.GrupDistaAcimut.Controls.Add(Me.Label18)
        Me.GrupDistaAcimut.Controls.Add(Me.textDistGeo)
        Me.GrupDistaAcimut.Controls.Add(Me.Label20)
        Me.GrupDistaAcimut.Controls.Add(Me.calculardista)
        Me.GrupDistaAcimut.Controls.Add(Me.Label15)
        Me.GrupDistaAcimut.Controls.Add(Me.textAcimgrad)
        Me.GrupDistaAcimut.Controls.Add(Me.Label17)
        Me.GrupDistaAcimut.Controls.Add(Me.Label12)
        Me.GrupDistaAcimut.Controls.Add(Me.textDifCota)
        Me.GrupDistaAcimut.Controls.Add(Me.Label14)
        Me.GrupDistaAcimut.Controls.Add(Me.Label11)
        Me.GrupDistaAcimut.Controls.Add(Me.textDistRedu)
        Me.GrupDistaAcimut.Controls.Add(Me.Label9)
        Me.GrupDistaAcimut.Controls.Add(Me.GroupBox2)
        Me.GrupDistaAcimut.Controls.Add(Me.GroupBox1)
        Me.GrupDistaAcimut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupDistaAcimut.ForeColor = System.Drawing.Color.White
        Me.GrupDistaAcimut.Location = New System.Drawing.Point(12, 48)
        Me.GrupDistaAcimut.Name = "GrupDistaAcimut"
        Me.GrupDistaAcimut.Size = New System.Drawing.Size(575, 365)
        Me.GrupDistaAcimut.TabIndex = 34
        Me.GrupDistaAcimut.TabStop = False
        Me.GrupDistaAcimut.Text = "                                               "
        '
        'decicota
        '
        Me.decicota.Location = New System.Drawing.Point(427, 258)
        Me.decicota.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.decicota.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.decicota.Name = "decicota"
        Me.decicota.Size = New System.Drawing.Size(18, 20)
        Me.decicota.TabIndex = 44
        Me.decicota.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.decicota.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'decigeo
        '
        Me.decigeo.Location = New System.Drawing.Point(427, 223)
        Me.decigeo.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.decigeo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.decigeo.Name = "decigeo"
        Me.decigeo.Size = New System.Drawing.Size(18, 20)
        Me.decigeo.TabIndex = 43
        Me.decigeo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.decigeo.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'deciredu
        '
        Me.deciredu.Location = New System.Drawing.Point(427, 188)
        Me.deciredu.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.deciredu.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.deciredu.Name = "deciredu"
        Me.deciredu.Size = New System.Drawing.Size(18, 20)
        Me.deciredu.TabIndex = 42
        Me.deciredu.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.deciredu.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(25, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(118, 13)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = " Distancia - Acimut "
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(396, 225)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "m"
        '
        'textDistGeo
        '
        Me.textDistGeo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDistGeo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textDistGeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textDistGeo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDistGeo.Location = New System.Drawing.Point(232, 220)
        Me.textDistGeo.Name = "textDistGeo"
        Me.textDistGeo.Size = New System.Drawing.Size(149, 22)
        Me.textDistGeo.TabIndex = 36
        Me.textDistGeo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(92, 225)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 13)
        Me.Label20.TabIndex = 35
        Me.Label20.Text = "Distancia geométrica :"
        '
        'calculardista
        '
        Me.calculardista.BackColor = System.Drawing.Color.Transparent
        Me.calculardista.BackgroundImage = My.Resources.Resources.boto_1
        Me.calculardista.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calculardista.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calculardista.FlatAppearance.BorderSize = 0
        Me.calculardista.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calculardista.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calculardista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calculardista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calculardista.ForeColor = System.Drawing.Color.White
        Me.calculardista.Location = New System.Drawing.Point(474, 330)
        Me.calculardista.Margin = New System.Windows.Forms.Padding(4)
        Me.calculardista.Name = "calculardista"
        Me.calculardista.Size = New System.Drawing.Size(85, 23)
        Me.calculardista.TabIndex = 34
        Me.calculardista.Text = "Calcular"
        Me.calculardista.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(396, 295)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(25, 13)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "gon"
        '
        'textAcimgrad
        '
        Me.textAcimgrad.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textAcimgrad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textAcimgrad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textAcimgrad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textAcimgrad.Location = New System.Drawing.Point(232, 290)
        Me.textAcimgrad.Name = "textAcimgrad"
        Me.textAcimgrad.Size = New System.Drawing.Size(149, 22)
        Me.textAcimgrad.TabIndex = 9
        Me.textAcimgrad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(92, 295)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Acimut :  "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(396, 260)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "m"
        '
        'textDifCota
        '
        Me.textDifCota.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDifCota.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textDifCota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textDifCota.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDifCota.Location = New System.Drawing.Point(232, 255)
        Me.textDifCota.Name = "textDifCota"
        Me.textDifCota.Size = New System.Drawing.Size(149, 22)
        Me.textDifCota.TabIndex = 6
        Me.textDifCota.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(92, 260)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Diferencia Cota : "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(396, 190)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "m"
        '
        'textDistRedu
        '
        Me.textDistRedu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDistRedu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.textDistRedu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textDistRedu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textDistRedu.Location = New System.Drawing.Point(232, 185)
        Me.textDistRedu.Name = "textDistRedu"
        Me.textDistRedu.Size = New System.Drawing.Size(149, 22)
        Me.textDistRedu.TabIndex = 3
        Me.textDistRedu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(92, 190)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Distancia reducida :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.textZ2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.textY2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.textX2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(303, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(238, 124)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Segundo punto : "
        '
        'textZ2
        '
        Me.textZ2.BackColor = System.Drawing.Color.White
        Me.textZ2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZ2.Location = New System.Drawing.Point(52, 85)
        Me.textZ2.Name = "textZ2"
        Me.textZ2.Size = New System.Drawing.Size(148, 20)
        Me.textZ2.TabIndex = 5
        Me.textZ2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Z : "
        '
        'textY2
        '
        Me.textY2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textY2.Location = New System.Drawing.Point(52, 55)
        Me.textY2.Name = "textY2"
        Me.textY2.Size = New System.Drawing.Size(148, 20)
        Me.textY2.TabIndex = 3
        Me.textY2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Y : "
        '
        'textX2
        '
        Me.textX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textX2.Location = New System.Drawing.Point(52, 25)
        Me.textX2.Name = "textX2"
        Me.textX2.Size = New System.Drawing.Size(148, 20)
        Me.textX2.TabIndex = 1
        Me.textX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "X : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.textZ1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.textY1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.textX1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(35, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 124)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Primer punto : "
        '
        'textZ1
        '
        Me.textZ1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZ1.Location = New System.Drawing.Point(52, 85)
        Me.textZ1.Name = "textZ1"
        Me.textZ1.Size = New System.Drawing.Size(148, 20)
        Me.textZ1.TabIndex = 5
        Me.textZ1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Z : "
        '
        'textY1
        '
        Me.textY1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textY1.Location = New System.Drawing.Point(52, 55)
        Me.textY1.Name = "textY1"
        Me.textY1.Size = New System.Drawing.Size(148, 20)
        Me.textY1.TabIndex = 3
        Me.textY1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Y : "
        '
        'textX1
        '
        Me.textX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textX1.Location = New System.Drawing.Point(52, 25)
        Me.textX1.Name = "textX1"
        Me.textX1.Size = New System.Drawing.Size(148, 20)
        Me.textX1.TabIndex = 1
        Me.textX1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "X : "
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Page1)
        Me.TabControl1.Controls.Add(Me.Page2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(79, 18)
        Me.TabControl1.Location = New System.Drawing.Point(608, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(936, 607)
        Me.TabControl1.TabIndex = 35
        '
        'Page1
        '
        Me.Page1.BackColor = System.Drawing.Color.SteelBlue
        Me.Page1.Controls.Add(Me.Label19)
        Me.Page1.Controls.Add(Me.form1txtKprisma)
        Me.Page1.Controls.Add(Me.Label16)
        Me.Page1.Controls.Add(Me.marcaTot)
        Me.Page1.Controls.Add(Me.desmarcaTot)
        Me.Page1.Controls.Add(Me.GridResultados)
        Me.Page1.Controls.Add(Me.form1txtAngleHori)
        Me.Page1.Controls.Add(Me.Label38)
        Me.Page1.Controls.Add(Me.Label39)
        Me.Page1.Controls.Add(Me.entradatos)
        Me.Page1.Controls.Add(Me.form1ChkBoxCorrAngRef)
        Me.Page1.Controls.Add(Me.form1ChkBoxCorrMeteo)
        Me.Page1.Controls.Add(Me.GrupBox4)
        Me.Page1.Controls.Add(Me.GrupBox3)
        Me.Page1.Controls.Add(Me.calculaReduccion)
        Me.Page1.Controls.Add(Me.form1LblDadesInCoordEstX)
        Me.Page1.Controls.Add(Me.form1LblTit1)
        Me.Page1.Controls.Add(Me.txtHighPrisma)
        Me.Page1.Controls.Add(Me.form1txtAngleVert)
        Me.Page1.Controls.Add(Me.form1txtHighInstru)
        Me.Page1.Controls.Add(Me.form1txtDistGeom)
        Me.Page1.Controls.Add(Me.form1Lbl3)
        Me.Page1.Controls.Add(Me.form1Lbl4)
        Me.Page1.Controls.Add(Me.form1Lbl2)
        Me.Page1.Controls.Add(Me.form1Lbl1)
        Me.Page1.Controls.Add(Me.form1lblHighPris)
        Me.Page1.Controls.Add(Me.form1lblAngVert)
        Me.Page1.Controls.Add(Me.form1lblM)
        Me.Page1.Controls.Add(Me.form1lblDistGeo)
        Me.Page1.ForeColor = System.Drawing.Color.White
        Me.Page1.Location = New System.Drawing.Point(4, 22)
        Me.Page1.Name = "Page1"
        Me.Page1.Padding = New System.Windows.Forms.Padding(3)
        Me.Page1.Size = New System.Drawing.Size(928, 581)
        Me.Page1.TabIndex = 0
        Me.Page1.Text = "Calculadora"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(494, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 23)
        Me.Label19.TabIndex = 189
        Me.Label19.Text = "m"
        '
        'form1txtKprisma
        '
        Me.form1txtKprisma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtKprisma.Location = New System.Drawing.Point(394, 66)
        Me.form1txtKprisma.Name = "form1txtKprisma"
        Me.form1txtKprisma.Size = New System.Drawing.Size(99, 20)
        Me.form1txtKprisma.TabIndex = 187
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(341, 66)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 24)
        Me.Label16.TabIndex = 188
        Me.Label16.Text = "Kprisma"
        '
        'marcaTot
        '
        Me.marcaTot.BackColor = System.Drawing.Color.LightGray
        Me.marcaTot.BackgroundImage = My.Resources.Resources.marca
        Me.marcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.marcaTot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.marcaTot.FlatAppearance.BorderSize = 0
        Me.marcaTot.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.marcaTot.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.marcaTot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.marcaTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.marcaTot.ForeColor = System.Drawing.Color.White
        Me.marcaTot.Location = New System.Drawing.Point(41, 358)
        Me.marcaTot.Margin = New System.Windows.Forms.Padding(4)
        Me.marcaTot.Name = "marcaTot"
        Me.marcaTot.Size = New System.Drawing.Size(18, 18)
        Me.marcaTot.TabIndex = 186
        Me.marcaTot.UseVisualStyleBackColor = False
        '
        'desmarcaTot
        '
        Me.desmarcaTot.BackColor = System.Drawing.Color.LightGray
        Me.desmarcaTot.BackgroundImage = My.Resources.Resources.desmarca
        Me.desmarcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desmarcaTot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desmarcaTot.FlatAppearance.BorderSize = 0
        Me.desmarcaTot.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.desmarcaTot.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.desmarcaTot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desmarcaTot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.desmarcaTot.ForeColor = System.Drawing.Color.White
        Me.desmarcaTot.Location = New System.Drawing.Point(18, 358)
        Me.desmarcaTot.Margin = New System.Windows.Forms.Padding(4)
        Me.desmarcaTot.Name = "desmarcaTot"
        Me.desmarcaTot.Size = New System.Drawing.Size(18, 18)
        Me.desmarcaTot.TabIndex = 185
        Me.desmarcaTot.UseVisualStyleBackColor = False
        '
        'GridResultados
        '
        Me.GridResultados.AllowUserToAddRows = False
        Me.GridResultados.AllowUserToDeleteRows = False
        Me.GridResultados.AllowUserToResizeColumns = False
        Me.GridResultados.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridResultados.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GridResultados.BackgroundColor = System.Drawing.Color.White
        Me.GridResultados.CausesValidation = False
        Me.GridResultados.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridResultados.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.GridResultados.ColumnHeadersHeight = 37
        Me.GridResultados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridResultados.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columna0, Me.columna1, Me.columna2, Me.columna3, Me.columna4, Me.columna5, Me.columna6})
        Me.GridResultados.Location = New System.Drawing.Point(18, 380)
        Me.GridResultados.Margin = New System.Windows.Forms.Padding(4)
        Me.GridResultados.Name = "GridResultados"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridResultados.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.GridResultados.RowHeadersVisible = False
        Me.GridResultados.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridResultados.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.GridResultados.RowTemplate.Height = 18
        Me.GridResultados.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridResultados.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridResultados.ShowCellToolTips = False
        Me.GridResultados.Size = New System.Drawing.Size(685, 185)
        Me.GridResultados.TabIndex = 184
        '
        'columna0
        '
        Me.columna0.Frozen = True
        Me.columna0.HeaderText = ""
        Me.columna0.Name = "columna0"
        Me.columna0.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna0.Width = 30
        '
        'columna1
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.columna1.DefaultCellStyle = DataGridViewCellStyle5
        Me.columna1.Frozen = True
        Me.columna1.HeaderText = "Definición"
        Me.columna1.Name = "columna1"
        Me.columna1.ReadOnly = True
        Me.columna1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna1.Width = 250
        '
        'columna2
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.columna2.DefaultCellStyle = DataGridViewCellStyle6
        Me.columna2.Frozen = True
        Me.columna2.HeaderText = "Corrección D"
        Me.columna2.Name = "columna2"
        Me.columna2.ReadOnly = True
        Me.columna2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna2.Width = 80
        '
        'columna3
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.columna3.DefaultCellStyle = DataGridViewCellStyle7
        Me.columna3.Frozen = True
        Me.columna3.HeaderText = "D"
        Me.columna3.Name = "columna3"
        Me.columna3.ReadOnly = True
        Me.columna3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna3.Width = 80
        '
        'columna4
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.columna4.DefaultCellStyle = DataGridViewCellStyle8
        Me.columna4.Frozen = True
        Me.columna4.HeaderText = "Corrección AV"
        Me.columna4.Name = "columna4"
        Me.columna4.ReadOnly = True
        Me.columna4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna4.Width = 80
        '
        'columna5
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.columna5.DefaultCellStyle = DataGridViewCellStyle9
        Me.columna5.Frozen = True
        Me.columna5.HeaderText = "AV"
        Me.columna5.Name = "columna5"
        Me.columna5.ReadOnly = True
        Me.columna5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna5.Width = 80
        '
        'columna6
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.columna6.DefaultCellStyle = DataGridViewCellStyle10
        Me.columna6.Frozen = True
        Me.columna6.HeaderText = "k anamorfosis"
        Me.columna6.Name = "columna6"
        Me.columna6.ReadOnly = True
        Me.columna6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.columna6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.columna6.Width = 80
        '
        'form1txtAngleHori
        '
        Me.form1txtAngleHori.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtAngleHori.Location = New System.Drawing.Point(394, 34)
        Me.form1txtAngleHori.Name = "form1txtAngleHori"
        Me.form1txtAngleHori.Size = New System.Drawing.Size(99, 20)
        Me.form1txtAngleHori.TabIndex = 181
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(494, 42)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(24, 16)
        Me.Label38.TabIndex = 183
        Me.Label38.Text = "gon"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(370, 34)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(24, 24)
        Me.Label39.TabIndex = 182
        Me.Label39.Text = "AH"
        '
        'entradatos
        '
        Me.entradatos.BackColor = System.Drawing.Color.Transparent
        Me.entradatos.BackgroundImage = My.Resources.Resources.boto_1
        Me.entradatos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.entradatos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.entradatos.FlatAppearance.BorderSize = 0
        Me.entradatos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.entradatos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.entradatos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.entradatos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.entradatos.ForeColor = System.Drawing.Color.White
        Me.entradatos.Location = New System.Drawing.Point(823, 35)
        Me.entradatos.Margin = New System.Windows.Forms.Padding(4)
        Me.entradatos.Name = "entradatos"
        Me.entradatos.Size = New System.Drawing.Size(85, 23)
        Me.entradatos.TabIndex = 180
        Me.entradatos.Text = "Datos"
        Me.entradatos.UseVisualStyleBackColor = False
        '
        'form1ChkBoxCorrAngRef
        '
        Me.form1ChkBoxCorrAngRef.Location = New System.Drawing.Point(33, 229)
        Me.form1ChkBoxCorrAngRef.Name = "form1ChkBoxCorrAngRef"
        Me.form1ChkBoxCorrAngRef.Size = New System.Drawing.Size(227, 24)
        Me.form1ChkBoxCorrAngRef.TabIndex = 126
        Me.form1ChkBoxCorrAngRef.Text = "Correción angular de la refracción"
        '
        'form1ChkBoxCorrMeteo
        '
        Me.form1ChkBoxCorrMeteo.Location = New System.Drawing.Point(33, 97)
        Me.form1ChkBoxCorrMeteo.Name = "form1ChkBoxCorrMeteo"
        Me.form1ChkBoxCorrMeteo.Size = New System.Drawing.Size(184, 33)
        Me.form1ChkBoxCorrMeteo.TabIndex = 107
        Me.form1ChkBoxCorrMeteo.Text = "Corrección Meteorològica"
        '
        'GrupBox4
        '
        Me.GrupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GrupBox4.Controls.Add(Me.Label48)
        Me.GrupBox4.Controls.Add(Me.Label47)
        Me.GrupBox4.Controls.Add(Me.i_2)
        Me.GrupBox4.Controls.Add(Me.AV_2)
        Me.GrupBox4.Controls.Add(Me.m_2)
        Me.GrupBox4.Controls.Add(Me.DG_2)
        Me.GrupBox4.Controls.Add(Me.Label1)
        Me.GrupBox4.Controls.Add(Me.Label40)
        Me.GrupBox4.Controls.Add(Me.Label41)
        Me.GrupBox4.Controls.Add(Me.Label42)
        Me.GrupBox4.Controls.Add(Me.Label43)
        Me.GrupBox4.Controls.Add(Me.Label44)
        Me.GrupBox4.Controls.Add(Me.Label45)
        Me.GrupBox4.Controls.Add(Me.Label46)
        Me.GrupBox4.Controls.Add(Me.form1Rbtn2CorrecAngRef)
        Me.GrupBox4.Controls.Add(Me.form1txtCorrAngRefrK)
        Me.GrupBox4.Controls.Add(Me.form1Rbtn1CorrecAngRef)
        Me.GrupBox4.Controls.Add(Me.form1LblCorrecAngRefK)
        Me.GrupBox4.Location = New System.Drawing.Point(18, 243)
        Me.GrupBox4.Name = "GrupBox4"
        Me.GrupBox4.Size = New System.Drawing.Size(890, 108)
        Me.GrupBox4.TabIndex = 164
        Me.GrupBox4.TabStop = False
        Me.GrupBox4.Tag = "                                       "
        Me.GrupBox4.Text = "                                                            "
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(216, 31)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(47, 13)
        Me.Label48.TabIndex = 157
        Me.Label48.Text = "K refrac:"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(179, 69)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(108, 16)
        Me.Label47.TabIndex = 156
        Me.Label47.Text = " Visual B --> A"
        '
        'i_2
        '
        Me.i_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.i_2.Location = New System.Drawing.Point(609, 67)
        Me.i_2.Name = "i_2"
        Me.i_2.Size = New System.Drawing.Size(99, 20)
        Me.i_2.TabIndex = 147
        '
        'AV_2
        '
        Me.AV_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AV_2.Location = New System.Drawing.Point(465, 66)
        Me.AV_2.Name = "AV_2"
        Me.AV_2.Size = New System.Drawing.Size(99, 20)
        Me.AV_2.TabIndex = 146
        '
        'm_2
        '
        Me.m_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_2.Location = New System.Drawing.Point(757, 67)
        Me.m_2.Name = "m_2"
        Me.m_2.Size = New System.Drawing.Size(99, 20)
        Me.m_2.TabIndex = 145
        '
        'DG_2
        '
        Me.DG_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG_2.Location = New System.Drawing.Point(317, 66)
        Me.DG_2.Name = "DG_2"
        Me.DG_2.Size = New System.Drawing.Size(99, 20)
        Me.DG_2.TabIndex = 144
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(565, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 155
        Me.Label1.Text = "gon"
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(710, 75)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(24, 23)
        Me.Label40.TabIndex = 154
        Me.Label40.Text = "m"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(857, 76)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(16, 23)
        Me.Label41.TabIndex = 153
        Me.Label41.Text = "m"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Location = New System.Drawing.Point(418, 74)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(16, 23)
        Me.Label42.TabIndex = 152
        Me.Label42.Text = "m"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Location = New System.Drawing.Point(596, 67)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(16, 16)
        Me.Label43.TabIndex = 151
        Me.Label43.Text = "i"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(441, 66)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(24, 24)
        Me.Label44.TabIndex = 150
        Me.Label44.Text = "AV"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(733, 67)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(16, 16)
        Me.Label45.TabIndex = 149
        Me.Label45.Text = "m"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(293, 66)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(24, 23)
        Me.Label46.TabIndex = 148
        Me.Label46.Text = "Dg"
        '
        'form1Rbtn2CorrecAngRef
        '
        Me.form1Rbtn2CorrecAngRef.Location = New System.Drawing.Point(29, 55)
        Me.form1Rbtn2CorrecAngRef.Name = "form1Rbtn2CorrecAngRef"
        Me.form1Rbtn2CorrecAngRef.Size = New System.Drawing.Size(144, 32)
        Me.form1Rbtn2CorrecAngRef.TabIndex = 42
        Me.form1Rbtn2CorrecAngRef.Text = "Càlculo automàtico de la refracción"
        '
        'form1txtCorrAngRefrK
        '
        Me.form1txtCorrAngRefrK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtCorrAngRefrK.Location = New System.Drawing.Point(283, 28)
        Me.form1txtCorrAngRefrK.Name = "form1txtCorrAngRefrK"
        Me.form1txtCorrAngRefrK.Size = New System.Drawing.Size(56, 20)
        Me.form1txtCorrAngRefrK.TabIndex = 127
        Me.form1txtCorrAngRefrK.Text = "0,08"
        '
        'form1Rbtn1CorrecAngRef
        '
        Me.form1Rbtn1CorrecAngRef.Checked = True
        Me.form1Rbtn1CorrecAngRef.Location = New System.Drawing.Point(29, 25)
        Me.form1Rbtn1CorrecAngRef.Name = "form1Rbtn1CorrecAngRef"
        Me.form1Rbtn1CorrecAngRef.Size = New System.Drawing.Size(181, 24)
        Me.form1Rbtn1CorrecAngRef.TabIndex = 41
        Me.form1Rbtn1CorrecAngRef.TabStop = True
        Me.form1Rbtn1CorrecAngRef.Text = "Coeficiente  Refracción"
        '
        'form1LblCorrecAngRefK
        '
        Me.form1LblCorrecAngRefK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.form1LblCorrecAngRefK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.form1LblCorrecAngRefK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1LblCorrecAngRefK.ForeColor = System.Drawing.Color.Blue
        Me.form1LblCorrecAngRefK.Location = New System.Drawing.Point(357, 29)
        Me.form1LblCorrecAngRefK.Name = "form1LblCorrecAngRefK"
        Me.form1LblCorrecAngRefK.Size = New System.Drawing.Size(72, 19)
        Me.form1LblCorrecAngRefK.TabIndex = 140
        Me.form1LblCorrecAngRefK.Visible = False
        '
        'GrupBox3
        '
        Me.GrupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GrupBox3.Controls.Add(Me.form1CmbBox1CorrecMeteo)
        Me.GrupBox3.Controls.Add(Me.form1lblFormulas)
        Me.GrupBox3.Controls.Add(Me.form1lblPressio)
        Me.GrupBox3.Controls.Add(Me.form1lblTemp)
        Me.GrupBox3.Controls.Add(Me.form1Lbl5)
        Me.GrupBox3.Controls.Add(Me.form1Rbtn1CmbBox2CorrecMete)
        Me.GrupBox3.Controls.Add(Me.form1lblTempHum)
        Me.GrupBox3.Controls.Add(Me.form1lblLongOna)
        Me.GrupBox3.Controls.Add(Me.form1lblHumitat)
        Me.GrupBox3.Controls.Add(Me.form1Lbl6)
        Me.GrupBox3.Controls.Add(Me.form1Lbl7)
        Me.GrupBox3.Controls.Add(Me.form1Lbl8)
        Me.GrupBox3.Controls.Add(Me.form1TxtPressio)
        Me.GrupBox3.Controls.Add(Me.form1TxtTemp)
        Me.GrupBox3.Controls.Add(Me.form1TxtTempHum)
        Me.GrupBox3.Controls.Add(Me.form1TxtLongOna)
        Me.GrupBox3.Controls.Add(Me.form1TxtHumitat)
        Me.GrupBox3.Location = New System.Drawing.Point(20, 117)
        Me.GrupBox3.Name = "GrupBox3"
        Me.GrupBox3.Size = New System.Drawing.Size(888, 96)
        Me.GrupBox3.TabIndex = 163
        Me.GrupBox3.TabStop = False
        Me.GrupBox3.Text = "                                               "
        '
        'form1CmbBox1CorrecMeteo
        '
        Me.form1CmbBox1CorrecMeteo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.form1CmbBox1CorrecMeteo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1CmbBox1CorrecMeteo.Location = New System.Drawing.Point(21, 44)
        Me.form1CmbBox1CorrecMeteo.Name = "form1CmbBox1CorrecMeteo"
        Me.form1CmbBox1CorrecMeteo.Size = New System.Drawing.Size(184, 21)
        Me.form1CmbBox1CorrecMeteo.TabIndex = 108
        '
        'form1lblFormulas
        '
        Me.form1lblFormulas.Location = New System.Drawing.Point(220, 40)
        Me.form1lblFormulas.Name = "form1lblFormulas"
        Me.form1lblFormulas.Size = New System.Drawing.Size(73, 48)
        Me.form1lblFormulas.TabIndex = 109
        Me.form1lblFormulas.Text = "Trimble Geodimeter"
        '
        'form1lblPressio
        '
        Me.form1lblPressio.Location = New System.Drawing.Point(326, 19)
        Me.form1lblPressio.Name = "form1lblPressio"
        Me.form1lblPressio.Size = New System.Drawing.Size(56, 16)
        Me.form1lblPressio.TabIndex = 112
        Me.form1lblPressio.Text = "Presión:"
        '
        'form1lblTemp
        '
        Me.form1lblTemp.Location = New System.Drawing.Point(326, 43)
        Me.form1lblTemp.Name = "form1lblTemp"
        Me.form1lblTemp.Size = New System.Drawing.Size(56, 16)
        Me.form1lblTemp.TabIndex = 113
        Me.form1lblTemp.Text = "Temp.:"
        '
        'form1Lbl5
        '
        Me.form1Lbl5.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl5.ForeColor = System.Drawing.Color.White
        Me.form1Lbl5.Location = New System.Drawing.Point(517, 47)
        Me.form1Lbl5.Name = "form1Lbl5"
        Me.form1Lbl5.Size = New System.Drawing.Size(32, 16)
        Me.form1Lbl5.TabIndex = 114
        Me.form1Lbl5.Text = "ºC"
        '
        'form1Rbtn1CmbBox2CorrecMete
        '
        Me.form1Rbtn1CmbBox2CorrecMete.BackColor = System.Drawing.Color.White
        Me.form1Rbtn1CmbBox2CorrecMete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.form1Rbtn1CmbBox2CorrecMete.Font = New System.Drawing.Font("Monotype Corsiva", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Rbtn1CmbBox2CorrecMete.ForeColor = System.Drawing.Color.Blue
        Me.form1Rbtn1CmbBox2CorrecMete.Items.AddRange(New Object() {"mm Hg (mercuri)", "milibars"})
        Me.form1Rbtn1CmbBox2CorrecMete.Location = New System.Drawing.Point(517, 17)
        Me.form1Rbtn1CmbBox2CorrecMete.Name = "form1Rbtn1CmbBox2CorrecMete"
        Me.form1Rbtn1CmbBox2CorrecMete.Size = New System.Drawing.Size(120, 25)
        Me.form1Rbtn1CmbBox2CorrecMete.TabIndex = 116
        '
        'form1lblTempHum
        '
        Me.form1lblTempHum.Location = New System.Drawing.Point(663, 43)
        Me.form1lblTempHum.Name = "form1lblTempHum"
        Me.form1lblTempHum.Size = New System.Drawing.Size(70, 17)
        Me.form1lblTempHum.TabIndex = 119
        Me.form1lblTempHum.Text = "T humeda"
        '
        'form1lblLongOna
        '
        Me.form1lblLongOna.Location = New System.Drawing.Point(663, 19)
        Me.form1lblLongOna.Name = "form1lblLongOna"
        Me.form1lblLongOna.Size = New System.Drawing.Size(70, 16)
        Me.form1lblLongOna.TabIndex = 120
        Me.form1lblLongOna.Text = "Long ona"
        '
        'form1lblHumitat
        '
        Me.form1lblHumitat.Location = New System.Drawing.Point(326, 72)
        Me.form1lblHumitat.Name = "form1lblHumitat"
        Me.form1lblHumitat.Size = New System.Drawing.Size(67, 16)
        Me.form1lblHumitat.TabIndex = 122
        Me.form1lblHumitat.Text = "Humedad:"
        '
        'form1Lbl6
        '
        Me.form1Lbl6.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl6.ForeColor = System.Drawing.Color.White
        Me.form1Lbl6.Location = New System.Drawing.Point(854, 47)
        Me.form1Lbl6.Name = "form1Lbl6"
        Me.form1Lbl6.Size = New System.Drawing.Size(32, 16)
        Me.form1Lbl6.TabIndex = 123
        Me.form1Lbl6.Text = "ºC"
        '
        'form1Lbl7
        '
        Me.form1Lbl7.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl7.ForeColor = System.Drawing.Color.White
        Me.form1Lbl7.Location = New System.Drawing.Point(854, 23)
        Me.form1Lbl7.Name = "form1Lbl7"
        Me.form1Lbl7.Size = New System.Drawing.Size(32, 16)
        Me.form1Lbl7.TabIndex = 124
        Me.form1Lbl7.Text = "µm"
        '
        'form1Lbl8
        '
        Me.form1Lbl8.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl8.ForeColor = System.Drawing.Color.White
        Me.form1Lbl8.Location = New System.Drawing.Point(517, 70)
        Me.form1Lbl8.Name = "form1Lbl8"
        Me.form1Lbl8.Size = New System.Drawing.Size(17, 16)
        Me.form1Lbl8.TabIndex = 125
        Me.form1Lbl8.Text = "%"
        '
        'form1TxtPressio
        '
        Me.form1TxtPressio.Enabled = False
        Me.form1TxtPressio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1TxtPressio.ForeColor = System.Drawing.Color.Blue
        Me.form1TxtPressio.Location = New System.Drawing.Point(399, 19)
        Me.form1TxtPressio.Name = "form1TxtPressio"
        Me.form1TxtPressio.Size = New System.Drawing.Size(112, 20)
        Me.form1TxtPressio.TabIndex = 110
        '
        'form1TxtTemp
        '
        Me.form1TxtTemp.Enabled = False
        Me.form1TxtTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1TxtTemp.ForeColor = System.Drawing.Color.Blue
        Me.form1TxtTemp.Location = New System.Drawing.Point(399, 43)
        Me.form1TxtTemp.Name = "form1TxtTemp"
        Me.form1TxtTemp.Size = New System.Drawing.Size(112, 20)
        Me.form1TxtTemp.TabIndex = 111
        '
        'form1TxtTempHum
        '
        Me.form1TxtTempHum.Enabled = False
        Me.form1TxtTempHum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1TxtTempHum.ForeColor = System.Drawing.Color.Blue
        Me.form1TxtTempHum.Location = New System.Drawing.Point(736, 43)
        Me.form1TxtTempHum.Name = "form1TxtTempHum"
        Me.form1TxtTempHum.Size = New System.Drawing.Size(112, 20)
        Me.form1TxtTempHum.TabIndex = 117
        '
        'form1TxtLongOna
        '
        Me.form1TxtLongOna.Enabled = False
        Me.form1TxtLongOna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1TxtLongOna.ForeColor = System.Drawing.Color.Blue
        Me.form1TxtLongOna.Location = New System.Drawing.Point(736, 19)
        Me.form1TxtLongOna.Name = "form1TxtLongOna"
        Me.form1TxtLongOna.Size = New System.Drawing.Size(112, 20)
        Me.form1TxtLongOna.TabIndex = 118
        '
        'form1TxtHumitat
        '
        Me.form1TxtHumitat.Enabled = False
        Me.form1TxtHumitat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1TxtHumitat.ForeColor = System.Drawing.Color.Blue
        Me.form1TxtHumitat.Location = New System.Drawing.Point(399, 68)
        Me.form1TxtHumitat.Name = "form1TxtHumitat"
        Me.form1TxtHumitat.Size = New System.Drawing.Size(112, 20)
        Me.form1TxtHumitat.TabIndex = 121
        '
        'calculaReduccion
        '
        Me.calculaReduccion.BackColor = System.Drawing.Color.Transparent
        Me.calculaReduccion.BackgroundImage = My.Resources.Resources.boto_1
        Me.calculaReduccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calculaReduccion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calculaReduccion.FlatAppearance.BorderSize = 0
        Me.calculaReduccion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calculaReduccion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calculaReduccion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calculaReduccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calculaReduccion.ForeColor = System.Drawing.Color.White
        Me.calculaReduccion.Location = New System.Drawing.Point(821, 542)
        Me.calculaReduccion.Margin = New System.Windows.Forms.Padding(4)
        Me.calculaReduccion.Name = "calculaReduccion"
        Me.calculaReduccion.Size = New System.Drawing.Size(85, 23)
        Me.calculaReduccion.TabIndex = 162
        Me.calculaReduccion.Text = "Calcular"
        Me.calculaReduccion.UseVisualStyleBackColor = False
        '
        'form1LblDadesInCoordEstX
        '
        Me.form1LblDadesInCoordEstX.Location = New System.Drawing.Point(681, 98)
        Me.form1LblDadesInCoordEstX.Name = "form1LblDadesInCoordEstX"
        Me.form1LblDadesInCoordEstX.Size = New System.Drawing.Size(80, 16)
        Me.form1LblDadesInCoordEstX.TabIndex = 161
        '
        'form1LblTit1
        '
        Me.form1LblTit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1LblTit1.Location = New System.Drawing.Point(17, 10)
        Me.form1LblTit1.Name = "form1LblTit1"
        Me.form1LblTit1.Size = New System.Drawing.Size(108, 16)
        Me.form1LblTit1.TabIndex = 128
        Me.form1LblTit1.Text = " Visual A --> B"
        '
        'txtHighPrisma
        '
        Me.txtHighPrisma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHighPrisma.Location = New System.Drawing.Point(41, 66)
        Me.txtHighPrisma.Name = "txtHighPrisma"
        Me.txtHighPrisma.Size = New System.Drawing.Size(99, 20)
        Me.txtHighPrisma.TabIndex = 92
        '
        'form1txtAngleVert
        '
        Me.form1txtAngleVert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtAngleVert.Location = New System.Drawing.Point(212, 34)
        Me.form1txtAngleVert.Name = "form1txtAngleVert"
        Me.form1txtAngleVert.Size = New System.Drawing.Size(99, 20)
        Me.form1txtAngleVert.TabIndex = 91
        '
        'form1txtHighInstru
        '
        Me.form1txtHighInstru.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtHighInstru.Location = New System.Drawing.Point(212, 66)
        Me.form1txtHighInstru.Name = "form1txtHighInstru"
        Me.form1txtHighInstru.Size = New System.Drawing.Size(99, 20)
        Me.form1txtHighInstru.TabIndex = 90
        '
        'form1txtDistGeom
        '
        Me.form1txtDistGeom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1txtDistGeom.Location = New System.Drawing.Point(41, 34)
        Me.form1txtDistGeom.Name = "form1txtDistGeom"
        Me.form1txtDistGeom.Size = New System.Drawing.Size(99, 20)
        Me.form1txtDistGeom.TabIndex = 89
        '
        'form1Lbl3
        '
        Me.form1Lbl3.BackColor = System.Drawing.Color.Transparent
        Me.form1Lbl3.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl3.ForeColor = System.Drawing.Color.White
        Me.form1Lbl3.Location = New System.Drawing.Point(312, 42)
        Me.form1Lbl3.Name = "form1Lbl3"
        Me.form1Lbl3.Size = New System.Drawing.Size(24, 16)
        Me.form1Lbl3.TabIndex = 106
        Me.form1Lbl3.Text = "gon"
        '
        'form1Lbl4
        '
        Me.form1Lbl4.BackColor = System.Drawing.Color.Transparent
        Me.form1Lbl4.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl4.ForeColor = System.Drawing.Color.White
        Me.form1Lbl4.Location = New System.Drawing.Point(144, 74)
        Me.form1Lbl4.Name = "form1Lbl4"
        Me.form1Lbl4.Size = New System.Drawing.Size(24, 23)
        Me.form1Lbl4.TabIndex = 105
        Me.form1Lbl4.Text = "m"
        '
        'form1Lbl2
        '
        Me.form1Lbl2.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl2.ForeColor = System.Drawing.Color.White
        Me.form1Lbl2.Location = New System.Drawing.Point(312, 75)
        Me.form1Lbl2.Name = "form1Lbl2"
        Me.form1Lbl2.Size = New System.Drawing.Size(16, 23)
        Me.form1Lbl2.TabIndex = 104
        Me.form1Lbl2.Text = "m"
        '
        'form1Lbl1
        '
        Me.form1Lbl1.BackColor = System.Drawing.Color.Transparent
        Me.form1Lbl1.Font = New System.Drawing.Font("Monotype Corsiva", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.form1Lbl1.ForeColor = System.Drawing.Color.White
        Me.form1Lbl1.Location = New System.Drawing.Point(142, 42)
        Me.form1Lbl1.Name = "form1Lbl1"
        Me.form1Lbl1.Size = New System.Drawing.Size(16, 23)
        Me.form1Lbl1.TabIndex = 103
        Me.form1Lbl1.Text = "m"
        '
        'form1lblHighPris
        '
        Me.form1lblHighPris.BackColor = System.Drawing.Color.Transparent
        Me.form1lblHighPris.Location = New System.Drawing.Point(25, 66)
        Me.form1lblHighPris.Name = "form1lblHighPris"
        Me.form1lblHighPris.Size = New System.Drawing.Size(16, 16)
        Me.form1lblHighPris.TabIndex = 99
        Me.form1lblHighPris.Text = "i"
        '
        'form1lblAngVert
        '
        Me.form1lblAngVert.Location = New System.Drawing.Point(188, 34)
        Me.form1lblAngVert.Name = "form1lblAngVert"
        Me.form1lblAngVert.Size = New System.Drawing.Size(24, 24)
        Me.form1lblAngVert.TabIndex = 98
        Me.form1lblAngVert.Text = "AV"
        '
        'form1lblM
        '
        Me.form1lblM.BackColor = System.Drawing.Color.Transparent
        Me.form1lblM.Location = New System.Drawing.Point(188, 66)
        Me.form1lblM.Name = "form1lblM"
        Me.form1lblM.Size = New System.Drawing.Size(16, 16)
        Me.form1lblM.TabIndex = 97
        Me.form1lblM.Text = "m"
        '
        'form1lblDistGeo
        '
        Me.form1lblDistGeo.BackColor = System.Drawing.Color.Transparent
        Me.form1lblDistGeo.Location = New System.Drawing.Point(17, 34)
        Me.form1lblDistGeo.Name = "form1lblDistGeo"
        Me.form1lblDistGeo.Size = New System.Drawing.Size(24, 23)
        Me.form1lblDistGeo.TabIndex = 96
        Me.form1lblDistGeo.Text = "Dg"
        '
        'Page2
        '
        Me.Page2.BackColor = System.Drawing.Color.SteelBlue
        Me.Page2.Controls.Add(Me.gridCoordenadas)
        Me.Page2.Controls.Add(Me.ListAyuda)
        Me.Page2.Controls.Add(Me.ayuda)
        Me.Page2.Controls.Add(Me.config)
        Me.Page2.Controls.Add(Me.GrupBox5)
        Me.Page2.Controls.Add(Me.calculaReduccionArchivo)
        Me.Page2.Controls.Add(Me.GridPunt)
        Me.Page2.Controls.Add(Me.GrupBox6)
        Me.Page2.Controls.Add(Me.progreso1)
        Me.Page2.Controls.Add(Me.Label10)
        Me.Page2.Controls.Add(Me.nomACU)
        Me.Page2.Controls.Add(Me.eligeACU)
        Me.Page2.Controls.Add(Me.GridEst)
        Me.Page2.ForeColor = System.Drawing.Color.White
        Me.Page2.Location = New System.Drawing.Point(4, 22)
        Me.Page2.Name = "Page2"
        Me.Page2.Padding = New System.Windows.Forms.Padding(3)
        Me.Page2.Size = New System.Drawing.Size(928, 581)
        Me.Page2.TabIndex = 1
        Me.Page2.Text = "Archivo"
        '
        'gridCoordenadas
        '
        Me.gridCoordenadas.AllowUserToAddRows = False
        Me.gridCoordenadas.AllowUserToDeleteRows = False
        Me.gridCoordenadas.AllowUserToResizeColumns = False
        Me.gridCoordenadas.AllowUserToResizeRows = False
        Me.gridCoordenadas.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gridCoordenadas.CausesValidation = False
        Me.gridCoordenadas.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridCoordenadas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.gridCoordenadas.ColumnHeadersHeight = 22
        Me.gridCoordenadas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.gridCoordenadas.ColumnHeadersVisible = True
        Me.gridCoordenadas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.Column39, Me.separador, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridCoordenadas.DefaultCellStyle = DataGridViewCellStyle12
        Me.gridCoordenadas.Location = New System.Drawing.Point(819, 207)
        Me.gridCoordenadas.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.gridCoordenadas.MultiSelect = False
        Me.gridCoordenadas.Name = "gridCoordenadas"
        Me.gridCoordenadas.ReadOnly = True
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gridCoordenadas.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.gridCoordenadas.RowHeadersVisible = False
        Me.gridCoordenadas.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.White
        Me.gridCoordenadas.RowsDefaultCellStyle = DataGridViewCellStyle14
        Me.gridCoordenadas.RowTemplate.Height = 18
        Me.gridCoordenadas.RowTemplate.ReadOnly = True
        Me.gridCoordenadas.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridCoordenadas.ShowCellToolTips = False
        Me.gridCoordenadas.Size = New System.Drawing.Size(313, 64)
        Me.gridCoordenadas.TabIndex = 169
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Silver
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn3.HeaderText = "Dato"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 55
        '
        'Column39
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column39.DefaultCellStyle = DataGridViewCellStyle16
        Me.Column39.HeaderText = "Coor. X"
        Me.Column39.Name = "Column39"
        Me.Column39.ReadOnly = True
        Me.Column39.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column39.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column39.Width = 85
        '
        'separador
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Blue
        Me.separador.DefaultCellStyle = DataGridViewCellStyle17
        Me.separador.HeaderText = "Coor. Y"
        Me.separador.Name = "separador"
        Me.separador.ReadOnly = True
        Me.separador.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.separador.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.separador.Width = 85
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.Blue
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn4.HeaderText = "h"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 85
        '
        'ListAyuda
        '
        Me.ListAyuda.BackColor = System.Drawing.SystemColors.Info
        Me.ListAyuda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListAyuda.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListAyuda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ListAyuda.FormattingEnabled = True
        Me.ListAyuda.ItemHeight = 15
        Me.ListAyuda.Location = New System.Drawing.Point(819, 258)
        Me.ListAyuda.Name = "ListAyuda"
        Me.ListAyuda.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListAyuda.Size = New System.Drawing.Size(317, 92)
        Me.ListAyuda.TabIndex = 171
        Me.ListAyuda.TabStop = False
        Me.ListAyuda.Visible = False
        '
        'ayuda
        '
        Me.ayuda.BackColor = System.Drawing.Color.Transparent
        Me.ayuda.BackgroundImage = My.Resources.Resources.boto_1
        Me.ayuda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ayuda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ayuda.FlatAppearance.BorderSize = 0
        Me.ayuda.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ayuda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ayuda.ForeColor = System.Drawing.Color.White
        Me.ayuda.Location = New System.Drawing.Point(598, 554)
        Me.ayuda.Margin = New System.Windows.Forms.Padding(4)
        Me.ayuda.Name = "ayuda"
        Me.ayuda.Size = New System.Drawing.Size(30, 23)
        Me.ayuda.TabIndex = 170
        Me.ayuda.Text = "?"
        Me.ayuda.UseVisualStyleBackColor = False
        '
        'config
        '
        Me.config.BackColor = System.Drawing.Color.Transparent
        Me.config.BackgroundImage = My.Resources.Resources.configura_1
        Me.config.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.config.Cursor = System.Windows.Forms.Cursors.Hand
        Me.config.FlatAppearance.BorderSize = 0
        Me.config.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.config.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.config.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.config.Location = New System.Drawing.Point(549, 551)
        Me.config.Margin = New System.Windows.Forms.Padding(4)
        Me.config.Name = "config"
        Me.config.Size = New System.Drawing.Size(31, 28)
        Me.config.TabIndex = 168
        Me.config.UseVisualStyleBackColor = False
        '
        'GrupBox5
        '
        Me.GrupBox5.Controls.Add(Me.Label30)
        Me.GrupBox5.Controls.Add(Me.txtZonaDC)
        Me.GrupBox5.Controls.Add(Me.txtProyeccionDC)
        Me.GrupBox5.Controls.Add(Me.txtPaisDC)
        Me.GrupBox5.Controls.Add(Me.Label24)
        Me.GrupBox5.Controls.Add(Me.Label25)
        Me.GrupBox5.Controls.Add(Me.Label26)
        Me.GrupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupBox5.ForeColor = System.Drawing.Color.White
        Me.GrupBox5.Location = New System.Drawing.Point(20, 42)
        Me.GrupBox5.Name = "GrupBox5"
        Me.GrupBox5.Size = New System.Drawing.Size(396, 146)
        Me.GrupBox5.TabIndex = 167
        Me.GrupBox5.TabStop = False
        Me.GrupBox5.Text = "Datos localizados en el fichero DC/JXL"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(27, 118)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(360, 13)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Ajuste los parámetros adecuados en el recuadro Geodésia. -->"
        '
        'txtZonaDC
        '
        Me.txtZonaDC.AutoSize = True
        Me.txtZonaDC.Location = New System.Drawing.Point(151, 83)
        Me.txtZonaDC.Name = "txtZonaDC"
        Me.txtZonaDC.Size = New System.Drawing.Size(27, 13)
        Me.txtZonaDC.TabIndex = 11
        Me.txtZonaDC.Text = "- - -"
        '
        'txtProyeccionDC
        '
        Me.txtProyeccionDC.AutoSize = True
        Me.txtProyeccionDC.Location = New System.Drawing.Point(151, 57)
        Me.txtProyeccionDC.Name = "txtProyeccionDC"
        Me.txtProyeccionDC.Size = New System.Drawing.Size(27, 13)
        Me.txtProyeccionDC.TabIndex = 10
        Me.txtProyeccionDC.Text = "- - -"
        '
        'txtPaisDC
        '
        Me.txtPaisDC.AutoSize = True
        Me.txtPaisDC.Location = New System.Drawing.Point(151, 31)
        Me.txtPaisDC.Name = "txtPaisDC"
        Me.txtPaisDC.Size = New System.Drawing.Size(27, 13)
        Me.txtPaisDC.TabIndex = 9
        Me.txtPaisDC.Text = "- - -"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(29, 83)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(86, 13)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Zona/Dátum :"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(29, 57)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(78, 13)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "Proyección :"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(29, 29)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(85, 13)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "Región/Pais :"
        '
        'calculaReduccionArchivo
        '
        Me.calculaReduccionArchivo.BackColor = System.Drawing.Color.Transparent
        Me.calculaReduccionArchivo.BackgroundImage = My.Resources.Resources.boto_1
        Me.calculaReduccionArchivo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calculaReduccionArchivo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calculaReduccionArchivo.FlatAppearance.BorderSize = 0
        Me.calculaReduccionArchivo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calculaReduccionArchivo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calculaReduccionArchivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calculaReduccionArchivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calculaReduccionArchivo.ForeColor = System.Drawing.Color.White
        Me.calculaReduccionArchivo.Location = New System.Drawing.Point(530, 12)
        Me.calculaReduccionArchivo.Margin = New System.Windows.Forms.Padding(4)
        Me.calculaReduccionArchivo.Name = "calculaReduccionArchivo"
        Me.calculaReduccionArchivo.Size = New System.Drawing.Size(85, 23)
        Me.calculaReduccionArchivo.TabIndex = 166
        Me.calculaReduccionArchivo.Text = "Calcular"
        Me.calculaReduccionArchivo.UseVisualStyleBackColor = False
        '
        'GridPunt
        '
        Me.GridPunt.AllowUserToAddRows = False
        Me.GridPunt.AllowUserToDeleteRows = False
        Me.GridPunt.AllowUserToResizeColumns = False
        Me.GridPunt.AllowUserToResizeRows = False
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridPunt.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.GridPunt.BackgroundColor = System.Drawing.Color.White
        Me.GridPunt.CausesValidation = False
        Me.GridPunt.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridPunt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.GridPunt.ColumnHeadersHeight = 37
        Me.GridPunt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridPunt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column33, Me.Column11, Me.DataGridViewTextBoxColumn1, Me.Column12, Me.Column13, Me.Column14, Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column25, Me.Column26, Me.Column27, Me.Column28, Me.Column15, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column34, Me.Column35, Me.Column36, Me.Column37, Me.Column29, Me.Column30, Me.Column31})
        Me.GridPunt.Location = New System.Drawing.Point(20, 367)
        Me.GridPunt.Margin = New System.Windows.Forms.Padding(4)
        Me.GridPunt.Name = "GridPunt"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridPunt.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.GridPunt.RowHeadersVisible = False
        Me.GridPunt.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridPunt.RowsDefaultCellStyle = DataGridViewCellStyle22
        Me.GridPunt.RowTemplate.Height = 18
        Me.GridPunt.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridPunt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridPunt.ShowCellToolTips = False
        Me.GridPunt.Size = New System.Drawing.Size(892, 176)
        Me.GridPunt.TabIndex = 48
        '
        'Column33
        '
        Me.Column33.Frozen = True
        Me.Column33.HeaderText = "Util"
        Me.Column33.Name = "Column33"
        Me.Column33.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column33.Width = 30
        '
        'Column11
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.Black
        Me.Column11.DefaultCellStyle = DataGridViewCellStyle23
        Me.Column11.Frozen = True
        Me.Column11.HeaderText = "Estación"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle24
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nº punto"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'Column12
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.Black
        Me.Column12.DefaultCellStyle = DataGridViewCellStyle25
        Me.Column12.HeaderText = "Código"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Width = 50
        '
        'Column13
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.Color.Black
        Me.Column13.DefaultCellStyle = DataGridViewCellStyle26
        Me.Column13.HeaderText = "i(m)"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 50
        '
        'Column14
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.Color.Black
        Me.Column14.DefaultCellStyle = DataGridViewCellStyle27
        Me.Column14.HeaderText = "m(m)"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 50
        '
        'Column16
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column16.DefaultCellStyle = DataGridViewCellStyle28
        Me.Column16.HeaderText = "cara"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column16.Width = 40
        '
        'Column17
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column17.DefaultCellStyle = DataGridViewCellStyle29
        Me.Column17.HeaderText = "AH raw"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column17.Width = 60
        '
        'Column18
        '
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column18.DefaultCellStyle = DataGridViewCellStyle30
        Me.Column18.HeaderText = "AV raw"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 60
        '
        'Column19
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column19.DefaultCellStyle = DataGridViewCellStyle31
        Me.Column19.HeaderText = "DI raw"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        Me.Column19.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column19.Width = 65
        '
        'Column25
        '
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.Color.Black
        Me.Column25.DefaultCellStyle = DataGridViewCellStyle32
        Me.Column25.HeaderText = "K refrac"
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Width = 50
        '
        'Column26
        '
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle33.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column26.DefaultCellStyle = DataGridViewCellStyle33
        Me.Column26.HeaderText = "Cor Ref"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column26.Width = 55
        '
        'Column27
        '
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column27.DefaultCellStyle = DataGridViewCellStyle34
        Me.Column27.HeaderText = "Cor Curv"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 55
        '
        'Column28
        '
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column28.DefaultCellStyle = DataGridViewCellStyle35
        Me.Column28.HeaderText = "AV"
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column28.Width = 60
        '
        'Column15
        '
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.Black
        Me.Column15.DefaultCellStyle = DataGridViewCellStyle36
        Me.Column15.HeaderText = "K prisma"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.Width = 50
        '
        'Column20
        '
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.Color.Black
        Me.Column20.DefaultCellStyle = DataGridViewCellStyle37
        Me.Column20.HeaderText = "Temp.    º Celsius"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 55
        '
        'Column21
        '
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.Color.Black
        Me.Column21.DefaultCellStyle = DataGridViewCellStyle38
        Me.Column21.HeaderText = "Presión mBars"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 50
        '
        'Column22
        '
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column22.DefaultCellStyle = DataGridViewCellStyle39
        Me.Column22.HeaderText = "ppm"
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column22.Width = 40
        '
        'Column23
        '
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column23.DefaultCellStyle = DataGridViewCellStyle40
        Me.Column23.HeaderText = "Cor Dist"
        Me.Column23.Name = "Column23"
        Me.Column23.ReadOnly = True
        Me.Column23.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 60
        '
        'Column24
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle41.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle41.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column24.DefaultCellStyle = DataGridViewCellStyle41
        Me.Column24.HeaderText = "DI"
        Me.Column24.Name = "Column24"
        Me.Column24.ReadOnly = True
        Me.Column24.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Width = 65
        '
        'Column34
        '
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle42.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column34.DefaultCellStyle = DataGridViewCellStyle42
        Me.Column34.HeaderText = "DR reduc.  Horizonte"
        Me.Column34.Name = "Column34"
        Me.Column34.ReadOnly = True
        Me.Column34.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column34.Width = 65
        '
        'Column35
        '
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle43.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle43.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle43.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle43.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column35.DefaultCellStyle = DataGridViewCellStyle43
        Me.Column35.HeaderText = "DR reduc.  Nivel Mar"
        Me.Column35.Name = "Column35"
        Me.Column35.ReadOnly = True
        Me.Column35.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column35.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column35.Width = 65
        '
        'Column36
        '
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column36.DefaultCellStyle = DataGridViewCellStyle44
        Me.Column36.HeaderText = "DR cuerda arco"
        Me.Column36.Name = "Column36"
        Me.Column36.ReadOnly = True
        Me.Column36.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column36.Width = 65
        '
        'Column37
        '
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle45.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column37.DefaultCellStyle = DataGridViewCellStyle45
        Me.Column37.HeaderText = "DR proyectada"
        Me.Column37.Name = "Column37"
        Me.Column37.ReadOnly = True
        Me.Column37.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column37.Width = 65
        '
        'Column29
        '
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle46.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column29.DefaultCellStyle = DataGridViewCellStyle46
        Me.Column29.HeaderText = "desviación AH(cc)"
        Me.Column29.Name = "Column29"
        Me.Column29.ReadOnly = True
        Me.Column29.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column29.Width = 60
        '
        'Column30
        '
        DataGridViewCellStyle47.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle47.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle47.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle47.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle47.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column30.DefaultCellStyle = DataGridViewCellStyle47
        Me.Column30.HeaderText = "desviación AV(cc)"
        Me.Column30.Name = "Column30"
        Me.Column30.ReadOnly = True
        Me.Column30.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column30.Width = 60
        '
        'Column31
        '
        DataGridViewCellStyle48.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle48.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle48.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle48.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle48.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column31.DefaultCellStyle = DataGridViewCellStyle48
        Me.Column31.HeaderText = "desviación D(mm)"
        Me.Column31.Name = "Column31"
        Me.Column31.ReadOnly = True
        Me.Column31.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column31.Width = 65
        '
        'GrupBox6
        '
        Me.GrupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GrupBox6.Controls.Add(Me.Label21)
        Me.GrupBox6.Controls.Add(Me.ComboGeoide)
        Me.GrupBox6.Controls.Add(Me.LabelDatum)
        Me.GrupBox6.Controls.Add(Me.Label22)
        Me.GrupBox6.Controls.Add(Me.Label23)
        Me.GrupBox6.Controls.Add(Me.ComboDatum)
        Me.GrupBox6.Controls.Add(Me.ComboProyec)
        Me.GrupBox6.Controls.Add(Me.ComboPais)
        Me.GrupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupBox6.ForeColor = System.Drawing.Color.White
        Me.GrupBox6.Location = New System.Drawing.Point(435, 42)
        Me.GrupBox6.Name = "GrupBox6"
        Me.GrupBox6.Size = New System.Drawing.Size(477, 146)
        Me.GrupBox6.TabIndex = 165
        Me.GrupBox6.TabStop = False
        Me.GrupBox6.Text = "  Geodésia  "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(36, 110)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(55, 13)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Geoide :"
        '
        'ComboGeoide
        '
        Me.ComboGeoide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGeoide.Enabled = False
        Me.ComboGeoide.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboGeoide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGeoide.FormattingEnabled = True
        Me.ComboGeoide.Location = New System.Drawing.Point(143, 107)
        Me.ComboGeoide.Name = "ComboGeoide"
        Me.ComboGeoide.Size = New System.Drawing.Size(304, 21)
        Me.ComboGeoide.TabIndex = 6
        '
        'LabelDatum
        '
        Me.LabelDatum.AutoSize = True
        Me.LabelDatum.Location = New System.Drawing.Point(36, 83)
        Me.LabelDatum.Name = "LabelDatum"
        Me.LabelDatum.Size = New System.Drawing.Size(86, 13)
        Me.LabelDatum.TabIndex = 5
        Me.LabelDatum.Text = "Zona/Dátum :"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(36, 57)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(78, 13)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Proyección :"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(36, 29)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(85, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Región/Pais :"
        '
        'ComboDatum
        '
        Me.ComboDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatum.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDatum.FormattingEnabled = True
        Me.ComboDatum.Location = New System.Drawing.Point(143, 80)
        Me.ComboDatum.Name = "ComboDatum"
        Me.ComboDatum.Size = New System.Drawing.Size(304, 21)
        Me.ComboDatum.Sorted = True
        Me.ComboDatum.TabIndex = 2
        '
        'ComboProyec
        '
        Me.ComboProyec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProyec.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboProyec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboProyec.FormattingEnabled = True
        Me.ComboProyec.Location = New System.Drawing.Point(143, 53)
        Me.ComboProyec.Name = "ComboProyec"
        Me.ComboProyec.Size = New System.Drawing.Size(304, 21)
        Me.ComboProyec.TabIndex = 1
        '
        'ComboPais
        '
        Me.ComboPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPais.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboPais.FormattingEnabled = True
        Me.ComboPais.Location = New System.Drawing.Point(143, 26)
        Me.ComboPais.Name = "ComboPais"
        Me.ComboPais.Size = New System.Drawing.Size(304, 21)
        Me.ComboPais.TabIndex = 0
        '
        'progreso1
        '
        Me.progreso1.Location = New System.Drawing.Point(20, 556)
        Me.progreso1.Margin = New System.Windows.Forms.Padding(4)
        Me.progreso1.Name = "progreso1"
        Me.progreso1.Size = New System.Drawing.Size(347, 17)
        Me.progreso1.TabIndex = 164
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(23, 11)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 13)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Fichero DC/JXL :"
        '
        'nomACU
        '
        Me.nomACU.AutoEllipsis = True
        Me.nomACU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomACU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomACU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomACU.ForeColor = System.Drawing.Color.Blue
        Me.nomACU.Location = New System.Drawing.Point(129, 10)
        Me.nomACU.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomACU.Name = "nomACU"
        Me.nomACU.Size = New System.Drawing.Size(307, 22)
        Me.nomACU.TabIndex = 50
        '
        'eligeACU
        '
        Me.eligeACU.BackColor = System.Drawing.Color.Transparent
        Me.eligeACU.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligeACU.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeACU.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeACU.FlatAppearance.BorderSize = 0
        Me.eligeACU.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeACU.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeACU.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeACU.Location = New System.Drawing.Point(443, 10)
        Me.eligeACU.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeACU.Name = "eligeACU"
        Me.eligeACU.Size = New System.Drawing.Size(32, 25)
        Me.eligeACU.TabIndex = 49
        Me.eligeACU.UseVisualStyleBackColor = False
        '
        'GridEst
        '
        Me.GridEst.AllowUserToAddRows = False
        Me.GridEst.AllowUserToDeleteRows = False
        Me.GridEst.AllowUserToResizeColumns = False
        Me.GridEst.AllowUserToResizeRows = False
        Me.GridEst.BackgroundColor = System.Drawing.Color.White
        Me.GridEst.CausesValidation = False
        Me.GridEst.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle49.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle49.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle49.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle49.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle49.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle49.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridEst.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle49
        Me.GridEst.ColumnHeadersHeight = 37
        Me.GridEst.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridEst.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column32, Me.Column2, Me.Column3, Me.Column6, Me.Column8, Me.Column9, Me.Column7, Me.Column10, Me.Column38, Me.Column4, Me.Column5})
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle50.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle50.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle50.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle50.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle50.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridEst.DefaultCellStyle = DataGridViewCellStyle50
        Me.GridEst.Location = New System.Drawing.Point(20, 200)
        Me.GridEst.Margin = New System.Windows.Forms.Padding(4)
        Me.GridEst.MultiSelect = False
        Me.GridEst.Name = "GridEst"
        Me.GridEst.ReadOnly = True
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle51.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle51.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle51.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle51.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle51.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridEst.RowHeadersDefaultCellStyle = DataGridViewCellStyle51
        Me.GridEst.RowHeadersVisible = False
        Me.GridEst.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridEst.RowTemplate.Height = 18
        Me.GridEst.RowTemplate.ReadOnly = True
        Me.GridEst.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridEst.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridEst.ShowCellToolTips = False
        Me.GridEst.Size = New System.Drawing.Size(724, 152)
        Me.GridEst.TabIndex = 47
        '
        'Column1
        '
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle52.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle52.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle52.SelectionForeColor = System.Drawing.Color.Black
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle52
        Me.Column1.HeaderText = "Estación"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 60
        '
        'Column32
        '
        DataGridViewCellStyle53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle53.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle53.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle53.SelectionForeColor = System.Drawing.Color.Black
        Me.Column32.DefaultCellStyle = DataGridViewCellStyle53
        Me.Column32.HeaderText = "Nº punto"
        Me.Column32.Name = "Column32"
        Me.Column32.ReadOnly = True
        Me.Column32.Width = 60
        '
        'Column2
        '
        DataGridViewCellStyle54.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle54.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle54.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle54.SelectionForeColor = System.Drawing.Color.Black
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle54
        Me.Column2.HeaderText = "Código"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 50
        '
        'Column3
        '
        DataGridViewCellStyle55.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle55.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle55.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle55.SelectionForeColor = System.Drawing.Color.Black
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle55
        Me.Column3.HeaderText = "i(m)"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 50
        '
        'Column6
        '
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle56.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle56.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle56.SelectionForeColor = System.Drawing.Color.Black
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle56
        Me.Column6.HeaderText = "m(m)"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 50
        '
        'Column8
        '
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle57.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle57.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle57.SelectionForeColor = System.Drawing.Color.Black
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle57
        Me.Column8.HeaderText = "AH "
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 60
        '
        'Column9
        '
        DataGridViewCellStyle58.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle58.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle58.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle58.SelectionForeColor = System.Drawing.Color.Black
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle58
        Me.Column9.HeaderText = "AV"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 60
        '
        'Column7
        '
        DataGridViewCellStyle59.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle59.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle59.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle59.SelectionForeColor = System.Drawing.Color.Black
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle59
        Me.Column7.HeaderText = "DI"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 60
        '
        'Column10
        '
        DataGridViewCellStyle60.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle60.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle60.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle60.SelectionForeColor = System.Drawing.Color.Black
        Me.Column10.DefaultCellStyle = DataGridViewCellStyle60
        Me.Column10.HeaderText = "DR "
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 60
        '
        'Column38
        '
        DataGridViewCellStyle61.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle61.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle61.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle61.SelectionForeColor = System.Drawing.Color.Black
        Me.Column38.DefaultCellStyle = DataGridViewCellStyle61
        Me.Column38.HeaderText = "DR Elipsoide"
        Me.Column38.Name = "Column38"
        Me.Column38.ReadOnly = True
        Me.Column38.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column38.Width = 60
        '
        'Column4
        '
        DataGridViewCellStyle62.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle62.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle62.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle62.SelectionForeColor = System.Drawing.Color.Black
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle62
        Me.Column4.HeaderText = "K anamorfosis"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 70
        '
        'Column5
        '
        DataGridViewCellStyle63.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle63.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle63.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle63.SelectionForeColor = System.Drawing.Color.Black
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle63
        Me.Column5.HeaderText = "DR Proyección"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 60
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
        Me.salir.Location = New System.Drawing.Point(486, 428)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 33
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuevoValor, Me.ToolStripSeparator1, Me.SoloEste, Me.TodosLosPuntos, Me.TodosLosPuntosColumna, Me.PuntosSeleccionados, Me.ToolStripSeparator2, Me.Coordenadas})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(321, 151)
        '
        'NuevoValor
        '
        Me.NuevoValor.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NuevoValor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NuevoValor.ForeColor = System.Drawing.Color.Blue
        Me.NuevoValor.HideSelection = False
        Me.NuevoValor.Name = "NuevoValor"
        Me.NuevoValor.Size = New System.Drawing.Size(100, 23)
        Me.NuevoValor.ToolTipText = "Nuevo valor"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(317, 6)
        '
        'SoloEste
        '
        Me.SoloEste.Name = "SoloEste"
        Me.SoloEste.Size = New System.Drawing.Size(320, 22)
        Me.SoloEste.Text = "Modificar tan solo este punto"
        '
        'TodosLosPuntos
        '
        Me.TodosLosPuntos.Name = "TodosLosPuntos"
        Me.TodosLosPuntos.Size = New System.Drawing.Size(320, 22)
        Me.TodosLosPuntos.Text = "Modificar todos los puntos con el mismo valor"
        '
        'TodosLosPuntosColumna
        '
        Me.TodosLosPuntosColumna.Name = "TodosLosPuntosColumna"
        Me.TodosLosPuntosColumna.Size = New System.Drawing.Size(320, 22)
        Me.TodosLosPuntosColumna.Text = "Modificar todos los puntos de esta columna"
        '
        'PuntosSeleccionados
        '
        Me.PuntosSeleccionados.Name = "PuntosSeleccionados"
        Me.PuntosSeleccionados.Size = New System.Drawing.Size(320, 22)
        Me.PuntosSeleccionados.Text = "Modificar los puntos seleccionados"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(317, 6)
        '
        'Coordenadas
        '
        Me.Coordenadas.Name = "Coordenadas"
        Me.Coordenadas.Size = New System.Drawing.Size(320, 22)
        Me.Coordenadas.Text = "Ver coordenadas Estación - Punto"
        '
        'FormCalTop
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1566, 661)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GrupDistaAcimut)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.salir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(605, 485)
        Me.Name = "FormCalTop"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculadora Topográfica"
        Me.GrupDistaAcimut.ResumeLayout(False)
        Me.GrupDistaAcimut.PerformLayout()
        CType(Me.decicota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.decigeo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deciredu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Page1.ResumeLayout(False)
        Me.Page1.PerformLayout()
        CType(Me.GridResultados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupBox4.ResumeLayout(False)
        Me.GrupBox4.PerformLayout()
        Me.GrupBox3.ResumeLayout(False)
        Me.GrupBox3.PerformLayout()
        Me.Page2.ResumeLayout(False)
        Me.Page2.PerformLayout()
        CType(Me.gridCoordenadas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupBox5.ResumeLayout(False)
        Me.GrupBox5.PerformLayout()
        CType(Me.GridPunt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupBox6.ResumeLayout(False)
        Me.GrupBox6.PerformLayout()
        CType(Me.GridEst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu1.ResumeLayout(False)
        Me.ContextMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
