<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formerrores_plan_2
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
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.textparamini = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.textradioini = New System.Windows.Forms.Label()
        Me.textlonini = New System.Windows.Forms.Label()
        Me.textazini = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.textyini = New System.Windows.Forms.Label()
        Me.textxini = New System.Windows.Forms.Label()
        Me.textelementoini = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textpkini = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.continuar = New System.Windows.Forms.Button()
        Me.textparampos = New System.Windows.Forms.Label()
        Me.textradiopos = New System.Windows.Forms.Label()
        Me.textlonpos = New System.Windows.Forms.Label()
        Me.textazpos = New System.Windows.Forms.Label()
        Me.textypos = New System.Windows.Forms.Label()
        Me.textxpos = New System.Windows.Forms.Label()
        Me.textelementopos = New System.Windows.Forms.Label()
        Me.textpkpos = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(836, 23)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 13)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Parametro"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(760, 23)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "Radio"
        '
        'textparamini
        '
        Me.textparamini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textparamini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textparamini.ForeColor = System.Drawing.Color.Blue
        Me.textparamini.Location = New System.Drawing.Point(826, 51)
        Me.textparamini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textparamini.Name = "textparamini"
        Me.textparamini.Size = New System.Drawing.Size(78, 20)
        Me.textparamini.TabIndex = 45
        Me.textparamini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(661, 23)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 13)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Longitud"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(601, 23)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "Az"
        '
        'textradioini
        '
        Me.textradioini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textradioini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textradioini.ForeColor = System.Drawing.Color.Blue
        Me.textradioini.Location = New System.Drawing.Point(740, 51)
        Me.textradioini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textradioini.Name = "textradioini"
        Me.textradioini.Size = New System.Drawing.Size(78, 20)
        Me.textradioini.TabIndex = 42
        Me.textradioini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textlonini
        '
        Me.textlonini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textlonini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textlonini.ForeColor = System.Drawing.Color.Blue
        Me.textlonini.Location = New System.Drawing.Point(653, 51)
        Me.textlonini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textlonini.Name = "textlonini"
        Me.textlonini.Size = New System.Drawing.Size(78, 20)
        Me.textlonini.TabIndex = 41
        Me.textlonini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textazini
        '
        Me.textazini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textazini.ForeColor = System.Drawing.Color.Blue
        Me.textazini.Location = New System.Drawing.Point(572, 51)
        Me.textazini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazini.Name = "textazini"
        Me.textazini.Size = New System.Drawing.Size(73, 20)
        Me.textazini.TabIndex = 40
        Me.textazini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(492, 23)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Y"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(351, 23)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "X"
        '
        'textyini
        '
        Me.textyini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textyini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textyini.ForeColor = System.Drawing.Color.Blue
        Me.textyini.Location = New System.Drawing.Point(427, 51)
        Me.textyini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textyini.Name = "textyini"
        Me.textyini.Size = New System.Drawing.Size(137, 20)
        Me.textyini.TabIndex = 37
        Me.textyini.Text = "  "
        Me.textyini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textxini
        '
        Me.textxini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textxini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textxini.ForeColor = System.Drawing.Color.Blue
        Me.textxini.Location = New System.Drawing.Point(282, 51)
        Me.textxini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textxini.Name = "textxini"
        Me.textxini.Size = New System.Drawing.Size(137, 20)
        Me.textxini.TabIndex = 36
        Me.textxini.Text = "  "
        Me.textxini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textelementoini
        '
        Me.textelementoini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textelementoini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textelementoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textelementoini.ForeColor = System.Drawing.Color.Blue
        Me.textelementoini.Location = New System.Drawing.Point(40, 51)
        Me.textelementoini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textelementoini.Name = "textelementoini"
        Me.textelementoini.Size = New System.Drawing.Size(77, 20)
        Me.textelementoini.TabIndex = 35
        Me.textelementoini.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(46, 23)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Elemento :"
        '
        'textpkini
        '
        Me.textpkini.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkini.ForeColor = System.Drawing.Color.Red
        Me.textpkini.Location = New System.Drawing.Point(124, 51)
        Me.textpkini.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkini.Name = "textpkini"
        Me.textpkini.Size = New System.Drawing.Size(150, 20)
        Me.textpkini.TabIndex = 33
        Me.textpkini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(188, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Pk :"
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(788, 147)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 49
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'continuar
        '
        Me.continuar.BackColor = System.Drawing.Color.Transparent
        Me.continuar.BackgroundImage = My.Resources.boto_1
        Me.continuar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.continuar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.continuar.FlatAppearance.BorderSize = 0
        Me.continuar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.continuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.continuar.ForeColor = System.Drawing.Color.White
        Me.continuar.Location = New System.Drawing.Point(654, 147)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(85, 23)
        Me.continuar.TabIndex = 48
        Me.continuar.Text = "Continuar"
        Me.continuar.UseVisualStyleBackColor = False
        '
        'textparampos
        '
        Me.textparampos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textparampos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textparampos.ForeColor = System.Drawing.Color.Blue
        Me.textparampos.Location = New System.Drawing.Point(826, 87)
        Me.textparampos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textparampos.Name = "textparampos"
        Me.textparampos.Size = New System.Drawing.Size(78, 20)
        Me.textparampos.TabIndex = 65
        Me.textparampos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textradiopos
        '
        Me.textradiopos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textradiopos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textradiopos.ForeColor = System.Drawing.Color.Blue
        Me.textradiopos.Location = New System.Drawing.Point(740, 87)
        Me.textradiopos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textradiopos.Name = "textradiopos"
        Me.textradiopos.Size = New System.Drawing.Size(78, 20)
        Me.textradiopos.TabIndex = 64
        Me.textradiopos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textlonpos
        '
        Me.textlonpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textlonpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textlonpos.ForeColor = System.Drawing.Color.Blue
        Me.textlonpos.Location = New System.Drawing.Point(653, 87)
        Me.textlonpos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textlonpos.Name = "textlonpos"
        Me.textlonpos.Size = New System.Drawing.Size(78, 20)
        Me.textlonpos.TabIndex = 63
        Me.textlonpos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textazpos
        '
        Me.textazpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textazpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textazpos.ForeColor = System.Drawing.Color.Blue
        Me.textazpos.Location = New System.Drawing.Point(572, 87)
        Me.textazpos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textazpos.Name = "textazpos"
        Me.textazpos.Size = New System.Drawing.Size(73, 20)
        Me.textazpos.TabIndex = 62
        Me.textazpos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textypos
        '
        Me.textypos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textypos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textypos.ForeColor = System.Drawing.Color.Blue
        Me.textypos.Location = New System.Drawing.Point(427, 87)
        Me.textypos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textypos.Name = "textypos"
        Me.textypos.Size = New System.Drawing.Size(137, 20)
        Me.textypos.TabIndex = 61
        Me.textypos.Text = "  "
        Me.textypos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textxpos
        '
        Me.textxpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textxpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textxpos.ForeColor = System.Drawing.Color.Blue
        Me.textxpos.Location = New System.Drawing.Point(282, 87)
        Me.textxpos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textxpos.Name = "textxpos"
        Me.textxpos.Size = New System.Drawing.Size(137, 20)
        Me.textxpos.TabIndex = 60
        Me.textxpos.Text = "  "
        Me.textxpos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textelementopos
        '
        Me.textelementopos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textelementopos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textelementopos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textelementopos.ForeColor = System.Drawing.Color.Blue
        Me.textelementopos.Location = New System.Drawing.Point(40, 87)
        Me.textelementopos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textelementopos.Name = "textelementopos"
        Me.textelementopos.Size = New System.Drawing.Size(77, 20)
        Me.textelementopos.TabIndex = 59
        Me.textelementopos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textpkpos
        '
        Me.textpkpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkpos.ForeColor = System.Drawing.Color.Red
        Me.textpkpos.Location = New System.Drawing.Point(124, 87)
        Me.textpkpos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkpos.Name = "textpkpos"
        Me.textpkpos.Size = New System.Drawing.Size(150, 20)
        Me.textpkpos.TabIndex = 58
        Me.textpkpos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(68, 124)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(301, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "El elemento posterior no puede tener un PK inferior."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(68, 152)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(306, 13)
        Me.Label6.TabIndex = 67
        Me.Label6.Text = "Se recomienda revisar la definición del fichero origen de Planta."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(901, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 69
        '
        'Formerrores_plan_2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(949, 201)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textparampos)
        Me.Controls.Add(Me.textradiopos)
        Me.Controls.Add(Me.textlonpos)
        Me.Controls.Add(Me.textazpos)
        Me.Controls.Add(Me.textypos)
        Me.Controls.Add(Me.textxpos)
        Me.Controls.Add(Me.textelementopos)
        Me.Controls.Add(Me.textpkpos)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.continuar)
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
        Me.Controls.Add(Me.textpkini)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formerrores_plan_2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advertencia - Trazado en Planta Erróneo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents textparamini As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents textradioini As System.Windows.Forms.Label
	Friend WithEvents textlonini As System.Windows.Forms.Label
	Friend WithEvents textazini As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents textyini As System.Windows.Forms.Label
	Friend WithEvents textxini As System.Windows.Forms.Label
	Friend WithEvents textelementoini As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents textpkini As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents cancelar As System.Windows.Forms.Button
	Friend WithEvents continuar As System.Windows.Forms.Button
	Friend WithEvents textparampos As System.Windows.Forms.Label
	Friend WithEvents textradiopos As System.Windows.Forms.Label
	Friend WithEvents textlonpos As System.Windows.Forms.Label
	Friend WithEvents textazpos As System.Windows.Forms.Label
	Friend WithEvents textypos As System.Windows.Forms.Label
	Friend WithEvents textxpos As System.Windows.Forms.Label
	Friend WithEvents textelementopos As System.Windows.Forms.Label
	Friend WithEvents textpkpos As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
