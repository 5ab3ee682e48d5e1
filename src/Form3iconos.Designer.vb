<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3iconos
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.utilproyeccion = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.utilgenMallas = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tipover = New System.Windows.Forms.PictureBox()
        Me.utillistreplan = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.graficosico = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.utilcalgeo = New System.Windows.Forms.Button()
        Me.UtilCalTopo = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.retorno = New System.Windows.Forms.Button()
        Me.desplaDe = New System.Windows.Forms.Button()
        Me.desplaIz = New System.Windows.Forms.Button()
        Me.utilBrutosCDCI = New System.Windows.Forms.Button()
        Me.utilRinex = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(214, 193)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(161, 54)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Proyección de punto a eje"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilproyeccion
        '
        Me.utilproyeccion.BackColor = System.Drawing.Color.Transparent
        Me.utilproyeccion.BackgroundImage = My.Resources.Resources.perfiles_1
        Me.utilproyeccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utilproyeccion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilproyeccion.FlatAppearance.BorderSize = 0
        Me.utilproyeccion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilproyeccion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilproyeccion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilproyeccion.ForeColor = System.Drawing.Color.Transparent
        Me.utilproyeccion.Location = New System.Drawing.Point(240, 82)
        Me.utilproyeccion.Margin = New System.Windows.Forms.Padding(0)
        Me.utilproyeccion.Name = "utilproyeccion"
        Me.utilproyeccion.Size = New System.Drawing.Size(110, 111)
        Me.utilproyeccion.TabIndex = 28
        Me.utilproyeccion.TabStop = False
        Me.utilproyeccion.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(381, 368)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 54)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Generador de Mallas"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilgenMallas
        '
        Me.utilgenMallas.BackColor = System.Drawing.Color.Transparent
        Me.utilgenMallas.BackgroundImage = My.Resources.Resources.generador_mallas_1
        Me.utilgenMallas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utilgenMallas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilgenMallas.FlatAppearance.BorderSize = 0
        Me.utilgenMallas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilgenMallas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilgenMallas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilgenMallas.ForeColor = System.Drawing.Color.Transparent
        Me.utilgenMallas.Location = New System.Drawing.Point(400, 257)
        Me.utilgenMallas.Margin = New System.Windows.Forms.Padding(0)
        Me.utilgenMallas.Name = "utilgenMallas"
        Me.utilgenMallas.Size = New System.Drawing.Size(110, 111)
        Me.utilgenMallas.TabIndex = 26
        Me.utilgenMallas.TabStop = False
        Me.utilgenMallas.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(362, 415)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 36
        '
        'tipover
        '
        Me.tipover.BackColor = System.Drawing.Color.Transparent
        Me.tipover.BackgroundImage = My.Resources.Resources.basic_tipo
        Me.tipover.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tipover.Location = New System.Drawing.Point(2, 1)
        Me.tipover.Name = "tipover"
        Me.tipover.Size = New System.Drawing.Size(96, 67)
        Me.tipover.TabIndex = 37
        Me.tipover.TabStop = False
        '
        'utillistreplan
        '
        Me.utillistreplan.BackColor = System.Drawing.Color.Transparent
        Me.utillistreplan.BackgroundImage = My.Resources.Resources.listado_replanteo_1
        Me.utillistreplan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utillistreplan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utillistreplan.FlatAppearance.BorderSize = 0
        Me.utillistreplan.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utillistreplan.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utillistreplan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utillistreplan.ForeColor = System.Drawing.Color.Transparent
        Me.utillistreplan.Location = New System.Drawing.Point(80, 82)
        Me.utillistreplan.Margin = New System.Windows.Forms.Padding(0)
        Me.utillistreplan.Name = "utillistreplan"
        Me.utillistreplan.Size = New System.Drawing.Size(110, 111)
        Me.utillistreplan.TabIndex = 38
        Me.utillistreplan.TabStop = False
        Me.utillistreplan.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(58, 193)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(161, 54)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "Listado de replanteo"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(381, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 46)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Gráficos"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'graficosico
        '
        Me.graficosico.BackColor = System.Drawing.Color.Transparent
        Me.graficosico.BackgroundImage = My.Resources.Resources.graficos_1
        Me.graficosico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.graficosico.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficosico.FlatAppearance.BorderSize = 0
        Me.graficosico.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficosico.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficosico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficosico.ForeColor = System.Drawing.Color.Transparent
        Me.graficosico.Location = New System.Drawing.Point(400, 82)
        Me.graficosico.Margin = New System.Windows.Forms.Padding(0)
        Me.graficosico.Name = "graficosico"
        Me.graficosico.Size = New System.Drawing.Size(110, 111)
        Me.graficosico.TabIndex = 40
        Me.graficosico.TabStop = False
        Me.graficosico.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(58, 368)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 54)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Calculadora Geodésica"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'utilcalgeo
        '
        Me.utilcalgeo.BackColor = System.Drawing.Color.Transparent
        Me.utilcalgeo.BackgroundImage = My.Resources.Resources.calculadora_1
        Me.utilcalgeo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.utilcalgeo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilcalgeo.FlatAppearance.BorderSize = 0
        Me.utilcalgeo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilcalgeo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilcalgeo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilcalgeo.ForeColor = System.Drawing.Color.Transparent
        Me.utilcalgeo.Location = New System.Drawing.Point(80, 257)
        Me.utilcalgeo.Margin = New System.Windows.Forms.Padding(0)
        Me.utilcalgeo.Name = "utilcalgeo"
        Me.utilcalgeo.Size = New System.Drawing.Size(110, 111)
        Me.utilcalgeo.TabIndex = 42
        Me.utilcalgeo.TabStop = False
        Me.utilcalgeo.UseVisualStyleBackColor = False
        '
        'UtilCalTopo
        '
        Me.UtilCalTopo.BackColor = System.Drawing.Color.Transparent
        Me.UtilCalTopo.BackgroundImage = My.Resources.Resources.poligonal_1
        Me.UtilCalTopo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UtilCalTopo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UtilCalTopo.FlatAppearance.BorderSize = 0
        Me.UtilCalTopo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.UtilCalTopo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.UtilCalTopo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UtilCalTopo.ForeColor = System.Drawing.Color.Transparent
        Me.UtilCalTopo.Location = New System.Drawing.Point(240, 257)
        Me.UtilCalTopo.Margin = New System.Windows.Forms.Padding(0)
        Me.UtilCalTopo.Name = "UtilCalTopo"
        Me.UtilCalTopo.Size = New System.Drawing.Size(110, 111)
        Me.UtilCalTopo.TabIndex = 44
        Me.UtilCalTopo.TabStop = False
        Me.UtilCalTopo.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(214, 368)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 54)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Cálculos Topográficos"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.retorno.Location = New System.Drawing.Point(12, 383)
        Me.retorno.Name = "retorno"
        Me.retorno.Size = New System.Drawing.Size(40, 39)
        Me.retorno.TabIndex = 46
        Me.retorno.UseVisualStyleBackColor = False
        '
        'desplaDe
        '
        Me.desplaDe.BackColor = System.Drawing.Color.Transparent
        Me.desplaDe.BackgroundImage = My.Resources.Resources.IconDesplaDe
        Me.desplaDe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplaDe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplaDe.FlatAppearance.BorderSize = 0
        Me.desplaDe.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.desplaDe.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.desplaDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplaDe.Location = New System.Drawing.Point(531, 200)
        Me.desplaDe.Name = "desplaDe"
        Me.desplaDe.Size = New System.Drawing.Size(40, 39)
        Me.desplaDe.TabIndex = 47
        Me.desplaDe.UseVisualStyleBackColor = False
        '
        'desplaIz
        '
        Me.desplaIz.BackColor = System.Drawing.Color.Transparent
        Me.desplaIz.BackgroundImage = My.Resources.Resources.IconDesplaIz
        Me.desplaIz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.desplaIz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.desplaIz.FlatAppearance.BorderSize = 0
        Me.desplaIz.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.desplaIz.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.desplaIz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.desplaIz.Location = New System.Drawing.Point(12, 200)
        Me.desplaIz.Name = "desplaIz"
        Me.desplaIz.Size = New System.Drawing.Size(40, 39)
        Me.desplaIz.TabIndex = 48
        Me.desplaIz.UseVisualStyleBackColor = False
        '
        'utilBrutosCDCI
        '
        Me.utilBrutosCDCI.BackColor = System.Drawing.Color.Transparent
        Me.utilBrutosCDCI.BackgroundImage = My.Resources.Resources.datos_brutos_1
        Me.utilBrutosCDCI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.utilBrutosCDCI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilBrutosCDCI.FlatAppearance.BorderSize = 0
        Me.utilBrutosCDCI.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilBrutosCDCI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilBrutosCDCI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilBrutosCDCI.ForeColor = System.Drawing.Color.Transparent
        Me.utilBrutosCDCI.Location = New System.Drawing.Point(531, 21)
        Me.utilBrutosCDCI.Margin = New System.Windows.Forms.Padding(0)
        Me.utilBrutosCDCI.Name = "utilBrutosCDCI"
        Me.utilBrutosCDCI.Size = New System.Drawing.Size(110, 111)
        Me.utilBrutosCDCI.TabIndex = 49
        Me.utilBrutosCDCI.TabStop = False
        Me.utilBrutosCDCI.UseVisualStyleBackColor = False
        '
        'utilRinex
        '
        Me.utilRinex.BackColor = System.Drawing.Color.Transparent
        Me.utilRinex.BackgroundImage = My.Resources.Resources.exportar_RNX_1
        Me.utilRinex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.utilRinex.Cursor = System.Windows.Forms.Cursors.Hand
        Me.utilRinex.FlatAppearance.BorderSize = 0
        Me.utilRinex.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.utilRinex.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.utilRinex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.utilRinex.ForeColor = System.Drawing.Color.Transparent
        Me.utilRinex.Location = New System.Drawing.Point(531, 257)
        Me.utilRinex.Margin = New System.Windows.Forms.Padding(0)
        Me.utilRinex.Name = "utilRinex"
        Me.utilRinex.Size = New System.Drawing.Size(110, 111)
        Me.utilRinex.TabIndex = 50
        Me.utilRinex.TabStop = False
        Me.utilRinex.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(513, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 54)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "Datos Brutos CD/CI"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(527, 374)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(161, 54)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Conversión a Rinex"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Form3iconos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.fondo_nou
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(583, 437)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.utilRinex)
        Me.Controls.Add(Me.utilBrutosCDCI)
        Me.Controls.Add(Me.desplaIz)
        Me.Controls.Add(Me.desplaDe)
        Me.Controls.Add(Me.retorno)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.UtilCalTopo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.utilcalgeo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.graficosico)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.utillistreplan)
        Me.Controls.Add(Me.tipover)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.utilproyeccion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.utilgenMallas)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(589, 461)
        Me.MinimumSize = New System.Drawing.Size(589, 461)
        Me.Name = "Form3iconos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "   Utilidades"
        CType(Me.tipover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents utilproyeccion As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents utilgenMallas As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tipover As System.Windows.Forms.PictureBox
    Friend WithEvents utillistreplan As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents graficosico As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents utilcalgeo As System.Windows.Forms.Button
    Friend WithEvents UtilCalTopo As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents retorno As System.Windows.Forms.Button
    Friend WithEvents desplaDe As System.Windows.Forms.Button
    Friend WithEvents desplaIz As System.Windows.Forms.Button
    Friend WithEvents utilBrutosCDCI As System.Windows.Forms.Button
    Friend WithEvents utilRinex As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
