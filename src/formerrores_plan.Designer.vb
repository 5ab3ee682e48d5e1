<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formerrores_plan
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
        Me.textxori = New System.Windows.Forms.Label()
        Me.textyori = New System.Windows.Forms.Label()
        Me.textxcal = New System.Windows.Forms.Label()
        Me.textycal = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.continuar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textpkini = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textelementoini = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.textyini = New System.Windows.Forms.Label()
        Me.textxini = New System.Windows.Forms.Label()
        Me.textazini = New System.Windows.Forms.Label()
        Me.textlonini = New System.Windows.Forms.Label()
        Me.textradioini = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.textparamini = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.textazori = New System.Windows.Forms.Label()
        Me.textazcal = New System.Windows.Forms.Label()
        Me.calculados = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'textxori
        '
        Me.textxori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textxori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textxori.Location = New System.Drawing.Point(296, 121)
        Me.textxori.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textxori.Name = "textxori"
        Me.textxori.Size = New System.Drawing.Size(146, 19)
        Me.textxori.TabIndex = 0
        Me.textxori.Text = "  "
        Me.textxori.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textyori
        '
        Me.textyori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textyori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textyori.Location = New System.Drawing.Point(450, 121)
        Me.textyori.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textyori.Name = "textyori"
        Me.textyori.Size = New System.Drawing.Size(146, 19)
        Me.textyori.TabIndex = 1
        Me.textyori.Text = "  "
        Me.textyori.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textxcal
        '
        Me.textxcal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textxcal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textxcal.ForeColor = System.Drawing.Color.Blue
        Me.textxcal.Location = New System.Drawing.Point(296, 154)
        Me.textxcal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textxcal.Name = "textxcal"
        Me.textxcal.Size = New System.Drawing.Size(146, 19)
        Me.textxcal.TabIndex = 2
        Me.textxcal.Text = "  "
        Me.textxcal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textycal
        '
        Me.textycal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textycal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textycal.ForeColor = System.Drawing.Color.Blue
        Me.textycal.Location = New System.Drawing.Point(450, 153)
        Me.textycal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textycal.Name = "textycal"
        Me.textycal.Size = New System.Drawing.Size(146, 19)
        Me.textycal.TabIndex = 3
        Me.textycal.Text = "  "
        Me.textycal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(33, 126)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(119, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "segun fichero ORIGEN "
        '
        'continuar
        '
        Me.continuar.BackColor = System.Drawing.Color.Transparent
        Me.continuar.BackgroundImage = My.Resources.Resources.boto_1
        Me.continuar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.continuar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.continuar.FlatAppearance.BorderSize = 0
        Me.continuar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.continuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.continuar.ForeColor = System.Drawing.Color.White
        Me.continuar.Location = New System.Drawing.Point(725, 100)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(211, 25)
        Me.continuar.TabIndex = 11
        Me.continuar.Text = "Mantener Origen"
        Me.continuar.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(725, 169)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(211, 26)
        Me.cancelar.TabIndex = 12
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(196, 20)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Pk :"
        '
        'textpkini
        '
        Me.textpkini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkini.ForeColor = System.Drawing.Color.Blue
        Me.textpkini.Location = New System.Drawing.Point(128, 47)
        Me.textpkini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkini.Name = "textpkini"
        Me.textpkini.Size = New System.Drawing.Size(159, 19)
        Me.textpkini.TabIndex = 16
        Me.textpkini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(33, 92)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Tag = ""
        Me.Label2.Text = "coordenadas final elemento :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(44, 20)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Elemento :"
        '
        'textelementoini
        '
        Me.textelementoini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textelementoini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textelementoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textelementoini.ForeColor = System.Drawing.Color.Blue
        Me.textelementoini.Location = New System.Drawing.Point(37, 47)
        Me.textelementoini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textelementoini.Name = "textelementoini"
        Me.textelementoini.Size = New System.Drawing.Size(82, 19)
        Me.textelementoini.TabIndex = 19
        Me.textelementoini.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(520, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Y"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(369, 20)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "X"
        '
        'textyini
        '
        Me.textyini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textyini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textyini.ForeColor = System.Drawing.Color.Blue
        Me.textyini.Location = New System.Drawing.Point(450, 47)
        Me.textyini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textyini.Name = "textyini"
        Me.textyini.Size = New System.Drawing.Size(146, 19)
        Me.textyini.TabIndex = 21
        Me.textyini.Text = "  "
        Me.textyini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textxini
        '
        Me.textxini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textxini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textxini.ForeColor = System.Drawing.Color.Blue
        Me.textxini.Location = New System.Drawing.Point(296, 47)
        Me.textxini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textxini.Name = "textxini"
        Me.textxini.Size = New System.Drawing.Size(146, 19)
        Me.textxini.TabIndex = 20
        Me.textxini.Text = "  "
        Me.textxini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textazini
        '
        Me.textazini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textazini.ForeColor = System.Drawing.Color.Blue
        Me.textazini.Location = New System.Drawing.Point(605, 47)
        Me.textazini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazini.Name = "textazini"
        Me.textazini.Size = New System.Drawing.Size(78, 19)
        Me.textazini.TabIndex = 24
        Me.textazini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textlonini
        '
        Me.textlonini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textlonini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textlonini.ForeColor = System.Drawing.Color.Blue
        Me.textlonini.Location = New System.Drawing.Point(692, 47)
        Me.textlonini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textlonini.Name = "textlonini"
        Me.textlonini.Size = New System.Drawing.Size(83, 19)
        Me.textlonini.TabIndex = 25
        Me.textlonini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textradioini
        '
        Me.textradioini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textradioini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textradioini.ForeColor = System.Drawing.Color.Blue
        Me.textradioini.Location = New System.Drawing.Point(784, 47)
        Me.textradioini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textradioini.Name = "textradioini"
        Me.textradioini.Size = New System.Drawing.Size(83, 19)
        Me.textradioini.TabIndex = 26
        Me.textradioini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(636, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Az"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(700, 20)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Longitud"
        '
        'textparamini
        '
        Me.textparamini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textparamini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textparamini.ForeColor = System.Drawing.Color.Blue
        Me.textparamini.Location = New System.Drawing.Point(876, 47)
        Me.textparamini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textparamini.Name = "textparamini"
        Me.textparamini.Size = New System.Drawing.Size(83, 19)
        Me.textparamini.TabIndex = 29
        Me.textparamini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(805, 20)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Radio"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(886, 20)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Parametro"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(33, 158)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "segun CALCULOS"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(512, 71)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(424, 25)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Se recomienda revisar la definición del fichero origen de Planta."
        '
        'textazori
        '
        Me.textazori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textazori.ForeColor = System.Drawing.Color.Blue
        Me.textazori.Location = New System.Drawing.Point(605, 121)
        Me.textazori.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazori.Name = "textazori"
        Me.textazori.Size = New System.Drawing.Size(78, 19)
        Me.textazori.TabIndex = 33
        Me.textazori.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textazcal
        '
        Me.textazcal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazcal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textazcal.ForeColor = System.Drawing.Color.Blue
        Me.textazcal.Location = New System.Drawing.Point(605, 153)
        Me.textazcal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazcal.Name = "textazcal"
        Me.textazcal.Size = New System.Drawing.Size(78, 19)
        Me.textazcal.TabIndex = 34
        Me.textazcal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'calculados
        '
        Me.calculados.BackColor = System.Drawing.Color.Transparent
        Me.calculados.BackgroundImage = My.Resources.Resources.boto_1
        Me.calculados.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.calculados.Cursor = System.Windows.Forms.Cursors.Hand
        Me.calculados.FlatAppearance.BorderSize = 0
        Me.calculados.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.calculados.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.calculados.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.calculados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.calculados.ForeColor = System.Drawing.Color.White
        Me.calculados.Location = New System.Drawing.Point(725, 135)
        Me.calculados.Margin = New System.Windows.Forms.Padding(4)
        Me.calculados.Name = "calculados"
        Me.calculados.Size = New System.Drawing.Size(211, 26)
        Me.calculados.TabIndex = 35
        Me.calculados.Text = "Modificar"
        Me.calculados.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(957, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 68
        '
        'formerrores_plan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(999, 219)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.calculados)
        Me.Controls.Add(Me.textazcal)
        Me.Controls.Add(Me.textazori)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.textparamini)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.textradioini)
        Me.Controls.Add(Me.textlonini)
        Me.Controls.Add(Me.textazini)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.textyini)
        Me.Controls.Add(Me.textxini)
        Me.Controls.Add(Me.textelementoini)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textpkini)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.continuar)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.textycal)
        Me.Controls.Add(Me.textxcal)
        Me.Controls.Add(Me.textyori)
        Me.Controls.Add(Me.textxori)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formerrores_plan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advertencia - Trazado en Planta Erróneo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textxori As System.Windows.Forms.Label
    Friend WithEvents textyori As System.Windows.Forms.Label
    Friend WithEvents textxcal As System.Windows.Forms.Label
    Friend WithEvents textycal As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents continuar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textpkini As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textelementoini As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents textyini As System.Windows.Forms.Label
    Friend WithEvents textxini As System.Windows.Forms.Label
    Friend WithEvents textazini As System.Windows.Forms.Label
    Friend WithEvents textlonini As System.Windows.Forms.Label
    Friend WithEvents textradioini As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents textparamini As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents textazori As System.Windows.Forms.Label
    Friend WithEvents textazcal As System.Windows.Forms.Label
    Friend WithEvents calculados As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
