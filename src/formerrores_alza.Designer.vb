<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formerrores_alza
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
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.textpkfintram1 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.textpkinitram1 = New System.Windows.Forms.Label
        Me.textpsale1 = New System.Windows.Forms.Label
        Me.textpentra1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.textlong1 = New System.Windows.Forms.Label
        Me.textkv1 = New System.Windows.Forms.Label
        Me.textpk1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.textcota1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cancelar = New System.Windows.Forms.Button
        Me.continuar = New System.Windows.Forms.Button
        Me.textpkfintram2 = New System.Windows.Forms.Label
        Me.textpkinitram2 = New System.Windows.Forms.Label
        Me.textpsale2 = New System.Windows.Forms.Label
        Me.textpentra2 = New System.Windows.Forms.Label
        Me.textlong2 = New System.Windows.Forms.Label
        Me.textkv2 = New System.Windows.Forms.Label
        Me.textpk2 = New System.Windows.Forms.Label
        Me.textcota2 = New System.Windows.Forms.Label
        Me.texterror = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.recalcular = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(936, 23)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 13)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "PKfin.tramo"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(787, 23)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 13)
        Me.Label16.TabIndex = 55
        Me.Label16.Text = "PKini.tramo"
        '
        'textpkfintram1
        '
        Me.textpkfintram1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkfintram1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkfintram1.ForeColor = System.Drawing.Color.Red
        Me.textpkfintram1.Location = New System.Drawing.Point(908, 51)
        Me.textpkfintram1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkfintram1.Name = "textpkfintram1"
        Me.textpkfintram1.Size = New System.Drawing.Size(143, 19)
        Me.textpkfintram1.TabIndex = 54
        Me.textpkfintram1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(688, 23)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 13)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "P.sale"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(584, 23)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 13)
        Me.Label13.TabIndex = 52
        Me.Label13.Text = "P.entra"
        '
        'textpkinitram1
        '
        Me.textpkinitram1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkinitram1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkinitram1.ForeColor = System.Drawing.Color.Blue
        Me.textpkinitram1.Location = New System.Drawing.Point(756, 51)
        Me.textpkinitram1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkinitram1.Name = "textpkinitram1"
        Me.textpkinitram1.Size = New System.Drawing.Size(143, 19)
        Me.textpkinitram1.TabIndex = 51
        Me.textpkinitram1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpsale1
        '
        Me.textpsale1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpsale1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpsale1.ForeColor = System.Drawing.Color.Blue
        Me.textpsale1.Location = New System.Drawing.Point(664, 51)
        Me.textpsale1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpsale1.Name = "textpsale1"
        Me.textpsale1.Size = New System.Drawing.Size(83, 19)
        Me.textpsale1.TabIndex = 50
        Me.textpsale1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpentra1
        '
        Me.textpentra1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpentra1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpentra1.ForeColor = System.Drawing.Color.Blue
        Me.textpentra1.Location = New System.Drawing.Point(573, 51)
        Me.textpentra1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpentra1.Name = "textpentra1"
        Me.textpentra1.Size = New System.Drawing.Size(78, 19)
        Me.textpentra1.TabIndex = 49
        Me.textpentra1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(452, 23)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Longitud :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(349, 23)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Kv :"
        '
        'textlong1
        '
        Me.textlong1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textlong1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textlong1.ForeColor = System.Drawing.Color.Blue
        Me.textlong1.Location = New System.Drawing.Point(419, 51)
        Me.textlong1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textlong1.Name = "textlong1"
        Me.textlong1.Size = New System.Drawing.Size(146, 19)
        Me.textlong1.TabIndex = 46
        Me.textlong1.Text = "  "
        Me.textlong1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textkv1
        '
        Me.textkv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textkv1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textkv1.ForeColor = System.Drawing.Color.Blue
        Me.textkv1.Location = New System.Drawing.Point(317, 51)
        Me.textkv1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textkv1.Name = "textkv1"
        Me.textkv1.Size = New System.Drawing.Size(93, 19)
        Me.textkv1.TabIndex = 45
        Me.textkv1.Text = "  "
        Me.textkv1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpk1
        '
        Me.textpk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpk1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpk1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpk1.ForeColor = System.Drawing.Color.Blue
        Me.textpk1.Location = New System.Drawing.Point(37, 51)
        Me.textpk1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpk1.Name = "textpk1"
        Me.textpk1.Size = New System.Drawing.Size(143, 19)
        Me.textpk1.TabIndex = 44
        Me.textpk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(100, 23)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Pk :"
        '
        'textcota1
        '
        Me.textcota1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textcota1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcota1.ForeColor = System.Drawing.Color.Blue
        Me.textcota1.Location = New System.Drawing.Point(189, 51)
        Me.textcota1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcota1.Name = "textcota1"
        Me.textcota1.Size = New System.Drawing.Size(119, 19)
        Me.textcota1.TabIndex = 41
        Me.textcota1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(225, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Cota :"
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
        Me.cancelar.Location = New System.Drawing.Point(928, 142)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(139, 23)
        Me.cancelar.TabIndex = 39
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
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
        Me.continuar.Location = New System.Drawing.Point(631, 142)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(139, 23)
        Me.continuar.TabIndex = 38
        Me.continuar.Text = "Mantener Origen"
        Me.continuar.UseVisualStyleBackColor = False
        '
        'textpkfintram2
        '
        Me.textpkfintram2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkfintram2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkfintram2.ForeColor = System.Drawing.Color.Blue
        Me.textpkfintram2.Location = New System.Drawing.Point(908, 81)
        Me.textpkfintram2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkfintram2.Name = "textpkfintram2"
        Me.textpkfintram2.Size = New System.Drawing.Size(143, 19)
        Me.textpkfintram2.TabIndex = 64
        Me.textpkfintram2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpkinitram2
        '
        Me.textpkinitram2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpkinitram2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpkinitram2.ForeColor = System.Drawing.Color.Red
        Me.textpkinitram2.Location = New System.Drawing.Point(756, 81)
        Me.textpkinitram2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpkinitram2.Name = "textpkinitram2"
        Me.textpkinitram2.Size = New System.Drawing.Size(143, 19)
        Me.textpkinitram2.TabIndex = 63
        Me.textpkinitram2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpsale2
        '
        Me.textpsale2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpsale2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpsale2.ForeColor = System.Drawing.Color.Blue
        Me.textpsale2.Location = New System.Drawing.Point(664, 81)
        Me.textpsale2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpsale2.Name = "textpsale2"
        Me.textpsale2.Size = New System.Drawing.Size(83, 19)
        Me.textpsale2.TabIndex = 62
        Me.textpsale2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpentra2
        '
        Me.textpentra2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpentra2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpentra2.ForeColor = System.Drawing.Color.Blue
        Me.textpentra2.Location = New System.Drawing.Point(573, 81)
        Me.textpentra2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpentra2.Name = "textpentra2"
        Me.textpentra2.Size = New System.Drawing.Size(78, 19)
        Me.textpentra2.TabIndex = 61
        Me.textpentra2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textlong2
        '
        Me.textlong2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textlong2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textlong2.ForeColor = System.Drawing.Color.Blue
        Me.textlong2.Location = New System.Drawing.Point(419, 81)
        Me.textlong2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textlong2.Name = "textlong2"
        Me.textlong2.Size = New System.Drawing.Size(146, 19)
        Me.textlong2.TabIndex = 60
        Me.textlong2.Text = "  "
        Me.textlong2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textkv2
        '
        Me.textkv2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textkv2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textkv2.ForeColor = System.Drawing.Color.Blue
        Me.textkv2.Location = New System.Drawing.Point(317, 81)
        Me.textkv2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textkv2.Name = "textkv2"
        Me.textkv2.Size = New System.Drawing.Size(93, 19)
        Me.textkv2.TabIndex = 59
        Me.textkv2.Text = "  "
        Me.textkv2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textpk2
        '
        Me.textpk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textpk2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textpk2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textpk2.ForeColor = System.Drawing.Color.Blue
        Me.textpk2.Location = New System.Drawing.Point(37, 81)
        Me.textpk2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textpk2.Name = "textpk2"
        Me.textpk2.Size = New System.Drawing.Size(143, 19)
        Me.textpk2.TabIndex = 58
        Me.textpk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'textcota2
        '
        Me.textcota2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textcota2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcota2.ForeColor = System.Drawing.Color.Blue
        Me.textcota2.Location = New System.Drawing.Point(189, 81)
        Me.textcota2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcota2.Name = "textcota2"
        Me.textcota2.Size = New System.Drawing.Size(119, 19)
        Me.textcota2.TabIndex = 57
        Me.textcota2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'texterror
        '
        Me.texterror.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.texterror.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.texterror.ForeColor = System.Drawing.Color.Red
        Me.texterror.Location = New System.Drawing.Point(49, 127)
        Me.texterror.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.texterror.Name = "texterror"
        Me.texterror.Size = New System.Drawing.Size(563, 23)
        Me.texterror.TabIndex = 65
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(643, 116)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(308, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Se recomienda revisar la definición del fichero origen de Alzado."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1049, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 67
        '
        'recalcular
        '
        Me.recalcular.BackColor = System.Drawing.Color.Transparent
        Me.recalcular.BackgroundImage = My.Resources.Resources.boto_1
        Me.recalcular.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.recalcular.Cursor = System.Windows.Forms.Cursors.Hand
        Me.recalcular.FlatAppearance.BorderSize = 0
        Me.recalcular.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.recalcular.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.recalcular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.recalcular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.recalcular.ForeColor = System.Drawing.Color.White
        Me.recalcular.Location = New System.Drawing.Point(778, 142)
        Me.recalcular.Margin = New System.Windows.Forms.Padding(4)
        Me.recalcular.Name = "recalcular"
        Me.recalcular.Size = New System.Drawing.Size(139, 23)
        Me.recalcular.TabIndex = 68
        Me.recalcular.Text = "Recalcular"
        Me.recalcular.UseVisualStyleBackColor = False
        '
        'formerrores_alza
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1089, 193)
        Me.ControlBox = False
        Me.Controls.Add(Me.recalcular)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.texterror)
        Me.Controls.Add(Me.textpkfintram2)
        Me.Controls.Add(Me.textpkinitram2)
        Me.Controls.Add(Me.textpsale2)
        Me.Controls.Add(Me.textpentra2)
        Me.Controls.Add(Me.textlong2)
        Me.Controls.Add(Me.textkv2)
        Me.Controls.Add(Me.textpk2)
        Me.Controls.Add(Me.textcota2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.textpkfintram1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.textpkinitram1)
        Me.Controls.Add(Me.textpsale1)
        Me.Controls.Add(Me.textpentra1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.textlong1)
        Me.Controls.Add(Me.textkv1)
        Me.Controls.Add(Me.textpk1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.textcota1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.continuar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formerrores_alza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advertencia - Trazado en Alzado Erróneo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents textpkfintram1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents textpkinitram1 As System.Windows.Forms.Label
    Friend WithEvents textpsale1 As System.Windows.Forms.Label
    Friend WithEvents textpentra1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents textlong1 As System.Windows.Forms.Label
    Friend WithEvents textkv1 As System.Windows.Forms.Label
    Friend WithEvents textpk1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textcota1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents continuar As System.Windows.Forms.Button
    Friend WithEvents textpkfintram2 As System.Windows.Forms.Label
    Friend WithEvents textpkinitram2 As System.Windows.Forms.Label
    Friend WithEvents textpsale2 As System.Windows.Forms.Label
    Friend WithEvents textpentra2 As System.Windows.Forms.Label
    Friend WithEvents textlong2 As System.Windows.Forms.Label
    Friend WithEvents textkv2 As System.Windows.Forms.Label
    Friend WithEvents textpk2 As System.Windows.Forms.Label
    Friend WithEvents textcota2 As System.Windows.Forms.Label
    Friend WithEvents texterror As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents recalcular As System.Windows.Forms.Button
End Class
