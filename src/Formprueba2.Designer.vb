<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formprueba2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formprueba2))
        Me.dialogocarpetas = New System.Windows.Forms.FolderBrowserDialog()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.List3 = New System.Windows.Forms.ListBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.unidad1 = New System.Windows.Forms.Button()
        Me.textpath1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Boton3 = New System.Windows.Forms.Button()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.copiaPcDev = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCopySource = New System.Windows.Forms.TextBox()
        Me.txtCopyDestination = New System.Windows.Forms.TextBox()
        Me.cmb = New System.Windows.Forms.ComboBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ppcFileView = New System.Windows.Forms.TreeView()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'List2
        '
        Me.List2.FormattingEnabled = True
        Me.List2.Location = New System.Drawing.Point(75, 39)
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(204, 95)
        Me.List2.TabIndex = 4
        '
        'List3
        '
        Me.List3.FormattingEnabled = True
        Me.List3.Location = New System.Drawing.Point(285, 39)
        Me.List3.Name = "List3"
        Me.List3.Size = New System.Drawing.Size(234, 95)
        Me.List3.TabIndex = 5
        '
        'Combo1
        '
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(75, 12)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(87, 21)
        Me.Combo1.TabIndex = 7
        '
        'unidad1
        '
        Me.unidad1.Location = New System.Drawing.Point(168, 11)
        Me.unidad1.Name = "unidad1"
        Me.unidad1.Size = New System.Drawing.Size(66, 21)
        Me.unidad1.TabIndex = 8
        Me.unidad1.Text = "unidad"
        Me.unidad1.UseVisualStyleBackColor = True
        '
        'textpath1
        '
        Me.textpath1.AutoSize = True
        Me.textpath1.Location = New System.Drawing.Point(72, 154)
        Me.textpath1.Name = "textpath1"
        Me.textpath1.Size = New System.Drawing.Size(0, 13)
        Me.textpath1.TabIndex = 9
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(751, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(65, 29)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(576, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(156, 20)
        Me.TextBox1.TabIndex = 12
        '
        'TreeView1
        '
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(559, 50)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(337, 152)
        Me.TreeView1.TabIndex = 13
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(556, 217)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Label1"
        '
        'Boton3
        '
        Me.Boton3.Location = New System.Drawing.Point(213, 233)
        Me.Boton3.Name = "Boton3"
        Me.Boton3.Size = New System.Drawing.Size(66, 21)
        Me.Boton3.TabIndex = 17
        Me.Boton3.Text = "unidad"
        Me.Boton3.UseVisualStyleBackColor = True
        '
        'Combo3
        '
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Location = New System.Drawing.Point(59, 233)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(148, 21)
        Me.Combo3.TabIndex = 16
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(61, 291)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(185, 160)
        Me.ListBox1.TabIndex = 18
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(275, 291)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(78, 25)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'copiaPcDev
        '
        Me.copiaPcDev.Location = New System.Drawing.Point(275, 335)
        Me.copiaPcDev.Name = "copiaPcDev"
        Me.copiaPcDev.Size = New System.Drawing.Size(75, 24)
        Me.copiaPcDev.TabIndex = 20
        Me.copiaPcDev.Text = "PC->Dev"
        Me.copiaPcDev.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 485)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Label2"
        '
        'txtCopySource
        '
        Me.txtCopySource.Location = New System.Drawing.Point(165, 474)
        Me.txtCopySource.Name = "txtCopySource"
        Me.txtCopySource.Size = New System.Drawing.Size(187, 20)
        Me.txtCopySource.TabIndex = 22
        Me.txtCopySource.Text = "\pepe.txt"
        '
        'txtCopyDestination
        '
        Me.txtCopyDestination.Location = New System.Drawing.Point(165, 500)
        Me.txtCopyDestination.Name = "txtCopyDestination"
        Me.txtCopyDestination.Size = New System.Drawing.Size(187, 20)
        Me.txtCopyDestination.TabIndex = 23
        Me.txtCopyDestination.Text = "f:\pepe.txt"
        '
        'cmb
        '
        Me.cmb.FormattingEnabled = True
        Me.cmb.Location = New System.Drawing.Point(117, 181)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(196, 21)
        Me.cmb.TabIndex = 24
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(577, 301)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(188, 134)
        Me.ListBox2.TabIndex = 26
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(590, 467)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(88, 21)
        Me.Button5.TabIndex = 27
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ppcFileView
        '
        Me.ppcFileView.ImageIndex = 0
        Me.ppcFileView.ImageList = Me.ImageList1
        Me.ppcFileView.Location = New System.Drawing.Point(947, 90)
        Me.ppcFileView.Name = "ppcFileView"
        Me.ppcFileView.SelectedImageIndex = 0
        Me.ppcFileView.Size = New System.Drawing.Size(295, 245)
        Me.ppcFileView.TabIndex = 28
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(950, 371)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(150, 32)
        Me.Button6.TabIndex = 29
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(785, 467)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(78, 23)
        Me.Button4.TabIndex = 30
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(556, 241)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Label3"
        '
        'Formprueba2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1380, 548)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.ppcFileView)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.cmb)
        Me.Controls.Add(Me.txtCopyDestination)
        Me.Controls.Add(Me.txtCopySource)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.copiaPcDev)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Boton3)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.textpath1)
        Me.Controls.Add(Me.unidad1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.List3)
        Me.Controls.Add(Me.List2)
        Me.Name = "Formprueba2"
        Me.Text = "Formprueba2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dialogocarpetas As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents List3 As System.Windows.Forms.ListBox
    Friend WithEvents List2 As System.Windows.Forms.ListBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents unidad1 As System.Windows.Forms.Button
    Friend WithEvents textpath1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Boton3 As System.Windows.Forms.Button
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents copiaPcDev As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCopySource As System.Windows.Forms.TextBox
    Friend WithEvents txtCopyDestination As System.Windows.Forms.TextBox
    Friend WithEvents cmb As System.Windows.Forms.ComboBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ppcFileView As System.Windows.Forms.TreeView
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
