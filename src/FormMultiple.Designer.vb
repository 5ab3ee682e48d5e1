<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiple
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
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Combo5 = New System.Windows.Forms.ComboBox()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.fichero = New System.Windows.Forms.Label()
        Me.Grupo = New System.Windows.Forms.GroupBox()
        Me.Grupo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(6, 50)
        Me.Combo1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(133, 21)
        Me.Combo1.TabIndex = 0
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(145, 50)
        Me.Combo2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(133, 21)
        Me.Combo2.TabIndex = 1
        '
        'Combo3
        '
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Location = New System.Drawing.Point(285, 50)
        Me.Combo3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(133, 21)
        Me.Combo3.TabIndex = 2
        '
        'Combo4
        '
        Me.Combo4.FormattingEnabled = True
        Me.Combo4.Location = New System.Drawing.Point(423, 50)
        Me.Combo4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(133, 21)
        Me.Combo4.TabIndex = 3
        '
        'Combo5
        '
        Me.Combo5.FormattingEnabled = True
        Me.Combo5.Location = New System.Drawing.Point(562, 50)
        Me.Combo5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(133, 21)
        Me.Combo5.TabIndex = 4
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
        Me.aceptar.Location = New System.Drawing.Point(505, 332)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 6
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(625, 332)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 7
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(67, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "1º"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(205, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "2º"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(341, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "3º"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(479, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "4º"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(615, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "5º"
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(46, 43)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(684, 171)
        Me.ListBox1.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(59, 14)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 17)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Archivo :"
        '
        'fichero
        '
        Me.fichero.AutoSize = True
        Me.fichero.Location = New System.Drawing.Point(147, 14)
        Me.fichero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.fichero.Name = "fichero"
        Me.fichero.Size = New System.Drawing.Size(0, 13)
        Me.fichero.TabIndex = 16
        '
        'Grupo
        '
        Me.Grupo.BackColor = System.Drawing.Color.Transparent
        Me.Grupo.Controls.Add(Me.Label6)
        Me.Grupo.Controls.Add(Me.Label5)
        Me.Grupo.Controls.Add(Me.Label4)
        Me.Grupo.Controls.Add(Me.Label3)
        Me.Grupo.Controls.Add(Me.Label2)
        Me.Grupo.Controls.Add(Me.Combo5)
        Me.Grupo.Controls.Add(Me.Combo4)
        Me.Grupo.Controls.Add(Me.Combo3)
        Me.Grupo.Controls.Add(Me.Combo2)
        Me.Grupo.Controls.Add(Me.Combo1)
        Me.Grupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grupo.ForeColor = System.Drawing.Color.White
        Me.Grupo.Location = New System.Drawing.Point(34, 234)
        Me.Grupo.Name = "Grupo"
        Me.Grupo.Size = New System.Drawing.Size(704, 84)
        Me.Grupo.TabIndex = 17
        Me.Grupo.TabStop = False
        Me.Grupo.Text = "Definir el orden de los datos :"
        '
        'FormMultiple
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(765, 391)
        Me.Controls.Add(Me.Grupo)
        Me.Controls.Add(Me.fichero)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "FormMultiple"
        Me.Text = "Formato Multiple"
        Me.Grupo.ResumeLayout(False)
        Me.Grupo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo5 As System.Windows.Forms.ComboBox
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents fichero As System.Windows.Forms.Label
    Friend WithEvents Grupo As System.Windows.Forms.GroupBox
End Class
