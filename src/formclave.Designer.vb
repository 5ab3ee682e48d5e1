<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formclave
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
        Me.aceptar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textclave1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textclave2 = New System.Windows.Forms.TextBox()
        Me.Textclave3 = New System.Windows.Forms.TextBox()
        Me.masinfo = New System.Windows.Forms.Button()
        Me.registrar = New System.Windows.Forms.Button()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.ComboIdioma = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.identifitext2 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(190, 178)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(91, 50)
        Me.aceptar.TabIndex = 0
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
        Me.cancelar.Location = New System.Drawing.Point(472, 178)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(91, 50)
        Me.cancelar.TabIndex = 1
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(39, 65)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Identificador :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(41, 108)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Clave Activación :"
        '
        'textclave1
        '
        Me.textclave1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textclave1.Location = New System.Drawing.Point(174, 108)
        Me.textclave1.Margin = New System.Windows.Forms.Padding(4)
        Me.textclave1.Name = "textclave1"
        Me.textclave1.Size = New System.Drawing.Size(132, 22)
        Me.textclave1.TabIndex = 5
        Me.textclave1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(50, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(421, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Por favor, introduzca la Clave de Activación."
        '
        'textclave2
        '
        Me.textclave2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textclave2.Location = New System.Drawing.Point(315, 108)
        Me.textclave2.Margin = New System.Windows.Forms.Padding(4)
        Me.textclave2.Name = "textclave2"
        Me.textclave2.Size = New System.Drawing.Size(132, 22)
        Me.textclave2.TabIndex = 7
        Me.textclave2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textclave3
        '
        Me.Textclave3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textclave3.Location = New System.Drawing.Point(457, 108)
        Me.Textclave3.Margin = New System.Windows.Forms.Padding(4)
        Me.Textclave3.Name = "Textclave3"
        Me.Textclave3.Size = New System.Drawing.Size(132, 22)
        Me.Textclave3.TabIndex = 8
        Me.Textclave3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'masinfo
        '
        Me.masinfo.BackColor = System.Drawing.Color.Transparent
        Me.masinfo.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.masinfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.masinfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.masinfo.FlatAppearance.BorderSize = 0
        Me.masinfo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.masinfo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.masinfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.masinfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.masinfo.ForeColor = System.Drawing.Color.White
        Me.masinfo.Location = New System.Drawing.Point(288, 248)
        Me.masinfo.Margin = New System.Windows.Forms.Padding(4)
        Me.masinfo.Name = "masinfo"
        Me.masinfo.Size = New System.Drawing.Size(183, 29)
        Me.masinfo.TabIndex = 9
        Me.masinfo.Text = "más información"
        Me.masinfo.UseVisualStyleBackColor = False
        '
        'registrar
        '
        Me.registrar.BackColor = System.Drawing.Color.Transparent
        Me.registrar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_3
        Me.registrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.registrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.registrar.FlatAppearance.BorderSize = 0
        Me.registrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.registrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.registrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.registrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.registrar.ForeColor = System.Drawing.Color.White
        Me.registrar.Location = New System.Drawing.Point(331, 178)
        Me.registrar.Margin = New System.Windows.Forms.Padding(4)
        Me.registrar.Name = "registrar"
        Me.registrar.Size = New System.Drawing.Size(91, 50)
        Me.registrar.TabIndex = 10
        Me.registrar.Text = "Registrar"
        Me.registrar.UseVisualStyleBackColor = False
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.BackColor = System.Drawing.Color.Transparent
        Me.Check1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.White
        Me.Check1.Location = New System.Drawing.Point(78, 145)
        Me.Check1.Margin = New System.Windows.Forms.Padding(4)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(256, 17)
        Me.Check1.TabIndex = 11
        Me.Check1.Text = "No dispongo de clave, necesito registrar"
        Me.Check1.UseVisualStyleBackColor = False
        '
        'ComboIdioma
        '
        Me.ComboIdioma.FormattingEnabled = True
        Me.ComboIdioma.Location = New System.Drawing.Point(500, 23)
        Me.ComboIdioma.Name = "ComboIdioma"
        Me.ComboIdioma.Size = New System.Drawing.Size(101, 21)
        Me.ComboIdioma.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(600, 256)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 35
        '
        'identifitext2
        '
        Me.identifitext2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.identifitext2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.identifitext2.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.identifitext2.ForeColor = System.Drawing.Color.Red
        Me.identifitext2.Location = New System.Drawing.Point(168, 65)
        Me.identifitext2.Name = "identifitext2"
        Me.identifitext2.ReadOnly = True
        Me.identifitext2.Size = New System.Drawing.Size(433, 26)
        Me.identifitext2.TabIndex = 36
        Me.identifitext2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'formclave
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(642, 290)
        Me.Controls.Add(Me.identifitext2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ComboIdioma)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.registrar)
        Me.Controls.Add(Me.masinfo)
        Me.Controls.Add(Me.Textclave3)
        Me.Controls.Add(Me.textclave2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.textclave1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formclave"
        Me.Text = "DATACONVERT - Activación"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents textclave1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textclave2 As System.Windows.Forms.TextBox
    Friend WithEvents Textclave3 As System.Windows.Forms.TextBox
    Friend WithEvents masinfo As System.Windows.Forms.Button
    Friend WithEvents registrar As System.Windows.Forms.Button
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboIdioma As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents identifitext2 As System.Windows.Forms.TextBox
End Class
