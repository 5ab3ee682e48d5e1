<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4iconos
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.confidiomaico = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.confcodificacionico = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.confgraficosico = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.conftoleranciasico = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tipover = New System.Windows.Forms.PictureBox()
        Me.retorno = New System.Windows.Forms.Button()
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(240, 368)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 46)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Idioma"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'confidiomaico
        '
        Me.confidiomaico.BackColor = System.Drawing.Color.Transparent
        Me.confidiomaico.BackgroundImage = My.Resources.Resources.idioma_1
        Me.confidiomaico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.confidiomaico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.confidiomaico.FlatAppearance.BorderSize = 0
        Me.confidiomaico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.confidiomaico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.confidiomaico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.confidiomaico.ForeColor = System.Drawing.Color.Transparent
        Me.confidiomaico.Location = New System.Drawing.Point(240, 257)
        Me.confidiomaico.Margin = New System.Windows.Forms.Padding(0)
        Me.confidiomaico.Name = "confidiomaico"
        Me.confidiomaico.Size = New System.Drawing.Size(110, 111)
        Me.confidiomaico.TabIndex = 22
        Me.confidiomaico.TabStop = False
        Me.confidiomaico.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(74, 368)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 46)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Codificación"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'confcodificacionico
        '
        Me.confcodificacionico.BackColor = System.Drawing.Color.Transparent
        Me.confcodificacionico.BackgroundImage = My.Resources.Resources.codificacion_1
        Me.confcodificacionico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.confcodificacionico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.confcodificacionico.FlatAppearance.BorderSize = 0
        Me.confcodificacionico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.confcodificacionico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.confcodificacionico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.confcodificacionico.ForeColor = System.Drawing.Color.Transparent
        Me.confcodificacionico.Location = New System.Drawing.Point(80, 257)
        Me.confcodificacionico.Margin = New System.Windows.Forms.Padding(0)
        Me.confcodificacionico.Name = "confcodificacionico"
        Me.confcodificacionico.Size = New System.Drawing.Size(110, 111)
        Me.confcodificacionico.TabIndex = 20
        Me.confcodificacionico.TabStop = False
        Me.confcodificacionico.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(236, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 46)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Gráficos"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'confgraficosico
        '
        Me.confgraficosico.BackColor = System.Drawing.Color.Transparent
        Me.confgraficosico.BackgroundImage = My.Resources.Resources.graficosX_1
        Me.confgraficosico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.confgraficosico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.confgraficosico.FlatAppearance.BorderSize = 0
        Me.confgraficosico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.confgraficosico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.confgraficosico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.confgraficosico.ForeColor = System.Drawing.Color.Transparent
        Me.confgraficosico.Location = New System.Drawing.Point(240, 82)
        Me.confgraficosico.Margin = New System.Windows.Forms.Padding(0)
        Me.confgraficosico.Name = "confgraficosico"
        Me.confgraficosico.Size = New System.Drawing.Size(110, 111)
        Me.confgraficosico.TabIndex = 18
        Me.confgraficosico.TabStop = False
        Me.confgraficosico.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(74, 193)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 46)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Tolerancias"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'conftoleranciasico
        '
        Me.conftoleranciasico.BackColor = System.Drawing.Color.Transparent
        Me.conftoleranciasico.BackgroundImage = My.Resources.Resources.tolerancias_1
        Me.conftoleranciasico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.conftoleranciasico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.conftoleranciasico.FlatAppearance.BorderSize = 0
        Me.conftoleranciasico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.conftoleranciasico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.conftoleranciasico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.conftoleranciasico.ForeColor = System.Drawing.Color.Transparent
        Me.conftoleranciasico.Location = New System.Drawing.Point(80, 82)
        Me.conftoleranciasico.Margin = New System.Windows.Forms.Padding(0)
        Me.conftoleranciasico.Name = "conftoleranciasico"
        Me.conftoleranciasico.Size = New System.Drawing.Size(110, 111)
        Me.conftoleranciasico.TabIndex = 16
        Me.conftoleranciasico.TabStop = False
        Me.conftoleranciasico.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(379, 399)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 14
        '
        'tipover
        '
        Me.tipover.BackColor = System.Drawing.Color.Transparent
        Me.tipover.BackgroundImage = My.Resources.Resources.basic_tipo
        Me.tipover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tipover.Location = New System.Drawing.Point(1, 1)
        Me.tipover.Name = "tipover"
        Me.tipover.Size = New System.Drawing.Size(96, 67)
        Me.tipover.TabIndex = 38
        Me.tipover.TabStop = False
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
        Me.retorno.Location = New System.Drawing.Point(12, 386)
        Me.retorno.Name = "retorno"
        Me.retorno.Size = New System.Drawing.Size(40, 39)
        Me.retorno.TabIndex = 47
        Me.retorno.UseVisualStyleBackColor = False
        '
        'Form4iconos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.fondo_nou
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(424, 437)
        Me.Controls.Add(Me.retorno)
        Me.Controls.Add(Me.tipover)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.confidiomaico)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.confcodificacionico)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.confgraficosico)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.conftoleranciasico)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form4iconos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "   Configuraciones"
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents confidiomaico As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents confcodificacionico As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents confgraficosico As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents conftoleranciasico As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tipover As System.Windows.Forms.PictureBox
    Friend WithEvents retorno As System.Windows.Forms.Button
End Class
