<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCFG_2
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Ejes = New System.Windows.Forms.TabPage()
        Me.DatosCDCI = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextToleX = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextToleY = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextToleAz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextTolePK = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextToleZ = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextTolDist = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextTolHz = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextTolV = New System.Windows.Forms.TextBox()
        Me.aplicar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.Ejes.SuspendLayout()
        Me.DatosCDCI.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Ejes)
        Me.TabControl1.Controls.Add(Me.DatosCDCI)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(20, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(360, 262)
        Me.TabControl1.TabIndex = 0
        '
        'Ejes
        '
        Me.Ejes.BackColor = System.Drawing.Color.SteelBlue
        Me.Ejes.Controls.Add(Me.GroupBox1)
        Me.Ejes.Controls.Add(Me.GroupBox2)
        Me.Ejes.Location = New System.Drawing.Point(4, 22)
        Me.Ejes.Name = "Ejes"
        Me.Ejes.Padding = New System.Windows.Forms.Padding(3)
        Me.Ejes.Size = New System.Drawing.Size(352, 236)
        Me.Ejes.TabIndex = 0
        Me.Ejes.Text = "Ejes"
        '
        'DatosCDCI
        '
        Me.DatosCDCI.BackColor = System.Drawing.Color.SteelBlue
        Me.DatosCDCI.Controls.Add(Me.GroupBox3)
        Me.DatosCDCI.Location = New System.Drawing.Point(4, 22)
        Me.DatosCDCI.Name = "DatosCDCI"
        Me.DatosCDCI.Padding = New System.Windows.Forms.Padding(3)
        Me.DatosCDCI.Size = New System.Drawing.Size(352, 236)
        Me.DatosCDCI.TabIndex = 1
        Me.DatosCDCI.Text = "Datos CD/CI"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.TextToleX)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextToleY)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextToleAz)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(14, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(322, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Planta "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tolerancia en X (m)"
        '
        'TextToleX
        '
        Me.TextToleX.Location = New System.Drawing.Point(214, 28)
        Me.TextToleX.MaxLength = 10
        Me.TextToleX.Name = "TextToleX"
        Me.TextToleX.Size = New System.Drawing.Size(80, 20)
        Me.TextToleX.TabIndex = 1
        Me.TextToleX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tolerancia en Y (m)"
        '
        'TextToleY
        '
        Me.TextToleY.Location = New System.Drawing.Point(214, 56)
        Me.TextToleY.MaxLength = 10
        Me.TextToleY.Name = "TextToleY"
        Me.TextToleY.Size = New System.Drawing.Size(80, 20)
        Me.TextToleY.TabIndex = 3
        Me.TextToleY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Tolerancia en azimut (g)"
        '
        'TextToleAz
        '
        Me.TextToleAz.Location = New System.Drawing.Point(214, 84)
        Me.TextToleAz.MaxLength = 10
        Me.TextToleAz.Name = "TextToleAz"
        Me.TextToleAz.Size = New System.Drawing.Size(80, 20)
        Me.TextToleAz.TabIndex = 5
        Me.TextToleAz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.TextTolePK)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextToleZ)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(14, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(322, 88)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Alzado "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Tolerancia en P.K. (m)"
        '
        'TextTolePK
        '
        Me.TextTolePK.Location = New System.Drawing.Point(214, 28)
        Me.TextTolePK.MaxLength = 10
        Me.TextTolePK.Name = "TextTolePK"
        Me.TextTolePK.Size = New System.Drawing.Size(80, 20)
        Me.TextTolePK.TabIndex = 1
        Me.TextTolePK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Tolerancia en cota (m)"
        '
        'TextToleZ
        '
        Me.TextToleZ.Location = New System.Drawing.Point(214, 56)
        Me.TextToleZ.MaxLength = 10
        Me.TextToleZ.Name = "TextToleZ"
        Me.TextToleZ.Size = New System.Drawing.Size(80, 20)
        Me.TextToleZ.TabIndex = 3
        Me.TextToleZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.TextTolDist)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.TextTolHz)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.TextTolV)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(14, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(322, 116)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Diferencias máximas CD/CI "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Distancia (m)"
        '
        'TextTolDist
        '
        Me.TextTolDist.Location = New System.Drawing.Point(214, 28)
        Me.TextTolDist.MaxLength = 10
        Me.TextTolDist.Name = "TextTolDist"
        Me.TextTolDist.Size = New System.Drawing.Size(80, 20)
        Me.TextTolDist.TabIndex = 1
        Me.TextTolDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Ángulo horizontal (g)"
        '
        'TextTolHz
        '
        Me.TextTolHz.Location = New System.Drawing.Point(214, 56)
        Me.TextTolHz.MaxLength = 10
        Me.TextTolHz.Name = "TextTolHz"
        Me.TextTolHz.Size = New System.Drawing.Size(80, 20)
        Me.TextTolHz.TabIndex = 3
        Me.TextTolHz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Ángulo vertical (g)"
        '
        'TextTolV
        '
        Me.TextTolV.Location = New System.Drawing.Point(214, 84)
        Me.TextTolV.MaxLength = 10
        Me.TextTolV.Name = "TextTolV"
        Me.TextTolV.Size = New System.Drawing.Size(80, 20)
        Me.TextTolV.TabIndex = 5
        Me.TextTolV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'aplicar
        '
        Me.aplicar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aplicar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aplicar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aplicar.FlatAppearance.BorderSize = 0
        Me.aplicar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aplicar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aplicar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aplicar.ForeColor = System.Drawing.Color.White
        Me.aplicar.Location = New System.Drawing.Point(158, 290)
        Me.aplicar.Name = "aplicar"
        Me.aplicar.Size = New System.Drawing.Size(90, 23)
        Me.aplicar.TabIndex = 1
        Me.aplicar.Text = "Aplicar"
        Me.aplicar.UseVisualStyleBackColor = True
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(268, 290)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(90, 23)
        Me.cancelar.TabIndex = 2
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = True
        '
        'FormCFG_2
        '
        Me.AcceptButton = Me.aplicar
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.CancelButton = Me.cancelar
        Me.ClientSize = New System.Drawing.Size(400, 328)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aplicar)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormCFG_2"
        Me.Text = "Configuración - Tolerancias"
        Me.TabControl1.ResumeLayout(False)
        Me.Ejes.ResumeLayout(False)
        Me.DatosCDCI.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Ejes As System.Windows.Forms.TabPage
    Friend WithEvents DatosCDCI As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextToleX As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextToleY As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextToleAz As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextTolePK As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextToleZ As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextTolDist As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextTolHz As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextTolV As System.Windows.Forms.TextBox
    Friend WithEvents aplicar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
End Class
