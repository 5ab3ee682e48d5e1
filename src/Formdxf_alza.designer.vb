Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formdxf_alza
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grupconvertir2 = New System.Windows.Forms.GroupBox
        Me.nomgen = New System.Windows.Forms.Label
        Me.eligegen = New System.Windows.Forms.Button
        Me.grupodxf = New System.Windows.Forms.GroupBox
        Me.TextEscala = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grupovisualizar = New System.Windows.Forms.GroupBox
        Me.gridV = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.comboejey = New System.Windows.Forms.ComboBox
        Me.gridHz = New System.Windows.Forms.CheckBox
        Me.grupomaxima = New System.Windows.Forms.GroupBox
        Me.numDivision = New System.Windows.Forms.NumericUpDown
        Me.opDivision = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.numLongitud = New System.Windows.Forms.TextBox
        Me.opLongitud = New System.Windows.Forms.RadioButton
        Me.CheckVertices = New System.Windows.Forms.CheckBox
        Me.checkterreno = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.TextrelacionV = New System.Windows.Forms.TextBox
        Me.TextrelacionHz = New System.Windows.Forms.TextBox
        Me.progresopun = New System.Windows.Forms.ProgressBar
        Me.salir = New System.Windows.Forms.Button
        Me.generar = New System.Windows.Forms.Button
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog
        Me.grupconvertir2.SuspendLayout()
        Me.grupodxf.SuspendLayout()
        Me.grupovisualizar.SuspendLayout()
        CType(Me.gridV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grupomaxima.SuspendLayout()
        CType(Me.numDivision, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(485, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 42
        '
        'grupconvertir2
        '
        Me.grupconvertir2.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir2.Controls.Add(Me.nomgen)
        Me.grupconvertir2.Controls.Add(Me.eligegen)
        Me.grupconvertir2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir2.ForeColor = System.Drawing.Color.White
        Me.grupconvertir2.Location = New System.Drawing.Point(36, 23)
        Me.grupconvertir2.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Name = "grupconvertir2"
        Me.grupconvertir2.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir2.Size = New System.Drawing.Size(489, 78)
        Me.grupconvertir2.TabIndex = 41
        Me.grupconvertir2.TabStop = False
        Me.grupconvertir2.Text = "Nombre del nuevo archivo DXF "
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(23, 34)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(398, 22)
        Me.nomgen.TabIndex = 16
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(435, 34)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 8
        '
        'grupodxf
        '
        Me.grupodxf.BackColor = System.Drawing.Color.Transparent
        Me.grupodxf.Controls.Add(Me.TextEscala)
        Me.grupodxf.Controls.Add(Me.Label2)
        Me.grupodxf.Controls.Add(Me.grupovisualizar)
        Me.grupodxf.Controls.Add(Me.grupomaxima)
        Me.grupodxf.Controls.Add(Me.CheckVertices)
        Me.grupodxf.Controls.Add(Me.checkterreno)
        Me.grupodxf.Controls.Add(Me.Label32)
        Me.grupodxf.Controls.Add(Me.Label1)
        Me.grupodxf.Controls.Add(Me.Label31)
        Me.grupodxf.Controls.Add(Me.Label30)
        Me.grupodxf.Controls.Add(Me.TextrelacionV)
        Me.grupodxf.Controls.Add(Me.TextrelacionHz)
        Me.grupodxf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupodxf.ForeColor = System.Drawing.Color.White
        Me.grupodxf.Location = New System.Drawing.Point(36, 118)
        Me.grupodxf.Margin = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Name = "grupodxf"
        Me.grupodxf.Padding = New System.Windows.Forms.Padding(4)
        Me.grupodxf.Size = New System.Drawing.Size(489, 323)
        Me.grupodxf.TabIndex = 43
        Me.grupodxf.TabStop = False
        Me.grupodxf.Text = "Parametros  "
        '
        'TextEscala
        '
        Me.TextEscala.Location = New System.Drawing.Point(370, 32)
        Me.TextEscala.MaxLength = 5
        Me.TextEscala.Name = "TextEscala"
        Me.TextEscala.Size = New System.Drawing.Size(56, 20)
        Me.TextEscala.TabIndex = 21
        Me.TextEscala.Text = "1000"
        Me.TextEscala.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(296, 35)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Escala :     1/"
        '
        'grupovisualizar
        '
        Me.grupovisualizar.Controls.Add(Me.gridV)
        Me.grupovisualizar.Controls.Add(Me.Label7)
        Me.grupovisualizar.Controls.Add(Me.Label9)
        Me.grupovisualizar.Controls.Add(Me.Label11)
        Me.grupovisualizar.Controls.Add(Me.comboejey)
        Me.grupovisualizar.Controls.Add(Me.gridHz)
        Me.grupovisualizar.ForeColor = System.Drawing.Color.White
        Me.grupovisualizar.Location = New System.Drawing.Point(23, 144)
        Me.grupovisualizar.Name = "grupovisualizar"
        Me.grupovisualizar.Size = New System.Drawing.Size(444, 55)
        Me.grupovisualizar.TabIndex = 19
        Me.grupovisualizar.TabStop = False
        Me.grupovisualizar.Text = " Visualizar "
        '
        'gridV
        '
        Me.gridV.Location = New System.Drawing.Point(340, 22)
        Me.gridV.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.gridV.Name = "gridV"
        Me.gridV.Size = New System.Drawing.Size(42, 20)
        Me.gridV.TabIndex = 18
        Me.gridV.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(205, 23)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "m"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(292, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Grid V :"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(388, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "m"
        '
        'comboejey
        '
        Me.comboejey.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.comboejey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboejey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboejey.FormattingEnabled = True
        Me.comboejey.Location = New System.Drawing.Point(105, 20)
        Me.comboejey.Margin = New System.Windows.Forms.Padding(4)
        Me.comboejey.Name = "comboejey"
        Me.comboejey.Size = New System.Drawing.Size(92, 21)
        Me.comboejey.TabIndex = 2
        '
        'gridHz
        '
        Me.gridHz.AutoSize = True
        Me.gridHz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridHz.Location = New System.Drawing.Point(34, 22)
        Me.gridHz.Margin = New System.Windows.Forms.Padding(4)
        Me.gridHz.Name = "gridHz"
        Me.gridHz.Size = New System.Drawing.Size(61, 17)
        Me.gridHz.TabIndex = 0
        Me.gridHz.Text = "Grid Hz"
        Me.gridHz.UseVisualStyleBackColor = True
        '
        'grupomaxima
        '
        Me.grupomaxima.Controls.Add(Me.numDivision)
        Me.grupomaxima.Controls.Add(Me.opDivision)
        Me.grupomaxima.Controls.Add(Me.Label10)
        Me.grupomaxima.Controls.Add(Me.numLongitud)
        Me.grupomaxima.Controls.Add(Me.opLongitud)
        Me.grupomaxima.ForeColor = System.Drawing.Color.White
        Me.grupomaxima.Location = New System.Drawing.Point(23, 215)
        Me.grupomaxima.Name = "grupomaxima"
        Me.grupomaxima.Size = New System.Drawing.Size(444, 83)
        Me.grupomaxima.TabIndex = 16
        Me.grupomaxima.TabStop = False
        Me.grupomaxima.Text = " Visualización longitud máxima "
        '
        'numDivision
        '
        Me.numDivision.Location = New System.Drawing.Point(340, 33)
        Me.numDivision.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDivision.Name = "numDivision"
        Me.numDivision.Size = New System.Drawing.Size(42, 20)
        Me.numDivision.TabIndex = 4
        Me.numDivision.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'opDivision
        '
        Me.opDivision.AutoSize = True
        Me.opDivision.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDivision.Location = New System.Drawing.Point(276, 33)
        Me.opDivision.Name = "opDivision"
        Me.opDivision.Size = New System.Drawing.Size(62, 17)
        Me.opDivision.TabIndex = 3
        Me.opDivision.TabStop = True
        Me.opDivision.Text = "División"
        Me.opDivision.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(175, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "m"
        '
        'numLongitud
        '
        Me.numLongitud.Location = New System.Drawing.Point(116, 33)
        Me.numLongitud.Name = "numLongitud"
        Me.numLongitud.Size = New System.Drawing.Size(53, 20)
        Me.numLongitud.TabIndex = 1
        '
        'opLongitud
        '
        Me.opLongitud.AutoSize = True
        Me.opLongitud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opLongitud.Location = New System.Drawing.Point(41, 33)
        Me.opLongitud.Name = "opLongitud"
        Me.opLongitud.Size = New System.Drawing.Size(66, 17)
        Me.opLongitud.TabIndex = 0
        Me.opLongitud.TabStop = True
        Me.opLongitud.Text = "Longitud"
        Me.opLongitud.UseVisualStyleBackColor = True
        '
        'CheckVertices
        '
        Me.CheckVertices.AutoSize = True
        Me.CheckVertices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckVertices.Location = New System.Drawing.Point(23, 106)
        Me.CheckVertices.Name = "CheckVertices"
        Me.CheckVertices.Size = New System.Drawing.Size(121, 17)
        Me.CheckVertices.TabIndex = 15
        Me.CheckVertices.Text = "Información vértices"
        Me.CheckVertices.UseVisualStyleBackColor = True
        '
        'checkterreno
        '
        Me.checkterreno.AutoSize = True
        Me.checkterreno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkterreno.Location = New System.Drawing.Point(23, 74)
        Me.checkterreno.Name = "checkterreno"
        Me.checkterreno.Size = New System.Drawing.Size(90, 17)
        Me.checkterreno.TabIndex = 12
        Me.checkterreno.Text = "Incluir terreno"
        Me.checkterreno.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(169, 26)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 33)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "/"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 35)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Relación ejes :"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(189, 35)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(19, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = " V"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(100, 35)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(22, 13)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Hz"
        '
        'TextrelacionV
        '
        Me.TextrelacionV.Location = New System.Drawing.Point(214, 32)
        Me.TextrelacionV.MaxLength = 4
        Me.TextrelacionV.Name = "TextrelacionV"
        Me.TextrelacionV.Size = New System.Drawing.Size(35, 20)
        Me.TextrelacionV.TabIndex = 1
        Me.TextrelacionV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextrelacionHz
        '
        Me.TextrelacionHz.Location = New System.Drawing.Point(128, 32)
        Me.TextrelacionHz.MaxLength = 4
        Me.TextrelacionHz.Name = "TextrelacionHz"
        Me.TextrelacionHz.Size = New System.Drawing.Size(35, 20)
        Me.TextrelacionHz.TabIndex = 0
        Me.TextrelacionHz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'progresopun
        '
        Me.progresopun.Location = New System.Drawing.Point(36, 456)
        Me.progresopun.Margin = New System.Windows.Forms.Padding(4)
        Me.progresopun.Name = "progresopun"
        Me.progresopun.Size = New System.Drawing.Size(252, 20)
        Me.progresopun.TabIndex = 46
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
        Me.salir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.salir.ForeColor = System.Drawing.Color.White
        Me.salir.Location = New System.Drawing.Point(440, 456)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 45
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
        '
        'generar
        '
        Me.generar.BackColor = System.Drawing.Color.Transparent
        Me.generar.BackgroundImage = My.Resources.Resources.boto_3
        Me.generar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.generar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.generar.FlatAppearance.BorderSize = 0
        Me.generar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.generar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.generar.ForeColor = System.Drawing.Color.White
        Me.generar.Location = New System.Drawing.Point(335, 456)
        Me.generar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(85, 23)
        Me.generar.TabIndex = 44
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = False
        '
        'dialogogen
        '
        Me.dialogogen.CheckPathExists = False
        '
        'Formdxf_alza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(562, 495)
        Me.Controls.Add(Me.progresopun)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.generar)
        Me.Controls.Add(Me.grupodxf)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grupconvertir2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formdxf_alza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generador gráfico DXF"
        Me.grupconvertir2.ResumeLayout(False)
        Me.grupodxf.ResumeLayout(False)
        Me.grupodxf.PerformLayout()
        Me.grupovisualizar.ResumeLayout(False)
        Me.grupovisualizar.PerformLayout()
        CType(Me.gridV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grupomaxima.ResumeLayout(False)
        Me.grupomaxima.PerformLayout()
        CType(Me.numDivision, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grupconvertir2 As System.Windows.Forms.GroupBox
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents grupodxf As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents comboejey As System.Windows.Forms.ComboBox
    Friend WithEvents gridHz As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TextrelacionV As System.Windows.Forms.TextBox
    Friend WithEvents TextrelacionHz As System.Windows.Forms.TextBox
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents grupomaxima As System.Windows.Forms.GroupBox
    Friend WithEvents numDivision As System.Windows.Forms.NumericUpDown
    Friend WithEvents opDivision As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numLongitud As System.Windows.Forms.TextBox
    Friend WithEvents opLongitud As System.Windows.Forms.RadioButton
    Friend WithEvents CheckVertices As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents checkterreno As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gridV As System.Windows.Forms.NumericUpDown
    Friend WithEvents grupovisualizar As System.Windows.Forms.GroupBox
    Friend WithEvents TextEscala As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
