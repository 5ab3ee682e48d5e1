<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class selec_cod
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.cancelar = New System.Windows.Forms.Button
        Me.aceptar = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.DialogoASC = New System.Windows.Forms.OpenFileDialog
        Me.nomASC = New System.Windows.Forms.Label
        Me.eligefichasc = New System.Windows.Forms.Button
        Me.nomCOD = New System.Windows.Forms.Label
        Me.eligefichcod = New System.Windows.Forms.Button
        Me.dialogocod = New System.Windows.Forms.OpenFileDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(27, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(195, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Seleccione el fichero a importar :"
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
        Me.cancelar.Location = New System.Drawing.Point(216, 130)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(85, 23)
        Me.cancelar.TabIndex = 6
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'aceptar
        '
        Me.aceptar.BackColor = System.Drawing.Color.Transparent
        Me.aceptar.BackgroundImage = My.Resources.Resources.boto_1
        Me.aceptar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.aceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aceptar.FlatAppearance.BorderSize = 0
        Me.aceptar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.aceptar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aceptar.ForeColor = System.Drawing.Color.White
        Me.aceptar.Location = New System.Drawing.Point(116, 130)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 5
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(27, 72)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(236, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Nombre para nuevo fichero de Códigos :"
        '
        'DialogoASC
        '
        Me.DialogoASC.CheckFileExists = False
        Me.DialogoASC.CheckPathExists = False
        Me.DialogoASC.FileName = "OpenFileDialog1"
        '
        'nomASC
        '
        Me.nomASC.AutoEllipsis = True
        Me.nomASC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomASC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomASC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomASC.ForeColor = System.Drawing.Color.Blue
        Me.nomASC.Location = New System.Drawing.Point(30, 33)
        Me.nomASC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomASC.Name = "nomASC"
        Me.nomASC.Size = New System.Drawing.Size(307, 22)
        Me.nomASC.TabIndex = 20
        '
        'eligefichasc
        '
        Me.eligefichasc.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichasc.BackColor = System.Drawing.Color.Transparent
        Me.eligefichasc.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefichasc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichasc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichasc.FlatAppearance.BorderSize = 0
        Me.eligefichasc.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichasc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichasc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichasc.Location = New System.Drawing.Point(344, 33)
        Me.eligefichasc.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichasc.Name = "eligefichasc"
        Me.eligefichasc.Size = New System.Drawing.Size(32, 25)
        Me.eligefichasc.TabIndex = 19
        Me.eligefichasc.UseVisualStyleBackColor = False
        '
        'nomCOD
        '
        Me.nomCOD.AutoEllipsis = True
        Me.nomCOD.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomCOD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomCOD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomCOD.ForeColor = System.Drawing.Color.Blue
        Me.nomCOD.Location = New System.Drawing.Point(30, 88)
        Me.nomCOD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomCOD.Name = "nomCOD"
        Me.nomCOD.Size = New System.Drawing.Size(307, 22)
        Me.nomCOD.TabIndex = 22
        '
        'eligefichcod
        '
        Me.eligefichcod.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.eligefichcod.BackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.BackgroundImage = My.Resources.Resources.carpeta_1
        Me.eligefichcod.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligefichcod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligefichcod.FlatAppearance.BorderSize = 0
        Me.eligefichcod.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligefichcod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligefichcod.Location = New System.Drawing.Point(344, 88)
        Me.eligefichcod.Margin = New System.Windows.Forms.Padding(4)
        Me.eligefichcod.Name = "eligefichcod"
        Me.eligefichcod.Size = New System.Drawing.Size(32, 25)
        Me.eligefichcod.TabIndex = 21
        Me.eligefichcod.UseVisualStyleBackColor = False
        '
        'dialogocod
        '
        Me.dialogocod.CheckFileExists = False
        Me.dialogocod.CheckPathExists = False
        Me.dialogocod.FileName = "OpenFileDialog1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(369, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 15)
        Me.Panel1.TabIndex = 30
        '
        'selec_cod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(387, 167)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.nomCOD)
        Me.Controls.Add(Me.eligefichcod)
        Me.Controls.Add(Me.nomASC)
        Me.Controls.Add(Me.eligefichasc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.aceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "selec_cod"
        Me.Text = "Importación de códigos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents aceptar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DialogoASC As System.Windows.Forms.OpenFileDialog
    Friend WithEvents nomASC As System.Windows.Forms.Label
    Friend WithEvents eligefichasc As System.Windows.Forms.Button
    Friend WithEvents nomCOD As System.Windows.Forms.Label
    Friend WithEvents eligefichcod As System.Windows.Forms.Button
    Friend WithEvents dialogocod As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
