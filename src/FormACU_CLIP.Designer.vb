<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormACU_CLIP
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
        Me.nomACU = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nomsalida = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Textpuntos = New System.Windows.Forms.TextBox()
        Me.Labelpuntos = New System.Windows.Forms.Label()
        Me.Checkpuntos = New System.Windows.Forms.CheckBox()
        Me.Texttolerancia = New System.Windows.Forms.TextBox()
        Me.Labeltolerancia = New System.Windows.Forms.Label()
        Me.Checktolerancia = New System.Windows.Forms.CheckBox()
        Me.Textmarcas = New System.Windows.Forms.TextBox()
        Me.Labelmarca = New System.Windows.Forms.Label()
        Me.Checkmarcas = New System.Windows.Forms.CheckBox()
        Me.generar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.dialogoACU = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosalida = New System.Windows.Forms.SaveFileDialog()
        Me.elige = New System.Windows.Forms.Button()
        Me.eligeACU = New System.Windows.Forms.Button()
        Me.ver2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'nomACU
        '
        Me.nomACU.AutoEllipsis = True
        Me.nomACU.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomACU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomACU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomACU.ForeColor = System.Drawing.Color.Blue
        Me.nomACU.Location = New System.Drawing.Point(211, 32)
        Me.nomACU.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomACU.Name = "nomACU"
        Me.nomACU.Size = New System.Drawing.Size(248, 22)
        Me.nomACU.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(55, 32)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Fichero  DC"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(55, 70)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Fichero transversal"
        '
        'nomsalida
        '
        Me.nomsalida.AutoEllipsis = True
        Me.nomsalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomsalida.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomsalida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomsalida.ForeColor = System.Drawing.Color.Blue
        Me.nomsalida.Location = New System.Drawing.Point(211, 70)
        Me.nomsalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomsalida.Name = "nomsalida"
        Me.nomsalida.Size = New System.Drawing.Size(248, 22)
        Me.nomsalida.TabIndex = 23
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Textpuntos)
        Me.GroupBox1.Controls.Add(Me.Labelpuntos)
        Me.GroupBox1.Controls.Add(Me.Checkpuntos)
        Me.GroupBox1.Controls.Add(Me.Texttolerancia)
        Me.GroupBox1.Controls.Add(Me.Labeltolerancia)
        Me.GroupBox1.Controls.Add(Me.Checktolerancia)
        Me.GroupBox1.Controls.Add(Me.Textmarcas)
        Me.GroupBox1.Controls.Add(Me.Labelmarca)
        Me.GroupBox1.Controls.Add(Me.Checkmarcas)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(51, 115)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(477, 257)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opciones: "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(301, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "m"
        '
        'Textpuntos
        '
        Me.Textpuntos.Location = New System.Drawing.Point(171, 213)
        Me.Textpuntos.Margin = New System.Windows.Forms.Padding(4)
        Me.Textpuntos.Name = "Textpuntos"
        Me.Textpuntos.Size = New System.Drawing.Size(104, 20)
        Me.Textpuntos.TabIndex = 8
        '
        'Labelpuntos
        '
        Me.Labelpuntos.AutoSize = True
        Me.Labelpuntos.ForeColor = System.Drawing.Color.White
        Me.Labelpuntos.Location = New System.Drawing.Point(105, 217)
        Me.Labelpuntos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelpuntos.Name = "Labelpuntos"
        Me.Labelpuntos.Size = New System.Drawing.Size(50, 13)
        Me.Labelpuntos.TabIndex = 7
        Me.Labelpuntos.Text = "Puntos:"
        '
        'Checkpuntos
        '
        Me.Checkpuntos.AutoSize = True
        Me.Checkpuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkpuntos.ForeColor = System.Drawing.Color.White
        Me.Checkpuntos.Location = New System.Drawing.Point(28, 182)
        Me.Checkpuntos.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkpuntos.Name = "Checkpuntos"
        Me.Checkpuntos.Size = New System.Drawing.Size(174, 17)
        Me.Checkpuntos.TabIndex = 6
        Me.Checkpuntos.Text = "Puntos mínimos por Perfil:"
        Me.Checkpuntos.UseVisualStyleBackColor = True
        '
        'Texttolerancia
        '
        Me.Texttolerancia.Location = New System.Drawing.Point(171, 137)
        Me.Texttolerancia.Margin = New System.Windows.Forms.Padding(4)
        Me.Texttolerancia.Name = "Texttolerancia"
        Me.Texttolerancia.Size = New System.Drawing.Size(104, 20)
        Me.Texttolerancia.TabIndex = 5
        '
        'Labeltolerancia
        '
        Me.Labeltolerancia.AutoSize = True
        Me.Labeltolerancia.ForeColor = System.Drawing.Color.White
        Me.Labeltolerancia.Location = New System.Drawing.Point(83, 140)
        Me.Labeltolerancia.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labeltolerancia.Name = "Labeltolerancia"
        Me.Labeltolerancia.Size = New System.Drawing.Size(71, 13)
        Me.Labeltolerancia.TabIndex = 4
        Me.Labeltolerancia.Text = "Tolerancia:"
        '
        'Checktolerancia
        '
        Me.Checktolerancia.AutoSize = True
        Me.Checktolerancia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checktolerancia.ForeColor = System.Drawing.Color.White
        Me.Checktolerancia.Location = New System.Drawing.Point(28, 106)
        Me.Checktolerancia.Margin = New System.Windows.Forms.Padding(4)
        Me.Checktolerancia.Name = "Checktolerancia"
        Me.Checktolerancia.Size = New System.Drawing.Size(191, 17)
        Me.Checktolerancia.TabIndex = 3
        Me.Checktolerancia.Text = "Aplicar Factor de Tolerancia:"
        Me.Checktolerancia.UseVisualStyleBackColor = True
        '
        'Textmarcas
        '
        Me.Textmarcas.Location = New System.Drawing.Point(171, 60)
        Me.Textmarcas.Margin = New System.Windows.Forms.Padding(4)
        Me.Textmarcas.Name = "Textmarcas"
        Me.Textmarcas.Size = New System.Drawing.Size(104, 20)
        Me.Textmarcas.TabIndex = 2
        '
        'Labelmarca
        '
        Me.Labelmarca.AutoSize = True
        Me.Labelmarca.ForeColor = System.Drawing.Color.White
        Me.Labelmarca.Location = New System.Drawing.Point(109, 64)
        Me.Labelmarca.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Labelmarca.Name = "Labelmarca"
        Me.Labelmarca.Size = New System.Drawing.Size(46, 13)
        Me.Labelmarca.TabIndex = 1
        Me.Labelmarca.Text = "Marca:"
        '
        'Checkmarcas
        '
        Me.Checkmarcas.AutoSize = True
        Me.Checkmarcas.BackColor = System.Drawing.Color.Transparent
        Me.Checkmarcas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkmarcas.ForeColor = System.Drawing.Color.White
        Me.Checkmarcas.Location = New System.Drawing.Point(28, 30)
        Me.Checkmarcas.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkmarcas.Name = "Checkmarcas"
        Me.Checkmarcas.Size = New System.Drawing.Size(188, 17)
        Me.Checkmarcas.TabIndex = 0
        Me.Checkmarcas.Text = "Aplicar Marcas de Carretera:"
        Me.Checkmarcas.UseVisualStyleBackColor = False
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
        Me.generar.Location = New System.Drawing.Point(168, 384)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 26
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
        Me.salir.Location = New System.Drawing.Point(338, 384)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 27
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'elige
        '
        Me.elige.BackColor = System.Drawing.Color.Transparent
        Me.elige.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.elige.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.elige.Cursor = System.Windows.Forms.Cursors.Hand
        Me.elige.FlatAppearance.BorderSize = 0
        Me.elige.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.elige.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.elige.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.elige.Location = New System.Drawing.Point(467, 70)
        Me.elige.Margin = New System.Windows.Forms.Padding(4)
        Me.elige.Name = "elige"
        Me.elige.Size = New System.Drawing.Size(32, 25)
        Me.elige.TabIndex = 28
        Me.elige.UseVisualStyleBackColor = False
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
        Me.eligeACU.Location = New System.Drawing.Point(467, 32)
        Me.eligeACU.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeACU.Name = "eligeACU"
        Me.eligeACU.Size = New System.Drawing.Size(32, 25)
        Me.eligeACU.TabIndex = 19
        Me.eligeACU.UseVisualStyleBackColor = False
        '
        'ver2
        '
        Me.ver2.BackColor = System.Drawing.Color.Transparent
        Me.ver2.BackgroundImage = My.Resources.Resources.llistat_3
        Me.ver2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ver2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ver2.FlatAppearance.BorderSize = 0
        Me.ver2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ver2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ver2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ver2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ver2.Location = New System.Drawing.Point(507, 70)
        Me.ver2.Margin = New System.Windows.Forms.Padding(4)
        Me.ver2.Name = "ver2"
        Me.ver2.Size = New System.Drawing.Size(32, 25)
        Me.ver2.TabIndex = 29
        Me.ver2.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(530, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 30
        '
        'FormACU_CLIP
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(578, 447)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ver2)
        Me.Controls.Add(Me.elige)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.generar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nomsalida)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nomACU)
        Me.Controls.Add(Me.eligeACU)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormACU_CLIP"
        Me.Text = "Perfiles Survey Controller a transversales"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nomACU As System.Windows.Forms.Label
    Friend WithEvents eligeACU As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nomsalida As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Textpuntos As System.Windows.Forms.TextBox
    Friend WithEvents Labelpuntos As System.Windows.Forms.Label
    Friend WithEvents Checkpuntos As System.Windows.Forms.CheckBox
    Friend WithEvents Texttolerancia As System.Windows.Forms.TextBox
    Friend WithEvents Labeltolerancia As System.Windows.Forms.Label
    Friend WithEvents Checktolerancia As System.Windows.Forms.CheckBox
    Friend WithEvents Textmarcas As System.Windows.Forms.TextBox
    Friend WithEvents Labelmarca As System.Windows.Forms.Label
    Friend WithEvents Checkmarcas As System.Windows.Forms.CheckBox
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents dialogoACU As System.Windows.Forms.OpenFileDialog
    Friend WithEvents elige As System.Windows.Forms.Button
    Friend WithEvents dialogosalida As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ver2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
