<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formampliar_licencia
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Textid4 = New System.Windows.Forms.TextBox()
        Me.Textid3 = New System.Windows.Forms.TextBox()
        Me.Textid2 = New System.Windows.Forms.TextBox()
        Me.Textid1 = New System.Windows.Forms.TextBox()
        Me.aplicar = New System.Windows.Forms.Button()
        Me.generarID = New System.Windows.Forms.Button()
        Me.lineamensajes = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextClv1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextClv4 = New System.Windows.Forms.TextBox()
        Me.TextClv3 = New System.Windows.Forms.TextBox()
        Me.TextClv2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.salir = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.eligefichID = New System.Windows.Forms.Button()
        Me.nomfichID = New System.Windows.Forms.Label()
        Me.generar = New System.Windows.Forms.Button()
        Me.dialogopeticionID = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Textid4)
        Me.GroupBox1.Controls.Add(Me.Textid3)
        Me.GroupBox1.Controls.Add(Me.Textid2)
        Me.GroupBox1.Controls.Add(Me.Textid1)
        Me.GroupBox1.Controls.Add(Me.aplicar)
        Me.GroupBox1.Controls.Add(Me.generarID)
        Me.GroupBox1.Controls.Add(Me.lineamensajes)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TextClv1)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextClv4)
        Me.GroupBox1.Controls.Add(Me.TextClv3)
        Me.GroupBox1.Controls.Add(Me.TextClv2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(21, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(648, 175)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Petición Ampliación : "
        '
        'Textid4
        '
        Me.Textid4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Textid4.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textid4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Textid4.Location = New System.Drawing.Point(412, 41)
        Me.Textid4.Name = "Textid4"
        Me.Textid4.ReadOnly = True
        Me.Textid4.Size = New System.Drawing.Size(125, 24)
        Me.Textid4.TabIndex = 80
        Me.Textid4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textid3
        '
        Me.Textid3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Textid3.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textid3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Textid3.Location = New System.Drawing.Point(281, 41)
        Me.Textid3.Name = "Textid3"
        Me.Textid3.ReadOnly = True
        Me.Textid3.Size = New System.Drawing.Size(125, 24)
        Me.Textid3.TabIndex = 80
        Me.Textid3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textid2
        '
        Me.Textid2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Textid2.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textid2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Textid2.Location = New System.Drawing.Point(154, 41)
        Me.Textid2.Name = "Textid2"
        Me.Textid2.ReadOnly = True
        Me.Textid2.Size = New System.Drawing.Size(121, 24)
        Me.Textid2.TabIndex = 80
        Me.Textid2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textid1
        '
        Me.Textid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Textid1.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textid1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Textid1.Location = New System.Drawing.Point(23, 41)
        Me.Textid1.Name = "Textid1"
        Me.Textid1.ReadOnly = True
        Me.Textid1.Size = New System.Drawing.Size(125, 24)
        Me.Textid1.TabIndex = 80
        Me.Textid1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.aplicar.Location = New System.Drawing.Point(544, 96)
        Me.aplicar.Margin = New System.Windows.Forms.Padding(4)
        Me.aplicar.Name = "aplicar"
        Me.aplicar.Size = New System.Drawing.Size(90, 23)
        Me.aplicar.TabIndex = 55
        Me.aplicar.TabStop = False
        Me.aplicar.Text = "Aplicar"
        Me.aplicar.UseVisualStyleBackColor = False
        '
        'generarID
        '
        Me.generarID.BackColor = System.Drawing.Color.Transparent
        Me.generarID.BackgroundImage = My.Resources.Resources.boto_1
        Me.generarID.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generarID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generarID.FlatAppearance.BorderSize = 0
        Me.generarID.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generarID.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generarID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generarID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generarID.ForeColor = System.Drawing.Color.White
        Me.generarID.Location = New System.Drawing.Point(544, 41)
        Me.generarID.Margin = New System.Windows.Forms.Padding(4)
        Me.generarID.Name = "generarID"
        Me.generarID.Size = New System.Drawing.Size(90, 23)
        Me.generarID.TabIndex = 54
        Me.generarID.TabStop = False
        Me.generarID.Text = "Generar ID"
        Me.generarID.UseVisualStyleBackColor = False
        '
        'lineamensajes
        '
        Me.lineamensajes.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lineamensajes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lineamensajes.ForeColor = System.Drawing.Color.Blue
        Me.lineamensajes.Location = New System.Drawing.Point(18, 140)
        Me.lineamensajes.Name = "lineamensajes"
        Me.lineamensajes.Size = New System.Drawing.Size(363, 21)
        Me.lineamensajes.TabIndex = 53
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(463, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Clv4"
        '
        'TextClv1
        '
        Me.TextClv1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClv1.Location = New System.Drawing.Point(23, 96)
        Me.TextClv1.Name = "TextClv1"
        Me.TextClv1.Size = New System.Drawing.Size(125, 22)
        Me.TextClv1.TabIndex = 43
        Me.TextClv1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(337, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 13)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Clv3"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(201, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 13)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Clv2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(74, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Clv1"
        '
        'TextClv4
        '
        Me.TextClv4.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClv4.Location = New System.Drawing.Point(412, 96)
        Me.TextClv4.Name = "TextClv4"
        Me.TextClv4.Size = New System.Drawing.Size(125, 22)
        Me.TextClv4.TabIndex = 46
        Me.TextClv4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextClv3
        '
        Me.TextClv3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClv3.Location = New System.Drawing.Point(281, 96)
        Me.TextClv3.Name = "TextClv3"
        Me.TextClv3.Size = New System.Drawing.Size(125, 22)
        Me.TextClv3.TabIndex = 45
        Me.TextClv3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextClv2
        '
        Me.TextClv2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClv2.Location = New System.Drawing.Point(154, 96)
        Me.TextClv2.Name = "TextClv2"
        Me.TextClv2.Size = New System.Drawing.Size(121, 22)
        Me.TextClv2.TabIndex = 44
        Me.TextClv2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(463, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(22, 13)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Id4"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(337, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Id3"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(201, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Id2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(74, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Id1"
        '
        'salir
        '
        Me.salir.BackColor = System.Drawing.Color.Transparent
        Me.salir.BackgroundImage = My.Resources.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(565, 233)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 56
        Me.salir.TabStop = False
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.eligefichID)
        Me.Frame1.Controls.Add(Me.nomfichID)
        Me.Frame1.Controls.Add(Me.generar)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.White
        Me.Frame1.Location = New System.Drawing.Point(21, 208)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(487, 57)
        Me.Frame1.TabIndex = 57
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Generar fichero petición ID : "
        '
        'eligefichID
        '
        Me.eligefichID.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichID.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligefichID.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichID.FlatAppearance.BorderSize = 0
        Me.eligefichID.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichID.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichID.Location = New System.Drawing.Point(331, 23)
        Me.eligefichID.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichID.Name = "eligefichID"
        Me.eligefichID.Size = New System.Drawing.Size(32, 25)
        Me.eligefichID.TabIndex = 36
        '
        'nomfichID
        '
        Me.nomfichID.AutoEllipsis = True
        Me.nomfichID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomfichID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomfichID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomfichID.ForeColor = System.Drawing.Color.Blue
        Me.nomfichID.Location = New System.Drawing.Point(16, 26)
        Me.nomfichID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomfichID.Name = "nomfichID"
        Me.nomfichID.Size = New System.Drawing.Size(307, 22)
        Me.nomfichID.TabIndex = 18
        '
        'generar
        '
        Me.generar.BackgroundImage = My.Resources.Resources.boto_3
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Location = New System.Drawing.Point(380, 25)
        Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 24
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = True
        '
        'dialogopeticionID
        '
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(651, 195)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 79
        '
        'Formampliar_licencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(688, 283)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.GroupBox1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formampliar_licencia"
        Me.Text = "Ampliación Licencia Eje de Regresión"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lineamensajes As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextClv1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextClv4 As System.Windows.Forms.TextBox
    Friend WithEvents TextClv3 As System.Windows.Forms.TextBox
    Friend WithEvents TextClv2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents generarID As System.Windows.Forms.Button
    Friend WithEvents aplicar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents eligefichID As System.Windows.Forms.Button
    Friend WithEvents nomfichID As System.Windows.Forms.Label
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents dialogopeticionID As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Textid1 As System.Windows.Forms.TextBox
    Friend WithEvents Textid2 As System.Windows.Forms.TextBox
    Friend WithEvents Textid3 As System.Windows.Forms.TextBox
    Friend WithEvents Textid4 As System.Windows.Forms.TextBox
End Class
