<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAñadir_Elipso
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
        Me.textachatalocal = New System.Windows.Forms.TextBox()
        Me.textBlocal = New System.Windows.Forms.TextBox()
        Me.textAlocal = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.guardar = New System.Windows.Forms.Button()
        Me.textNomElip = New System.Windows.Forms.TextBox()
        Me.opcionB = New System.Windows.Forms.RadioButton()
        Me.opcion1F = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'textachatalocal
        '
        Me.textachatalocal.BackColor = System.Drawing.Color.White
        Me.textachatalocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textachatalocal.Location = New System.Drawing.Point(168, 129)
        Me.textachatalocal.Name = "textachatalocal"
        Me.textachatalocal.Size = New System.Drawing.Size(140, 20)
        Me.textachatalocal.TabIndex = 31
        Me.textachatalocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textBlocal
        '
        Me.textBlocal.BackColor = System.Drawing.Color.White
        Me.textBlocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBlocal.Location = New System.Drawing.Point(168, 99)
        Me.textBlocal.Name = "textBlocal"
        Me.textBlocal.Size = New System.Drawing.Size(140, 20)
        Me.textBlocal.TabIndex = 30
        Me.textBlocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'textAlocal
        '
        Me.textAlocal.BackColor = System.Drawing.Color.White
        Me.textAlocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textAlocal.Location = New System.Drawing.Point(168, 69)
        Me.textAlocal.Name = "textAlocal"
        Me.textAlocal.Size = New System.Drawing.Size(140, 20)
        Me.textAlocal.TabIndex = 29
        Me.textAlocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.Color.White
        Me.Label62.Location = New System.Drawing.Point(68, 72)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(22, 13)
        Me.Label62.TabIndex = 20
        Me.Label62.Text = "a :"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(31, 28)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(117, 13)
        Me.Label41.TabIndex = 18
        Me.Label41.Text = "Nombre Elipsoide : "
        '
        'cancelar
        '
        Me.cancelar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(217, 185)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(91, 23)
        Me.cancelar.TabIndex = 27
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = True
        '
        'guardar
        '
        Me.guardar.BackColor = System.Drawing.Color.Transparent
        Me.guardar.BackgroundImage = Global.Data_Convert.My.Resources.Resources.boto_1
        Me.guardar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.guardar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.guardar.FlatAppearance.BorderSize = 0
        Me.guardar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.guardar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.guardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guardar.ForeColor = System.Drawing.Color.White
        Me.guardar.Location = New System.Drawing.Point(77, 185)
        Me.guardar.Margin = New System.Windows.Forms.Padding(4)
        Me.guardar.Name = "guardar"
        Me.guardar.Size = New System.Drawing.Size(91, 23)
        Me.guardar.TabIndex = 26
        Me.guardar.Text = "Guardar"
        Me.guardar.UseVisualStyleBackColor = False
        '
        'textNomElip
        '
        Me.textNomElip.BackColor = System.Drawing.Color.White
        Me.textNomElip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textNomElip.Location = New System.Drawing.Point(168, 25)
        Me.textNomElip.Name = "textNomElip"
        Me.textNomElip.Size = New System.Drawing.Size(140, 20)
        Me.textNomElip.TabIndex = 28
        Me.textNomElip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'opcionB
        '
        Me.opcionB.AutoSize = True
        Me.opcionB.BackColor = System.Drawing.Color.Transparent
        Me.opcionB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcionB.ForeColor = System.Drawing.Color.White
        Me.opcionB.Location = New System.Drawing.Point(53, 100)
        Me.opcionB.Name = "opcionB"
        Me.opcionB.Size = New System.Drawing.Size(40, 17)
        Me.opcionB.TabIndex = 33
        Me.opcionB.TabStop = True
        Me.opcionB.Text = "b :"
        Me.opcionB.UseVisualStyleBackColor = False
        '
        'opcion1F
        '
        Me.opcion1F.AutoSize = True
        Me.opcion1F.BackColor = System.Drawing.Color.Transparent
        Me.opcion1F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcion1F.ForeColor = System.Drawing.Color.White
        Me.opcion1F.Location = New System.Drawing.Point(53, 129)
        Me.opcion1F.Name = "opcion1F"
        Me.opcion1F.Size = New System.Drawing.Size(58, 17)
        Me.opcion1F.TabIndex = 34
        Me.opcion1F.TabStop = True
        Me.opcion1F.Text = "1 / f :"
        Me.opcion1F.UseVisualStyleBackColor = False
        '
        'FormAñadir_Elipso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(337, 221)
        Me.Controls.Add(Me.opcion1F)
        Me.Controls.Add(Me.opcionB)
        Me.Controls.Add(Me.textNomElip)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.guardar)
        Me.Controls.Add(Me.textachatalocal)
        Me.Controls.Add(Me.textBlocal)
        Me.Controls.Add(Me.textAlocal)
        Me.Controls.Add(Me.Label62)
        Me.Controls.Add(Me.Label41)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormAñadir_Elipso"
        Me.Text = "     Editor Elipsoides "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textachatalocal As System.Windows.Forms.TextBox
    Friend WithEvents textBlocal As System.Windows.Forms.TextBox
    Friend WithEvents textAlocal As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents guardar As System.Windows.Forms.Button
    Friend WithEvents textNomElip As System.Windows.Forms.TextBox
    Friend WithEvents opcionB As System.Windows.Forms.RadioButton
    Friend WithEvents opcion1F As System.Windows.Forms.RadioButton
End Class
