<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormcambioZonaDatum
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
        Me.labelZona = New System.Windows.Forms.Label()
        Me.textZona = New System.Windows.Forms.TextBox()
        Me.labelDatum = New System.Windows.Forms.Label()
        Me.textDatum = New System.Windows.Forms.TextBox()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rotulo
        '
        Me.rotulo.BackColor = System.Drawing.Color.Transparent
        Me.rotulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rotulo.ForeColor = System.Drawing.Color.White
        Me.rotulo.Location = New System.Drawing.Point(20, 14)
        Me.rotulo.Name = "rotulo"
        Me.rotulo.Size = New System.Drawing.Size(380, 44)
        Me.rotulo.Text = "label"
        '
        'labelZona
        '
        Me.labelZona.AutoSize = True
        Me.labelZona.BackColor = System.Drawing.Color.Transparent
        Me.labelZona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelZona.ForeColor = System.Drawing.Color.White
        Me.labelZona.Location = New System.Drawing.Point(20, 68)
        Me.labelZona.Name = "labelZona"
        Me.labelZona.Text = "Nombre Zona : "
        '
        'textZona
        '
        Me.textZona.ForeColor = System.Drawing.Color.Blue
        Me.textZona.Location = New System.Drawing.Point(150, 65)
        Me.textZona.Name = "textZona"
        Me.textZona.Size = New System.Drawing.Size(230, 20)
        Me.textZona.TabIndex = 0
        '
        'labelDatum
        '
        Me.labelDatum.AutoSize = True
        Me.labelDatum.BackColor = System.Drawing.Color.Transparent
        Me.labelDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDatum.ForeColor = System.Drawing.Color.White
        Me.labelDatum.Location = New System.Drawing.Point(20, 98)
        Me.labelDatum.Name = "labelDatum"
        Me.labelDatum.Text = "Nombre Dátum : "
        '
        'textDatum
        '
        Me.textDatum.ForeColor = System.Drawing.Color.Blue
        Me.textDatum.Location = New System.Drawing.Point(150, 95)
        Me.textDatum.Name = "textDatum"
        Me.textDatum.Size = New System.Drawing.Size(230, 20)
        Me.textDatum.TabIndex = 1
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
        Me.aceptar.Location = New System.Drawing.Point(190, 135)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 2
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(295, 135)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 3
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'FormcambioZonaDatum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(410, 172)
        Me.ControlBox = False
        Me.Controls.Add(Me.rotulo)
        Me.Controls.Add(Me.labelZona)
        Me.Controls.Add(Me.textZona)
        Me.Controls.Add(Me.labelDatum)
        Me.Controls.Add(Me.textDatum)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormcambioZonaDatum"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Editor Calculadora Geodésica"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rotulo As System.Windows.Forms.Label
    Friend WithEvents labelZona As System.Windows.Forms.Label
    Friend WithEvents textZona As System.Windows.Forms.TextBox
    Friend WithEvents labelDatum As System.Windows.Forms.Label
    Friend WithEvents textDatum As System.Windows.Forms.TextBox
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
End Class
