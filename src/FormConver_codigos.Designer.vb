<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConver_codigos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormConver_codigos))
        Me.salir = New System.Windows.Forms.Button()
        Me.generar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nomsalida = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nomorigen = New System.Windows.Forms.Label()
        Me.eligesalida = New System.Windows.Forms.Button()
        Me.eligeorigen = New System.Windows.Forms.Button()
        Me.dialogoorigen = New System.Windows.Forms.OpenFileDialog()
        Me.dialogosalida = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(327, 106)
        Me.salir.Margin = New System.Windows.Forms.Padding(4)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(121, 26)
        Me.salir.TabIndex = 35
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'generar
        '
        Me.generar.Location = New System.Drawing.Point(104, 106)
        Me.generar.Margin = New System.Windows.Forms.Padding(4)
        Me.generar.Name = "generar"
        Me.generar.Size = New System.Drawing.Size(121, 26)
        Me.generar.TabIndex = 34
        Me.generar.Text = "Generar"
        Me.generar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Fichero Trimble Survey"
        '
        'nomsalida
        '
        Me.nomsalida.AutoEllipsis = True
        Me.nomsalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomsalida.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomsalida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomsalida.ForeColor = System.Drawing.Color.Blue
        Me.nomsalida.Location = New System.Drawing.Point(180, 60)
        Me.nomsalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomsalida.Name = "nomsalida"
        Me.nomsalida.Size = New System.Drawing.Size(268, 22)
        Me.nomsalida.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Fichero  origen"
        '
        'nomorigen
        '
        Me.nomorigen.AutoEllipsis = True
        Me.nomorigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomorigen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomorigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomorigen.ForeColor = System.Drawing.Color.Blue
        Me.nomorigen.Location = New System.Drawing.Point(180, 22)
        Me.nomorigen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomorigen.Name = "nomorigen"
        Me.nomorigen.Size = New System.Drawing.Size(268, 22)
        Me.nomorigen.TabIndex = 30
        '
        'eligesalida
        '
        Me.eligesalida.Image = CType(resources.GetObject("eligesalida.Image"), System.Drawing.Image)
        Me.eligesalida.Location = New System.Drawing.Point(456, 60)
        Me.eligesalida.Margin = New System.Windows.Forms.Padding(4)
        Me.eligesalida.Name = "eligesalida"
        Me.eligesalida.Size = New System.Drawing.Size(32, 25)
        Me.eligesalida.TabIndex = 36
        '
        'eligeorigen
        '
        Me.eligeorigen.Image = CType(resources.GetObject("eligeorigen.Image"), System.Drawing.Image)
        Me.eligeorigen.Location = New System.Drawing.Point(456, 22)
        Me.eligeorigen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeorigen.Name = "eligeorigen"
        Me.eligeorigen.Size = New System.Drawing.Size(32, 25)
        Me.eligeorigen.TabIndex = 29
        '
        'FormConver_codigos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(501, 146)
        Me.ControlBox = False
        Me.Controls.Add(Me.eligesalida)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.generar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nomsalida)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nomorigen)
        Me.Controls.Add(Me.eligeorigen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormConver_codigos"
        Me.Text = "Conversión de Códigos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents eligesalida As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents generar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nomsalida As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nomorigen As System.Windows.Forms.Label
    Friend WithEvents eligeorigen As System.Windows.Forms.Button
    Friend WithEvents dialogoorigen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogosalida As System.Windows.Forms.SaveFileDialog
End Class
