<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formequival_codic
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
        Me.cancelar = New System.Windows.Forms.Button
        Me.aplicar = New System.Windows.Forms.Button
        Me.opcion3 = New System.Windows.Forms.RadioButton
        Me.opcion2 = New System.Windows.Forms.RadioButton
        Me.opcion1 = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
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
        Me.cancelar.Location = New System.Drawing.Point(173, 95)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 9
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'aplicar
        '
        Me.aplicar.BackColor = System.Drawing.Color.Transparent
        Me.aplicar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aplicar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aplicar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aplicar.FlatAppearance.BorderSize = 0
        Me.aplicar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aplicar.ForeColor = System.Drawing.Color.White
        Me.aplicar.Location = New System.Drawing.Point(52, 95)
        Me.aplicar.Name = "aplicar"
        Me.aplicar.Size = New System.Drawing.Size(85, 23)
        Me.aplicar.TabIndex = 8
        Me.aplicar.Text = "Aplicar"
        Me.aplicar.UseVisualStyleBackColor = False
        '
        'opcion3
        '
        Me.opcion3.AutoSize = True
        Me.opcion3.BackColor = System.Drawing.Color.Transparent
        Me.opcion3.ForeColor = System.Drawing.Color.White
        Me.opcion3.Location = New System.Drawing.Point(38, 58)
        Me.opcion3.Name = "opcion3"
        Me.opcion3.Size = New System.Drawing.Size(225, 17)
        Me.opcion3.TabIndex = 7
        Me.opcion3.TabStop = True
        Me.opcion3.Text = "Aplica la equivalencia al formato de salida."
        Me.opcion3.UseVisualStyleBackColor = False
        '
        'opcion2
        '
        Me.opcion2.AutoSize = True
        Me.opcion2.BackColor = System.Drawing.Color.Transparent
        Me.opcion2.ForeColor = System.Drawing.Color.White
        Me.opcion2.Location = New System.Drawing.Point(38, 35)
        Me.opcion2.Name = "opcion2"
        Me.opcion2.Size = New System.Drawing.Size(150, 17)
        Me.opcion2.TabIndex = 6
        Me.opcion2.TabStop = True
        Me.opcion2.Text = "Sustituir por su significado."
        Me.opcion2.UseVisualStyleBackColor = False
        '
        'opcion1
        '
        Me.opcion1.AutoSize = True
        Me.opcion1.BackColor = System.Drawing.Color.Transparent
        Me.opcion1.ForeColor = System.Drawing.Color.White
        Me.opcion1.Location = New System.Drawing.Point(38, 12)
        Me.opcion1.Name = "opcion1"
        Me.opcion1.Size = New System.Drawing.Size(226, 17)
        Me.opcion1.TabIndex = 5
        Me.opcion1.TabStop = True
        Me.opcion1.Text = "No aplicar (mantendrá el código existente)."
        Me.opcion1.UseVisualStyleBackColor = False
        '
        'Formequival_codic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(301, 144)
        Me.ControlBox = False
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aplicar)
        Me.Controls.Add(Me.opcion3)
        Me.Controls.Add(Me.opcion2)
        Me.Controls.Add(Me.opcion1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formequival_codic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Equivalencias en Códigos de Secciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aplicar As System.Windows.Forms.Button
    Friend WithEvents opcion3 As System.Windows.Forms.RadioButton
    Friend WithEvents opcion2 As System.Windows.Forms.RadioButton
    Friend WithEvents opcion1 As System.Windows.Forms.RadioButton

End Class
