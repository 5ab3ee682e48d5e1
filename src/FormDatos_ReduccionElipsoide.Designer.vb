<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDatos_ReduccionElipsoide
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrupCoorIniFin = New System.Windows.Forms.GroupBox()
        Me.formDadesIn1BtnCancelar = New System.Windows.Forms.Button()
        Me.formDadesIn1LblCoordEstHemisferi = New System.Windows.Forms.Label()
        Me.formDadesIn1BtnAceptar = New System.Windows.Forms.Button()
        Me.formDadesIn1LblCoordEstFus = New System.Windows.Forms.Label()
        Me.formDadesIn1CmbBoxEmisferi = New System.Windows.Forms.ComboBox()
        Me.formDadesIn1CmbBoxFus = New System.Windows.Forms.ComboBox()
        Me.formDadesIn1GrBoxCoordPrisAlzada = New System.Windows.Forms.GroupBox()
        Me.formDadesIn1RBtnCoordPrisAlzadaElip = New System.Windows.Forms.RadioButton()
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt = New System.Windows.Forms.RadioButton()
        Me.formDadesIn1GrBoxCoordEstAlzada = New System.Windows.Forms.GroupBox()
        Me.formDadesIn1RBtnCoordEstAlzadaElip = New System.Windows.Forms.RadioButton()
        Me.formDadesIn1RBtnCoordEstAlzadaOrt = New System.Windows.Forms.RadioButton()
        Me.formDadesIn1Lbl8 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl9 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl10 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl7 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl6 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl5 = New System.Windows.Forms.Label()
        Me.formDadesIn1LblCoordPrisY = New System.Windows.Forms.Label()
        Me.formDadesIn1LblCoordPrisX = New System.Windows.Forms.Label()
        Me.formDadesIn1Lb4 = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl3 = New System.Windows.Forms.Label()
        Me.formDadesIn1LblCoordEstY = New System.Windows.Forms.Label()
        Me.formDadesIn1LblCoordEstX = New System.Windows.Forms.Label()
        Me.formDadesIn1Lbl2 = New System.Windows.Forms.Label()
        Me.formDadesIn1TxtCoordPrisAlzada = New System.Windows.Forms.TextBox()
        Me.formDadesIn1TxtCoordPrisY = New System.Windows.Forms.TextBox()
        Me.formDadesIn1TxtCoordPrisX = New System.Windows.Forms.TextBox()
        Me.formDadesIn1Lbl1 = New System.Windows.Forms.Label()
        Me.formDadesIn1TxtCoordEstAlzada = New System.Windows.Forms.TextBox()
        Me.formDadesIn1TxtCoordEstY = New System.Windows.Forms.TextBox()
        Me.formDadesIn1TxtCoordEstX = New System.Windows.Forms.TextBox()
        Me.GrupCoorIniFin.SuspendLayout()
        Me.formDadesIn1GrBoxCoordPrisAlzada.SuspendLayout()
        Me.formDadesIn1GrBoxCoordEstAlzada.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrupCoorIniFin
        '
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1BtnCancelar)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordEstHemisferi)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1BtnAceptar)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordEstFus)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1CmbBoxEmisferi)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1CmbBoxFus)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1GrBoxCoordPrisAlzada)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1GrBoxCoordEstAlzada)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl8)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl9)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl10)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl7)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl6)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl5)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordPrisY)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordPrisX)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lb4)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl3)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordEstY)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1LblCoordEstX)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl2)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordPrisAlzada)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordPrisY)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordPrisX)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1Lbl1)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordEstAlzada)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordEstY)
        Me.GrupCoorIniFin.Controls.Add(Me.formDadesIn1TxtCoordEstX)
        Me.GrupCoorIniFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupCoorIniFin.ForeColor = System.Drawing.Color.White
        Me.GrupCoorIniFin.Location = New System.Drawing.Point(24, 24)
        Me.GrupCoorIniFin.Name = "GrupCoorIniFin"
        Me.GrupCoorIniFin.Size = New System.Drawing.Size(637, 283)
        Me.GrupCoorIniFin.TabIndex = 0
        Me.GrupCoorIniFin.TabStop = False
        Me.GrupCoorIniFin.Text = "Coordenadas Iniciales y Finales (UTM)"
        '
        'formDadesIn1BtnCancelar
        '
        Me.formDadesIn1BtnCancelar.BackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnCancelar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.formDadesIn1BtnCancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.formDadesIn1BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.formDadesIn1BtnCancelar.FlatAppearance.BorderSize = 0
        Me.formDadesIn1BtnCancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnCancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.formDadesIn1BtnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1BtnCancelar.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1BtnCancelar.Location = New System.Drawing.Point(519, 243)
        Me.formDadesIn1BtnCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.formDadesIn1BtnCancelar.Name = "formDadesIn1BtnCancelar"
        Me.formDadesIn1BtnCancelar.Size = New System.Drawing.Size(85, 23)
        Me.formDadesIn1BtnCancelar.TabIndex = 56
        Me.formDadesIn1BtnCancelar.Text = "Cancelar"
        Me.formDadesIn1BtnCancelar.UseVisualStyleBackColor = False
        '
        'formDadesIn1LblCoordEstHemisferi
        '
        Me.formDadesIn1LblCoordEstHemisferi.Location = New System.Drawing.Point(333, 115)
        Me.formDadesIn1LblCoordEstHemisferi.Name = "formDadesIn1LblCoordEstHemisferi"
        Me.formDadesIn1LblCoordEstHemisferi.Size = New System.Drawing.Size(56, 16)
        Me.formDadesIn1LblCoordEstHemisferi.TabIndex = 60
        Me.formDadesIn1LblCoordEstHemisferi.Text = "Hemisferi"
        '
        'formDadesIn1BtnAceptar
        '
        Me.formDadesIn1BtnAceptar.BackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnAceptar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.formDadesIn1BtnAceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.formDadesIn1BtnAceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.formDadesIn1BtnAceptar.FlatAppearance.BorderSize = 0
        Me.formDadesIn1BtnAceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnAceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.formDadesIn1BtnAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.formDadesIn1BtnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1BtnAceptar.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1BtnAceptar.Location = New System.Drawing.Point(415, 243)
        Me.formDadesIn1BtnAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.formDadesIn1BtnAceptar.Name = "formDadesIn1BtnAceptar"
        Me.formDadesIn1BtnAceptar.Size = New System.Drawing.Size(85, 23)
        Me.formDadesIn1BtnAceptar.TabIndex = 55
        Me.formDadesIn1BtnAceptar.Text = "Aceptar"
        Me.formDadesIn1BtnAceptar.UseVisualStyleBackColor = False
        '
        'formDadesIn1LblCoordEstFus
        '
        Me.formDadesIn1LblCoordEstFus.Location = New System.Drawing.Point(333, 83)
        Me.formDadesIn1LblCoordEstFus.Name = "formDadesIn1LblCoordEstFus"
        Me.formDadesIn1LblCoordEstFus.Size = New System.Drawing.Size(40, 16)
        Me.formDadesIn1LblCoordEstFus.TabIndex = 59
        Me.formDadesIn1LblCoordEstFus.Text = "Fus"
        '
        'formDadesIn1CmbBoxEmisferi
        '
        Me.formDadesIn1CmbBoxEmisferi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1CmbBoxEmisferi.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1CmbBoxEmisferi.Items.AddRange(New Object() {"N", "S"})
        Me.formDadesIn1CmbBoxEmisferi.Location = New System.Drawing.Point(389, 115)
        Me.formDadesIn1CmbBoxEmisferi.Name = "formDadesIn1CmbBoxEmisferi"
        Me.formDadesIn1CmbBoxEmisferi.Size = New System.Drawing.Size(48, 21)
        Me.formDadesIn1CmbBoxEmisferi.TabIndex = 58
        Me.formDadesIn1CmbBoxEmisferi.Text = "N"
        '
        'formDadesIn1CmbBoxFus
        '
        Me.formDadesIn1CmbBoxFus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1CmbBoxFus.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1CmbBoxFus.Location = New System.Drawing.Point(389, 80)
        Me.formDadesIn1CmbBoxFus.Name = "formDadesIn1CmbBoxFus"
        Me.formDadesIn1CmbBoxFus.Size = New System.Drawing.Size(48, 21)
        Me.formDadesIn1CmbBoxFus.TabIndex = 57
        '
        'formDadesIn1GrBoxCoordPrisAlzada
        '
        Me.formDadesIn1GrBoxCoordPrisAlzada.Controls.Add(Me.formDadesIn1RBtnCoordPrisAlzadaElip)
        Me.formDadesIn1GrBoxCoordPrisAlzada.Controls.Add(Me.formDadesIn1RBtnCoordPrisAlzadaOrt)
        Me.formDadesIn1GrBoxCoordPrisAlzada.Location = New System.Drawing.Point(336, 147)
        Me.formDadesIn1GrBoxCoordPrisAlzada.Name = "formDadesIn1GrBoxCoordPrisAlzada"
        Me.formDadesIn1GrBoxCoordPrisAlzada.Size = New System.Drawing.Size(158, 64)
        Me.formDadesIn1GrBoxCoordPrisAlzada.TabIndex = 56
        Me.formDadesIn1GrBoxCoordPrisAlzada.TabStop = False
        '
        'formDadesIn1RBtnCoordPrisAlzadaElip
        '
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.Checked = True
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.Location = New System.Drawing.Point(8, 16)
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.Name = "formDadesIn1RBtnCoordPrisAlzadaElip"
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.Size = New System.Drawing.Size(144, 16)
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.TabIndex = 11
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.TabStop = True
        Me.formDadesIn1RBtnCoordPrisAlzadaElip.Text = "Alçada Elipsoidal"
        '
        'formDadesIn1RBtnCoordPrisAlzadaOrt
        '
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt.Location = New System.Drawing.Point(8, 40)
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt.Name = "formDadesIn1RBtnCoordPrisAlzadaOrt"
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt.Size = New System.Drawing.Size(144, 16)
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt.TabIndex = 12
        Me.formDadesIn1RBtnCoordPrisAlzadaOrt.Text = "Alçada Ortométrica"
        '
        'formDadesIn1GrBoxCoordEstAlzada
        '
        Me.formDadesIn1GrBoxCoordEstAlzada.Controls.Add(Me.formDadesIn1RBtnCoordEstAlzadaElip)
        Me.formDadesIn1GrBoxCoordEstAlzada.Controls.Add(Me.formDadesIn1RBtnCoordEstAlzadaOrt)
        Me.formDadesIn1GrBoxCoordEstAlzada.Location = New System.Drawing.Point(21, 147)
        Me.formDadesIn1GrBoxCoordEstAlzada.Name = "formDadesIn1GrBoxCoordEstAlzada"
        Me.formDadesIn1GrBoxCoordEstAlzada.Size = New System.Drawing.Size(158, 64)
        Me.formDadesIn1GrBoxCoordEstAlzada.TabIndex = 55
        Me.formDadesIn1GrBoxCoordEstAlzada.TabStop = False
        '
        'formDadesIn1RBtnCoordEstAlzadaElip
        '
        Me.formDadesIn1RBtnCoordEstAlzadaElip.Checked = True
        Me.formDadesIn1RBtnCoordEstAlzadaElip.Location = New System.Drawing.Point(8, 16)
        Me.formDadesIn1RBtnCoordEstAlzadaElip.Name = "formDadesIn1RBtnCoordEstAlzadaElip"
        Me.formDadesIn1RBtnCoordEstAlzadaElip.Size = New System.Drawing.Size(140, 16)
        Me.formDadesIn1RBtnCoordEstAlzadaElip.TabIndex = 11
        Me.formDadesIn1RBtnCoordEstAlzadaElip.TabStop = True
        Me.formDadesIn1RBtnCoordEstAlzadaElip.Text = "Alçada Elipsoidal"
        '
        'formDadesIn1RBtnCoordEstAlzadaOrt
        '
        Me.formDadesIn1RBtnCoordEstAlzadaOrt.Location = New System.Drawing.Point(8, 40)
        Me.formDadesIn1RBtnCoordEstAlzadaOrt.Name = "formDadesIn1RBtnCoordEstAlzadaOrt"
        Me.formDadesIn1RBtnCoordEstAlzadaOrt.Size = New System.Drawing.Size(140, 16)
        Me.formDadesIn1RBtnCoordEstAlzadaOrt.TabIndex = 12
        Me.formDadesIn1RBtnCoordEstAlzadaOrt.Text = "Alçada Ortométrica"
        '
        'formDadesIn1Lbl8
        '
        Me.formDadesIn1Lbl8.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl8.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl8.Location = New System.Drawing.Point(604, 83)
        Me.formDadesIn1Lbl8.Name = "formDadesIn1Lbl8"
        Me.formDadesIn1Lbl8.Size = New System.Drawing.Size(23, 23)
        Me.formDadesIn1Lbl8.TabIndex = 52
        Me.formDadesIn1Lbl8.Text = "m"
        '
        'formDadesIn1Lbl9
        '
        Me.formDadesIn1Lbl9.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl9.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl9.Location = New System.Drawing.Point(604, 115)
        Me.formDadesIn1Lbl9.Name = "formDadesIn1Lbl9"
        Me.formDadesIn1Lbl9.Size = New System.Drawing.Size(23, 23)
        Me.formDadesIn1Lbl9.TabIndex = 51
        Me.formDadesIn1Lbl9.Text = "m"
        '
        'formDadesIn1Lbl10
        '
        Me.formDadesIn1Lbl10.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl10.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl10.Location = New System.Drawing.Point(604, 171)
        Me.formDadesIn1Lbl10.Name = "formDadesIn1Lbl10"
        Me.formDadesIn1Lbl10.Size = New System.Drawing.Size(23, 23)
        Me.formDadesIn1Lbl10.TabIndex = 50
        Me.formDadesIn1Lbl10.Text = "m"
        '
        'formDadesIn1Lbl7
        '
        Me.formDadesIn1Lbl7.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl7.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl7.Location = New System.Drawing.Point(289, 171)
        Me.formDadesIn1Lbl7.Name = "formDadesIn1Lbl7"
        Me.formDadesIn1Lbl7.Size = New System.Drawing.Size(32, 23)
        Me.formDadesIn1Lbl7.TabIndex = 49
        Me.formDadesIn1Lbl7.Text = "m"
        '
        'formDadesIn1Lbl6
        '
        Me.formDadesIn1Lbl6.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl6.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl6.Location = New System.Drawing.Point(289, 115)
        Me.formDadesIn1Lbl6.Name = "formDadesIn1Lbl6"
        Me.formDadesIn1Lbl6.Size = New System.Drawing.Size(32, 23)
        Me.formDadesIn1Lbl6.TabIndex = 48
        Me.formDadesIn1Lbl6.Text = "m"
        '
        'formDadesIn1Lbl5
        '
        Me.formDadesIn1Lbl5.Font = New System.Drawing.Font("Monotype Corsiva", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl5.ForeColor = System.Drawing.Color.White
        Me.formDadesIn1Lbl5.Location = New System.Drawing.Point(289, 83)
        Me.formDadesIn1Lbl5.Name = "formDadesIn1Lbl5"
        Me.formDadesIn1Lbl5.Size = New System.Drawing.Size(32, 23)
        Me.formDadesIn1Lbl5.TabIndex = 47
        Me.formDadesIn1Lbl5.Text = "m"
        '
        'formDadesIn1LblCoordPrisY
        '
        Me.formDadesIn1LblCoordPrisY.Location = New System.Drawing.Point(477, 115)
        Me.formDadesIn1LblCoordPrisY.Name = "formDadesIn1LblCoordPrisY"
        Me.formDadesIn1LblCoordPrisY.Size = New System.Drawing.Size(16, 16)
        Me.formDadesIn1LblCoordPrisY.TabIndex = 46
        Me.formDadesIn1LblCoordPrisY.Text = "Y"
        '
        'formDadesIn1LblCoordPrisX
        '
        Me.formDadesIn1LblCoordPrisX.Location = New System.Drawing.Point(477, 83)
        Me.formDadesIn1LblCoordPrisX.Name = "formDadesIn1LblCoordPrisX"
        Me.formDadesIn1LblCoordPrisX.Size = New System.Drawing.Size(16, 16)
        Me.formDadesIn1LblCoordPrisX.TabIndex = 45
        Me.formDadesIn1LblCoordPrisX.Text = "X"
        '
        'formDadesIn1Lb4
        '
        Me.formDadesIn1Lb4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lb4.Location = New System.Drawing.Point(476, 43)
        Me.formDadesIn1Lb4.Name = "formDadesIn1Lb4"
        Me.formDadesIn1Lb4.Size = New System.Drawing.Size(136, 32)
        Me.formDadesIn1Lb4.TabIndex = 44
        Me.formDadesIn1Lb4.Text = "UTM"
        Me.formDadesIn1Lb4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'formDadesIn1Lbl3
        '
        Me.formDadesIn1Lbl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl3.Location = New System.Drawing.Point(161, 43)
        Me.formDadesIn1Lbl3.Name = "formDadesIn1Lbl3"
        Me.formDadesIn1Lbl3.Size = New System.Drawing.Size(136, 32)
        Me.formDadesIn1Lbl3.TabIndex = 43
        Me.formDadesIn1Lbl3.Text = "UTM"
        Me.formDadesIn1Lbl3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'formDadesIn1LblCoordEstY
        '
        Me.formDadesIn1LblCoordEstY.Location = New System.Drawing.Point(161, 115)
        Me.formDadesIn1LblCoordEstY.Name = "formDadesIn1LblCoordEstY"
        Me.formDadesIn1LblCoordEstY.Size = New System.Drawing.Size(16, 16)
        Me.formDadesIn1LblCoordEstY.TabIndex = 42
        Me.formDadesIn1LblCoordEstY.Text = "Y"
        '
        'formDadesIn1LblCoordEstX
        '
        Me.formDadesIn1LblCoordEstX.Location = New System.Drawing.Point(161, 83)
        Me.formDadesIn1LblCoordEstX.Name = "formDadesIn1LblCoordEstX"
        Me.formDadesIn1LblCoordEstX.Size = New System.Drawing.Size(16, 16)
        Me.formDadesIn1LblCoordEstX.TabIndex = 41
        Me.formDadesIn1LblCoordEstX.Text = "X"
        '
        'formDadesIn1Lbl2
        '
        Me.formDadesIn1Lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl2.Location = New System.Drawing.Point(457, 27)
        Me.formDadesIn1Lbl2.Name = "formDadesIn1Lbl2"
        Me.formDadesIn1Lbl2.Size = New System.Drawing.Size(176, 16)
        Me.formDadesIn1Lbl2.TabIndex = 40
        Me.formDadesIn1Lbl2.Text = "Coordenades Prisma"
        Me.formDadesIn1Lbl2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'formDadesIn1TxtCoordPrisAlzada
        '
        Me.formDadesIn1TxtCoordPrisAlzada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordPrisAlzada.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordPrisAlzada.Location = New System.Drawing.Point(500, 171)
        Me.formDadesIn1TxtCoordPrisAlzada.Name = "formDadesIn1TxtCoordPrisAlzada"
        Me.formDadesIn1TxtCoordPrisAlzada.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordPrisAlzada.TabIndex = 39
        '
        'formDadesIn1TxtCoordPrisY
        '
        Me.formDadesIn1TxtCoordPrisY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordPrisY.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordPrisY.Location = New System.Drawing.Point(500, 115)
        Me.formDadesIn1TxtCoordPrisY.Name = "formDadesIn1TxtCoordPrisY"
        Me.formDadesIn1TxtCoordPrisY.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordPrisY.TabIndex = 38
        '
        'formDadesIn1TxtCoordPrisX
        '
        Me.formDadesIn1TxtCoordPrisX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordPrisX.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordPrisX.Location = New System.Drawing.Point(500, 83)
        Me.formDadesIn1TxtCoordPrisX.Name = "formDadesIn1TxtCoordPrisX"
        Me.formDadesIn1TxtCoordPrisX.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordPrisX.TabIndex = 37
        '
        'formDadesIn1Lbl1
        '
        Me.formDadesIn1Lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1Lbl1.Location = New System.Drawing.Point(143, 27)
        Me.formDadesIn1Lbl1.Name = "formDadesIn1Lbl1"
        Me.formDadesIn1Lbl1.Size = New System.Drawing.Size(178, 16)
        Me.formDadesIn1Lbl1.TabIndex = 36
        Me.formDadesIn1Lbl1.Text = "Coordenades Estació"
        Me.formDadesIn1Lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'formDadesIn1TxtCoordEstAlzada
        '
        Me.formDadesIn1TxtCoordEstAlzada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordEstAlzada.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordEstAlzada.Location = New System.Drawing.Point(185, 171)
        Me.formDadesIn1TxtCoordEstAlzada.Name = "formDadesIn1TxtCoordEstAlzada"
        Me.formDadesIn1TxtCoordEstAlzada.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordEstAlzada.TabIndex = 35
        '
        'formDadesIn1TxtCoordEstY
        '
        Me.formDadesIn1TxtCoordEstY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordEstY.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordEstY.Location = New System.Drawing.Point(185, 115)
        Me.formDadesIn1TxtCoordEstY.Name = "formDadesIn1TxtCoordEstY"
        Me.formDadesIn1TxtCoordEstY.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordEstY.TabIndex = 34
        '
        'formDadesIn1TxtCoordEstX
        '
        Me.formDadesIn1TxtCoordEstX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formDadesIn1TxtCoordEstX.ForeColor = System.Drawing.Color.Blue
        Me.formDadesIn1TxtCoordEstX.Location = New System.Drawing.Point(185, 83)
        Me.formDadesIn1TxtCoordEstX.Name = "formDadesIn1TxtCoordEstX"
        Me.formDadesIn1TxtCoordEstX.Size = New System.Drawing.Size(104, 20)
        Me.formDadesIn1TxtCoordEstX.TabIndex = 33
        '
        'FormDatos_ReduccionElipsoide
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(686, 319)
        Me.Controls.Add(Me.GrupCoorIniFin)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormDatos_ReduccionElipsoide"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Introducción Datos"
        Me.GrupCoorIniFin.ResumeLayout(False)
        Me.GrupCoorIniFin.PerformLayout()
        Me.formDadesIn1GrBoxCoordPrisAlzada.ResumeLayout(False)
        Me.formDadesIn1GrBoxCoordEstAlzada.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrupCoorIniFin As System.Windows.Forms.GroupBox
    Friend WithEvents formDadesIn1LblCoordEstHemisferi As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1LblCoordEstFus As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1CmbBoxEmisferi As System.Windows.Forms.ComboBox
    Friend WithEvents formDadesIn1CmbBoxFus As System.Windows.Forms.ComboBox
    Friend WithEvents formDadesIn1GrBoxCoordPrisAlzada As System.Windows.Forms.GroupBox
    Friend WithEvents formDadesIn1RBtnCoordPrisAlzadaElip As System.Windows.Forms.RadioButton
    Friend WithEvents formDadesIn1RBtnCoordPrisAlzadaOrt As System.Windows.Forms.RadioButton
    Friend WithEvents formDadesIn1GrBoxCoordEstAlzada As System.Windows.Forms.GroupBox
    Friend WithEvents formDadesIn1RBtnCoordEstAlzadaElip As System.Windows.Forms.RadioButton
    Friend WithEvents formDadesIn1RBtnCoordEstAlzadaOrt As System.Windows.Forms.RadioButton
    Friend WithEvents formDadesIn1Lbl8 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl9 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl10 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl7 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl6 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl5 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1LblCoordPrisY As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1LblCoordPrisX As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lb4 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl3 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1LblCoordEstY As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1LblCoordEstX As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1Lbl2 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1TxtCoordPrisAlzada As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1TxtCoordPrisY As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1TxtCoordPrisX As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1Lbl1 As System.Windows.Forms.Label
    Friend WithEvents formDadesIn1TxtCoordEstAlzada As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1TxtCoordEstY As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1TxtCoordEstX As System.Windows.Forms.TextBox
    Friend WithEvents formDadesIn1BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents formDadesIn1BtnCancelar As System.Windows.Forms.Button
End Class
