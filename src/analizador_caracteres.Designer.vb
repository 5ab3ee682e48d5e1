<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class analizador_caracteres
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(analizador_caracteres))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.nomfich = New System.Windows.Forms.Label()
        Me.dialogofich = New System.Windows.Forms.OpenFileDialog()
        Me.abrir = New System.Windows.Forms.Button()
        Me.leer = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.salir = New System.Windows.Forms.Button()
        Me.convertir = New System.Windows.Forms.Button()
        Me.textresult = New System.Windows.Forms.TextBox()
        Me.total = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Progres1 = New System.Windows.Forms.ProgressBar()
        Me.eligefich = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(309, 270)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 27)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(309, 318)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 27)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(177, 284)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 37)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "--"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(403, 284)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 37)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "+"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'nomfich
        '
        Me.nomfich.AutoEllipsis = True
        Me.nomfich.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfich.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfich.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfich.ForeColor = System.Drawing.Color.Blue
        Me.nomfich.Location = New System.Drawing.Point(33, 27)
        Me.nomfich.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfich.Name = "nomfich"
        Me.nomfich.Size = New System.Drawing.Size(552, 27)
        Me.nomfich.TabIndex = 18
        '
        'dialogofich
        '
        Me.dialogofich.FileName = "OpenFileDialog1"
        '
        'abrir
        '
        Me.abrir.Location = New System.Drawing.Point(653, 15)
        Me.abrir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.abrir.Name = "abrir"
        Me.abrir.Size = New System.Drawing.Size(64, 27)
        Me.abrir.TabIndex = 19
        Me.abrir.Text = "abrir"
        Me.abrir.UseVisualStyleBackColor = True
        '
        'leer
        '
        Me.leer.Location = New System.Drawing.Point(29, 249)
        Me.leer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.leer.Name = "leer"
        Me.leer.Size = New System.Drawing.Size(93, 27)
        Me.leer.TabIndex = 20
        Me.leer.Text = "leer linea"
        Me.leer.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(653, 48)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 27)
        Me.Button3.TabIndex = 21
        Me.Button3.Text = "cerrar"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(29, 82)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(666, 144)
        Me.TextBox1.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(29, 284)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 28)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(647, 295)
        Me.salir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(69, 33)
        Me.salir.TabIndex = 24
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'convertir
        '
        Me.convertir.Location = New System.Drawing.Point(33, 385)
        Me.convertir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.convertir.Name = "convertir"
        Me.convertir.Size = New System.Drawing.Size(119, 30)
        Me.convertir.TabIndex = 25
        Me.convertir.Text = "Convertir"
        Me.convertir.UseVisualStyleBackColor = True
        '
        'textresult
        '
        Me.textresult.Location = New System.Drawing.Point(33, 422)
        Me.textresult.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.textresult.Multiline = True
        Me.textresult.Name = "textresult"
        Me.textresult.Size = New System.Drawing.Size(629, 70)
        Me.textresult.TabIndex = 26
        '
        'total
        '
        Me.total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.total.Location = New System.Drawing.Point(207, 385)
        Me.total.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.total.Name = "total"
        Me.total.Size = New System.Drawing.Size(67, 25)
        Me.total.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(303, 385)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 17)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Lineas"
        '
        'Progres1
        '
        Me.Progres1.Location = New System.Drawing.Point(68, 501)
        Me.Progres1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Progres1.Name = "Progres1"
        Me.Progres1.Size = New System.Drawing.Size(485, 18)
        Me.Progres1.TabIndex = 29
        '
        'eligefich
        '
        Me.eligefich.Image = CType(resources.GetObject("eligefich.Image"), System.Drawing.Image)
        Me.eligefich.Location = New System.Drawing.Point(593, 27)
        Me.eligefich.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.eligefich.Name = "eligefich"
        Me.eligefich.Size = New System.Drawing.Size(32, 27)
        Me.eligefich.TabIndex = 17
        '
        'analizador_caracteres
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(747, 534)
        Me.Controls.Add(Me.Progres1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.total)
        Me.Controls.Add(Me.textresult)
        Me.Controls.Add(Me.convertir)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.leer)
        Me.Controls.Add(Me.abrir)
        Me.Controls.Add(Me.nomfich)
        Me.Controls.Add(Me.eligefich)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "analizador_caracteres"
        Me.Text = "analizador_caracteres"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents nomfich As System.Windows.Forms.Label
    Friend WithEvents eligefich As System.Windows.Forms.Button
    Friend WithEvents dialogofich As System.Windows.Forms.OpenFileDialog
    Friend WithEvents abrir As System.Windows.Forms.Button
    Friend WithEvents leer As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents convertir As System.Windows.Forms.Button
    Friend WithEvents textresult As System.Windows.Forms.TextBox
    Friend WithEvents total As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Progres1 As System.Windows.Forms.ProgressBar
End Class
