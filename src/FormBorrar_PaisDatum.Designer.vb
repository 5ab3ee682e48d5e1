<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBorrar_PaisDatum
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
        Me.CheckList = New System.Windows.Forms.CheckedListBox()
        Me.salir = New System.Windows.Forms.Button()
        Me.borrar = New System.Windows.Forms.Button()
        Me.todos = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckList
        '
        Me.CheckList.BackColor = System.Drawing.Color.SteelBlue
        Me.CheckList.CheckOnClick = True
        Me.CheckList.ForeColor = System.Drawing.Color.White
        Me.CheckList.FormattingEnabled = True
        Me.CheckList.Location = New System.Drawing.Point(23, 28)
        Me.CheckList.Name = "CheckList"
        Me.CheckList.Size = New System.Drawing.Size(277, 124)
        Me.CheckList.TabIndex = 0
        '
        'salir
        '
        Me.salir.BackgroundImage = My.Resources.Resources.boto_1
        Me.salir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.salir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.salir.FlatAppearance.BorderSize = 0
        Me.salir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.salir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(225, 159)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(75, 23)
        Me.salir.TabIndex = 29
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'borrar
        '
        Me.borrar.BackColor = System.Drawing.Color.Transparent
        Me.borrar.BackgroundImage = My.Resources.Resources.boto_1
        Me.borrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.borrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.borrar.FlatAppearance.BorderSize = 0
        Me.borrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.borrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.borrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.borrar.ForeColor = System.Drawing.Color.White
        Me.borrar.Location = New System.Drawing.Point(125, 159)
        Me.borrar.Margin = New System.Windows.Forms.Padding(4)
        Me.borrar.Name = "borrar"
        Me.borrar.Size = New System.Drawing.Size(75, 23)
        Me.borrar.TabIndex = 28
        Me.borrar.Text = "Borrar"
        Me.borrar.UseVisualStyleBackColor = False
        '
        'todos
        '
        Me.todos.BackgroundImage = My.Resources.Resources.boto_1
        Me.todos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.todos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.todos.FlatAppearance.BorderSize = 0
        Me.todos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.todos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.todos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.todos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.todos.ForeColor = System.Drawing.Color.White
        Me.todos.Location = New System.Drawing.Point(23, 159)
        Me.todos.Margin = New System.Windows.Forms.Padding(4)
        Me.todos.Name = "todos"
        Me.todos.Size = New System.Drawing.Size(75, 23)
        Me.todos.TabIndex = 30
        Me.todos.Text = "Todos"
        Me.todos.UseVisualStyleBackColor = True
        '
        'FormBorrar_PaisDatum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(327, 196)
        Me.Controls.Add(Me.todos)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.borrar)
        Me.Controls.Add(Me.CheckList)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormBorrar_PaisDatum"
        Me.Text = "   Borrar Pais/Datum "
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents borrar As System.Windows.Forms.Button
    Friend WithEvents todos As System.Windows.Forms.Button
End Class
