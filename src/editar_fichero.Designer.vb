<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class editar_fichero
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
        Me.guardar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.TextBoxorigen = New System.Windows.Forms.TextBox()
        Me.dialogosalvaorigen = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'guardar
        '
        Me.guardar.Location = New System.Drawing.Point(603, 674)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(89, 22)
        Me.guardar.TabIndex = 5
        Me.guardar.Text = "Guardar"
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(763, 674)
        Me.salir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(89, 22)
        Me.salir.TabIndex = 4
        Me.salir.Text = "Salir"
        '
        'TextBoxorigen
        '
        Me.TextBoxorigen.AcceptsReturn = True
        Me.TextBoxorigen.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxorigen.Location = New System.Drawing.Point(16, 15)
        Me.TextBoxorigen.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBoxorigen.MaxLength = 32000
        Me.TextBoxorigen.Multiline = True
        Me.TextBoxorigen.Name = "TextBoxorigen"
        Me.TextBoxorigen.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxorigen.Size = New System.Drawing.Size(948, 646)
        Me.TextBoxorigen.TabIndex = 3
        Me.TextBoxorigen.WordWrap = False
        '
        'editar_fichero
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(980, 710)
        Me.ControlBox = False
        Me.Controls.Add(Me.guardar)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.TextBoxorigen)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "editar_fichero"
        Me.Text = "Editar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents TextBoxorigen As System.Windows.Forms.TextBox
    Friend WithEvents dialogosalvaorigen As System.Windows.Forms.SaveFileDialog
End Class
