<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiple4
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
        Me.fichero = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.grupordendatossal = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo1212 = New System.Windows.Forms.ComboBox()
        Me.Combo1111 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Combo1010 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Combo99 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Combo88 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Combo77 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Combo66 = New System.Windows.Forms.ComboBox()
        Me.Combo33 = New System.Windows.Forms.ComboBox()
        Me.Combo11 = New System.Windows.Forms.ComboBox()
        Me.Combo22 = New System.Windows.Forms.ComboBox()
        Me.Combo44 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo55 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grupordendatossal.SuspendLayout()
        Me.SuspendLayout()
        '
        'fichero
        '
        Me.fichero.AutoSize = True
        Me.fichero.BackColor = System.Drawing.Color.Transparent
        Me.fichero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fichero.ForeColor = System.Drawing.Color.White
        Me.fichero.Location = New System.Drawing.Point(68, 18)
        Me.fichero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.fichero.Name = "fichero"
        Me.fichero.Size = New System.Drawing.Size(0, 13)
        Me.fichero.TabIndex = 39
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
        Me.cancelar.Location = New System.Drawing.Point(206, 346)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 36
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
        Me.aceptar.Location = New System.Drawing.Point(206, 284)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 35
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'grupordendatossal
        '
        Me.grupordendatossal.BackColor = System.Drawing.Color.Transparent
        Me.grupordendatossal.Controls.Add(Me.Label6)
        Me.grupordendatossal.Controls.Add(Me.Label5)
        Me.grupordendatossal.Controls.Add(Me.Combo1212)
        Me.grupordendatossal.Controls.Add(Me.Combo1111)
        Me.grupordendatossal.Controls.Add(Me.Label3)
        Me.grupordendatossal.Controls.Add(Me.Combo1010)
        Me.grupordendatossal.Controls.Add(Me.Label4)
        Me.grupordendatossal.Controls.Add(Me.Combo99)
        Me.grupordendatossal.Controls.Add(Me.Label9)
        Me.grupordendatossal.Controls.Add(Me.Combo88)
        Me.grupordendatossal.Controls.Add(Me.Label15)
        Me.grupordendatossal.Controls.Add(Me.Combo77)
        Me.grupordendatossal.Controls.Add(Me.Label8)
        Me.grupordendatossal.Controls.Add(Me.Combo66)
        Me.grupordendatossal.Controls.Add(Me.Combo33)
        Me.grupordendatossal.Controls.Add(Me.Combo11)
        Me.grupordendatossal.Controls.Add(Me.Combo22)
        Me.grupordendatossal.Controls.Add(Me.Combo44)
        Me.grupordendatossal.Controls.Add(Me.Label1)
        Me.grupordendatossal.Controls.Add(Me.Combo55)
        Me.grupordendatossal.Controls.Add(Me.Label10)
        Me.grupordendatossal.Controls.Add(Me.Label11)
        Me.grupordendatossal.Controls.Add(Me.Label12)
        Me.grupordendatossal.Controls.Add(Me.Label13)
        Me.grupordendatossal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupordendatossal.ForeColor = System.Drawing.Color.White
        Me.grupordendatossal.Location = New System.Drawing.Point(22, 60)
        Me.grupordendatossal.Name = "grupordendatossal"
        Me.grupordendatossal.Size = New System.Drawing.Size(162, 343)
        Me.grupordendatossal.TabIndex = 46
        Me.grupordendatossal.TabStop = False
        Me.grupordendatossal.Text = "Definir el orden : "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 309)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "12º"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 284)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "11º"
        '
        'Combo1212
        '
        Me.Combo1212.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1212.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1212.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo1212.FormattingEnabled = True
        Me.Combo1212.Location = New System.Drawing.Point(56, 309)
        Me.Combo1212.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1212.Name = "Combo1212"
        Me.Combo1212.Size = New System.Drawing.Size(72, 21)
        Me.Combo1212.TabIndex = 41
        '
        'Combo1111
        '
        Me.Combo1111.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1111.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1111.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo1111.FormattingEnabled = True
        Me.Combo1111.Location = New System.Drawing.Point(56, 284)
        Me.Combo1111.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1111.Name = "Combo1111"
        Me.Combo1111.Size = New System.Drawing.Size(72, 21)
        Me.Combo1111.TabIndex = 40
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 259)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "10º"
        '
        'Combo1010
        '
        Me.Combo1010.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1010.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo1010.FormattingEnabled = True
        Me.Combo1010.Location = New System.Drawing.Point(56, 259)
        Me.Combo1010.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1010.Name = "Combo1010"
        Me.Combo1010.Size = New System.Drawing.Size(72, 21)
        Me.Combo1010.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 234)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "9º"
        '
        'Combo99
        '
        Me.Combo99.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo99.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo99.FormattingEnabled = True
        Me.Combo99.Location = New System.Drawing.Point(56, 234)
        Me.Combo99.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo99.Name = "Combo99"
        Me.Combo99.Size = New System.Drawing.Size(72, 21)
        Me.Combo99.TabIndex = 36
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 209)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "8º"
        '
        'Combo88
        '
        Me.Combo88.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo88.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo88.FormattingEnabled = True
        Me.Combo88.Location = New System.Drawing.Point(56, 209)
        Me.Combo88.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo88.Name = "Combo88"
        Me.Combo88.Size = New System.Drawing.Size(72, 21)
        Me.Combo88.TabIndex = 34
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(22, 184)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "7º"
        '
        'Combo77
        '
        Me.Combo77.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo77.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo77.FormattingEnabled = True
        Me.Combo77.Location = New System.Drawing.Point(56, 184)
        Me.Combo77.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo77.Name = "Combo77"
        Me.Combo77.Size = New System.Drawing.Size(72, 21)
        Me.Combo77.TabIndex = 32
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(19, 13)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "6º"
        '
        'Combo66
        '
        Me.Combo66.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo66.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo66.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo66.FormattingEnabled = True
        Me.Combo66.Location = New System.Drawing.Point(56, 159)
        Me.Combo66.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo66.Name = "Combo66"
        Me.Combo66.Size = New System.Drawing.Size(72, 21)
        Me.Combo66.TabIndex = 30
        '
        'Combo33
        '
        Me.Combo33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo33.FormattingEnabled = True
        Me.Combo33.Location = New System.Drawing.Point(56, 82)
        Me.Combo33.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo33.Name = "Combo33"
        Me.Combo33.Size = New System.Drawing.Size(72, 21)
        Me.Combo33.TabIndex = 19
        '
        'Combo11
        '
        Me.Combo11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo11.FormattingEnabled = True
        Me.Combo11.Location = New System.Drawing.Point(56, 32)
        Me.Combo11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo11.Name = "Combo11"
        Me.Combo11.Size = New System.Drawing.Size(72, 21)
        Me.Combo11.TabIndex = 17
        '
        'Combo22
        '
        Me.Combo22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo22.FormattingEnabled = True
        Me.Combo22.Location = New System.Drawing.Point(56, 57)
        Me.Combo22.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo22.Name = "Combo22"
        Me.Combo22.Size = New System.Drawing.Size(72, 21)
        Me.Combo22.TabIndex = 18
        '
        'Combo44
        '
        Me.Combo44.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo44.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo44.FormattingEnabled = True
        Me.Combo44.Location = New System.Drawing.Point(56, 108)
        Me.Combo44.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo44.Name = "Combo44"
        Me.Combo44.Size = New System.Drawing.Size(72, 21)
        Me.Combo44.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "5º"
        '
        'Combo55
        '
        Me.Combo55.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo55.FormattingEnabled = True
        Me.Combo55.Location = New System.Drawing.Point(56, 133)
        Me.Combo55.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo55.Name = "Combo55"
        Me.Combo55.Size = New System.Drawing.Size(72, 21)
        Me.Combo55.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "4º"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(22, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "1º"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(22, 85)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "3º"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(22, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "2º"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(44, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 15)
        Me.Label2.TabIndex = 47
        '
        'FormMultiple4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(314, 425)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grupordendatossal)
        Me.Controls.Add(Me.fichero)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormMultiple4"
        Me.Text = "Formato Múltiple - Disposición de Datos"
        Me.grupordendatossal.ResumeLayout(False)
        Me.grupordendatossal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fichero As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents grupordendatossal As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Combo88 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Combo77 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Combo66 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo33 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo11 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo22 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo44 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Combo55 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Combo1010 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Combo99 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Combo1212 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1111 As System.Windows.Forms.ComboBox
End Class
