<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiple6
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
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.comboformgeodesicasal = New System.Windows.Forms.ComboBox()
        Me.comboformatofin = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.opciontabsal = New System.Windows.Forms.RadioButton()
        Me.opcioncomasal = New System.Windows.Forms.RadioButton()
        Me.opcionespasal = New System.Windows.Forms.RadioButton()
        Me.CheckUnidades = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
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
        Me.cancelar.Location = New System.Drawing.Point(529, 81)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 43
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
        Me.aceptar.Location = New System.Drawing.Point(414, 81)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 42
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'comboformgeodesicasal
        '
        Me.comboformgeodesicasal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboformgeodesicasal.FormattingEnabled = True
        Me.comboformgeodesicasal.Location = New System.Drawing.Point(450, 23)
        Me.comboformgeodesicasal.Name = "comboformgeodesicasal"
        Me.comboformgeodesicasal.Size = New System.Drawing.Size(129, 21)
        Me.comboformgeodesicasal.TabIndex = 50
        '
        'comboformatofin
        '
        Me.comboformatofin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboformatofin.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboformatofin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.comboformatofin.Location = New System.Drawing.Point(129, 23)
        Me.comboformatofin.Margin = New System.Windows.Forms.Padding(4)
        Me.comboformatofin.Name = "comboformatofin"
        Me.comboformatofin.Size = New System.Drawing.Size(304, 21)
        Me.comboformatofin.TabIndex = 48
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.White
        Me.Label56.Location = New System.Drawing.Point(28, 26)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(60, 13)
        Me.Label56.TabIndex = 49
        Me.Label56.Text = "Formato :"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.opciontabsal)
        Me.GroupBox2.Controls.Add(Me.opcioncomasal)
        Me.GroupBox2.Controls.Add(Me.opcionespasal)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(31, 60)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(359, 58)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Separación de datos por :"
        '
        'opciontabsal
        '
        Me.opciontabsal.AutoSize = True
        Me.opciontabsal.Location = New System.Drawing.Point(240, 24)
        Me.opciontabsal.Name = "opciontabsal"
        Me.opciontabsal.Size = New System.Drawing.Size(114, 17)
        Me.opciontabsal.TabIndex = 2
        Me.opciontabsal.Text = "tabulador (TAB)"
        Me.opciontabsal.UseVisualStyleBackColor = True
        '
        'opcioncomasal
        '
        Me.opcioncomasal.AutoSize = True
        Me.opcioncomasal.Location = New System.Drawing.Point(137, 24)
        Me.opcioncomasal.Name = "opcioncomasal"
        Me.opcioncomasal.Size = New System.Drawing.Size(85, 17)
        Me.opcioncomasal.TabIndex = 1
        Me.opcioncomasal.Text = "comas ( , )"
        Me.opcioncomasal.UseVisualStyleBackColor = True
        '
        'opcionespasal
        '
        Me.opcionespasal.AutoSize = True
        Me.opcionespasal.Checked = True
        Me.opcionespasal.Location = New System.Drawing.Point(25, 24)
        Me.opcionespasal.Name = "opcionespasal"
        Me.opcionespasal.Size = New System.Drawing.Size(99, 17)
        Me.opcionespasal.TabIndex = 0
        Me.opcionespasal.TabStop = True
        Me.opcionespasal.Text = "espacios (   )"
        Me.opcionespasal.UseVisualStyleBackColor = True
        '
        'CheckUnidades
        '
        Me.CheckUnidades.AutoSize = True
        Me.CheckUnidades.BackColor = System.Drawing.Color.Transparent
        Me.CheckUnidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckUnidades.ForeColor = System.Drawing.Color.White
        Me.CheckUnidades.Location = New System.Drawing.Point(450, 50)
        Me.CheckUnidades.Name = "CheckUnidades"
        Me.CheckUnidades.Size = New System.Drawing.Size(79, 17)
        Me.CheckUnidades.TabIndex = 55
        Me.CheckUnidades.Text = "Unidades"
        Me.CheckUnidades.UseVisualStyleBackColor = False
        '
        'FormMultiple6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(636, 148)
        Me.Controls.Add(Me.CheckUnidades)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.comboformgeodesicasal)
        Me.Controls.Add(Me.comboformatofin)
        Me.Controls.Add(Me.Label56)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormMultiple6"
        Me.Text = "Formato Múltiple - Disposición de Datos "
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents comboformgeodesicasal As System.Windows.Forms.ComboBox
    Friend WithEvents comboformatofin As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents opciontabsal As System.Windows.Forms.RadioButton
    Friend WithEvents opcioncomasal As System.Windows.Forms.RadioButton
    Friend WithEvents opcionespasal As System.Windows.Forms.RadioButton
    Friend WithEvents CheckUnidades As System.Windows.Forms.CheckBox
End Class
