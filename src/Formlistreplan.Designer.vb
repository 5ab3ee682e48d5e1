Partial Class Formlistreplan
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.salir = New System.Windows.Forms.Button()
        Me.aceptar = New System.Windows.Forms.Button()
        Me.grupsalida = New System.Windows.Forms.GroupBox()
        Me.verfichsalida = New System.Windows.Forms.Button()
        Me.grupseparadorsal = New System.Windows.Forms.GroupBox()
        Me.opciontabsal = New System.Windows.Forms.RadioButton()
        Me.opcioncomasal = New System.Windows.Forms.RadioButton()
        Me.opcionespasal = New System.Windows.Forms.RadioButton()
        Me.grupopciones = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PKfin = New System.Windows.Forms.TextBox()
        Me.PKini = New System.Windows.Forms.TextBox()
        Me.multiplo = New System.Windows.Forms.CheckBox()
        Me.Checkdesplazada = New System.Windows.Forms.CheckBox()
        Me.Checkintervalo = New System.Windows.Forms.CheckBox()
        Me.Checksingulares = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.despla = New System.Windows.Forms.TextBox()
        Me.interpola = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.nomgen = New System.Windows.Forms.Label()
        Me.eligegen = New System.Windows.Forms.Button()
        Me.dialogoorigenplan = New System.Windows.Forms.OpenFileDialog()
        Me.dialogogen = New System.Windows.Forms.SaveFileDialog()
        Me.grupconvertir = New System.Windows.Forms.GroupBox()
        Me.nomseccion = New System.Windows.Forms.Label()
        Me.nomalzado = New System.Windows.Forms.Label()
        Me.nomplanta = New System.Windows.Forms.Label()
        Me.eligeseccion = New System.Windows.Forms.Button()
        Me.eligealzado = New System.Windows.Forms.Button()
        Me.eligeplanta = New System.Windows.Forms.Button()
        Me.Checkseccion = New System.Windows.Forms.CheckBox()
        Me.Checkalzado = New System.Windows.Forms.CheckBox()
        Me.Checkplanta = New System.Windows.Forms.CheckBox()
        Me.formato = New System.Windows.Forms.GroupBox()
        Me.formatoini = New System.Windows.Forms.ComboBox()
        Me.gruplistado = New System.Windows.Forms.GroupBox()
        Me.formatofin = New System.Windows.Forms.ComboBox()
        Me.progres2 = New System.Windows.Forms.ProgressBar()
        Me.numpunto = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dialogoorigenalza = New System.Windows.Forms.OpenFileDialog()
        Me.graficplan = New System.Windows.Forms.Button()
        Me.grupsalida.SuspendLayout()
        Me.grupseparadorsal.SuspendLayout()
        Me.grupopciones.SuspendLayout()
        Me.grupconvertir.SuspendLayout()
        Me.formato.SuspendLayout()
        Me.gruplistado.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(944, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 17)
        Me.Panel1.TabIndex = 42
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
        Me.salir.Location = New System.Drawing.Point(898, 366)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(85, 23)
        Me.salir.TabIndex = 44
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = False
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
        Me.aceptar.Location = New System.Drawing.Point(735, 366)
        Me.aceptar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.aceptar.Name = "aceptar"
        Me.aceptar.Size = New System.Drawing.Size(85, 23)
        Me.aceptar.TabIndex = 43
        Me.aceptar.Text = "Aceptar"
        Me.aceptar.UseVisualStyleBackColor = False
        '
        'grupsalida
        '
        Me.grupsalida.BackColor = System.Drawing.Color.Transparent
        Me.grupsalida.Controls.Add(Me.graficplan)
        Me.grupsalida.Controls.Add(Me.verfichsalida)
        Me.grupsalida.Controls.Add(Me.grupseparadorsal)
        Me.grupsalida.Controls.Add(Me.grupopciones)
        Me.grupsalida.Controls.Add(Me.Label16)
        Me.grupsalida.Controls.Add(Me.nomgen)
        Me.grupsalida.Controls.Add(Me.eligegen)
        Me.grupsalida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupsalida.ForeColor = System.Drawing.Color.White
        Me.grupsalida.Location = New System.Drawing.Point(490, 109)
        Me.grupsalida.Margin = New System.Windows.Forms.Padding(4)
        Me.grupsalida.Name = "grupsalida"
        Me.grupsalida.Padding = New System.Windows.Forms.Padding(4)
        Me.grupsalida.Size = New System.Drawing.Size(489, 242)
        Me.grupsalida.TabIndex = 49
        Me.grupsalida.TabStop = False
        Me.grupsalida.Text = "Nuevo archivo de puntos desplazado : "
        '
        'verfichsalida
        '
        Me.verfichsalida.BackgroundImage = My.Resources.Resources.llistat_3
        Me.verfichsalida.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.verfichsalida.Cursor = System.Windows.Forms.Cursors.Hand
        Me.verfichsalida.FlatAppearance.BorderSize = 0
        Me.verfichsalida.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.verfichsalida.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.verfichsalida.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.verfichsalida.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.verfichsalida.Location = New System.Drawing.Point(408, 22)
        Me.verfichsalida.Margin = New System.Windows.Forms.Padding(4)
        Me.verfichsalida.Name = "verfichsalida"
        Me.verfichsalida.Size = New System.Drawing.Size(32, 25)
        Me.verfichsalida.TabIndex = 53
        Me.verfichsalida.TabStop = False
        '
        'grupseparadorsal
        '
        Me.grupseparadorsal.BackColor = System.Drawing.Color.Transparent
        Me.grupseparadorsal.Controls.Add(Me.opciontabsal)
        Me.grupseparadorsal.Controls.Add(Me.opcioncomasal)
        Me.grupseparadorsal.Controls.Add(Me.opcionespasal)
        Me.grupseparadorsal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupseparadorsal.ForeColor = System.Drawing.Color.White
        Me.grupseparadorsal.Location = New System.Drawing.Point(25, 176)
        Me.grupseparadorsal.Name = "grupseparadorsal"
        Me.grupseparadorsal.Size = New System.Drawing.Size(447, 51)
        Me.grupseparadorsal.TabIndex = 52
        Me.grupseparadorsal.TabStop = False
        Me.grupseparadorsal.Text = "Separación de datos por :"
        '
        'opciontabsal
        '
        Me.opciontabsal.AutoSize = True
        Me.opciontabsal.Location = New System.Drawing.Point(272, 24)
        Me.opciontabsal.Name = "opciontabsal"
        Me.opciontabsal.Size = New System.Drawing.Size(114, 17)
        Me.opciontabsal.TabIndex = 2
        Me.opciontabsal.TabStop = True
        Me.opciontabsal.Text = "tabulador (TAB)"
        Me.opciontabsal.UseVisualStyleBackColor = True
        '
        'opcioncomasal
        '
        Me.opcioncomasal.AutoSize = True
        Me.opcioncomasal.Location = New System.Drawing.Point(156, 24)
        Me.opcioncomasal.Name = "opcioncomasal"
        Me.opcioncomasal.Size = New System.Drawing.Size(85, 17)
        Me.opcioncomasal.TabIndex = 1
        Me.opcioncomasal.TabStop = True
        Me.opcioncomasal.Text = "comas ( , )"
        Me.opcioncomasal.UseVisualStyleBackColor = True
        '
        'opcionespasal
        '
        Me.opcionespasal.AutoSize = True
        Me.opcionespasal.Location = New System.Drawing.Point(25, 24)
        Me.opcionespasal.Name = "opcionespasal"
        Me.opcionespasal.Size = New System.Drawing.Size(99, 17)
        Me.opcionespasal.TabIndex = 0
        Me.opcionespasal.TabStop = True
        Me.opcionespasal.Text = "espacios (   )"
        Me.opcionespasal.UseVisualStyleBackColor = True
        '
        'grupopciones
        '
        Me.grupopciones.BackColor = System.Drawing.Color.Transparent
        Me.grupopciones.Controls.Add(Me.Label5)
        Me.grupopciones.Controls.Add(Me.Label3)
        Me.grupopciones.Controls.Add(Me.PKfin)
        Me.grupopciones.Controls.Add(Me.PKini)
        Me.grupopciones.Controls.Add(Me.multiplo)
        Me.grupopciones.Controls.Add(Me.Checkdesplazada)
        Me.grupopciones.Controls.Add(Me.Checkintervalo)
        Me.grupopciones.Controls.Add(Me.Checksingulares)
        Me.grupopciones.Controls.Add(Me.Label4)
        Me.grupopciones.Controls.Add(Me.Label2)
        Me.grupopciones.Controls.Add(Me.despla)
        Me.grupopciones.Controls.Add(Me.interpola)
        Me.grupopciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupopciones.ForeColor = System.Drawing.Color.White
        Me.grupopciones.Location = New System.Drawing.Point(25, 54)
        Me.grupopciones.Name = "grupopciones"
        Me.grupopciones.Size = New System.Drawing.Size(447, 113)
        Me.grupopciones.TabIndex = 51
        Me.grupopciones.TabStop = False
        Me.grupopciones.Text = "Opciones : "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "PK Final"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "PK Inicial"
        '
        'PKfin
        '
        Me.PKfin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PKfin.ForeColor = System.Drawing.Color.Black
        Me.PKfin.Location = New System.Drawing.Point(98, 52)
        Me.PKfin.Name = "PKfin"
        Me.PKfin.Size = New System.Drawing.Size(90, 20)
        Me.PKfin.TabIndex = 12
        '
        'PKini
        '
        Me.PKini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PKini.ForeColor = System.Drawing.Color.Black
        Me.PKini.Location = New System.Drawing.Point(98, 19)
        Me.PKini.Name = "PKini"
        Me.PKini.Size = New System.Drawing.Size(90, 20)
        Me.PKini.TabIndex = 11
        '
        'multiplo
        '
        Me.multiplo.AutoSize = True
        Me.multiplo.Location = New System.Drawing.Point(41, 83)
        Me.multiplo.Name = "multiplo"
        Me.multiplo.Size = New System.Drawing.Size(198, 17)
        Me.multiplo.TabIndex = 10
        Me.multiplo.Text = "Estación Múltiplo del Intervalo"
        Me.multiplo.UseVisualStyleBackColor = True
        '
        'Checkdesplazada
        '
        Me.Checkdesplazada.AutoSize = True
        Me.Checkdesplazada.Location = New System.Drawing.Point(230, 51)
        Me.Checkdesplazada.Name = "Checkdesplazada"
        Me.Checkdesplazada.Size = New System.Drawing.Size(92, 17)
        Me.Checkdesplazada.TabIndex = 9
        Me.Checkdesplazada.Text = "Desplazada"
        Me.Checkdesplazada.UseVisualStyleBackColor = True
        '
        'Checkintervalo
        '
        Me.Checkintervalo.AutoSize = True
        Me.Checkintervalo.Location = New System.Drawing.Point(229, 21)
        Me.Checkintervalo.Name = "Checkintervalo"
        Me.Checkintervalo.Size = New System.Drawing.Size(76, 17)
        Me.Checkintervalo.TabIndex = 8
        Me.Checkintervalo.Text = "Intervalo"
        Me.Checkintervalo.UseVisualStyleBackColor = True
        '
        'Checksingulares
        '
        Me.Checksingulares.AutoSize = True
        Me.Checksingulares.Location = New System.Drawing.Point(270, 83)
        Me.Checksingulares.Name = "Checksingulares"
        Me.Checksingulares.Size = New System.Drawing.Size(128, 17)
        Me.Checksingulares.TabIndex = 7
        Me.Checksingulares.Text = "Puntos Singulares"
        Me.Checksingulares.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(417, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "m"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(417, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "m"
        '
        'despla
        '
        Me.despla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.despla.Location = New System.Drawing.Point(338, 49)
        Me.despla.Name = "despla"
        Me.despla.Size = New System.Drawing.Size(73, 20)
        Me.despla.TabIndex = 4
        '
        'interpola
        '
        Me.interpola.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.interpola.Location = New System.Drawing.Point(338, 18)
        Me.interpola.Name = "interpola"
        Me.interpola.Size = New System.Drawing.Size(73, 20)
        Me.interpola.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(28, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Nombre : "
        '
        'nomgen
        '
        Me.nomgen.AutoEllipsis = True
        Me.nomgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgen.ForeColor = System.Drawing.Color.Blue
        Me.nomgen.Location = New System.Drawing.Point(98, 24)
        Me.nomgen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgen.Name = "nomgen"
        Me.nomgen.Size = New System.Drawing.Size(266, 22)
        Me.nomgen.TabIndex = 16
        '
        'eligegen
        '
        Me.eligegen.BackgroundImage = My.Resources.Resources.carpeta_3
        Me.eligegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligegen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligegen.FlatAppearance.BorderSize = 0
        Me.eligegen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligegen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligegen.Location = New System.Drawing.Point(372, 22)
        Me.eligegen.Margin = New System.Windows.Forms.Padding(4)
        Me.eligegen.Name = "eligegen"
        Me.eligegen.Size = New System.Drawing.Size(32, 25)
        Me.eligegen.TabIndex = 8
        '
        'dialogoorigenplan
        '
        '
        'dialogogen
        '
        '
        'grupconvertir
        '
        Me.grupconvertir.BackColor = System.Drawing.Color.Transparent
        Me.grupconvertir.Controls.Add(Me.nomseccion)
        Me.grupconvertir.Controls.Add(Me.nomalzado)
        Me.grupconvertir.Controls.Add(Me.nomplanta)
        Me.grupconvertir.Controls.Add(Me.eligeseccion)
        Me.grupconvertir.Controls.Add(Me.eligealzado)
        Me.grupconvertir.Controls.Add(Me.eligeplanta)
        Me.grupconvertir.Controls.Add(Me.Checkseccion)
        Me.grupconvertir.Controls.Add(Me.Checkalzado)
        Me.grupconvertir.Controls.Add(Me.Checkplanta)
        Me.grupconvertir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grupconvertir.ForeColor = System.Drawing.Color.White
        Me.grupconvertir.Location = New System.Drawing.Point(31, 109)
        Me.grupconvertir.Margin = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Name = "grupconvertir"
        Me.grupconvertir.Padding = New System.Windows.Forms.Padding(4)
        Me.grupconvertir.Size = New System.Drawing.Size(440, 157)
        Me.grupconvertir.TabIndex = 52
        Me.grupconvertir.TabStop = False
        Me.grupconvertir.Text = "Origen"
        '
        'nomseccion
        '
        Me.nomseccion.AutoEllipsis = True
        Me.nomseccion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomseccion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomseccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomseccion.ForeColor = System.Drawing.Color.Blue
        Me.nomseccion.Location = New System.Drawing.Point(121, 104)
        Me.nomseccion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomseccion.Name = "nomseccion"
        Me.nomseccion.Size = New System.Drawing.Size(272, 22)
        Me.nomseccion.TabIndex = 18
        '
        'nomalzado
        '
        Me.nomalzado.AutoEllipsis = True
        Me.nomalzado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomalzado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomalzado.ForeColor = System.Drawing.Color.Blue
        Me.nomalzado.Location = New System.Drawing.Point(121, 68)
        Me.nomalzado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomalzado.Name = "nomalzado"
        Me.nomalzado.Size = New System.Drawing.Size(272, 22)
        Me.nomalzado.TabIndex = 17
        '
        'nomplanta
        '
        Me.nomplanta.AutoEllipsis = True
        Me.nomplanta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomplanta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomplanta.ForeColor = System.Drawing.Color.Blue
        Me.nomplanta.Location = New System.Drawing.Point(121, 33)
        Me.nomplanta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomplanta.Name = "nomplanta"
        Me.nomplanta.Size = New System.Drawing.Size(272, 22)
        Me.nomplanta.TabIndex = 16
        '
        'eligeseccion
        '
        Me.eligeseccion.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeseccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeseccion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeseccion.FlatAppearance.BorderSize = 0
        Me.eligeseccion.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeseccion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeseccion.Location = New System.Drawing.Point(401, 104)
        Me.eligeseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeseccion.Name = "eligeseccion"
        Me.eligeseccion.Size = New System.Drawing.Size(32, 25)
        Me.eligeseccion.TabIndex = 12
        Me.eligeseccion.TabStop = False
        '
        'eligealzado
        '
        Me.eligealzado.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligealzado.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligealzado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligealzado.FlatAppearance.BorderSize = 0
        Me.eligealzado.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligealzado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligealzado.Location = New System.Drawing.Point(401, 71)
        Me.eligealzado.Margin = New System.Windows.Forms.Padding(4)
        Me.eligealzado.Name = "eligealzado"
        Me.eligealzado.Size = New System.Drawing.Size(32, 25)
        Me.eligealzado.TabIndex = 10
        Me.eligealzado.TabStop = False
        '
        'eligeplanta
        '
        Me.eligeplanta.BackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.BackgroundImage = My.Resources.Resources.carpeta_33
        Me.eligeplanta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.eligeplanta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.eligeplanta.FlatAppearance.BorderSize = 0
        Me.eligeplanta.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.eligeplanta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.eligeplanta.Location = New System.Drawing.Point(401, 33)
        Me.eligeplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.eligeplanta.Name = "eligeplanta"
        Me.eligeplanta.Size = New System.Drawing.Size(32, 25)
        Me.eligeplanta.TabIndex = 8
        Me.eligeplanta.TabStop = False
        Me.eligeplanta.UseVisualStyleBackColor = False
        '
        'Checkseccion
        '
        Me.Checkseccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkseccion.Location = New System.Drawing.Point(13, 91)
        Me.Checkseccion.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkseccion.Name = "Checkseccion"
        Me.Checkseccion.Size = New System.Drawing.Size(117, 42)
        Me.Checkseccion.TabIndex = 2
        Me.Checkseccion.Text = "Secciones"
        '
        'Checkalzado
        '
        Me.Checkalzado.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkalzado.Location = New System.Drawing.Point(13, 68)
        Me.Checkalzado.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkalzado.Name = "Checkalzado"
        Me.Checkalzado.Size = New System.Drawing.Size(77, 23)
        Me.Checkalzado.TabIndex = 1
        Me.Checkalzado.Text = "Alzado"
        '
        'Checkplanta
        '
        Me.Checkplanta.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checkplanta.Location = New System.Drawing.Point(13, 35)
        Me.Checkplanta.Margin = New System.Windows.Forms.Padding(4)
        Me.Checkplanta.Name = "Checkplanta"
        Me.Checkplanta.Size = New System.Drawing.Size(77, 22)
        Me.Checkplanta.TabIndex = 0
        Me.Checkplanta.Text = "Planta"
        '
        'formato
        '
        Me.formato.BackColor = System.Drawing.Color.Transparent
        Me.formato.Controls.Add(Me.formatoini)
        Me.formato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formato.ForeColor = System.Drawing.Color.White
        Me.formato.Location = New System.Drawing.Point(31, 26)
        Me.formato.Margin = New System.Windows.Forms.Padding(4)
        Me.formato.Name = "formato"
        Me.formato.Padding = New System.Windows.Forms.Padding(4)
        Me.formato.Size = New System.Drawing.Size(440, 68)
        Me.formato.TabIndex = 51
        Me.formato.TabStop = False
        Me.formato.Text = "Formato Origen"
        '
        'formatoini
        '
        Me.formatoini.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatoini.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatoini.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatoini.Location = New System.Drawing.Point(23, 26)
        Me.formatoini.Margin = New System.Windows.Forms.Padding(4)
        Me.formatoini.Name = "formatoini"
        Me.formatoini.Size = New System.Drawing.Size(349, 21)
        Me.formatoini.TabIndex = 0
        '
        'gruplistado
        '
        Me.gruplistado.BackColor = System.Drawing.Color.Transparent
        Me.gruplistado.Controls.Add(Me.formatofin)
        Me.gruplistado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gruplistado.ForeColor = System.Drawing.Color.White
        Me.gruplistado.Location = New System.Drawing.Point(490, 26)
        Me.gruplistado.Margin = New System.Windows.Forms.Padding(4)
        Me.gruplistado.Name = "gruplistado"
        Me.gruplistado.Padding = New System.Windows.Forms.Padding(4)
        Me.gruplistado.Size = New System.Drawing.Size(489, 68)
        Me.gruplistado.TabIndex = 53
        Me.gruplistado.TabStop = False
        Me.gruplistado.Text = "Listado "
        '
        'formatofin
        '
        Me.formatofin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.formatofin.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.formatofin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.formatofin.Location = New System.Drawing.Point(23, 26)
        Me.formatofin.Margin = New System.Windows.Forms.Padding(4)
        Me.formatofin.Name = "formatofin"
        Me.formatofin.Size = New System.Drawing.Size(349, 21)
        Me.formatofin.TabIndex = 0
        '
        'progres2
        '
        Me.progres2.Location = New System.Drawing.Point(31, 283)
        Me.progres2.Name = "progres2"
        Me.progres2.Size = New System.Drawing.Size(252, 17)
        Me.progres2.TabIndex = 54
        '
        'numpunto
        '
        Me.numpunto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.numpunto.Location = New System.Drawing.Point(379, 285)
        Me.numpunto.Name = "numpunto"
        Me.numpunto.Size = New System.Drawing.Size(38, 15)
        Me.numpunto.TabIndex = 55
        Me.numpunto.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(317, 285)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "muestreo :"
        Me.Label1.Visible = False
        '
        'graficplan
        '
        Me.graficplan.BackgroundImage = My.Resources.Resources.planta_333
        Me.graficplan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.graficplan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.graficplan.FlatAppearance.BorderSize = 0
        Me.graficplan.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.graficplan.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.graficplan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.graficplan.Location = New System.Drawing.Point(445, 22)
        Me.graficplan.Margin = New System.Windows.Forms.Padding(4)
        Me.graficplan.Name = "graficplan"
        Me.graficplan.Size = New System.Drawing.Size(32, 25)
        Me.graficplan.TabIndex = 57
        Me.graficplan.UseVisualStyleBackColor = True
        '
        'Formlistreplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1011, 399)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numpunto)
        Me.Controls.Add(Me.progres2)
        Me.Controls.Add(Me.gruplistado)
        Me.Controls.Add(Me.grupconvertir)
        Me.Controls.Add(Me.formato)
        Me.Controls.Add(Me.grupsalida)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.aceptar)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formlistreplan"
        Me.Text = "Listado de Replanteo"
        Me.grupsalida.ResumeLayout(False)
        Me.grupsalida.PerformLayout()
        Me.grupseparadorsal.ResumeLayout(False)
        Me.grupseparadorsal.PerformLayout()
        Me.grupopciones.ResumeLayout(False)
        Me.grupopciones.PerformLayout()
        Me.grupconvertir.ResumeLayout(False)
        Me.formato.ResumeLayout(False)
        Me.gruplistado.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
