Partial Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckList = New System.Windows.Forms.CheckedListBox
        Me.ventaplan = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolFichero = New System.Windows.Forms.ToolStripDropDownButton
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolLabelCapas = New System.Windows.Forms.ToolStripTextBox
        Me.Tooldesplegarcapas = New System.Windows.Forms.ToolStripButton
        Me.ToolDesmarcaTot = New System.Windows.Forms.ToolStripButton
        Me.ToolMarcaTot = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolZoomMenos = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomMas = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomTot = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomVentana = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolMedir = New System.Windows.Forms.ToolStripButton
        Me.ToolCaptura = New System.Windows.Forms.ToolStripButton
        Me.ToolDXF = New System.Windows.Forms.ToolStripButton
        Me.ToolConfig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolCoordenadas = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolInfo4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolText4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolInfo3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolText3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolInfo2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolText2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolInfo1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolText1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolProgres1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolProceso1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.dinamicDist = New System.Windows.Forms.Label
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1, 42)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(10, 10)
        Me.Panel1.TabIndex = 81
        '
        'CheckList
        '
        Me.CheckList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CheckList.CheckOnClick = True
        Me.CheckList.FormattingEnabled = True
        Me.CheckList.Location = New System.Drawing.Point(76, 62)
        Me.CheckList.Name = "CheckList"
        Me.CheckList.ScrollAlwaysVisible = True
        Me.CheckList.Size = New System.Drawing.Size(153, 257)
        Me.CheckList.Sorted = True
        Me.CheckList.TabIndex = 33
        Me.CheckList.Visible = False
        '
        'ventaplan
        '
        Me.ventaplan.BackColor = System.Drawing.Color.Black
        Me.ventaplan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventaplan.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventaplan.Location = New System.Drawing.Point(12, 44)
        Me.ventaplan.Margin = New System.Windows.Forms.Padding(4)
        Me.ventaplan.Name = "ventaplan"
        Me.ventaplan.Size = New System.Drawing.Size(1003, 534)
        Me.ventaplan.TabIndex = 1
        Me.ventaplan.TabStop = False
        Me.ventaplan.Visible = False
        Me.ventaplan.WaitOnLoad = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(27, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFichero, Me.ToolStripSeparator4, Me.ToolLabelCapas, Me.Tooldesplegarcapas, Me.ToolDesmarcaTot, Me.ToolMarcaTot, Me.ToolStripSeparator1, Me.ToolZoomMenos, Me.ToolZoomMas, Me.ToolZoomTot, Me.ToolZoomVentana, Me.ToolStripSeparator2, Me.ToolMedir, Me.ToolCaptura, Me.ToolDXF, Me.ToolConfig, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1028, 31)
        Me.ToolStrip1.TabIndex = 89
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolFichero
        '
        Me.ToolFichero.AutoSize = False
        Me.ToolFichero.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolFichero.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalirToolStripMenuItem})
        Me.ToolFichero.Image = My.Resources.Resources.dataconvert_1
        Me.ToolFichero.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolFichero.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ToolFichero.Name = "ToolFichero"
        Me.ToolFichero.Size = New System.Drawing.Size(40, 28)
        Me.ToolFichero.ToolTipText = "Archivo"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Image = My.Resources.Resources._exit
        Me.SalirToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'ToolLabelCapas
        '
        Me.ToolLabelCapas.Margin = New System.Windows.Forms.Padding(1, 6, 0, 4)
        Me.ToolLabelCapas.Name = "ToolLabelCapas"
        Me.ToolLabelCapas.Size = New System.Drawing.Size(150, 21)
        Me.ToolLabelCapas.Text = "Capas"
        Me.ToolLabelCapas.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Tooldesplegarcapas
        '
        Me.Tooldesplegarcapas.BackgroundImage = My.Resources.Resources.down1
        Me.Tooldesplegarcapas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Tooldesplegarcapas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.Tooldesplegarcapas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tooldesplegarcapas.Margin = New System.Windows.Forms.Padding(0, 6, 0, 2)
        Me.Tooldesplegarcapas.Name = "Tooldesplegarcapas"
        Me.Tooldesplegarcapas.Size = New System.Drawing.Size(23, 23)
        Me.Tooldesplegarcapas.Text = "ToolStripButton1"
        Me.Tooldesplegarcapas.ToolTipText = "Desplegar"
        '
        'ToolDesmarcaTot
        '
        Me.ToolDesmarcaTot.BackgroundImage = My.Resources.Resources.desmarca
        Me.ToolDesmarcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolDesmarcaTot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolDesmarcaTot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDesmarcaTot.Margin = New System.Windows.Forms.Padding(0, 6, 0, 2)
        Me.ToolDesmarcaTot.Name = "ToolDesmarcaTot"
        Me.ToolDesmarcaTot.Size = New System.Drawing.Size(23, 23)
        Me.ToolDesmarcaTot.Text = "ToolStripButton2"
        Me.ToolDesmarcaTot.ToolTipText = "Desmarcar todo"
        '
        'ToolMarcaTot
        '
        Me.ToolMarcaTot.BackgroundImage = My.Resources.Resources.marca
        Me.ToolMarcaTot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolMarcaTot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolMarcaTot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMarcaTot.Margin = New System.Windows.Forms.Padding(0, 6, 2, 2)
        Me.ToolMarcaTot.Name = "ToolMarcaTot"
        Me.ToolMarcaTot.Size = New System.Drawing.Size(23, 23)
        Me.ToolMarcaTot.Text = "ToolStripButton3"
        Me.ToolMarcaTot.ToolTipText = "Marcar todo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolZoomMenos
        '
        Me.ToolZoomMenos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomMenos.Image = My.Resources.Resources.lupamenos_1
        Me.ToolZoomMenos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomMenos.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomMenos.Name = "ToolZoomMenos"
        Me.ToolZoomMenos.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomMenos.Text = "ToolStripButton5"
        Me.ToolZoomMenos.ToolTipText = "Zoom Menos"
        '
        'ToolZoomMas
        '
        Me.ToolZoomMas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomMas.Image = My.Resources.Resources.lupamas_1
        Me.ToolZoomMas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomMas.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomMas.Name = "ToolZoomMas"
        Me.ToolZoomMas.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomMas.Text = "ToolStripButton6"
        Me.ToolZoomMas.ToolTipText = "Zoom Mas"
        '
        'ToolZoomTot
        '
        Me.ToolZoomTot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomTot.Image = My.Resources.Resources.lupatot_1
        Me.ToolZoomTot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomTot.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomTot.Name = "ToolZoomTot"
        Me.ToolZoomTot.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomTot.Text = "ToolStripButton7"
        Me.ToolZoomTot.ToolTipText = "Zoom Total"
        '
        'ToolZoomVentana
        '
        Me.ToolZoomVentana.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolZoomVentana.Image = My.Resources.Resources.lupaventa_1
        Me.ToolZoomVentana.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolZoomVentana.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolZoomVentana.Name = "ToolZoomVentana"
        Me.ToolZoomVentana.Size = New System.Drawing.Size(31, 28)
        Me.ToolZoomVentana.Text = "ToolStripButton8"
        Me.ToolZoomVentana.ToolTipText = "Zoom Ventana"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolMedir
        '
        Me.ToolMedir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolMedir.Image = My.Resources.Resources.medir_1
        Me.ToolMedir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMedir.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolMedir.Name = "ToolMedir"
        Me.ToolMedir.Size = New System.Drawing.Size(31, 28)
        Me.ToolMedir.Text = "ToolStripButton1"
        Me.ToolMedir.ToolTipText = "Medir"
        '
        'ToolCaptura
        '
        Me.ToolCaptura.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolCaptura.Image = My.Resources.Resources.seleccio_punt_1
        Me.ToolCaptura.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolCaptura.Name = "ToolCaptura"
        Me.ToolCaptura.Size = New System.Drawing.Size(31, 28)
        Me.ToolCaptura.Text = "ToolStripButton1"
        Me.ToolCaptura.ToolTipText = "Referencia"
        '
        'ToolDXF
        '
        Me.ToolDXF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolDXF.Image = My.Resources.Resources.dxf_1
        Me.ToolDXF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDXF.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolDXF.Name = "ToolDXF"
        Me.ToolDXF.Size = New System.Drawing.Size(31, 28)
        Me.ToolDXF.Text = "ToolStripButton2"
        Me.ToolDXF.ToolTipText = "Generar DXF"
        '
        'ToolConfig
        '
        Me.ToolConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolConfig.Image = My.Resources.Resources.configura_1
        Me.ToolConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolConfig.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolConfig.Name = "ToolConfig"
        Me.ToolConfig.Size = New System.Drawing.Size(31, 28)
        Me.ToolConfig.Text = "ToolStripButton9"
        Me.ToolConfig.ToolTipText = "Configuración"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(5, 2, 5, 2)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AllowMerge = False
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.LightGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolCoordenadas, Me.ToolInfo4, Me.ToolText4, Me.ToolInfo3, Me.ToolText3, Me.ToolInfo2, Me.ToolText2, Me.ToolInfo1, Me.ToolText1, Me.ToolProgres1, Me.ToolProceso1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 589)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(1028, 27)
        Me.StatusStrip1.TabIndex = 90
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolCoordenadas
        '
        Me.ToolCoordenadas.AutoSize = False
        Me.ToolCoordenadas.BackColor = System.Drawing.Color.LightGray
        Me.ToolCoordenadas.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolCoordenadas.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolCoordenadas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolCoordenadas.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.ToolCoordenadas.Name = "ToolCoordenadas"
        Me.ToolCoordenadas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolCoordenadas.Size = New System.Drawing.Size(170, 22)
        '
        'ToolInfo4
        '
        Me.ToolInfo4.AutoSize = False
        Me.ToolInfo4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolInfo4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo4.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo4.Name = "ToolInfo4"
        Me.ToolInfo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo4.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText4
        '
        Me.ToolText4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText4.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText4.Name = "ToolText4"
        Me.ToolText4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText4.Size = New System.Drawing.Size(28, 22)
        Me.ToolText4.Text = "dist:"
        '
        'ToolInfo3
        '
        Me.ToolInfo3.AutoSize = False
        Me.ToolInfo3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolInfo3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo3.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo3.Name = "ToolInfo3"
        Me.ToolInfo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo3.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText3
        '
        Me.ToolText3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText3.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText3.Name = "ToolText3"
        Me.ToolText3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText3.Size = New System.Drawing.Size(43, 22)
        Me.ToolText3.Text = "Acimut:"
        '
        'ToolInfo2
        '
        Me.ToolInfo2.AutoSize = False
        Me.ToolInfo2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolInfo2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo2.Name = "ToolInfo2"
        Me.ToolInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo2.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText2
        '
        Me.ToolText2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 2)
        Me.ToolText2.Name = "ToolText2"
        Me.ToolText2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText2.Size = New System.Drawing.Size(35, 22)
        Me.ToolText2.Text = "Inc Y:"
        '
        'ToolInfo1
        '
        Me.ToolInfo1.AutoSize = False
        Me.ToolInfo1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolInfo1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolInfo1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolInfo1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.ToolInfo1.Name = "ToolInfo1"
        Me.ToolInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolInfo1.Size = New System.Drawing.Size(80, 22)
        '
        'ToolText1
        '
        Me.ToolText1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolText1.Name = "ToolText1"
        Me.ToolText1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolText1.Size = New System.Drawing.Size(35, 22)
        Me.ToolText1.Text = "Inc X:"
        '
        'ToolProgres1
        '
        Me.ToolProgres1.AutoSize = False
        Me.ToolProgres1.Margin = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.ToolProgres1.Name = "ToolProgres1"
        Me.ToolProgres1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolProgres1.Size = New System.Drawing.Size(150, 17)
        Me.ToolProgres1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolProgres1.Visible = False
        '
        'ToolProceso1
        '
        Me.ToolProceso1.AutoSize = False
        Me.ToolProceso1.BackColor = System.Drawing.Color.LightGray
        Me.ToolProceso1.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.ToolProceso1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolProceso1.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.ToolProceso1.Name = "ToolProceso1"
        Me.ToolProceso1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolProceso1.Size = New System.Drawing.Size(300, 22)
        '
        'dinamicDist
        '
        Me.dinamicDist.AutoSize = True
        Me.dinamicDist.BackColor = System.Drawing.Color.White
        Me.dinamicDist.ForeColor = System.Drawing.Color.Black
        Me.dinamicDist.Location = New System.Drawing.Point(624, 62)
        Me.dinamicDist.Name = "dinamicDist"
        Me.dinamicDist.Size = New System.Drawing.Size(39, 13)
        Me.dinamicDist.TabIndex = 91
        Me.dinamicDist.Text = "Label1"
        Me.dinamicDist.Visible = False
        '
        'FormgraficCartografia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1028, 616)
        Me.Controls.Add(Me.dinamicDist)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.CheckList)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ventaplan)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1022, 650)
        Me.Name = "FormgraficCartografia"
        Me.Text = "Cartografía"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ventaplan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
