<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiple8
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.comboformatoini = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.opciontab = New System.Windows.Forms.RadioButton
        Me.opcioncoma = New System.Windows.Forms.RadioButton
        Me.opcionespa = New System.Windows.Forms.RadioButton
        Me.grupodefinicion = New System.Windows.Forms.GroupBox
        Me.Combo3 = New System.Windows.Forms.ComboBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.Combo4 = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Combo5 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cancelar = New System.Windows.Forms.Button
        Me.aceptar = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Numeric = New System.Windows.Forms.NumericUpDown
        Me.grid1 = New System.Windows.Forms.DataGridView
        Me.Colum1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox2.SuspendLayout()
        Me.grupodefinicion.SuspendLayout()
        CType(Me.Numeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'comboformatoini
        '
        Me.comboformatoini.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboformatoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboformatoini.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comboformatoini.Location = New System.Drawing.Point(154, 16)
        Me.comboformatoini.Margin = New System.Windows.Forms.Padding(4)
        Me.comboformatoini.Name = "comboformatoini"
        Me.comboformatoini.Size = New System.Drawing.Size(304, 21)
        Me.comboformatoini.TabIndex = 50
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(29, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 51
        Me.Label17.Text = "Formato :"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.opciontab)
        Me.GroupBox2.Controls.Add(Me.opcioncoma)
        Me.GroupBox2.Controls.Add(Me.opcionespa)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(32, 376)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(359, 58)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Separación de datos por :"
        '
        'opciontab
        '
        Me.opciontab.AutoSize = True
        Me.opciontab.Location = New System.Drawing.Point(240, 24)
        Me.opciontab.Name = "opciontab"
        Me.opciontab.Size = New System.Drawing.Size(114, 17)
        Me.opciontab.TabIndex = 2
        Me.opciontab.Text = "tabulador (TAB)"
        Me.opciontab.UseVisualStyleBackColor = True
        '
        'opcioncoma
        '
        Me.opcioncoma.AutoSize = True
        Me.opcioncoma.Location = New System.Drawing.Point(137, 24)
        Me.opcioncoma.Name = "opcioncoma"
        Me.opcioncoma.Size = New System.Drawing.Size(85, 17)
        Me.opcioncoma.TabIndex = 1
        Me.opcioncoma.Text = "comas ( , )"
        Me.opcioncoma.UseVisualStyleBackColor = True
        '
        'opcionespa
        '
        Me.opcionespa.AutoSize = True
        Me.opcionespa.Checked = True
        Me.opcionespa.Location = New System.Drawing.Point(25, 24)
        Me.opcionespa.Name = "opcionespa"
        Me.opcionespa.Size = New System.Drawing.Size(99, 17)
        Me.opcionespa.TabIndex = 0
        Me.opcionespa.TabStop = True
        Me.opcionespa.Text = "espacios (   )"
        Me.opcionespa.UseVisualStyleBackColor = True
        '
        'grupodefinicion
        '
        Me.grupodefinicion.BackColor = System.Drawing.Color.Transparent
        Me.grupodefinicion.Controls.Add(Me.Combo3)
        Me.grupodefinicion.Controls.Add(Me.Combo1)
        Me.grupodefinicion.Controls.Add(Me.Combo2)
        Me.grupodefinicion.Controls.Add(Me.Combo4)
        Me.grupodefinicion.Controls.Add(Me.Label6)
        Me.grupodefinicion.Controls.Add(Me.Combo5)
        Me.grupodefinicion.Controls.Add(Me.Label5)
        Me.grupodefinicion.Controls.Add(Me.Label2)
        Me.grupodefinicion.Controls.Add(Me.Label4)
        Me.grupodefinicion.Controls.Add(Me.Label3)
        Me.grupodefinicion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodefinicion.ForeColor = System.Drawing.Color.White
        Me.grupodefinicion.Location = New System.Drawing.Point(32, 276)
        Me.grupodefinicion.Name = "grupodefinicion"
        Me.grupodefinicion.Size = New System.Drawing.Size(583, 82)
        Me.grupodefinicion.TabIndex = 48
        Me.grupodefinicion.TabStop = False
        Me.grupodefinicion.Text = "Definir el orden de los datos :"
        '
        'Combo3
        '
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo3.FormattingEnabled = True
        Me.Combo3.Location = New System.Drawing.Point(236, 46)
        Me.Combo3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(100, 21)
        Me.Combo3.TabIndex = 19
        '
        'Combo1
        '
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(8, 46)
        Me.Combo1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(100, 21)
        Me.Combo1.TabIndex = 17
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(122, 46)
        Me.Combo2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(100, 21)
        Me.Combo2.TabIndex = 18
        '
        'Combo4
        '
        Me.Combo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo4.FormattingEnabled = True
        Me.Combo4.Location = New System.Drawing.Point(350, 46)
        Me.Combo4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(100, 21)
        Me.Combo4.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(509, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "5º"
        '
        'Combo5
        '
        Me.Combo5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Combo5.FormattingEnabled = True
        Me.Combo5.Location = New System.Drawing.Point(464, 46)
        Me.Combo5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(100, 21)
        Me.Combo5.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(395, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "4º"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "1º"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(281, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "3º"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(166, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "2º"
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(530, 393)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 46
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = My.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(418, 393)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 45
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(29, 64)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Lineas a descartar :"
        '
        'Numeric
        '
        Me.Numeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Numeric.Location = New System.Drawing.Point(154, 62)
        Me.Numeric.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.Numeric.Name = "Numeric"
        Me.Numeric.Size = New System.Drawing.Size(50, 22)
        Me.Numeric.TabIndex = 55
        '
        'grid1
        '
        Me.grid1.AllowUserToAddRows = False
        Me.grid1.AllowUserToDeleteRows = False
        Me.grid1.AllowUserToResizeColumns = False
        Me.grid1.AllowUserToResizeRows = False
        Me.grid1.BackgroundColor = System.Drawing.Color.LemonChiffon
        Me.grid1.CausesValidation = False
        Me.grid1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid1.ColumnHeadersHeight = 26
        Me.grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid1.ColumnHeadersVisible = False
        Me.grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colum1})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.DefaultCellStyle = DataGridViewCellStyle3
        Me.grid1.Enabled = False
        Me.grid1.Location = New System.Drawing.Point(32, 111)
        Me.grid1.Margin = New System.Windows.Forms.Padding(2)
        Me.grid1.MultiSelect = False
        Me.grid1.Name = "grid1"
        Me.grid1.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grid1.RowHeadersVisible = False
        Me.grid1.RowHeadersWidth = 40
        Me.grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grid1.RowTemplate.Height = 18
        Me.grid1.RowTemplate.ReadOnly = True
        Me.grid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid1.ShowCellToolTips = False
        Me.grid1.Size = New System.Drawing.Size(583, 147)
        Me.grid1.TabIndex = 56
        '
        'Colum1
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Blue
        Me.Colum1.DefaultCellStyle = DataGridViewCellStyle5
        Me.Colum1.HeaderText = "Contenido de las lineas"
        Me.Colum1.Name = "Colum1"
        Me.Colum1.ReadOnly = True
        Me.Colum1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Colum1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Colum1.Width = 580
        '
        'FormMultiple8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(645, 453)
        Me.Controls.Add(Me.grid1)
        Me.Controls.Add(Me.Numeric)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.comboformatoini)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grupodefinicion)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormMultiple8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formato Múltiple - Disposición de Datos "
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grupodefinicion.ResumeLayout(False)
        Me.grupodefinicion.PerformLayout()
        CType(Me.Numeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comboformatoini As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents opciontab As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncoma As System.Windows.Forms.RadioButton
    Friend WithEvents opcionespa As System.Windows.Forms.RadioButton
    Friend WithEvents grupodefinicion As System.Windows.Forms.GroupBox
    Friend WithEvents Combo3 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Combo5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Numeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Colum1 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
