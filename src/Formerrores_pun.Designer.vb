<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formerrores_pun
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.textnom1 = New System.Windows.Forms.Label
        Me.textvalx1 = New System.Windows.Forms.Label
        Me.textvaly1 = New System.Windows.Forms.Label
        Me.textvalz1 = New System.Windows.Forms.Label
        Me.textcodic1 = New System.Windows.Forms.Label
        Me.textcodic2 = New System.Windows.Forms.Label
        Me.textvalz2 = New System.Windows.Forms.Label
        Me.textvaly2 = New System.Windows.Forms.Label
        Me.textvalx2 = New System.Windows.Forms.Label
        Me.textnom2 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cancelar = New System.Windows.Forms.Button
        Me.continuar = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.sitodo = New System.Windows.Forms.Button
        Me.eliminar = New System.Windows.Forms.Button
        Me.eliminartodos = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'textnom1
        '
        Me.textnom1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textnom1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textnom1.ForeColor = System.Drawing.Color.Red
        Me.textnom1.Location = New System.Drawing.Point(34, 47)
        Me.textnom1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textnom1.Name = "textnom1"
        Me.textnom1.Size = New System.Drawing.Size(215, 24)
        Me.textnom1.TabIndex = 0
        Me.textnom1.Text = " "
        '
        'textvalx1
        '
        Me.textvalx1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvalx1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvalx1.ForeColor = System.Drawing.Color.Blue
        Me.textvalx1.Location = New System.Drawing.Point(258, 47)
        Me.textvalx1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvalx1.Name = "textvalx1"
        Me.textvalx1.Size = New System.Drawing.Size(215, 24)
        Me.textvalx1.TabIndex = 1
        Me.textvalx1.Text = " "
        '
        'textvaly1
        '
        Me.textvaly1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvaly1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvaly1.ForeColor = System.Drawing.Color.Blue
        Me.textvaly1.Location = New System.Drawing.Point(482, 47)
        Me.textvaly1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvaly1.Name = "textvaly1"
        Me.textvaly1.Size = New System.Drawing.Size(215, 24)
        Me.textvaly1.TabIndex = 2
        Me.textvaly1.Text = " "
        '
        'textvalz1
        '
        Me.textvalz1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvalz1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvalz1.ForeColor = System.Drawing.Color.Blue
        Me.textvalz1.Location = New System.Drawing.Point(706, 47)
        Me.textvalz1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvalz1.Name = "textvalz1"
        Me.textvalz1.Size = New System.Drawing.Size(215, 24)
        Me.textvalz1.TabIndex = 3
        Me.textvalz1.Text = " "
        '
        'textcodic1
        '
        Me.textcodic1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textcodic1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcodic1.ForeColor = System.Drawing.Color.Blue
        Me.textcodic1.Location = New System.Drawing.Point(930, 47)
        Me.textcodic1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcodic1.Name = "textcodic1"
        Me.textcodic1.Size = New System.Drawing.Size(215, 24)
        Me.textcodic1.TabIndex = 4
        Me.textcodic1.Text = " "
        '
        'textcodic2
        '
        Me.textcodic2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textcodic2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textcodic2.ForeColor = System.Drawing.Color.Blue
        Me.textcodic2.Location = New System.Drawing.Point(930, 82)
        Me.textcodic2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textcodic2.Name = "textcodic2"
        Me.textcodic2.Size = New System.Drawing.Size(215, 24)
        Me.textcodic2.TabIndex = 9
        Me.textcodic2.Text = " "
        '
        'textvalz2
        '
        Me.textvalz2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvalz2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvalz2.ForeColor = System.Drawing.Color.Blue
        Me.textvalz2.Location = New System.Drawing.Point(706, 82)
        Me.textvalz2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvalz2.Name = "textvalz2"
        Me.textvalz2.Size = New System.Drawing.Size(215, 24)
        Me.textvalz2.TabIndex = 8
        Me.textvalz2.Text = " "
        '
        'textvaly2
        '
        Me.textvaly2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvaly2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvaly2.ForeColor = System.Drawing.Color.Blue
        Me.textvaly2.Location = New System.Drawing.Point(482, 82)
        Me.textvaly2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvaly2.Name = "textvaly2"
        Me.textvaly2.Size = New System.Drawing.Size(215, 24)
        Me.textvaly2.TabIndex = 7
        Me.textvaly2.Text = " "
        '
        'textvalx2
        '
        Me.textvalx2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textvalx2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textvalx2.ForeColor = System.Drawing.Color.Blue
        Me.textvalx2.Location = New System.Drawing.Point(258, 82)
        Me.textvalx2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textvalx2.Name = "textvalx2"
        Me.textvalx2.Size = New System.Drawing.Size(215, 24)
        Me.textvalx2.TabIndex = 6
        Me.textvalx2.Text = " "
        '
        'textnom2
        '
        Me.textnom2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textnom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textnom2.ForeColor = System.Drawing.Color.Red
        Me.textnom2.Location = New System.Drawing.Point(34, 82)
        Me.textnom2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.textnom2.Name = "textnom2"
        Me.textnom2.Size = New System.Drawing.Size(215, 24)
        Me.textnom2.TabIndex = 5
        Me.textnom2.Text = " "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(82, 16)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Nombre"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(351, 16)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "X"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(585, 16)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(15, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Y"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(807, 16)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(15, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Z"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(990, 16)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Código"
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(1006, 128)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 51
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'continuar
        '
        Me.continuar.BackColor = System.Drawing.Color.Transparent
        Me.continuar.BackgroundImage = My.Resources.Resources.boto_1
        Me.continuar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.continuar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.continuar.FlatAppearance.BorderSize = 0
        Me.continuar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.continuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.continuar.ForeColor = System.Drawing.Color.White
        Me.continuar.Location = New System.Drawing.Point(426, 128)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(85, 23)
        Me.continuar.TabIndex = 50
        Me.continuar.Text = "Continuar"
        Me.continuar.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1138, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 70
        '
        'sitodo
        '
        Me.sitodo.BackColor = System.Drawing.Color.Transparent
        Me.sitodo.BackgroundImage = My.Resources.Resources.boto_1
        Me.sitodo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.sitodo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.sitodo.FlatAppearance.BorderSize = 0
        Me.sitodo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.sitodo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.sitodo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.sitodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sitodo.ForeColor = System.Drawing.Color.White
        Me.sitodo.Location = New System.Drawing.Point(529, 128)
        Me.sitodo.Margin = New System.Windows.Forms.Padding(4)
        Me.sitodo.Name = "sitodo"
        Me.sitodo.Size = New System.Drawing.Size(147, 23)
        Me.sitodo.TabIndex = 72
        Me.sitodo.Text = "Si a todo"
        Me.sitodo.UseVisualStyleBackColor = False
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
        Me.eliminar.Location = New System.Drawing.Point(718, 128)
        Me.eliminar.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminar.Name = "eliminar"
        Me.eliminar.Size = New System.Drawing.Size(85, 23)
        Me.eliminar.TabIndex = 73
        Me.eliminar.Text = "Eliminar"
        Me.eliminar.UseVisualStyleBackColor = False
        '
        'eliminartodos
        '
        Me.eliminartodos.BackColor = System.Drawing.Color.Transparent
        Me.eliminartodos.BackgroundImage = My.Resources.Resources.boto_1
        Me.eliminartodos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eliminartodos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eliminartodos.FlatAppearance.BorderSize = 0
        Me.eliminartodos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eliminartodos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eliminartodos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eliminartodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eliminartodos.ForeColor = System.Drawing.Color.White
        Me.eliminartodos.Location = New System.Drawing.Point(826, 128)
        Me.eliminartodos.Margin = New System.Windows.Forms.Padding(4)
        Me.eliminartodos.Name = "eliminartodos"
        Me.eliminartodos.Size = New System.Drawing.Size(147, 23)
        Me.eliminartodos.TabIndex = 74
        Me.eliminartodos.Text = "Eliminar todos"
        Me.eliminartodos.UseVisualStyleBackColor = False
        '
        'Formerrores_pun
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1181, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.eliminartodos)
        Me.Controls.Add(Me.eliminar)
        Me.Controls.Add(Me.sitodo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.continuar)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.textcodic2)
        Me.Controls.Add(Me.textvalz2)
        Me.Controls.Add(Me.textvaly2)
        Me.Controls.Add(Me.textvalx2)
        Me.Controls.Add(Me.textnom2)
        Me.Controls.Add(Me.textcodic1)
        Me.Controls.Add(Me.textvalz1)
        Me.Controls.Add(Me.textvaly1)
        Me.Controls.Add(Me.textvalx1)
        Me.Controls.Add(Me.textnom1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formerrores_pun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advertencia - Nombre de puntos repetidos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textnom1 As System.Windows.Forms.Label
    Friend WithEvents textvalx1 As System.Windows.Forms.Label
    Friend WithEvents textvaly1 As System.Windows.Forms.Label
    Friend WithEvents textvalz1 As System.Windows.Forms.Label
    Friend WithEvents textcodic1 As System.Windows.Forms.Label
    Friend WithEvents textcodic2 As System.Windows.Forms.Label
    Friend WithEvents textvalz2 As System.Windows.Forms.Label
    Friend WithEvents textvaly2 As System.Windows.Forms.Label
    Friend WithEvents textvalx2 As System.Windows.Forms.Label
    Friend WithEvents textnom2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents continuar As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents sitodo As System.Windows.Forms.Button
    Friend WithEvents eliminar As System.Windows.Forms.Button
    Friend WithEvents eliminartodos As System.Windows.Forms.Button
End Class
