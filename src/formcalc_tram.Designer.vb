<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formcalc_tram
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formcalc_tram))
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.analizar = New System.Windows.Forms.Button()
        Me.salir = New System.Windows.Forms.Button()
        Me.elemen1 = New System.Windows.Forms.ComboBox()
        Me.elemen2 = New System.Windows.Forms.ComboBox()
        Me.elemen3 = New System.Windows.Forms.ComboBox()
        Me.azsalida = New System.Windows.Forms.Label()
        Me.ysalida = New System.Windows.Forms.Label()
        Me.xsalida = New System.Windows.Forms.Label()
        Me.pksalida = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Textpkini = New System.Windows.Forms.TextBox()
        Me.Textxini = New System.Windows.Forms.TextBox()
        Me.Textyini = New System.Windows.Forms.TextBox()
        Me.Textazini = New System.Windows.Forms.TextBox()
        Me.Textlonini = New System.Windows.Forms.TextBox()
        Me.Textradioini = New System.Windows.Forms.TextBox()
        Me.Textparamini = New System.Windows.Forms.TextBox()
        Me.Textparamfin = New System.Windows.Forms.TextBox()
        Me.Textradiofin = New System.Windows.Forms.TextBox()
        Me.Textlonfin = New System.Windows.Forms.TextBox()
        Me.Textazfin = New System.Windows.Forms.TextBox()
        Me.Textyfin = New System.Windows.Forms.TextBox()
        Me.Textxfin = New System.Windows.Forms.TextBox()
        Me.Textpkfin = New System.Windows.Forms.TextBox()
        Me.Textparam = New System.Windows.Forms.TextBox()
        Me.Textradio = New System.Windows.Forms.TextBox()
        Me.Textlon = New System.Windows.Forms.TextBox()
        Me.Textaz = New System.Windows.Forms.TextBox()
        Me.Texty = New System.Windows.Forms.TextBox()
        Me.Textx = New System.Windows.Forms.TextBox()
        Me.Textpk = New System.Windows.Forms.TextBox()
        Me.limpiar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.iniciar = New System.Windows.Forms.Button()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nom2 = New System.Windows.Forms.Label()
        Me.elige2 = New System.Windows.Forms.Button()
        Me.nom1 = New System.Windows.Forms.Label()
        Me.elige1 = New System.Windows.Forms.Button()
        Me.dialogo1 = New System.Windows.Forms.OpenFileDialog()
        Me.dialogo2 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nlineasgen = New System.Windows.Forms.Label()
        Me.duplicar = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.nlineas = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.visualizar10 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.nomgenerado = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.List11 = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.nomorigen = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dialogo3 = New System.Windows.Forms.SaveFileDialog()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.copiaNlineas = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(963, 20)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 13)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Parametro"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(881, 20)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "Radio"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(776, 20)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "Longitud"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(712, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "Az"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(596, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Y"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(445, 20)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "X"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(120, 20)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Elemento :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(272, 20)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Pk :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 49)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Anterior :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 186)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Posterior :"
        '
        'analizar
        '
        Me.analizar.Location = New System.Drawing.Point(751, 212)
        Me.analizar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.analizar.Name = "analizar"
        Me.analizar.Size = New System.Drawing.Size(136, 25)
        Me.analizar.TabIndex = 80
        Me.analizar.Text = "Analizar"
        Me.analizar.UseVisualStyleBackColor = True
        '
        'salir
        '
        Me.salir.Location = New System.Drawing.Point(912, 212)
        Me.salir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.salir.Name = "salir"
        Me.salir.Size = New System.Drawing.Size(96, 25)
        Me.salir.TabIndex = 81
        Me.salir.Text = "Salir"
        Me.salir.UseVisualStyleBackColor = True
        '
        'elemen1
        '
        Me.elemen1.FormattingEnabled = True
        Me.elemen1.Location = New System.Drawing.Point(109, 46)
        Me.elemen1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.elemen1.Name = "elemen1"
        Me.elemen1.Size = New System.Drawing.Size(85, 21)
        Me.elemen1.TabIndex = 82
        '
        'elemen2
        '
        Me.elemen2.FormattingEnabled = True
        Me.elemen2.Location = New System.Drawing.Point(109, 97)
        Me.elemen2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.elemen2.Name = "elemen2"
        Me.elemen2.Size = New System.Drawing.Size(85, 21)
        Me.elemen2.TabIndex = 83
        '
        'elemen3
        '
        Me.elemen3.FormattingEnabled = True
        Me.elemen3.Location = New System.Drawing.Point(109, 183)
        Me.elemen3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.elemen3.Name = "elemen3"
        Me.elemen3.Size = New System.Drawing.Size(85, 21)
        Me.elemen3.TabIndex = 84
        '
        'azsalida
        '
        Me.azsalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.azsalida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.azsalida.ForeColor = System.Drawing.Color.Red
        Me.azsalida.Location = New System.Drawing.Point(681, 138)
        Me.azsalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.azsalida.Name = "azsalida"
        Me.azsalida.Size = New System.Drawing.Size(78, 19)
        Me.azsalida.TabIndex = 88
        Me.azsalida.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ysalida
        '
        Me.ysalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ysalida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ysalida.ForeColor = System.Drawing.Color.Red
        Me.ysalida.Location = New System.Drawing.Point(525, 138)
        Me.ysalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ysalida.Name = "ysalida"
        Me.ysalida.Size = New System.Drawing.Size(146, 19)
        Me.ysalida.TabIndex = 87
        Me.ysalida.Text = "  "
        Me.ysalida.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'xsalida
        '
        Me.xsalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.xsalida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.xsalida.ForeColor = System.Drawing.Color.Red
        Me.xsalida.Location = New System.Drawing.Point(372, 138)
        Me.xsalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.xsalida.Name = "xsalida"
        Me.xsalida.Size = New System.Drawing.Size(146, 19)
        Me.xsalida.TabIndex = 86
        Me.xsalida.Text = "  "
        Me.xsalida.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pksalida
        '
        Me.pksalida.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pksalida.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pksalida.ForeColor = System.Drawing.Color.Red
        Me.pksalida.Location = New System.Drawing.Point(204, 138)
        Me.pksalida.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pksalida.Name = "pksalida"
        Me.pksalida.Size = New System.Drawing.Size(159, 19)
        Me.pksalida.TabIndex = 85
        Me.pksalida.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 103)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 13)
        Me.Label11.TabIndex = 89
        Me.Label11.Text = "Analizado :"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(140, 140)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 13)
        Me.Label12.TabIndex = 90
        Me.Label12.Text = "Salida :"
        '
        'Textpkini
        '
        Me.Textpkini.Location = New System.Drawing.Point(204, 49)
        Me.Textpkini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textpkini.Name = "Textpkini"
        Me.Textpkini.Size = New System.Drawing.Size(159, 20)
        Me.Textpkini.TabIndex = 91
        '
        'Textxini
        '
        Me.Textxini.Location = New System.Drawing.Point(372, 49)
        Me.Textxini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textxini.Name = "Textxini"
        Me.Textxini.Size = New System.Drawing.Size(145, 20)
        Me.Textxini.TabIndex = 92
        '
        'Textyini
        '
        Me.Textyini.Location = New System.Drawing.Point(525, 49)
        Me.Textyini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textyini.Name = "Textyini"
        Me.Textyini.Size = New System.Drawing.Size(145, 20)
        Me.Textyini.TabIndex = 93
        '
        'Textazini
        '
        Me.Textazini.Location = New System.Drawing.Point(681, 49)
        Me.Textazini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textazini.Name = "Textazini"
        Me.Textazini.Size = New System.Drawing.Size(79, 20)
        Me.Textazini.TabIndex = 94
        '
        'Textlonini
        '
        Me.Textlonini.Location = New System.Drawing.Point(768, 49)
        Me.Textlonini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textlonini.Name = "Textlonini"
        Me.Textlonini.Size = New System.Drawing.Size(83, 20)
        Me.Textlonini.TabIndex = 95
        '
        'Textradioini
        '
        Me.Textradioini.Location = New System.Drawing.Point(860, 49)
        Me.Textradioini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textradioini.Name = "Textradioini"
        Me.Textradioini.Size = New System.Drawing.Size(83, 20)
        Me.Textradioini.TabIndex = 96
        Me.Textradioini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textparamini
        '
        Me.Textparamini.Location = New System.Drawing.Point(952, 49)
        Me.Textparamini.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textparamini.Name = "Textparamini"
        Me.Textparamini.Size = New System.Drawing.Size(83, 20)
        Me.Textparamini.TabIndex = 97
        Me.Textparamini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textparamfin
        '
        Me.Textparamfin.Location = New System.Drawing.Point(952, 186)
        Me.Textparamfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textparamfin.Name = "Textparamfin"
        Me.Textparamfin.Size = New System.Drawing.Size(83, 20)
        Me.Textparamfin.TabIndex = 104
        Me.Textparamfin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textradiofin
        '
        Me.Textradiofin.Location = New System.Drawing.Point(860, 186)
        Me.Textradiofin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textradiofin.Name = "Textradiofin"
        Me.Textradiofin.Size = New System.Drawing.Size(83, 20)
        Me.Textradiofin.TabIndex = 103
        Me.Textradiofin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textlonfin
        '
        Me.Textlonfin.Location = New System.Drawing.Point(768, 186)
        Me.Textlonfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textlonfin.Name = "Textlonfin"
        Me.Textlonfin.Size = New System.Drawing.Size(83, 20)
        Me.Textlonfin.TabIndex = 102
        '
        'Textazfin
        '
        Me.Textazfin.Location = New System.Drawing.Point(681, 186)
        Me.Textazfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textazfin.Name = "Textazfin"
        Me.Textazfin.Size = New System.Drawing.Size(79, 20)
        Me.Textazfin.TabIndex = 101
        '
        'Textyfin
        '
        Me.Textyfin.Location = New System.Drawing.Point(525, 186)
        Me.Textyfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textyfin.Name = "Textyfin"
        Me.Textyfin.Size = New System.Drawing.Size(145, 20)
        Me.Textyfin.TabIndex = 100
        '
        'Textxfin
        '
        Me.Textxfin.Location = New System.Drawing.Point(372, 186)
        Me.Textxfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textxfin.Name = "Textxfin"
        Me.Textxfin.Size = New System.Drawing.Size(145, 20)
        Me.Textxfin.TabIndex = 99
        '
        'Textpkfin
        '
        Me.Textpkfin.Location = New System.Drawing.Point(204, 186)
        Me.Textpkfin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textpkfin.Name = "Textpkfin"
        Me.Textpkfin.Size = New System.Drawing.Size(159, 20)
        Me.Textpkfin.TabIndex = 98
        '
        'Textparam
        '
        Me.Textparam.ForeColor = System.Drawing.Color.Blue
        Me.Textparam.Location = New System.Drawing.Point(952, 101)
        Me.Textparam.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textparam.Name = "Textparam"
        Me.Textparam.Size = New System.Drawing.Size(83, 20)
        Me.Textparam.TabIndex = 111
        Me.Textparam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textradio
        '
        Me.Textradio.ForeColor = System.Drawing.Color.Blue
        Me.Textradio.Location = New System.Drawing.Point(860, 101)
        Me.Textradio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textradio.Name = "Textradio"
        Me.Textradio.Size = New System.Drawing.Size(83, 20)
        Me.Textradio.TabIndex = 110
        Me.Textradio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textlon
        '
        Me.Textlon.ForeColor = System.Drawing.Color.Blue
        Me.Textlon.Location = New System.Drawing.Point(768, 101)
        Me.Textlon.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textlon.Name = "Textlon"
        Me.Textlon.Size = New System.Drawing.Size(83, 20)
        Me.Textlon.TabIndex = 109
        Me.Textlon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textaz
        '
        Me.Textaz.ForeColor = System.Drawing.Color.Blue
        Me.Textaz.Location = New System.Drawing.Point(681, 101)
        Me.Textaz.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textaz.Name = "Textaz"
        Me.Textaz.Size = New System.Drawing.Size(79, 20)
        Me.Textaz.TabIndex = 108
        Me.Textaz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Texty
        '
        Me.Texty.ForeColor = System.Drawing.Color.Blue
        Me.Texty.Location = New System.Drawing.Point(525, 101)
        Me.Texty.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Texty.Name = "Texty"
        Me.Texty.Size = New System.Drawing.Size(145, 20)
        Me.Texty.TabIndex = 107
        Me.Texty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textx
        '
        Me.Textx.ForeColor = System.Drawing.Color.Blue
        Me.Textx.Location = New System.Drawing.Point(372, 101)
        Me.Textx.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textx.Name = "Textx"
        Me.Textx.Size = New System.Drawing.Size(145, 20)
        Me.Textx.TabIndex = 106
        Me.Textx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textpk
        '
        Me.Textpk.ForeColor = System.Drawing.Color.Blue
        Me.Textpk.Location = New System.Drawing.Point(204, 101)
        Me.Textpk.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Textpk.Name = "Textpk"
        Me.Textpk.Size = New System.Drawing.Size(159, 20)
        Me.Textpk.TabIndex = 105
        Me.Textpk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'limpiar
        '
        Me.limpiar.Location = New System.Drawing.Point(109, 212)
        Me.limpiar.Margin = New System.Windows.Forms.Padding(4)
        Me.limpiar.Name = "limpiar"
        Me.limpiar.Size = New System.Drawing.Size(123, 25)
        Me.limpiar.TabIndex = 112
        Me.limpiar.Text = "Limpiar"
        Me.limpiar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.iniciar)
        Me.GroupBox1.Controls.Add(Me.List2)
        Me.GroupBox1.Controls.Add(Me.List1)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.nom2)
        Me.GroupBox1.Controls.Add(Me.elige2)
        Me.GroupBox1.Controls.Add(Me.nom1)
        Me.GroupBox1.Controls.Add(Me.elige1)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 245)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(992, 232)
        Me.GroupBox1.TabIndex = 113
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " comparar ficheros "
        '
        'iniciar
        '
        Me.iniciar.Location = New System.Drawing.Point(419, 195)
        Me.iniciar.Margin = New System.Windows.Forms.Padding(4)
        Me.iniciar.Name = "iniciar"
        Me.iniciar.Size = New System.Drawing.Size(136, 25)
        Me.iniciar.TabIndex = 25
        Me.iniciar.Text = "Iniciar"
        Me.iniciar.UseVisualStyleBackColor = True
        '
        'List2
        '
        Me.List2.FormattingEnabled = True
        Me.List2.Location = New System.Drawing.Point(515, 79)
        Me.List2.Margin = New System.Windows.Forms.Padding(4)
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(464, 108)
        Me.List2.TabIndex = 24
        '
        'List1
        '
        Me.List1.FormattingEnabled = True
        Me.List1.Location = New System.Drawing.Point(31, 79)
        Me.List1.Margin = New System.Windows.Forms.Padding(4)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(464, 108)
        Me.List1.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(515, 38)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Segundo :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(29, 34)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Primero :"
        '
        'nom2
        '
        Me.nom2.AutoEllipsis = True
        Me.nom2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nom2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nom2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nom2.ForeColor = System.Drawing.Color.Blue
        Me.nom2.Location = New System.Drawing.Point(600, 38)
        Me.nom2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nom2.Name = "nom2"
        Me.nom2.Size = New System.Drawing.Size(285, 22)
        Me.nom2.TabIndex = 20
        '
        'elige2
        '
        Me.elige2.Image = CType(resources.GetObject("elige2.Image"), System.Drawing.Image)
        Me.elige2.Location = New System.Drawing.Point(893, 38)
        Me.elige2.Margin = New System.Windows.Forms.Padding(4)
        Me.elige2.Name = "elige2"
        Me.elige2.Size = New System.Drawing.Size(32, 25)
        Me.elige2.TabIndex = 19
        '
        'nom1
        '
        Me.nom1.AutoEllipsis = True
        Me.nom1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nom1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nom1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nom1.ForeColor = System.Drawing.Color.Blue
        Me.nom1.Location = New System.Drawing.Point(115, 34)
        Me.nom1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nom1.Name = "nom1"
        Me.nom1.Size = New System.Drawing.Size(285, 22)
        Me.nom1.TabIndex = 18
        '
        'elige1
        '
        Me.elige1.Image = CType(resources.GetObject("elige1.Image"), System.Drawing.Image)
        Me.elige1.Location = New System.Drawing.Point(408, 34)
        Me.elige1.Margin = New System.Windows.Forms.Padding(4)
        Me.elige1.Name = "elige1"
        Me.elige1.Size = New System.Drawing.Size(32, 25)
        Me.elige1.TabIndex = 17
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.copiaNlineas)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.nlineasgen)
        Me.GroupBox2.Controls.Add(Me.duplicar)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.nlineas)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.visualizar10)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.nomgenerado)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.List11)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.nomorigen)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Location = New System.Drawing.Point(32, 494)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(992, 200)
        Me.GroupBox2.TabIndex = 114
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'nlineasgen
        '
        Me.nlineasgen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nlineasgen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nlineasgen.Location = New System.Drawing.Point(764, 60)
        Me.nlineasgen.Name = "nlineasgen"
        Me.nlineasgen.Size = New System.Drawing.Size(72, 22)
        Me.nlineasgen.TabIndex = 39
        Me.nlineasgen.Text = "0"
        Me.nlineasgen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'duplicar
        '
        Me.duplicar.Location = New System.Drawing.Point(649, 64)
        Me.duplicar.Name = "duplicar"
        Me.duplicar.Size = New System.Drawing.Size(99, 22)
        Me.duplicar.TabIndex = 38
        Me.duplicar.Text = "Duplicar"
        Me.duplicar.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(354, 76)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "lineas"
        '
        'nlineas
        '
        Me.nlineas.Location = New System.Drawing.Point(299, 73)
        Me.nlineas.Name = "nlineas"
        Me.nlineas.Size = New System.Drawing.Size(49, 20)
        Me.nlineas.TabIndex = 36
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(233, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "descartar  :"
        '
        'visualizar10
        '
        Me.visualizar10.Location = New System.Drawing.Point(14, 73)
        Me.visualizar10.Name = "visualizar10"
        Me.visualizar10.Size = New System.Drawing.Size(131, 22)
        Me.visualizar10.TabIndex = 34
        Me.visualizar10.Text = "visualiza 10 lineas"
        Me.visualizar10.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(458, 29)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Segundo :"
        '
        'nomgenerado
        '
        Me.nomgenerado.AutoEllipsis = True
        Me.nomgenerado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomgenerado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomgenerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomgenerado.ForeColor = System.Drawing.Color.Blue
        Me.nomgenerado.Location = New System.Drawing.Point(543, 29)
        Me.nomgenerado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomgenerado.Name = "nomgenerado"
        Me.nomgenerado.Size = New System.Drawing.Size(285, 22)
        Me.nomgenerado.TabIndex = 27
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(836, 29)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 25)
        Me.Button2.TabIndex = 26
        '
        'List11
        '
        Me.List11.FormattingEnabled = True
        Me.List11.HorizontalScrollbar = True
        Me.List11.Location = New System.Drawing.Point(14, 124)
        Me.List11.Margin = New System.Windows.Forms.Padding(4)
        Me.List11.Name = "List11"
        Me.List11.Size = New System.Drawing.Size(965, 56)
        Me.List11.TabIndex = 25
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 29)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Primero :"
        '
        'nomorigen
        '
        Me.nomorigen.AutoEllipsis = True
        Me.nomorigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.nomorigen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nomorigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nomorigen.ForeColor = System.Drawing.Color.Blue
        Me.nomorigen.Location = New System.Drawing.Point(97, 29)
        Me.nomorigen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.nomorigen.Name = "nomorigen"
        Me.nomorigen.Size = New System.Drawing.Size(285, 22)
        Me.nomorigen.TabIndex = 23
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(390, 29)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 25)
        Me.Button1.TabIndex = 22
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(548, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(34, 13)
        Me.Label19.TabIndex = 42
        Me.Label19.Text = "lineas"
        '
        'copiaNlineas
        '
        Me.copiaNlineas.Location = New System.Drawing.Point(493, 73)
        Me.copiaNlineas.Name = "copiaNlineas"
        Me.copiaNlineas.Size = New System.Drawing.Size(49, 20)
        Me.copiaNlineas.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(440, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(45, 13)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "copiar  :"
        '
        'formcalc_tram
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1048, 719)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.limpiar)
        Me.Controls.Add(Me.Textparam)
        Me.Controls.Add(Me.Textradio)
        Me.Controls.Add(Me.Textlon)
        Me.Controls.Add(Me.Textaz)
        Me.Controls.Add(Me.Texty)
        Me.Controls.Add(Me.Textx)
        Me.Controls.Add(Me.Textpk)
        Me.Controls.Add(Me.Textparamfin)
        Me.Controls.Add(Me.Textradiofin)
        Me.Controls.Add(Me.Textlonfin)
        Me.Controls.Add(Me.Textazfin)
        Me.Controls.Add(Me.Textyfin)
        Me.Controls.Add(Me.Textxfin)
        Me.Controls.Add(Me.Textpkfin)
        Me.Controls.Add(Me.Textparamini)
        Me.Controls.Add(Me.Textradioini)
        Me.Controls.Add(Me.Textlonini)
        Me.Controls.Add(Me.Textazini)
        Me.Controls.Add(Me.Textyini)
        Me.Controls.Add(Me.Textxini)
        Me.Controls.Add(Me.Textpkini)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.azsalida)
        Me.Controls.Add(Me.ysalida)
        Me.Controls.Add(Me.xsalida)
        Me.Controls.Add(Me.pksalida)
        Me.Controls.Add(Me.elemen3)
        Me.Controls.Add(Me.elemen2)
        Me.Controls.Add(Me.elemen1)
        Me.Controls.Add(Me.salir)
        Me.Controls.Add(Me.analizar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "formcalc_tram"
        Me.Text = "Analizador de alineaciones."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents analizar As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents elemen1 As System.Windows.Forms.ComboBox
    Friend WithEvents elemen2 As System.Windows.Forms.ComboBox
    Friend WithEvents elemen3 As System.Windows.Forms.ComboBox
    Friend WithEvents azsalida As System.Windows.Forms.Label
    Friend WithEvents ysalida As System.Windows.Forms.Label
    Friend WithEvents xsalida As System.Windows.Forms.Label
    Friend WithEvents pksalida As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Textpkini As System.Windows.Forms.TextBox
    Friend WithEvents Textxini As System.Windows.Forms.TextBox
    Friend WithEvents Textyini As System.Windows.Forms.TextBox
    Friend WithEvents Textazini As System.Windows.Forms.TextBox
    Friend WithEvents Textlonini As System.Windows.Forms.TextBox
    Friend WithEvents Textradioini As System.Windows.Forms.TextBox
    Friend WithEvents Textparamini As System.Windows.Forms.TextBox
    Friend WithEvents Textparamfin As System.Windows.Forms.TextBox
    Friend WithEvents Textradiofin As System.Windows.Forms.TextBox
    Friend WithEvents Textlonfin As System.Windows.Forms.TextBox
    Friend WithEvents Textazfin As System.Windows.Forms.TextBox
    Friend WithEvents Textyfin As System.Windows.Forms.TextBox
    Friend WithEvents Textxfin As System.Windows.Forms.TextBox
    Friend WithEvents Textpkfin As System.Windows.Forms.TextBox
    Friend WithEvents Textparam As System.Windows.Forms.TextBox
    Friend WithEvents Textradio As System.Windows.Forms.TextBox
    Friend WithEvents Textlon As System.Windows.Forms.TextBox
    Friend WithEvents Textaz As System.Windows.Forms.TextBox
    Friend WithEvents Texty As System.Windows.Forms.TextBox
    Friend WithEvents Textx As System.Windows.Forms.TextBox
    Friend WithEvents Textpk As System.Windows.Forms.TextBox
    Friend WithEvents limpiar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents List2 As System.Windows.Forms.ListBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nom2 As System.Windows.Forms.Label
    Friend WithEvents elige2 As System.Windows.Forms.Button
    Friend WithEvents nom1 As System.Windows.Forms.Label
    Friend WithEvents elige1 As System.Windows.Forms.Button
    Friend WithEvents iniciar As System.Windows.Forms.Button
    Friend WithEvents dialogo1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogo2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents nomgenerado As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents List11 As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nomorigen As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents dialogo3 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents visualizar10 As System.Windows.Forms.Button
    Friend WithEvents duplicar As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents nlineas As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nlineasgen As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents copiaNlineas As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label

End Class
