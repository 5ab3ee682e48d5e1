<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2iconos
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
        Me.tunelasignacionesico = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tunelseccionesico = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tipover = New System.Windows.Forms.PictureBox()
        Me.tunelrotacionesico = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.retorno = New System.Windows.Forms.Button()
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(227, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 60)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Asignación de secciones"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tunelasignacionesico
        '
        Me.tunelasignacionesico.BackColor = System.Drawing.Color.Transparent
        Me.tunelasignacionesico.BackgroundImage = My.Resources.Resources.asignaciones_1
        Me.tunelasignacionesico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tunelasignacionesico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tunelasignacionesico.FlatAppearance.BorderSize = 0
        Me.tunelasignacionesico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.tunelasignacionesico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.tunelasignacionesico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tunelasignacionesico.ForeColor = System.Drawing.Color.Transparent
        Me.tunelasignacionesico.Location = New System.Drawing.Point(240, 82)
        Me.tunelasignacionesico.Margin = New System.Windows.Forms.Padding(0)
        Me.tunelasignacionesico.Name = "tunelasignacionesico"
        Me.tunelasignacionesico.Size = New System.Drawing.Size(110, 111)
        Me.tunelasignacionesico.TabIndex = 22
        Me.tunelasignacionesico.TabStop = False
        Me.tunelasignacionesico.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(84, 193)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 60)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Secciones túnel"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tunelseccionesico
        '
        Me.tunelseccionesico.BackColor = System.Drawing.Color.Transparent
        Me.tunelseccionesico.BackgroundImage = My.Resources.Resources.secciones_1
        Me.tunelseccionesico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.tunelseccionesico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tunelseccionesico.FlatAppearance.BorderSize = 0
        Me.tunelseccionesico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.tunelseccionesico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.tunelseccionesico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tunelseccionesico.ForeColor = System.Drawing.Color.Transparent
        Me.tunelseccionesico.Location = New System.Drawing.Point(80, 82)
        Me.tunelseccionesico.Margin = New System.Windows.Forms.Padding(0)
        Me.tunelseccionesico.Name = "tunelseccionesico"
        Me.tunelseccionesico.Size = New System.Drawing.Size(110, 111)
        Me.tunelseccionesico.TabIndex = 20
        Me.tunelseccionesico.TabStop = False
        Me.tunelseccionesico.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(403, 258)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 25
        '
        'tipover
        '
        Me.tipover.BackColor = System.Drawing.Color.Transparent
        Me.tipover.BackgroundImage = My.Resources.Resources.plus_tipo
        Me.tipover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tipover.Location = New System.Drawing.Point(2, 1)
        Me.tipover.Name = "tipover"
        Me.tipover.Size = New System.Drawing.Size(96, 67)
        Me.tipover.TabIndex = 39
        Me.tipover.TabStop = False
        '
        'tunelrotacionesico
        '
        Me.tunelrotacionesico.BackColor = System.Drawing.Color.Transparent
        Me.tunelrotacionesico.BackgroundImage = My.Resources.Resources.rotacion_1
        Me.tunelrotacionesico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.tunelrotacionesico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tunelrotacionesico.FlatAppearance.BorderSize = 0
        Me.tunelrotacionesico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.tunelrotacionesico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.tunelrotacionesico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tunelrotacionesico.ForeColor = System.Drawing.Color.Transparent
        Me.tunelrotacionesico.Location = New System.Drawing.Point(400, 82)
        Me.tunelrotacionesico.Margin = New System.Windows.Forms.Padding(0)
        Me.tunelrotacionesico.Name = "tunelrotacionesico"
        Me.tunelrotacionesico.Size = New System.Drawing.Size(110, 111)
        Me.tunelrotacionesico.TabIndex = 40
        Me.tunelrotacionesico.TabStop = False
        Me.tunelrotacionesico.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(399, 195)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 60)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Rotaciones"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'retorno
        '
        Me.retorno.BackColor = System.Drawing.Color.Transparent
        Me.retorno.BackgroundImage = My.Resources.Resources.IconRetorno
        Me.retorno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.retorno.Cursor = System.Windows.Forms.Cursors.Hand
        Me.retorno.FlatAppearance.BorderSize = 0
        Me.retorno.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.retorno.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.retorno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.retorno.Location = New System.Drawing.Point(17, 222)
        Me.retorno.Name = "retorno"
        Me.retorno.Size = New System.Drawing.Size(40, 39)
        Me.retorno.TabIndex = 42
        Me.retorno.UseVisualStyleBackColor = False
        '
        'Form2iconos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.fondo_nou
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(586, 276)
        Me.Controls.Add(Me.retorno)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tunelrotacionesico)
        Me.Controls.Add(Me.tipover)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tunelasignacionesico)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tunelseccionesico)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form2iconos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "    Túnel"
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tunelasignacionesico As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tunelseccionesico As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tipover As System.Windows.Forms.PictureBox
    Friend WithEvents tunelrotacionesico As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents retorno As System.Windows.Forms.Button
End Class
