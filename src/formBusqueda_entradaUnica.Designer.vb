<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formBusqueda_entradaUnica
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.listplan = New System.Windows.Forms.ComboBox()
        Me.listalza = New System.Windows.Forms.ComboBox()
        Me.listsecc = New System.Windows.Forms.ComboBox()
        Me.Checkplan = New System.Windows.Forms.CheckBox()
        Me.Checkalza = New System.Windows.Forms.CheckBox()
        Me.Checksecc = New System.Windows.Forms.CheckBox()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(162, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Trazado localizado :"
        '
        'listplan
        '
        Me.listplan.BackColor = System.Drawing.Color.White
        Me.listplan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.listplan.FormattingEnabled = True
        Me.listplan.Location = New System.Drawing.Point(133, 38)
        Me.listplan.Margin = New System.Windows.Forms.Padding(4)
        Me.listplan.Name = "listplan"
        Me.listplan.Size = New System.Drawing.Size(208, 73)
        Me.listplan.TabIndex = 5
        '
        'listalza
        '
        Me.listalza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.listalza.FormattingEnabled = True
        Me.listalza.Location = New System.Drawing.Point(133, 119)
        Me.listalza.Margin = New System.Windows.Forms.Padding(4)
        Me.listalza.Name = "listalza"
        Me.listalza.Size = New System.Drawing.Size(208, 73)
        Me.listalza.TabIndex = 6
        '
        'listsecc
        '
        Me.listsecc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.listsecc.FormattingEnabled = True
        Me.listsecc.Location = New System.Drawing.Point(133, 200)
        Me.listsecc.Margin = New System.Windows.Forms.Padding(4)
        Me.listsecc.Name = "listsecc"
        Me.listsecc.Size = New System.Drawing.Size(208, 73)
        Me.listsecc.TabIndex = 9
        '
        'Checkplan
        '
        Me.Checkplan.AutoSize = True
        Me.Checkplan.BackColor = System.Drawing.Color.Transparent
        Me.Checkplan.ForeColor = System.Drawing.Color.White
        Me.Checkplan.Location = New System.Drawing.Point(25, 40)
        Me.Checkplan.Name = "Checkplan"
        Me.Checkplan.Size = New System.Drawing.Size(56, 17)
        Me.Checkplan.TabIndex = 10
        Me.Checkplan.Text = "Planta"
        Me.Checkplan.UseVisualStyleBackColor = False
        '
        'Checkalza
        '
        Me.Checkalza.AutoSize = True
        Me.Checkalza.BackColor = System.Drawing.Color.Transparent
        Me.Checkalza.ForeColor = System.Drawing.Color.White
        Me.Checkalza.Location = New System.Drawing.Point(25, 121)
        Me.Checkalza.Name = "Checkalza"
        Me.Checkalza.Size = New System.Drawing.Size(58, 17)
        Me.Checkalza.TabIndex = 11
        Me.Checkalza.Text = "Alzado"
        Me.Checkalza.UseVisualStyleBackColor = False
        '
        'Checksecc
        '
        Me.Checksecc.AutoSize = True
        Me.Checksecc.BackColor = System.Drawing.Color.Transparent
        Me.Checksecc.ForeColor = System.Drawing.Color.White
        Me.Checksecc.Location = New System.Drawing.Point(25, 202)
        Me.Checksecc.Name = "Checksecc"
        Me.Checksecc.Size = New System.Drawing.Size(65, 17)
        Me.Checksecc.TabIndex = 12
        Me.Checksecc.Text = "Sección"
        Me.Checksecc.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(256, 281)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 14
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
        Me.aceptar.Location = New System.Drawing.Point(156, 281)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 13
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(22, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Conversión de :"
        '
        'formBusqueda_entradaUnica
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(369, 323)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.Checksecc)
        Me.Controls.Add(Me.Checkalza)
        Me.Controls.Add(Me.Checkplan)
        Me.Controls.Add(Me.listsecc)
        Me.Controls.Add(Me.listalza)
        Me.Controls.Add(Me.listplan)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "formBusqueda_entradaUnica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selección de trazado "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents listplan As System.Windows.Forms.ComboBox
    Friend WithEvents listalza As System.Windows.Forms.ComboBox
    Friend WithEvents listsecc As System.Windows.Forms.ComboBox
    Friend WithEvents Checkplan As System.Windows.Forms.CheckBox
    Friend WithEvents Checkalza As System.Windows.Forms.CheckBox
    Friend WithEvents Checksecc As System.Windows.Forms.CheckBox
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
