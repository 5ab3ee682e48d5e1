<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormActivaPRO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Textclave3 = New System.Windows.Forms.TextBox()
        Me.textclave2 = New System.Windows.Forms.TextBox()
        Me.textclave1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Activar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'Textclave3
        '
        Me.Textclave3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textclave3.Location = New System.Drawing.Point(458, 65)
        Me.Textclave3.Margin = New System.Windows.Forms.Padding(4)
        Me.Textclave3.Name = "Textclave3"
        Me.Textclave3.Size = New System.Drawing.Size(132, 22)
        Me.Textclave3.TabIndex = 12
        Me.Textclave3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textclave2
        '
        Me.textclave2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textclave2.Location = New System.Drawing.Point(316, 65)
        Me.textclave2.Margin = New System.Windows.Forms.Padding(4)
        Me.textclave2.Name = "textclave2"
        Me.textclave2.Size = New System.Drawing.Size(132, 22)
        Me.textclave2.TabIndex = 11
        Me.textclave2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textclave1
        '
        Me.textclave1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textclave1.Location = New System.Drawing.Point(175, 65)
        Me.textclave1.Margin = New System.Windows.Forms.Padding(4)
        Me.textclave1.Name = "textclave1"
        Me.textclave1.Size = New System.Drawing.Size(132, 22)
        Me.textclave1.TabIndex = 10
        Me.textclave1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(42, 65)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Clave Activación :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(51, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(301, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Introduzca el nuevo código de activación para la versión Plus."
        '
        'Activar
        '
        Me.Activar.BackColor = System.Drawing.Color.Transparent
        Me.Activar.BackgroundImage = My.Resources.Resources.boto_3
        Me.Activar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Activar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Activar.FlatAppearance.BorderSize = 0
        Me.Activar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Activar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Activar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Activar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Activar.ForeColor = System.Drawing.Color.White
        Me.Activar.Location = New System.Drawing.Point(335, 123)
        Me.Activar.Margin = New System.Windows.Forms.Padding(4)
        Me.Activar.Name = "Activar"
        Me.Activar.Size = New System.Drawing.Size(90, 23)
        Me.Activar.TabIndex = 21
        Me.Activar.TabStop = False
        Me.Activar.Text = "Activar"
        Me.Activar.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(500, 123)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(90, 23)
        Me.cancelar.TabIndex = 20
        Me.cancelar.TabStop = False
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(572, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 36
        '
        'FormActivaPRO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(623, 169)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Activar)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Textclave3)
        Me.Controls.Add(Me.textclave2)
        Me.Controls.Add(Me.textclave1)
        Me.Controls.Add(Me.Label2)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormActivaPRO"
        Me.Text = "Activación Data Convert Plus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Textclave3 As System.Windows.Forms.TextBox
    Friend WithEvents textclave2 As System.Windows.Forms.TextBox
    Friend WithEvents textclave1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Activar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
