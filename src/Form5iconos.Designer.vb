<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5iconos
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
        Me.Label6 = New System.Windows.Forms.Label()
        Me.utilediseccionico = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.utiledialzadoico = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.utilediplantaico = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tipover = New System.Windows.Forms.PictureBox()
        Me.retorno = New System.Windows.Forms.Button()
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(393, 193)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 60)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Editor        sección tipo"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilediseccionico
        '
        Me.utilediseccionico.BackColor = System.Drawing.Color.Transparent
        Me.utilediseccionico.BackgroundImage = My.Resources.editar_seccion_3
        Me.utilediseccionico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utilediseccionico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilediseccionico.FlatAppearance.BorderSize = 0
        Me.utilediseccionico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilediseccionico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilediseccionico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilediseccionico.ForeColor = System.Drawing.Color.Transparent
        Me.utilediseccionico.Location = New System.Drawing.Point(400, 82)
        Me.utilediseccionico.Margin = New System.Windows.Forms.Padding(0)
        Me.utilediseccionico.Name = "utilediseccionico"
        Me.utilediseccionico.Size = New System.Drawing.Size(110, 111)
        Me.utilediseccionico.TabIndex = 40
        Me.utilediseccionico.TabStop = False
        Me.utilediseccionico.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(225, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 60)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Editor eje-alzado"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utiledialzadoico
        '
        Me.utiledialzadoico.BackColor = System.Drawing.Color.Transparent
        Me.utiledialzadoico.BackgroundImage = My.Resources.editar_alzado_1
        Me.utiledialzadoico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utiledialzadoico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utiledialzadoico.FlatAppearance.BorderSize = 0
        Me.utiledialzadoico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utiledialzadoico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utiledialzadoico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utiledialzadoico.ForeColor = System.Drawing.Color.Transparent
        Me.utiledialzadoico.Location = New System.Drawing.Point(240, 82)
        Me.utiledialzadoico.Margin = New System.Windows.Forms.Padding(0)
        Me.utiledialzadoico.Name = "utiledialzadoico"
        Me.utiledialzadoico.Size = New System.Drawing.Size(110, 111)
        Me.utiledialzadoico.TabIndex = 38
        Me.utiledialzadoico.TabStop = False
        Me.utiledialzadoico.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(76, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 60)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Editor eje-planta"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilediplantaico
        '
        Me.utilediplantaico.BackColor = System.Drawing.Color.Transparent
        Me.utilediplantaico.BackgroundImage = My.Resources.editar_planta_1
        Me.utilediplantaico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utilediplantaico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilediplantaico.FlatAppearance.BorderSize = 0
        Me.utilediplantaico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilediplantaico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilediplantaico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilediplantaico.ForeColor = System.Drawing.Color.Transparent
        Me.utilediplantaico.Location = New System.Drawing.Point(80, 82)
        Me.utilediplantaico.Margin = New System.Windows.Forms.Padding(0)
        Me.utilediplantaico.Name = "utilediplantaico"
        Me.utilediplantaico.Size = New System.Drawing.Size(110, 111)
        Me.utilediplantaico.TabIndex = 36
        Me.utilediplantaico.TabStop = False
        Me.utilediplantaico.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(505, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 42
        '
        'tipover
        '
        Me.tipover.BackColor = System.Drawing.Color.Transparent
        Me.tipover.BackgroundImage = My.Resources.plus_tipo
        Me.tipover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tipover.Location = New System.Drawing.Point(2, 1)
        Me.tipover.Name = "tipover"
        Me.tipover.Size = New System.Drawing.Size(96, 67)
        Me.tipover.TabIndex = 43
        Me.tipover.TabStop = False
        '
        'retorno
        '
        Me.retorno.BackColor = System.Drawing.Color.Transparent
        Me.retorno.BackgroundImage = My.Resources.IconRetorno
        Me.retorno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.retorno.Cursor = System.Windows.Forms.Cursors.Hand
        Me.retorno.FlatAppearance.BorderSize = 0
        Me.retorno.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.retorno.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.retorno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.retorno.Location = New System.Drawing.Point(12, 225)
        Me.retorno.Name = "retorno"
        Me.retorno.Size = New System.Drawing.Size(40, 39)
        Me.retorno.TabIndex = 48
        Me.retorno.UseVisualStyleBackColor = False
        '
        'Form5iconos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.fondo_nou
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(593, 276)
        Me.Controls.Add(Me.retorno)
        Me.Controls.Add(Me.tipover)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.utilediseccionico)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.utiledialzadoico)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.utilediplantaico)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form5iconos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "   Editor"
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents utilediseccionico As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents utiledialzadoico As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents utilediplantaico As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tipover As System.Windows.Forms.PictureBox
    Friend WithEvents retorno As System.Windows.Forms.Button
End Class
