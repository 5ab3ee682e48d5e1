<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formerrores_sec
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
        Me.Lista = New System.Windows.Forms.ListBox()
        Me.mensaje = New System.Windows.Forms.Label()
        Me.salir = New System.Windows.Forms.Button()
        Me.continuar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opcion3 = New System.Windows.Forms.RadioButton()
        Me.opcion2 = New System.Windows.Forms.RadioButton()
        Me.opcion1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout
        '
        'Lista
        '
        Me.Lista.ForeColor = System.Drawing.Color.Blue
        Me.Lista.FormattingEnabled = true
        Me.Lista.Location = New System.Drawing.Point(24, 23)
        Me.Lista.Margin = New System.Windows.Forms.Padding(4)
        Me.Lista.Name = "Lista"
        Me.Lista.Size = New System.Drawing.Size(205, 121)
        Me.Lista.TabIndex = 0
        '
        'mensaje
        '
        Me.mensaje.BackColor = System.Drawing.Color.Transparent
        Me.mensaje.ForeColor = System.Drawing.Color.White
        Me.mensaje.Location = New System.Drawing.Point(35, 16)
        Me.mensaje.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.mensaje.Name = "mensaje"
        Me.mensaje.Size = New System.Drawing.Size(415, 49)
        Me.mensaje.TabIndex = 69
        Me.mensaje.Text = "----"
        Me.mensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(325, 351)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 68
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = false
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
        Me.continuar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.continuar.ForeColor = System.Drawing.Color.White
        Me.continuar.Location = New System.Drawing.Point(325, 287)
        Me.continuar.Margin = New System.Windows.Forms.Padding(4)
        Me.continuar.Name = "continuar"
        Me.continuar.Size = New System.Drawing.Size(85, 23)
        Me.continuar.TabIndex = 67
        Me.continuar.Text = "Continuar"
        Me.continuar.UseVisualStyleBackColor = false
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(24, 69)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(379, 27)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Se recomienda revisar la definición  fichero origen ."
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.opcion3)
        Me.GroupBox1.Controls.Add(Me.opcion2)
        Me.GroupBox1.Controls.Add(Me.opcion1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(33, 105)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(415, 112)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Acción: "
        '
        'opcion3
        '
        Me.opcion3.AutoSize = true
        Me.opcion3.Location = New System.Drawing.Point(24, 79)
        Me.opcion3.Margin = New System.Windows.Forms.Padding(4)
        Me.opcion3.Name = "opcion3"
        Me.opcion3.Size = New System.Drawing.Size(32, 17)
        Me.opcion3.TabIndex = 2
        Me.opcion3.TabStop = true
        Me.opcion3.Text = "3"
        Me.opcion3.UseVisualStyleBackColor = true
        '
        'opcion2
        '
        Me.opcion2.AutoSize = true
        Me.opcion2.Location = New System.Drawing.Point(24, 50)
        Me.opcion2.Margin = New System.Windows.Forms.Padding(4)
        Me.opcion2.Name = "opcion2"
        Me.opcion2.Size = New System.Drawing.Size(32, 17)
        Me.opcion2.TabIndex = 1
        Me.opcion2.TabStop = true
        Me.opcion2.Text = "2"
        Me.opcion2.UseVisualStyleBackColor = true
        '
        'opcion1
        '
        Me.opcion1.AutoSize = true
        Me.opcion1.Location = New System.Drawing.Point(24, 23)
        Me.opcion1.Margin = New System.Windows.Forms.Padding(4)
        Me.opcion1.Name = "opcion1"
        Me.opcion1.Size = New System.Drawing.Size(32, 17)
        Me.opcion1.TabIndex = 0
        Me.opcion1.TabStop = true
        Me.opcion1.Text = "1"
        Me.opcion1.UseVisualStyleBackColor = true
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Lista)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(33, 238)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(257, 178)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Secciones: "
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(447, 414)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 77
        '
        'Formerrores_sec
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(482, 451)
        Me.ControlBox = false
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.mensaje)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.continuar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Formerrores_sec"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advertencia - Detectadas secciones incorrectas"
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Lista As System.Windows.Forms.ListBox
    Friend WithEvents mensaje As System.Windows.Forms.Label
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents continuar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents opcion1 As System.Windows.Forms.RadioButton
    Friend WithEvents opcion3 As System.Windows.Forms.RadioButton
    Friend WithEvents opcion2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
