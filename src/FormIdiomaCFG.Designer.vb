<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIdiomaCFG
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opcioningles = New System.Windows.Forms.RadioButton()
        Me.opcionespañol = New System.Windows.Forms.RadioButton()
        Me.salir = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.opcioningles)
        Me.GroupBox1.Controls.Add(Me.opcionespañol)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(33, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(196, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selección "
        '
        'opcioningles
        '
        Me.opcioningles.AutoSize = True
        Me.opcioningles.Location = New System.Drawing.Point(26, 58)
        Me.opcioningles.Name = "opcioningles"
        Me.opcioningles.Size = New System.Drawing.Size(59, 17)
        Me.opcioningles.TabIndex = 1
        Me.opcioningles.TabStop = True
        Me.opcioningles.Text = "Ingles"
        Me.opcioningles.UseVisualStyleBackColor = True
        '
        'opcionespañol
        '
        Me.opcionespañol.AutoSize = True
        Me.opcionespañol.Checked = True
        Me.opcionespañol.Location = New System.Drawing.Point(26, 26)
        Me.opcionespañol.Name = "opcionespañol"
        Me.opcionespañol.Size = New System.Drawing.Size(70, 17)
        Me.opcionespañol.TabIndex = 0
        Me.opcionespañol.TabStop = True
        Me.opcionespañol.Text = "Español"
        Me.opcionespañol.UseVisualStyleBackColor = True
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
        Me.salir.Location = New System.Drawing.Point(144, 122)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 22
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(235, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 82
        '
        'FormIdiomaCFG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(264, 166)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormIdiomaCFG"
        Me.Text = "Configuración - Idioma"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents opcioningles As System.Windows.Forms.RadioButton
    Friend WithEvents opcionespañol As System.Windows.Forms.RadioButton
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
