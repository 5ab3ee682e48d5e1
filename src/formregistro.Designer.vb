<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formregistro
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.observacion = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.modelo = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.apellidos = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.poblacion = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CP = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.provincia = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.numserie = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.email = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.telefono = New System.Windows.Forms.TextBox()
        Me.obra = New System.Windows.Forms.TextBox()
        Me.nombre = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nomempre = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.conexion = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.activaER = New System.Windows.Forms.Button()
        Me.cambioPRO = New System.Windows.Forms.Button()
        Me.genfichero = New System.Windows.Forms.Button()
        Me.cancelar = New System.Windows.Forms.Button()
        Me.registrar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.observacion)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.modelo)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.apellidos)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.poblacion)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.CP)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.provincia)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.numserie)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.email)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.telefono)
        Me.GroupBox1.Controls.Add(Me.obra)
        Me.GroupBox1.Controls.Add(Me.nombre)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.nomempre)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Text3)
        Me.GroupBox1.Controls.Add(Me.Text2)
        Me.GroupBox1.Controls.Add(Me.Text1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(40, 22)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(981, 286)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Datos de registro "
        '
        'observacion
        '
        Me.observacion.Location = New System.Drawing.Point(624, 151)
        Me.observacion.Margin = New System.Windows.Forms.Padding(4)
        Me.observacion.Multiline = True
        Me.observacion.Name = "observacion"
        Me.observacion.Size = New System.Drawing.Size(343, 70)
        Me.observacion.TabIndex = 36
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(782, 257)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(149, 13)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "  campos indispensables."
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(763, 259)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 23)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "*  "
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(488, 154)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(99, 13)
        Me.Label25.TabIndex = 69
        Me.Label25.Text = "Observaciones :"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Red
        Me.Label22.Location = New System.Drawing.Point(657, 119)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(17, 21)
        Me.Label22.TabIndex = 67
        Me.Label22.Text = "*"
        '
        'modelo
        '
        Me.modelo.Location = New System.Drawing.Point(682, 120)
        Me.modelo.Margin = New System.Windows.Forms.Padding(4)
        Me.modelo.Name = "modelo"
        Me.modelo.Size = New System.Drawing.Size(285, 20)
        Me.modelo.TabIndex = 35
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(488, 123)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(132, 13)
        Me.Label23.TabIndex = 66
        Me.Label23.Text = "Modelo Controladora :"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(103, 214)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(17, 21)
        Me.Label19.TabIndex = 64
        Me.Label19.Text = "*"
        '
        'apellidos
        '
        Me.apellidos.Location = New System.Drawing.Point(127, 212)
        Me.apellidos.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.apellidos.Name = "apellidos"
        Me.apellidos.Size = New System.Drawing.Size(322, 20)
        Me.apellidos.TabIndex = 31
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 215)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 13)
        Me.Label21.TabIndex = 63
        Me.Label21.Text = "Apellidos  :"
        '
        'poblacion
        '
        Me.poblacion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.poblacion.Location = New System.Drawing.Point(127, 120)
        Me.poblacion.Margin = New System.Windows.Forms.Padding(4)
        Me.poblacion.Name = "poblacion"
        Me.poblacion.Size = New System.Drawing.Size(322, 20)
        Me.poblacion.TabIndex = 28
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(20, 123)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 13)
        Me.Label20.TabIndex = 61
        Me.Label20.Text = "Población :"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(20, 92)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(31, 13)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "CP :"
        '
        'CP
        '
        Me.CP.Location = New System.Drawing.Point(127, 89)
        Me.CP.Margin = New System.Windows.Forms.Padding(4)
        Me.CP.Name = "CP"
        Me.CP.Size = New System.Drawing.Size(98, 20)
        Me.CP.TabIndex = 27
        Me.CP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(103, 151)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 21)
        Me.Label16.TabIndex = 57
        Me.Label16.Text = "*"
        '
        'provincia
        '
        Me.provincia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.provincia.Location = New System.Drawing.Point(127, 151)
        Me.provincia.Margin = New System.Windows.Forms.Padding(4)
        Me.provincia.Name = "provincia"
        Me.provincia.Size = New System.Drawing.Size(322, 20)
        Me.provincia.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(20, 154)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 13)
        Me.Label17.TabIndex = 55
        Me.Label17.Text = "Província :"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Red
        Me.Label15.Location = New System.Drawing.Point(657, 86)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 21)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "*"
        '
        'numserie
        '
        Me.numserie.Location = New System.Drawing.Point(682, 89)
        Me.numserie.Margin = New System.Windows.Forms.Padding(4)
        Me.numserie.Name = "numserie"
        Me.numserie.Size = New System.Drawing.Size(285, 20)
        Me.numserie.TabIndex = 34
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(488, 92)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 13)
        Me.Label14.TabIndex = 52
        Me.Label14.Text = "Nº serie Controladora :"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(606, 28)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 25)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "*"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(606, 59)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 21)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "*"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(274, 251)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 21)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "*"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(103, 184)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 21)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "*"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(103, 27)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 21)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "*"
        '
        'email
        '
        Me.email.ForeColor = System.Drawing.Color.Blue
        Me.email.Location = New System.Drawing.Point(624, 59)
        Me.email.Margin = New System.Windows.Forms.Padding(4)
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(343, 20)
        Me.email.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(488, 62)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "e_mail :"
        '
        'telefono
        '
        Me.telefono.Location = New System.Drawing.Point(624, 28)
        Me.telefono.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.telefono.Name = "telefono"
        Me.telefono.Size = New System.Drawing.Size(343, 20)
        Me.telefono.TabIndex = 32
        '
        'obra
        '
        Me.obra.Location = New System.Drawing.Point(127, 59)
        Me.obra.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.obra.Name = "obra"
        Me.obra.Size = New System.Drawing.Size(322, 20)
        Me.obra.TabIndex = 26
        '
        'nombre
        '
        Me.nombre.Location = New System.Drawing.Point(127, 182)
        Me.nombre.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.nombre.Name = "nombre"
        Me.nombre.Size = New System.Drawing.Size(322, 20)
        Me.nombre.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(488, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Teléfono :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Obra :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Nombre  :"
        '
        'nomempre
        '
        Me.nomempre.Location = New System.Drawing.Point(127, 28)
        Me.nomempre.Margin = New System.Windows.Forms.Padding(4)
        Me.nomempre.Name = "nomempre"
        Me.nomempre.Size = New System.Drawing.Size(322, 20)
        Me.nomempre.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 31)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Empresa :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(171, 251)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Identificador :"
        '
        'Text3
        '
        Me.Text3.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text3.Location = New System.Drawing.Point(580, 251)
        Me.Text3.Margin = New System.Windows.Forms.Padding(4)
        Me.Text3.Name = "Text3"
        Me.Text3.ReadOnly = True
        Me.Text3.Size = New System.Drawing.Size(125, 20)
        Me.Text3.TabIndex = 39
        Me.Text3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text2
        '
        Me.Text2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.Location = New System.Drawing.Point(439, 251)
        Me.Text2.Margin = New System.Windows.Forms.Padding(4)
        Me.Text2.Name = "Text2"
        Me.Text2.ReadOnly = True
        Me.Text2.Size = New System.Drawing.Size(125, 20)
        Me.Text2.TabIndex = 38
        Me.Text2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text1
        '
        Me.Text1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.Location = New System.Drawing.Point(299, 251)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.Name = "Text1"
        Me.Text1.ReadOnly = True
        Me.Text1.Size = New System.Drawing.Size(125, 20)
        Me.Text1.TabIndex = 37
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(87, 399)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(755, 22)
        Me.Label24.TabIndex = 55
        Me.Label24.Text = "(1) Esta opción genera un fichero *txt con los datos de registro en caso de no di" & _
    "sponer de conexión a Internet. Posteriormente se puede remitir  este fichero a:"
        '
        'conexion
        '
        Me.conexion.AutoSize = True
        Me.conexion.BackColor = System.Drawing.Color.Transparent
        Me.conexion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.conexion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.conexion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.conexion.Location = New System.Drawing.Point(164, 421)
        Me.conexion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.conexion.Name = "conexion"
        Me.conexion.Size = New System.Drawing.Size(120, 13)
        Me.conexion.TabIndex = 57
        Me.conexion.Text = "registro@fabricante.example"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(349, 421)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(301, 13)
        Me.Label28.TabIndex = 58
        Me.Label28.Text = "mediante otro ordenador que disponga de conexión a Internet."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Location = New System.Drawing.Point(1016, 432)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(18, 15)
        Me.Panel2.TabIndex = 84
        '
        'activaER
        '
        Me.activaER.BackColor = System.Drawing.Color.Transparent
        Me.activaER.BackgroundImage = My.Resources.boto_1
        Me.activaER.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.activaER.Cursor = System.Windows.Forms.Cursors.Hand
        Me.activaER.Enabled = False
        Me.activaER.FlatAppearance.BorderSize = 0
        Me.activaER.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.activaER.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.activaER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.activaER.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.activaER.ForeColor = System.Drawing.Color.White
        Me.activaER.Location = New System.Drawing.Point(883, 385)
        Me.activaER.Margin = New System.Windows.Forms.Padding(4)
        Me.activaER.Name = "activaER"
        Me.activaER.Size = New System.Drawing.Size(124, 50)
        Me.activaER.TabIndex = 86
        Me.activaER.Text = "Activar Eje de Regresión"
        Me.activaER.UseVisualStyleBackColor = False
        '
        'cambioPRO
        '
        Me.cambioPRO.BackColor = System.Drawing.Color.Transparent
        Me.cambioPRO.BackgroundImage = My.Resources.boto_1
        Me.cambioPRO.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cambioPRO.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cambioPRO.Enabled = False
        Me.cambioPRO.FlatAppearance.BorderSize = 0
        Me.cambioPRO.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cambioPRO.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cambioPRO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cambioPRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cambioPRO.ForeColor = System.Drawing.Color.White
        Me.cambioPRO.Location = New System.Drawing.Point(883, 327)
        Me.cambioPRO.Margin = New System.Windows.Forms.Padding(4)
        Me.cambioPRO.Name = "cambioPRO"
        Me.cambioPRO.Size = New System.Drawing.Size(124, 50)
        Me.cambioPRO.TabIndex = 85
        Me.cambioPRO.Text = "Cambiar a versión Plus"
        Me.cambioPRO.UseVisualStyleBackColor = False
        '
        'genfichero
        '
        Me.genfichero.BackColor = System.Drawing.Color.Transparent
        Me.genfichero.BackgroundImage = My.Resources.boto_1
        Me.genfichero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.genfichero.Cursor = System.Windows.Forms.Cursors.Hand
        Me.genfichero.FlatAppearance.BorderSize = 0
        Me.genfichero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.genfichero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.genfichero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.genfichero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.genfichero.ForeColor = System.Drawing.Color.White
        Me.genfichero.Location = New System.Drawing.Point(473, 327)
        Me.genfichero.Margin = New System.Windows.Forms.Padding(4)
        Me.genfichero.Name = "genfichero"
        Me.genfichero.Size = New System.Drawing.Size(153, 52)
        Me.genfichero.TabIndex = 54
        Me.genfichero.Text = "GENERAR   FICHERO (1)"
        Me.genfichero.UseVisualStyleBackColor = False
        '
        'cancelar
        '
        Me.cancelar.BackColor = System.Drawing.Color.Transparent
        Me.cancelar.BackgroundImage = My.Resources.boto_1
        Me.cancelar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancelar.FlatAppearance.BorderSize = 0
        Me.cancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.cancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelar.ForeColor = System.Drawing.Color.White
        Me.cancelar.Location = New System.Drawing.Point(680, 327)
        Me.cancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelar.Name = "cancelar"
        Me.cancelar.Size = New System.Drawing.Size(100, 52)
        Me.cancelar.TabIndex = 41
        Me.cancelar.Text = "Cancelar"
        Me.cancelar.UseVisualStyleBackColor = False
        '
        'registrar
        '
        Me.registrar.BackColor = System.Drawing.Color.Transparent
        Me.registrar.BackgroundImage = My.Resources.boto_1
        Me.registrar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.registrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.registrar.FlatAppearance.BorderSize = 0
        Me.registrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.registrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.registrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.registrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.registrar.ForeColor = System.Drawing.Color.White
        Me.registrar.Location = New System.Drawing.Point(275, 327)
        Me.registrar.Margin = New System.Windows.Forms.Padding(4)
        Me.registrar.Name = "registrar"
        Me.registrar.Size = New System.Drawing.Size(153, 52)
        Me.registrar.TabIndex = 40
        Me.registrar.Text = "ENVIAR   REGISTRO"
        Me.registrar.UseVisualStyleBackColor = False
        '
        'formregistro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1067, 479)
        Me.Controls.Add(Me.activaER)
        Me.Controls.Add(Me.cambioPRO)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.conexion)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.genfichero)
        Me.Controls.Add(Me.cancelar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.registrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formregistro"
        Me.Text = "Registro  vía  e_mail de DATACONVERT"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents email As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents telefono As System.Windows.Forms.TextBox
    Friend WithEvents obra As System.Windows.Forms.TextBox
    Friend WithEvents nombre As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nomempre As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents registrar As System.Windows.Forms.Button
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents cancelar As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents numserie As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents provincia As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents poblacion As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CP As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents apellidos As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents observacion As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents modelo As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents genfichero As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents conexion As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cambioPRO As System.Windows.Forms.Button
    Friend WithEvents activaER As System.Windows.Forms.Button
End Class
