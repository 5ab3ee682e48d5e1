<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formerrores_pun_2
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.continuar = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'continuar
        '
        Me.continuar.BackColor = System.Drawing.Color.Transparent
        Me.continuar.BackgroundImage = My.Resources.Resources.boto_1
        Me.continuar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.continuar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.continuar.FlatAppearance.BorderSize = 0
        Me.continuar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.continuar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.continuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.continuar.ForeColor = System.Drawing.Color.White
        Me.continuar.Location = New System.Drawing.Point(210, 191)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(85, 23)
        Me.continuar.TabIndex = 0
        Me.continuar.Text = "Continuar"
        Me.continuar.UseVisualStyleBackColor = False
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
        Me.cancelar.Location = New System.Drawing.Point(338, 191)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 1
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'List1
        '
        Me.List1.ForeColor = System.Drawing.Color.Blue
        Me.List1.FormattingEnabled = True
        Me.List1.Location = New System.Drawing.Point(33, 23)
        Me.List1.Margin = New System.Windows.Forms.Padding(4)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(408, 160)
        Me.List1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(448, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 71
        '
        'Formerrores_pun_2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(478, 243)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.continuar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formerrores_pun_2"
        Me.Text = "Aviso: Errores detectados"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents continuar As System.Windows.Forms.Button
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
