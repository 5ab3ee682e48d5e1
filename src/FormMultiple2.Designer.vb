<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiple2
    Inherits System.Windows.Forms.Form

    'Form remplaza a Dispose para limpiar la lista de componentes.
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
        Me.fichero = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.Combo5 = New System.Windows.Forms.ComboBox()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Combocabecera = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Grupo = New System.Windows.Forms.GroupBox()
        Me.Grupo.SuspendLayout()
        Me.SuspendLayout()
        '
        'fichero
        '
        Me.fichero.AutoSize = True
        Me.fichero.Location = New System.Drawing.Point(144, 18)
        Me.fichero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.fichero.Name = "fichero"
        Me.fichero.Size = New System.Drawing.Size(0, 13)
        Me.fichero.TabIndex = 32
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(56, 18)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 17)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Archivo :"
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(43, 48)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(677, 171)
        Me.ListBox1.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(616, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "5º"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(480, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "4º"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(341, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "3º"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(205, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "2º"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(68, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "1º"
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
        Me.cancelar.Location = New System.Drawing.Point(622, 375)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 23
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
        Me.aceptar.Location = New System.Drawing.Point(506, 375)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 22
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'Combo5
        '
        Me.Combo5.FormattingEnabled = True
        Me.Combo5.Location = New System.Drawing.Point(563, 50)
        Me.Combo5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(133, 21)
        Me.Combo5.TabIndex = 21
        '
        'Combo4
        '
        Me.Combo4.FormattingEnabled = True
        Me.Combo4.Location = New System.Drawing.Point(424, 50)
        Me.Combo4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(133, 21)
        Me.Combo4.TabIndex = 20
        '
        'Combo3
        '
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Location = New System.Drawing.Point(285, 50)
        Me.Combo3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(133, 21)
        Me.Combo3.TabIndex = 19
        '
        'Combo2
        '
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(145, 50)
        Me.Combo2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(133, 21)
        Me.Combo2.TabIndex = 18
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(7, 50)
        Me.Combo1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(133, 21)
        Me.Combo1.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(47, 240)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Cabecera con "
        '
        'Combocabecera
        '
        Me.Combocabecera.FormattingEnabled = True
        Me.Combocabecera.Location = New System.Drawing.Point(158, 236)
        Me.Combocabecera.Margin = New System.Windows.Forms.Padding(4)
        Me.Combocabecera.Name = "Combocabecera"
        Me.Combocabecera.Size = New System.Drawing.Size(60, 21)
        Me.Combocabecera.TabIndex = 34
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(236, 240)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "líneas desccriptivas ."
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
        Me.Grupo.Location = New System.Drawing.Point(34, 274)
        Me.Grupo.Name = "Grupo"
        Me.Grupo.Size = New System.Drawing.Size(704, 83)
        Me.Grupo.TabIndex = 36
        Me.Grupo.TabStop = False
        Me.Grupo.Text = "Definir el orden de los datos :"
        '
        'FormMultiple2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(767, 432)
        Me.Controls.Add(Me.Grupo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Combocabecera)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.fichero)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormMultiple2"
        Me.Text = "Definición del fichero"
        Me.Grupo.ResumeLayout(False)
        Me.Grupo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fichero As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents Combo5 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Combocabecera As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Grupo As System.Windows.Forms.GroupBox
End Class
