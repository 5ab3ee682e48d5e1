<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1iconos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1iconos))
        Me.converpuntosico = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.converejesico = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tunelico = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.utilidadesico = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.configuracionico = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ayuda = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.tipover = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.editor = New System.Windows.Forms.Button()
        Me.transferico = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'converpuntosico
        '
        Me.converpuntosico.BackColor = System.Drawing.Color.Transparent
        Me.converpuntosico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.puntos_1
        Me.converpuntosico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.converpuntosico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.converpuntosico.FlatAppearance.BorderSize = 0
        Me.converpuntosico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.converpuntosico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.converpuntosico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.converpuntosico.ForeColor = System.Drawing.Color.Transparent
        Me.converpuntosico.Location = New System.Drawing.Point(110, 74)
        Me.converpuntosico.Margin = New System.Windows.Forms.Padding(0)
        Me.converpuntosico.Name = "converpuntosico"
        Me.converpuntosico.Size = New System.Drawing.Size(110, 111)
        Me.converpuntosico.TabIndex = 1
        Me.converpuntosico.TabStop = False
        Me.converpuntosico.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(106, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 55)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Conversión de puntos"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(254, 180)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 55)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Conversión de ejes"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'converejesico
        '
        Me.converejesico.BackColor = System.Drawing.Color.Transparent
        Me.converejesico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.ejes_1
        Me.converejesico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.converejesico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.converejesico.FlatAppearance.BorderSize = 0
        Me.converejesico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.converejesico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.converejesico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.converejesico.ForeColor = System.Drawing.Color.Transparent
        Me.converejesico.Location = New System.Drawing.Point(270, 74)
        Me.converejesico.Margin = New System.Windows.Forms.Padding(0)
        Me.converejesico.Name = "converejesico"
        Me.converejesico.Size = New System.Drawing.Size(110, 111)
        Me.converejesico.TabIndex = 6
        Me.converejesico.TabStop = False
        Me.converejesico.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(132, 360)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 46)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Túnel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tunelico
        '
        Me.tunelico.BackColor = System.Drawing.Color.Transparent
        Me.tunelico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.tuneles_1
        Me.tunelico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.tunelico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tunelico.FlatAppearance.BorderSize = 0
        Me.tunelico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.tunelico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.tunelico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tunelico.ForeColor = System.Drawing.Color.Transparent
        Me.tunelico.Location = New System.Drawing.Point(111, 249)
        Me.tunelico.Margin = New System.Windows.Forms.Padding(0)
        Me.tunelico.Name = "tunelico"
        Me.tunelico.Size = New System.Drawing.Size(110, 111)
        Me.tunelico.TabIndex = 10
        Me.tunelico.TabStop = False
        Me.tunelico.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(266, 360)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 46)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Utilidades"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilidadesico
        '
        Me.utilidadesico.BackColor = System.Drawing.Color.Transparent
        Me.utilidadesico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.utilidades_1
        Me.utilidadesico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.utilidadesico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilidadesico.FlatAppearance.BorderSize = 0
        Me.utilidadesico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilidadesico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilidadesico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilidadesico.ForeColor = System.Drawing.Color.Transparent
        Me.utilidadesico.Location = New System.Drawing.Point(270, 249)
        Me.utilidadesico.Margin = New System.Windows.Forms.Padding(0)
        Me.utilidadesico.Name = "utilidadesico"
        Me.utilidadesico.Size = New System.Drawing.Size(110, 111)
        Me.utilidadesico.TabIndex = 12
        Me.utilidadesico.TabStop = False
        Me.utilidadesico.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(412, 360)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(151, 46)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Configuración"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'configuracionico
        '
        Me.configuracionico.BackColor = System.Drawing.Color.Transparent
        Me.configuracionico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.configuracion_1
        Me.configuracionico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.configuracionico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.configuracionico.FlatAppearance.BorderSize = 0
        Me.configuracionico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.configuracionico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.configuracionico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.configuracionico.ForeColor = System.Drawing.Color.Transparent
        Me.configuracionico.Location = New System.Drawing.Point(430, 249)
        Me.configuracionico.Margin = New System.Windows.Forms.Padding(0)
        Me.configuracionico.Name = "configuracionico"
        Me.configuracionico.Size = New System.Drawing.Size(110, 111)
        Me.configuracionico.TabIndex = 14
        Me.configuracionico.TabStop = False
        Me.configuracionico.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(594, 406)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 17
        '
        'ayuda
        '
        Me.ayuda.BackColor = System.Drawing.Color.Transparent
        Me.ayuda.BackgroundImage = Global.Data_Convert.My.Resources.Resources.dataconvert_1
        Me.ayuda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ayuda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ayuda.FlatAppearance.BorderSize = 0
        Me.ayuda.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ayuda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ayuda.ForeColor = System.Drawing.Color.Transparent
        Me.ayuda.Location = New System.Drawing.Point(594, 15)
        Me.ayuda.Name = "ayuda"
        Me.ayuda.Size = New System.Drawing.Size(30, 30)
        Me.ayuda.TabIndex = 0
        Me.ayuda.TabStop = False
        Me.ayuda.UseVisualStyleBackColor = False
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Gray
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListBox1.ForeColor = System.Drawing.Color.White
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(550, 48)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(74, 54)
        Me.ListBox1.TabIndex = 20
        Me.ListBox1.TabStop = False
        Me.ListBox1.UseTabStops = False
        Me.ListBox1.Visible = False
        '
        'tipover
        '
        Me.tipover.BackColor = System.Drawing.Color.Transparent
        Me.tipover.BackgroundImage = Global.Data_Convert.My.Resources.Resources.plus_tipo
        Me.tipover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tipover.Location = New System.Drawing.Point(2, 3)
        Me.tipover.Name = "tipover"
        Me.tipover.Size = New System.Drawing.Size(96, 67)
        Me.tipover.TabIndex = 21
        Me.tipover.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(434, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 60)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Editor de Ejes"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'editor
        '
        Me.editor.BackColor = System.Drawing.Color.Transparent
        Me.editor.BackgroundImage = Global.Data_Convert.My.Resources.Resources.editor_ejes_1
        Me.editor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.editor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editor.FlatAppearance.BorderSize = 0
        Me.editor.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.editor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.editor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.editor.ForeColor = System.Drawing.Color.Transparent
        Me.editor.Location = New System.Drawing.Point(430, 74)
        Me.editor.Margin = New System.Windows.Forms.Padding(0)
        Me.editor.Name = "editor"
        Me.editor.Size = New System.Drawing.Size(110, 111)
        Me.editor.TabIndex = 38
        Me.editor.TabStop = False
        Me.editor.UseVisualStyleBackColor = False
        '
        'transferico
        '
        Me.transferico.BackColor = System.Drawing.Color.Transparent
        Me.transferico.BackgroundImage = Global.Data_Convert.My.Resources.Resources.transfer_files
        Me.transferico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.transferico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.transferico.FlatAppearance.BorderSize = 0
        Me.transferico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.transferico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.transferico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.transferico.ForeColor = System.Drawing.Color.Transparent
        Me.transferico.Location = New System.Drawing.Point(593, 332)
        Me.transferico.Margin = New System.Windows.Forms.Padding(0)
        Me.transferico.Name = "transferico"
        Me.transferico.Size = New System.Drawing.Size(31, 71)
        Me.transferico.TabIndex = 42
        Me.transferico.TabStop = False
        Me.transferico.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(564, 277)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 46)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Transfer"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Form1iconos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Data_Convert.My.Resources.Resources.portada_2
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(643, 432)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.transferico)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.editor)
        Me.Controls.Add(Me.tipover)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ayuda)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.configuracionico)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.utilidadesico)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tunelico)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.converejesico)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.converpuntosico)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1iconos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "     Data Convert"
        Me.TopMost = True
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents converpuntosico As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents converejesico As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tunelico As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents utilidadesico As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents configuracionico As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ayuda As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents tipover As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents editor As System.Windows.Forms.Button
    Friend WithEvents transferico As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
