<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelec_Path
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
        Me.rotulo = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.textcarpeta = New System.Windows.Forms.TextBox()
        Me.eligecarpeta = New System.Windows.Forms.Button()
        Me.dialogocarpeta = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'rotulo
        '
        Me.rotulo.AutoSize = True
        Me.rotulo.BackColor = System.Drawing.Color.Transparent
        Me.rotulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rotulo.ForeColor = System.Drawing.Color.White
        Me.rotulo.Location = New System.Drawing.Point(29, 30)
        Me.rotulo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.rotulo.Name = "rotulo"
        Me.rotulo.Size = New System.Drawing.Size(34, 13)
        Me.rotulo.TabIndex = 23
        Me.rotulo.Text = "label"
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(254, 87)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 22
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(154, 87)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 21
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'textcarpeta
        '
        Me.textcarpeta.ForeColor = System.Drawing.Color.Blue
        Me.textcarpeta.Location = New System.Drawing.Point(32, 52)
        Me.textcarpeta.Name = "textcarpeta"
        Me.textcarpeta.Size = New System.Drawing.Size(306, 20)
        Me.textcarpeta.TabIndex = 20
        '
        'eligecarpeta
        '
        Me.eligecarpeta.BackColor = System.Drawing.Color.Transparent
        Me.eligecarpeta.BackgroundImage = Global.Data_Convert.My.Resources.Resources.carpeta_1
        Me.eligecarpeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligecarpeta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligecarpeta.FlatAppearance.BorderSize = 0
        Me.eligecarpeta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligecarpeta.Location = New System.Drawing.Point(345, 47)
        Me.eligecarpeta.Name = "eligecarpeta"
        Me.eligecarpeta.Size = New System.Drawing.Size(31, 28)
        Me.eligecarpeta.TabIndex = 24
        Me.eligecarpeta.Text = "..."
        Me.eligecarpeta.ForeColor = System.Drawing.Color.White
        Me.eligecarpeta.UseVisualStyleBackColor = False
        '
        'FormSelec_Path
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(395, 125)
        Me.ControlBox = False
        Me.Controls.Add(Me.textcarpeta)
        Me.Controls.Add(Me.eligecarpeta)
        Me.Controls.Add(Me.rotulo)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSelec_Path"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "    "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rotulo As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents textcarpeta As System.Windows.Forms.TextBox
    Friend WithEvents eligecarpeta As System.Windows.Forms.Button
    Friend WithEvents dialogocarpeta As System.Windows.Forms.FolderBrowserDialog
End Class
