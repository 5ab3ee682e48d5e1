Partial Class formgraficpunto
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.graficgridpunt = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ventapunt = New System.Windows.Forms.PictureBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolFichero = New System.Windows.Forms.ToolStripDropDownButton
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolCentrar = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolComboNP = New System.Windows.Forms.ToolStripComboBox
        Me.ToolPrimerPerfil = New System.Windows.Forms.ToolStripButton
        Me.ToolMenosPerfil = New System.Windows.Forms.ToolStripButton
        Me.ToolMasPerfil = New System.Windows.Forms.ToolStripButton
        Me.ToolUltimoPerfil = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolZoomMenos = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomMas = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomTot = New System.Windows.Forms.ToolStripButton
        Me.ToolZoomVentana = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolMedir = New System.Windows.Forms.ToolStripButton
        Me.ToolCaptura = New System.Windows.Forms.ToolStripButton
        Me.ToolDXF = New System.Windows.Forms.ToolStripDropDownButton
        Me.ImportarCartografíaDeFondoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportarDXFtoolMenu = New System.Windows.Forms.ToolStripMenuItem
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
        Me.Panel3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.graficgridpunt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ventapunt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.TrackBar1)
        Me.Panel3.Location = New System.Drawing.Point(13, 515)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(859, 34)
        Me.Panel3.TabIndex = 92
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(4, 5)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(843, 27)
        Me.TrackBar1.TabIndex = 1
        '
        'graficgridpunt
        '
        Me.graficgridpunt.AllowUserToAddRows = False
        Me.graficgridpunt.AllowUserToDeleteRows = False
        Me.graficgridpunt.AllowUserToResizeColumns = False
        Me.graficgridpunt.AllowUserToResizeRows = False
        Me.graficgridpunt.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.graficgridpunt.CausesValidation = False
        Me.graficgridpunt.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridpunt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.graficgridpunt.ColumnHeadersHeight = 22
        Me.graficgridpunt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.graficgridpunt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridpunt.DefaultCellStyle = DataGridViewCellStyle8
        Me.graficgridpunt.Location = New System.Drawing.Point(879, 48)
        Me.graficgridpunt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.graficgridpunt.MultiSelect = False
        Me.graficgridpunt.Name = "graficgridpunt"
        Me.graficgridpunt.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.graficgridpunt.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.graficgridpunt.RowHeadersVisible = False
        Me.graficgridpunt.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.graficgridpunt.RowTemplate.Height = 18
        Me.graficgridpunt.RowTemplate.ReadOnly = True
        Me.graficgridpunt.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.graficgridpunt.ShowCellToolTips = False
        Me.graficgridpunt.Size = New System.Drawing.Size(225, 118)
        Me.graficgridpunt.TabIndex = 90
        '
        'Column1
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.HeaderText = "Dato"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Blue
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column2.HeaderText = "Valor"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 120
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(1173, -2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(10, 10)
        Me.Panel1.TabIndex = 88
        '
        'ventapunt
        '
        Me.ventapunt.BackColor = System.Drawing.Color.Black
        Me.ventapunt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ventapunt.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ventapunt.Location = New System.Drawing.Point(13, 48)
        Me.ventapunt.Margin = New System.Windows.Forms.Padding(4)
        Me.ventapunt.Name = "ventapunt"
        Me.ventapunt.Size = New System.Drawing.Size(859, 469)
        Me.ventapunt.TabIndex = 89
        Me.ventapunt.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(27, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolFichero, Me.ToolStripSeparator4, Me.ToolCentrar, Me.ToolStripLabel1, Me.ToolComboNP, Me.ToolPrimerPerfil, Me.ToolMenosPerfil, Me.ToolMasPerfil, Me.ToolUltimoPerfil, Me.ToolStripSeparator1, Me.ToolZoomMenos, Me.ToolZoomMas, Me.ToolZoomTot, Me.ToolZoomVentana, Me.ToolStripSeparator2, Me.ToolMedir, Me.ToolCaptura, Me.ToolDXF, Me.ToolConfig, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1028, 31)
        Me.ToolStrip1.TabIndex = 95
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
        'ToolCentrar
        '
        Me.ToolCentrar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolCentrar.Image = My.Resources.Resources.fletxa_centre_1
        Me.ToolCentrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolCentrar.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolCentrar.Name = "ToolCentrar"
        Me.ToolCentrar.Size = New System.Drawing.Size(31, 28)
        Me.ToolCentrar.Text = "ToolStripButton1"
        Me.ToolCentrar.ToolTipText = "Localizar punto"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(27, 28)
        Me.ToolStripLabel1.Text = "NP :"
        '
        'ToolComboNP
        '
        Me.ToolComboNP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolComboNP.Margin = New System.Windows.Forms.Padding(2, 1, 8, 1)
        Me.ToolComboNP.Name = "ToolComboNP"
        Me.ToolComboNP.Size = New System.Drawing.Size(121, 29)
        Me.ToolComboNP.ToolTipText = "Selección punto"
        '
        'ToolPrimerPerfil
        '
        Me.ToolPrimerPerfil.AutoSize = False
        Me.ToolPrimerPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolPrimerPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolPrimerPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolPrimerPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolPrimerPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolPrimerPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolPrimerPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolPrimerPerfil.Name = "ToolPrimerPerfil"
        Me.ToolPrimerPerfil.Size = New System.Drawing.Size(40, 28)
        Me.ToolPrimerPerfil.Text = "<<"
        Me.ToolPrimerPerfil.ToolTipText = "Primer tramo"
        '
        'ToolMenosPerfil
        '
        Me.ToolMenosPerfil.AutoSize = False
        Me.ToolMenosPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolMenosPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolMenosPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMenosPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolMenosPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolMenosPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMenosPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolMenosPerfil.Name = "ToolMenosPerfil"
        Me.ToolMenosPerfil.Size = New System.Drawing.Size(31, 28)
        Me.ToolMenosPerfil.Text = "<"
        Me.ToolMenosPerfil.ToolTipText = "Tramo anterior"
        '
        'ToolMasPerfil
        '
        Me.ToolMasPerfil.AutoSize = False
        Me.ToolMasPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolMasPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolMasPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolMasPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolMasPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolMasPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolMasPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.ToolMasPerfil.Name = "ToolMasPerfil"
        Me.ToolMasPerfil.Size = New System.Drawing.Size(31, 28)
        Me.ToolMasPerfil.Text = ">"
        Me.ToolMasPerfil.ToolTipText = "Siguiente tramo"
        '
        'ToolUltimoPerfil
        '
        Me.ToolUltimoPerfil.AutoSize = False
        Me.ToolUltimoPerfil.BackgroundImage = My.Resources.Resources.boto_1
        Me.ToolUltimoPerfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolUltimoPerfil.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolUltimoPerfil.Font = New System.Drawing.Font("SansSerif", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolUltimoPerfil.ForeColor = System.Drawing.Color.White
        Me.ToolUltimoPerfil.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolUltimoPerfil.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolUltimoPerfil.Name = "ToolUltimoPerfil"
        Me.ToolUltimoPerfil.Size = New System.Drawing.Size(40, 28)
        Me.ToolUltimoPerfil.Text = ">>"
        Me.ToolUltimoPerfil.ToolTipText = "Último tramo"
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
        Me.ToolDXF.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportarCartografíaDeFondoToolStripMenuItem, Me.ExportarDXFtoolMenu})
        Me.ToolDXF.Image = My.Resources.Resources.dxf_1
        Me.ToolDXF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDXF.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.ToolDXF.Name = "ToolDXF"
        Me.ToolDXF.Size = New System.Drawing.Size(40, 28)
        Me.ToolDXF.Text = "ToolStripButton1"
        Me.ToolDXF.ToolTipText = "Importación/Exportación DXF"
        '
        'ImportarCartografíaDeFondoToolStripMenuItem
        '
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Image = My.Resources.Resources.linechart_2
        Me.ImportarCartografíaDeFondoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Name = "ImportarCartografíaDeFondoToolStripMenuItem"
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ImportarCartografíaDeFondoToolStripMenuItem.Text = "Importar Cartografía de Fondo"
        '
        'ExportarDXFtoolMenu
        '
        Me.ExportarDXFtoolMenu.Image = My.Resources.Resources.chart_curve_go
        Me.ExportarDXFtoolMenu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ExportarDXFtoolMenu.Name = "ExportarDXFtoolMenu"
        Me.ExportarDXFtoolMenu.Size = New System.Drawing.Size(233, 22)
        Me.ExportarDXFtoolMenu.Text = "Exportar"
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
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 565)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(1028, 27)
        Me.StatusStrip1.TabIndex = 96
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
        Me.dinamicDist.Location = New System.Drawing.Point(484, 64)
        Me.dinamicDist.Name = "dinamicDist"
        Me.dinamicDist.Size = New System.Drawing.Size(39, 13)
        Me.dinamicDist.TabIndex = 97
        Me.dinamicDist.Text = "Label1"
        Me.dinamicDist.Visible = False
        '
        'formgraficpunto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1028, 592)
        Me.Controls.Add(Me.dinamicDist)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.graficgridpunt)
        Me.Controls.Add(Me.ventapunt)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1022, 626)
        Me.Name = "formgraficpunto"
        Me.Text = "Puntos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel3.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.graficgridpunt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ventapunt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
