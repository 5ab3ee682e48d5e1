<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTransfer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTransfer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nuevacarpeta = New System.Windows.Forms.Button()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textmensaje = New System.Windows.Forms.Label()
        Me.copia_dispPC = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.copia_PCdisp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Purple
        Me.Label1.Location = New System.Drawing.Point(22, 263)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(337, 24)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "\"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TreeView1
        '
        Me.TreeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(22, 68)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(337, 181)
        Me.TreeView1.TabIndex = 18
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "normal_folder.ico")
        Me.ImageList1.Images.SetKeyName(1, "folder.ico")
        Me.ImageList1.Images.SetKeyName(2, "Icon1.ico")
        Me.ImageList1.Images.SetKeyName(3, "download_folder.ico")
        Me.ImageList1.Images.SetKeyName(4, "FOLDER1.ICO")
        Me.ImageList1.Images.SetKeyName(5, "carpeta-11.png")
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.TreeView1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(26, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 299)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Mobile Device "
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImage = My.Resources.Resources.boto_1
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(323, 28)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(36, 23)
        Me.Button2.TabIndex = 37
        Me.Button2.TabStop = False
        Me.Button2.Text = "+"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.nuevacarpeta)
        Me.GroupBox2.Controls.Add(Me.Combo2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TreeView2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(488, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 299)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Desktop "
        '
        'nuevacarpeta
        '
        Me.nuevacarpeta.BackgroundImage = My.Resources.Resources.carpeta_11
        Me.nuevacarpeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nuevacarpeta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nuevacarpeta.FlatAppearance.BorderSize = 0
        Me.nuevacarpeta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.nuevacarpeta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.nuevacarpeta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nuevacarpeta.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nuevacarpeta.Location = New System.Drawing.Point(327, 38)
        Me.nuevacarpeta.Margin = New System.Windows.Forms.Padding(4)
        Me.nuevacarpeta.Name = "nuevacarpeta"
        Me.nuevacarpeta.Size = New System.Drawing.Size(32, 25)
        Me.nuevacarpeta.TabIndex = 41
        Me.nuevacarpeta.TabStop = False
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(64, 35)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(191, 21)
        Me.Combo2.TabIndex = 40
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Ruta : "
        '
        'TreeView2
        '
        Me.TreeView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TreeView2.HideSelection = False
        Me.TreeView2.ImageIndex = 0
        Me.TreeView2.ImageList = Me.ImageList1
        Me.TreeView2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TreeView2.Location = New System.Drawing.Point(22, 68)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TreeView2.SelectedImageIndex = 0
        Me.TreeView2.Size = New System.Drawing.Size(337, 181)
        Me.TreeView2.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Purple
        Me.Label2.Location = New System.Drawing.Point(22, 263)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(337, 24)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "\"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textmensaje
        '
        Me.textmensaje.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textmensaje.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.textmensaje.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.textmensaje.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.textmensaje.Location = New System.Drawing.Point(27, 336)
        Me.textmensaje.Name = "textmensaje"
        Me.textmensaje.Size = New System.Drawing.Size(378, 27)
        Me.textmensaje.TabIndex = 41
        '
        'copia_dispPC
        '
        Me.copia_dispPC.BackgroundImage = My.Resources.Resources.fletxa_dreta_1
        Me.copia_dispPC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.copia_dispPC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.copia_dispPC.FlatAppearance.BorderSize = 0
        Me.copia_dispPC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.copia_dispPC.Location = New System.Drawing.Point(432, 117)
        Me.copia_dispPC.Margin = New System.Windows.Forms.Padding(4)
        Me.copia_dispPC.Name = "copia_dispPC"
        Me.copia_dispPC.Size = New System.Drawing.Size(29, 27)
        Me.copia_dispPC.TabIndex = 40
        Me.copia_dispPC.UseVisualStyleBackColor = True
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
        Me.salir.Location = New System.Drawing.Point(778, 341)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(90, 23)
        Me.salir.TabIndex = 36
        Me.salir.TabStop = False
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'copia_PCdisp
        '
        Me.copia_PCdisp.BackgroundImage = My.Resources.Resources.fletxa_esquerra_1
        Me.copia_PCdisp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.copia_PCdisp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.copia_PCdisp.FlatAppearance.BorderSize = 0
        Me.copia_PCdisp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.copia_PCdisp.Location = New System.Drawing.Point(432, 218)
        Me.copia_PCdisp.Margin = New System.Windows.Forms.Padding(4)
        Me.copia_PCdisp.Name = "copia_PCdisp"
        Me.copia_PCdisp.Size = New System.Drawing.Size(29, 27)
        Me.copia_PCdisp.TabIndex = 34
        Me.copia_PCdisp.UseVisualStyleBackColor = True
        '
        'FormTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(895, 384)
        Me.Controls.Add(Me.textmensaje)
        Me.Controls.Add(Me.copia_dispPC)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.copia_PCdisp)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormTransfer"
        Me.Text = "      Trans Files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents copia_PCdisp As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents copia_dispPC As System.Windows.Forms.Button
    Friend WithEvents textmensaje As System.Windows.Forms.Label
    Friend WithEvents nuevacarpeta As System.Windows.Forms.Button
End Class
