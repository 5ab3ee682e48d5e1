<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelec_2
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.textentrada = New System.Windows.Forms.TextBox()
        Me.rotulo = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.opcionTA = New System.Windows.Forms.RadioButton()
        Me.opcionTSCTA = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'textentrada
        '
        Me.textentrada.ForeColor = System.Drawing.Color.Blue
        Me.textentrada.Location = New System.Drawing.Point(38, 107)
        Me.textentrada.Name = "textentrada"
        Me.textentrada.Size = New System.Drawing.Size(306, 20)
        Me.textentrada.TabIndex = 28
        '
        'rotulo
        '
        Me.rotulo.AutoSize = True
        Me.rotulo.BackColor = System.Drawing.Color.Transparent
        Me.rotulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rotulo.ForeColor = System.Drawing.Color.White
        Me.rotulo.Location = New System.Drawing.Point(35, 85)
        Me.rotulo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.rotulo.Name = "rotulo"
        Me.rotulo.Size = New System.Drawing.Size(58, 13)
        Me.rotulo.TabIndex = 27
        Me.rotulo.Text = "Nombre :"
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
        Me.cancelar.Location = New System.Drawing.Point(259, 152)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 26
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(159, 152)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 25
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'opcionTA
        '
        Me.opcionTA.AutoSize = True
        Me.opcionTA.BackColor = System.Drawing.Color.Transparent
        Me.opcionTA.ForeColor = System.Drawing.Color.White
        Me.opcionTA.Location = New System.Drawing.Point(89, 51)
        Me.opcionTA.Name = "opcionTA"
        Me.opcionTA.Size = New System.Drawing.Size(110, 17)
        Me.opcionTA.TabIndex = 30
        Me.opcionTA.TabStop = True
        Me.opcionTA.Text = "TA  a partir v2013"
        Me.opcionTA.UseVisualStyleBackColor = False
        '
        'opcionTSCTA
        '
        Me.opcionTSCTA.AutoSize = True
        Me.opcionTSCTA.BackColor = System.Drawing.Color.Transparent
        Me.opcionTSCTA.ForeColor = System.Drawing.Color.White
        Me.opcionTSCTA.Location = New System.Drawing.Point(89, 28)
        Me.opcionTSCTA.Name = "opcionTSCTA"
        Me.opcionTSCTA.Size = New System.Drawing.Size(140, 17)
        Me.opcionTSCTA.TabIndex = 29
        Me.opcionTSCTA.TabStop = True
        Me.opcionTSCTA.Text = "TSC  o  TA hasta v2012"
        Me.opcionTSCTA.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(35, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Formato :"
        '
        'FormSelec_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(383, 190)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.opcionTA)
        Me.Controls.Add(Me.opcionTSCTA)
        Me.Controls.Add(Me.textentrada)
        Me.Controls.Add(Me.rotulo)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSelec_2"
        Me.Text = "     Nueva Sección "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textentrada As System.Windows.Forms.TextBox
    Friend WithEvents rotulo As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents opcionTA As System.Windows.Forms.RadioButton
    Friend WithEvents opcionTSCTA As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
