<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDescompactar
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
        Me.nomfich = New System.Windows.Forms.Label()
        Me.eligefich = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nomfichout = New System.Windows.Forms.Label()
        Me.eligefichout = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dialogofichin = New System.Windows.Forms.OpenFileDialog()
        Me.dialogofichout = New System.Windows.Forms.SaveFileDialog()
        Me.generar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.lineaentrada = New System.Windows.Forms.TextBox()
        Me.lineasalida = New System.Windows.Forms.TextBox()
        Me.Progres1 = New System.Windows.Forms.ProgressBar()
        Me.comentario = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'nomfich
        '
        Me.nomfich.AutoEllipsis = True
        Me.nomfich.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfich.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfich.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfich.ForeColor = System.Drawing.Color.Blue
        Me.nomfich.Location = New System.Drawing.Point(49, 43)
        Me.nomfich.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfich.Name = "nomfich"
        Me.nomfich.Size = New System.Drawing.Size(524, 25)
        Me.nomfich.TabIndex = 20
        Me.nomfich.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'eligefich
        '
        Me.eligefich.BackColor = System.Drawing.Color.Transparent
        Me.eligefich.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefich.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefich.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefich.FlatAppearance.BorderSize = 0
        Me.eligefich.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefich.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefich.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefich.Location = New System.Drawing.Point(589, 43)
        Me.eligefich.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefich.Name = "eligefich"
        Me.eligefich.Size = New System.Drawing.Size(32, 25)
        Me.eligefich.TabIndex = 19
        Me.eligefich.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(61, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Nombre del fichero compactado"
        '
        'nomfichout
        '
        Me.nomfichout.AutoEllipsis = True
        Me.nomfichout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichout.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichout.ForeColor = System.Drawing.Color.Blue
        Me.nomfichout.Location = New System.Drawing.Point(49, 109)
        Me.nomfichout.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichout.Name = "nomfichout"
        Me.nomfichout.Size = New System.Drawing.Size(524, 25)
        Me.nomfichout.TabIndex = 23
        Me.nomfichout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'eligefichout
        '
        Me.eligefichout.BackColor = System.Drawing.Color.Transparent
        Me.eligefichout.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefichout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichout.FlatAppearance.BorderSize = 0
        Me.eligefichout.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichout.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichout.Location = New System.Drawing.Point(589, 109)
        Me.eligefichout.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichout.Name = "eligefichout"
        Me.eligefichout.Size = New System.Drawing.Size(32, 25)
        Me.eligefichout.TabIndex = 22
        Me.eligefichout.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(61, 86)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Nombre del fichero resultante"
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
        Me.generar.Location = New System.Drawing.Point(510, 393)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 25
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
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
        Me.salir.Location = New System.Drawing.Point(510, 430)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 26
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'lineaentrada
        '
        Me.lineaentrada.BackColor = System.Drawing.Color.White
        Me.lineaentrada.Location = New System.Drawing.Point(9, 23)
        Me.lineaentrada.Margin = New System.Windows.Forms.Padding(4)
        Me.lineaentrada.Multiline = True
        Me.lineaentrada.Name = "lineaentrada"
        Me.lineaentrada.ReadOnly = True
        Me.lineaentrada.Size = New System.Drawing.Size(571, 79)
        Me.lineaentrada.TabIndex = 27
        '
        'lineasalida
        '
        Me.lineasalida.BackColor = System.Drawing.Color.White
        Me.lineasalida.Location = New System.Drawing.Point(9, 23)
        Me.lineasalida.Margin = New System.Windows.Forms.Padding(4)
        Me.lineasalida.Multiline = True
        Me.lineasalida.Name = "lineasalida"
        Me.lineasalida.ReadOnly = True
        Me.lineasalida.Size = New System.Drawing.Size(571, 63)
        Me.lineasalida.TabIndex = 28
        '
        'Progres1
        '
        Me.Progres1.Location = New System.Drawing.Point(49, 430)
        Me.Progres1.Margin = New System.Windows.Forms.Padding(4)
        Me.Progres1.Name = "Progres1"
        Me.Progres1.Size = New System.Drawing.Size(385, 22)
        Me.Progres1.TabIndex = 29
        '
        'comentario
        '
        Me.comentario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comentario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.comentario.ForeColor = System.Drawing.Color.Red
        Me.comentario.Location = New System.Drawing.Point(49, 393)
        Me.comentario.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.comentario.Name = "comentario"
        Me.comentario.Size = New System.Drawing.Size(385, 24)
        Me.comentario.TabIndex = 32
        Me.comentario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.lineaentrada)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(40, 144)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(589, 118)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lineas Originales "
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.lineasalida)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(40, 277)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(589, 102)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lineas Extraidas "
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(622, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 39
        '
        'FormDescompactar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(670, 484)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.comentario)
        Me.Controls.Add(Me.Progres1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.generar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nomfichout)
        Me.Controls.Add(Me.eligefichout)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nomfich)
        Me.Controls.Add(Me.eligefich)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormDescompactar"
        Me.Text = "Descompactar ficheros XML"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nomfich As System.Windows.Forms.Label
    Friend WithEvents eligefich As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nomfichout As System.Windows.Forms.Label
    Friend WithEvents eligefichout As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dialogofichin As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogofichout As System.Windows.Forms.SaveFileDialog
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents lineaentrada As System.Windows.Forms.TextBox
    Friend WithEvents lineasalida As System.Windows.Forms.TextBox
    Friend WithEvents Progres1 As System.Windows.Forms.ProgressBar
    Friend WithEvents comentario As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
