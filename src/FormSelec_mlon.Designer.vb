<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelec_mlon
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
        Me.añadir = New System.Windows.Forms.Button()
        Me.substituir = New System.Windows.Forms.Button()
        Me.eliminar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'añadir
        '
        Me.añadir.BackColor = System.Drawing.Color.Transparent
        Me.añadir.BackgroundImage = My.Resources.Resources.boto_1
        Me.añadir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.añadir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.añadir.FlatAppearance.BorderSize = 0
        Me.añadir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.añadir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.añadir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.añadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.añadir.ForeColor = System.Drawing.Color.White
        Me.añadir.Location = New System.Drawing.Point(40, 30)
        Me.añadir.Margin = New System.Windows.Forms.Padding(4)
        Me.añadir.Name = "añadir"
        Me.añadir.Size = New System.Drawing.Size(158, 23)
        Me.añadir.TabIndex = 24
        Me.añadir.Text = "Añadir Longitudinal"
        Me.añadir.UseVisualStyleBackColor = False
        '
        'substituir
        '
        Me.substituir.BackColor = System.Drawing.Color.Transparent
        Me.substituir.BackgroundImage = My.Resources.Resources.boto_1
        Me.substituir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.substituir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.substituir.FlatAppearance.BorderSize = 0
        Me.substituir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.substituir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.substituir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.substituir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.substituir.ForeColor = System.Drawing.Color.White
        Me.substituir.Location = New System.Drawing.Point(40, 75)
        Me.substituir.Margin = New System.Windows.Forms.Padding(4)
        Me.substituir.Name = "substituir"
        Me.substituir.Size = New System.Drawing.Size(158, 23)
        Me.substituir.TabIndex = 25
        Me.substituir.Text = "Substituir Longitudinal"
        Me.substituir.UseVisualStyleBackColor = False
        '
        'eliminar
        '
        Me.eliminar.BackColor = System.Drawing.Color.Transparent
        Me.eliminar.BackgroundImage = My.Resources.Resources.boto_1
        Me.eliminar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eliminar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eliminar.FlatAppearance.BorderSize = 0
        Me.eliminar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eliminar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eliminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eliminar.ForeColor = System.Drawing.Color.White
        Me.eliminar.Location = New System.Drawing.Point(40, 120)
        Me.eliminar.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminar.Name = "eliminar"
        Me.eliminar.Size = New System.Drawing.Size(158, 23)
        Me.eliminar.TabIndex = 26
        Me.eliminar.Text = "Eliminar Longitudinal"
        Me.eliminar.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(40, 165)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(158, 23)
        Me.cancelar.TabIndex = 27
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'FormSelec_mlon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(235, 218)
        Me.ControlBox = False
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.eliminar)
        Me.Controls.Add(Me.substituir)
        Me.Controls.Add(Me.añadir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormSelec_mlon"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opciones Longitudinal"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents añadir As System.Windows.Forms.Button
    Friend WithEvents substituir As System.Windows.Forms.Button
    Friend WithEvents eliminar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
End Class
