<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormactivaEjeRegre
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Activar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.mensaje = New System.Windows.Forms.Label()
        Me.ampliar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(35, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Para utilizar esta opción debe disponer de la licencia correspondiente."
        '
        'Activar
        '
        Me.Activar.BackColor = System.Drawing.Color.Transparent
        Me.Activar.BackgroundImage = My.Resources.boto_1
        Me.Activar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Activar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Activar.FlatAppearance.BorderSize = 0
        Me.Activar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Activar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Activar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Activar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Activar.ForeColor = System.Drawing.Color.White
        Me.Activar.Location = New System.Drawing.Point(54, 52)
        Me.Activar.Margin = New System.Windows.Forms.Padding(4)
        Me.Activar.Name = "Activar"
        Me.Activar.Size = New System.Drawing.Size(90, 23)
        Me.Activar.TabIndex = 24
        Me.Activar.TabStop = False
        Me.Activar.Text = "Activar"
        Me.Activar.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(298, 52)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(126, 23)
        Me.cancelar.TabIndex = 23
        Me.cancelar.TabStop = False
        Me.cancelar.Text = "Cancelar/Salir"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(12, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 37
        '
        'mensaje
        '
        Me.mensaje.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mensaje.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mensaje.ForeColor = System.Drawing.Color.Blue
        Me.mensaje.Location = New System.Drawing.Point(38, 88)
        Me.mensaje.Name = "mensaje"
        Me.mensaje.Size = New System.Drawing.Size(400, 36)
        Me.mensaje.TabIndex = 38
        '
        'ampliar
        '
        Me.ampliar.BackColor = System.Drawing.Color.Transparent
        Me.ampliar.BackgroundImage = My.Resources.boto_1
        Me.ampliar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ampliar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ampliar.FlatAppearance.BorderSize = 0
        Me.ampliar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ampliar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ampliar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ampliar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ampliar.ForeColor = System.Drawing.Color.White
        Me.ampliar.Location = New System.Drawing.Point(175, 52)
        Me.ampliar.Margin = New System.Windows.Forms.Padding(4)
        Me.ampliar.Name = "ampliar"
        Me.ampliar.Size = New System.Drawing.Size(90, 23)
        Me.ampliar.TabIndex = 39
        Me.ampliar.TabStop = False
        Me.ampliar.Text = "Ampliar"
        Me.ampliar.UseVisualStyleBackColor = False
        '
        'FormactivaEjeRegre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(474, 134)
        Me.Controls.Add(Me.ampliar)
        Me.Controls.Add(Me.mensaje)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Activar)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormactivaEjeRegre"
        Me.Text = "Activación Eje Regresión"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Activar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents mensaje As System.Windows.Forms.Label
    Friend WithEvents ampliar As System.Windows.Forms.Button
End Class
