<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formmsgbox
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
        Me.boton1 = New System.Windows.Forms.Button()
        Me.boton2 = New System.Windows.Forms.Button()
        Me.texto = New System.Windows.Forms.Label()
        Me.boton3 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'boton1
        '
        Me.boton1.BackColor = System.Drawing.Color.Transparent
        Me.boton1.BackgroundImage = My.Resources.Resources.boto_1
        Me.boton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.boton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.boton1.FlatAppearance.BorderSize = 0
        Me.boton1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.boton1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.boton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.boton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boton1.ForeColor = System.Drawing.Color.White
        Me.boton1.Location = New System.Drawing.Point(122, 69)
        Me.boton1.Name = "boton1"
        Me.boton1.Size = New System.Drawing.Size(78, 22)
        Me.boton1.TabIndex = 0
        Me.boton1.UseVisualStyleBackColor = False
        '
        'boton2
        '
        Me.boton2.BackColor = System.Drawing.Color.Transparent
        Me.boton2.BackgroundImage = My.Resources.Resources.boto_1
        Me.boton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.boton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.boton2.FlatAppearance.BorderSize = 0
        Me.boton2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.boton2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.boton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.boton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boton2.ForeColor = System.Drawing.Color.White
        Me.boton2.Location = New System.Drawing.Point(219, 69)
        Me.boton2.Name = "boton2"
        Me.boton2.Size = New System.Drawing.Size(78, 22)
        Me.boton2.TabIndex = 1
        Me.boton2.UseVisualStyleBackColor = False
        '
        'texto
        '
        Me.texto.AutoSize = True
        Me.texto.BackColor = System.Drawing.Color.Transparent
        Me.texto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.texto.ForeColor = System.Drawing.Color.White
        Me.texto.Location = New System.Drawing.Point(26, 28)
        Me.texto.Name = "texto"
        Me.texto.Size = New System.Drawing.Size(322, 13)
        Me.texto.TabIndex = 3
        Me.texto.Text = "123456789012345678901234567890123456789012345"
        Me.texto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'boton3
        '
        Me.boton3.BackColor = System.Drawing.Color.Transparent
        Me.boton3.BackgroundImage = My.Resources.Resources.boto_1
        Me.boton3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.boton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.boton3.FlatAppearance.BorderSize = 0
        Me.boton3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.boton3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.boton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.boton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boton3.ForeColor = System.Drawing.Color.White
        Me.boton3.Location = New System.Drawing.Point(29, 69)
        Me.boton3.Name = "boton3"
        Me.boton3.Size = New System.Drawing.Size(78, 22)
        Me.boton3.TabIndex = 2
        Me.boton3.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Location = New System.Drawing.Point(314, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(18, 15)
        Me.Panel2.TabIndex = 83
        '
        'Formmsgbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(334, 128)
        Me.ControlBox = False
        Me.Controls.Add(Me.boton2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.boton1)
        Me.Controls.Add(Me.boton3)
        Me.Controls.Add(Me.texto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimumSize = New System.Drawing.Size(336, 130)
        Me.Name = "Formmsgbox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "--"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents boton1 As System.Windows.Forms.Button
    Friend WithEvents boton2 As System.Windows.Forms.Button
    Friend WithEvents texto As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents boton3 As System.Windows.Forms.Button
End Class
