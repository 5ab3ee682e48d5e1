<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEntra_ReduccionElip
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboGeoide = New System.Windows.Forms.ComboBox()
        Me.LabelDatum = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboDatum = New System.Windows.Forms.ComboBox()
        Me.ComboProyec = New System.Windows.Forms.ComboBox()
        Me.ComboPais = New System.Windows.Forms.ComboBox()
        Me.grupProyectadas2 = New System.Windows.Forms.GroupBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.LabelZ2p = New System.Windows.Forms.Label()
        Me.LabelMM2p = New System.Windows.Forms.Label()
        Me.textZZ2p = New System.Windows.Forms.TextBox()
        Me.opZ2p = New System.Windows.Forms.RadioButton()
        Me.opH2p = New System.Windows.Forms.RadioButton()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.textZ2p = New System.Windows.Forms.TextBox()
        Me.textY2p = New System.Windows.Forms.TextBox()
        Me.textX2p = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.grupProyectadas2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.ComboGeoide)
        Me.GroupBox1.Controls.Add(Me.LabelDatum)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComboDatum)
        Me.GroupBox1.Controls.Add(Me.ComboProyec)
        Me.GroupBox1.Controls.Add(Me.ComboPais)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(26, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(477, 199)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "  Geodésia  "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(36, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Geoide :"
        '
        'ComboGeoide
        '
        Me.ComboGeoide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGeoide.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboGeoide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGeoide.FormattingEnabled = True
        Me.ComboGeoide.Location = New System.Drawing.Point(143, 149)
        Me.ComboGeoide.Name = "ComboGeoide"
        Me.ComboGeoide.Size = New System.Drawing.Size(304, 21)
        Me.ComboGeoide.TabIndex = 6
        '
        'LabelDatum
        '
        Me.LabelDatum.AutoSize = True
        Me.LabelDatum.Location = New System.Drawing.Point(36, 116)
        Me.LabelDatum.Name = "LabelDatum"
        Me.LabelDatum.Size = New System.Drawing.Size(86, 13)
        Me.LabelDatum.TabIndex = 5
        Me.LabelDatum.Text = "Zona/Dátum :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Proyección :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Región/Pais :"
        '
        'ComboDatum
        '
        Me.ComboDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatum.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDatum.FormattingEnabled = True
        Me.ComboDatum.Location = New System.Drawing.Point(143, 113)
        Me.ComboDatum.Name = "ComboDatum"
        Me.ComboDatum.Size = New System.Drawing.Size(304, 21)
        Me.ComboDatum.Sorted = True
        Me.ComboDatum.TabIndex = 2
        '
        'ComboProyec
        '
        Me.ComboProyec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProyec.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboProyec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboProyec.FormattingEnabled = True
        Me.ComboProyec.Location = New System.Drawing.Point(143, 76)
        Me.ComboProyec.Name = "ComboProyec"
        Me.ComboProyec.Size = New System.Drawing.Size(304, 21)
        Me.ComboProyec.TabIndex = 1
        '
        'ComboPais
        '
        Me.ComboPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPais.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboPais.FormattingEnabled = True
        Me.ComboPais.Location = New System.Drawing.Point(143, 41)
        Me.ComboPais.Name = "ComboPais"
        Me.ComboPais.Size = New System.Drawing.Size(304, 21)
        Me.ComboPais.TabIndex = 0
        '
        'grupProyectadas2
        '
        Me.grupProyectadas2.BackColor = System.Drawing.Color.Transparent
        Me.grupProyectadas2.Controls.Add(Me.Label64)
        Me.grupProyectadas2.Controls.Add(Me.LabelZ2p)
        Me.grupProyectadas2.Controls.Add(Me.LabelMM2p)
        Me.grupProyectadas2.Controls.Add(Me.textZZ2p)
        Me.grupProyectadas2.Controls.Add(Me.opZ2p)
        Me.grupProyectadas2.Controls.Add(Me.opH2p)
        Me.grupProyectadas2.Controls.Add(Me.Label42)
        Me.grupProyectadas2.Controls.Add(Me.Label41)
        Me.grupProyectadas2.Controls.Add(Me.Label40)
        Me.grupProyectadas2.Controls.Add(Me.textZ2p)
        Me.grupProyectadas2.Controls.Add(Me.textY2p)
        Me.grupProyectadas2.Controls.Add(Me.textX2p)
        Me.grupProyectadas2.Controls.Add(Me.Label36)
        Me.grupProyectadas2.Controls.Add(Me.Label37)
        Me.grupProyectadas2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupProyectadas2.ForeColor = System.Drawing.Color.White
        Me.grupProyectadas2.Location = New System.Drawing.Point(26, 238)
        Me.grupProyectadas2.Name = "grupProyectadas2"
        Me.grupProyectadas2.Size = New System.Drawing.Size(239, 149)
        Me.grupProyectadas2.TabIndex = 42
        Me.grupProyectadas2.TabStop = False
        Me.grupProyectadas2.Text = " Locales  -  Datos Estación "
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(43, 84)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(22, 13)
        Me.Label64.TabIndex = 60
        Me.Label64.Text = "h :"
        '
        'LabelZ2p
        '
        Me.LabelZ2p.AutoSize = True
        Me.LabelZ2p.Location = New System.Drawing.Point(43, 112)
        Me.LabelZ2p.Name = "LabelZ2p"
        Me.LabelZ2p.Size = New System.Drawing.Size(23, 13)
        Me.LabelZ2p.TabIndex = 59
        Me.LabelZ2p.Text = "Z :"
        '
        'LabelMM2p
        '
        Me.LabelMM2p.AutoSize = True
        Me.LabelMM2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMM2p.Location = New System.Drawing.Point(181, 113)
        Me.LabelMM2p.Name = "LabelMM2p"
        Me.LabelMM2p.Size = New System.Drawing.Size(16, 13)
        Me.LabelMM2p.TabIndex = 55
        Me.LabelMM2p.Text = "m"
        '
        'textZZ2p
        '
        Me.textZZ2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZZ2p.Location = New System.Drawing.Point(69, 110)
        Me.textZZ2p.Name = "textZZ2p"
        Me.textZZ2p.Size = New System.Drawing.Size(106, 20)
        Me.textZZ2p.TabIndex = 54
        '
        'opZ2p
        '
        Me.opZ2p.AutoSize = True
        Me.opZ2p.Location = New System.Drawing.Point(28, 112)
        Me.opZ2p.Name = "opZ2p"
        Me.opZ2p.Size = New System.Drawing.Size(14, 13)
        Me.opZ2p.TabIndex = 53
        Me.opZ2p.UseVisualStyleBackColor = True
        '
        'opH2p
        '
        Me.opH2p.AutoSize = True
        Me.opH2p.Checked = True
        Me.opH2p.Location = New System.Drawing.Point(28, 86)
        Me.opH2p.Name = "opH2p"
        Me.opH2p.Size = New System.Drawing.Size(14, 13)
        Me.opH2p.TabIndex = 52
        Me.opH2p.TabStop = True
        Me.opH2p.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(181, 87)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(16, 13)
        Me.Label42.TabIndex = 39
        Me.Label42.Text = "m"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(181, 61)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(16, 13)
        Me.Label41.TabIndex = 38
        Me.Label41.Text = "m"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(181, 34)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(16, 13)
        Me.Label40.TabIndex = 37
        Me.Label40.Text = "m"
        '
        'textZ2p
        '
        Me.textZ2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textZ2p.Location = New System.Drawing.Point(69, 84)
        Me.textZ2p.Name = "textZ2p"
        Me.textZ2p.Size = New System.Drawing.Size(106, 20)
        Me.textZ2p.TabIndex = 5
        '
        'textY2p
        '
        Me.textY2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textY2p.Location = New System.Drawing.Point(69, 58)
        Me.textY2p.Name = "textY2p"
        Me.textY2p.Size = New System.Drawing.Size(106, 20)
        Me.textY2p.TabIndex = 4
        '
        'textX2p
        '
        Me.textX2p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textX2p.Location = New System.Drawing.Point(69, 31)
        Me.textX2p.Name = "textX2p"
        Me.textX2p.Size = New System.Drawing.Size(106, 20)
        Me.textX2p.TabIndex = 3
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(43, 61)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(23, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Y :"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(43, 34)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(23, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "X :"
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
        Me.cancelar.Location = New System.Drawing.Point(418, 364)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 60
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
        Me.aceptar.Location = New System.Drawing.Point(313, 364)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 59
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'FormEntra_ReduccionElip
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(529, 400)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.grupProyectadas2)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormEntra_ReduccionElip"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Introduccion Datos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grupProyectadas2.ResumeLayout(False)
        Me.grupProyectadas2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboGeoide As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDatum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Friend WithEvents ComboProyec As System.Windows.Forms.ComboBox
    Friend WithEvents ComboPais As System.Windows.Forms.ComboBox
    Friend WithEvents grupProyectadas2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents LabelZ2p As System.Windows.Forms.Label
    Friend WithEvents LabelMM2p As System.Windows.Forms.Label
    Friend WithEvents textZZ2p As System.Windows.Forms.TextBox
    Friend WithEvents opZ2p As System.Windows.Forms.RadioButton
    Friend WithEvents opH2p As System.Windows.Forms.RadioButton
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents textZ2p As System.Windows.Forms.TextBox
    Friend WithEvents textY2p As System.Windows.Forms.TextBox
    Friend WithEvents textX2p As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
End Class
