' Converts survey point files between formats. The form's load handler reads saved folders and
' settings from fixed-size records of dataconvert.cfg, sets the starting state of the controls and
' loads the interface texts through leeretiqueta. The file-choice handlers fill shared module
' variables (nomasctot, nomgentot, nomcodtot) and write the chosen folders back to the same
' records. The conversion handler then checks those variables and runs the conversion phases in
' order, using the shared finalizar flag to stop early.
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_rutinas
Imports OpenNETCF
Imports OpenNETCF.IO
Imports OpenNETCF.IO.Ports
Imports OpenNETCF.IO.SerialPort

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the form's starting state. Config records are read before the message texts are
    ''' loaded, so the file and conversion handlers always find the folders and texts already set.
    ''' </summary>
    Private Sub formconverpuntos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' formatover picks which resource names are used for the button and icon images; any other
        ' value leaves the AA names as they already were.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAedit = "llapis-1"
            AAver = "llistat-1"
            AAgrafic = "puntos-11"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAedit = "llapis_OK-OEM"
            AAver = "llistat_OK-OEM"
            AAgrafic = "sortida_grafica-OEM"
        End If

        ' The image is looked up by name at run time, so AAboton must already name an existing
        ' resource here.
        salir.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        '----------------- se toma de fichero la carpeta inicial de busqueda del ASC
        lonregconfig = Len(regconfig)               'Longitud del mensaje
        ' The file is opened in Random mode with record length Len(regconfig), so each FileGet or
        ' FilePut moves exactly one fixed-size record, chosen by its 1-based number.
        numfichconfig = FreeFile()                  'Devuelve el siguente numero de fichero libre
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregconfig)
        ' Record 42 holds, in field cs3, the last folder used to pick an input file;
        ' eligeasc_Click writes it back.
        FileGet(numfichconfig, regconfig, 42)
        caminopun = Trim(regconfig.cs3)

        ' A stored colour of 0 counts as never saved and is replaced by a fixed default ARGB value
        ' before use.
        If regconfig.cd2 = 0 Then regconfig.cd2 = -16744256
        colico.BackColor = Color.FromArgb(regconfig.cd2)

        Dim vgua As Double
        vgua = regconfig.cd1
        ' A saved value outside the control's range would throw when assigned, so it falls back to
        ' 1; for example, a stored 0 with a minimum of 1 shows 1.
        If vgua < Val(UpDown1.Minimum) Or vgua > Val(UpDown1.Maximum) Then vgua = 1
        UpDown1.Value = vgua

        ' The same regconfig buffer is reused, so after this line it holds record 43 (code table
        ' folder), and after the next read record 44 (DXF block folder).
        FileGet(numfichconfig, regconfig, 43)
        caminocod = Trim(regconfig.cs3)

        FileGet(numfichconfig, regconfig, 44)
        carpetaDXFbloques = UCase(Trim(regconfig.cs3))
        carpetablocs.Text = carpetaDXFbloques

        ' Closing releases the file number, so the handlers below can reopen the file with a fresh
        ' FreeFile number.
        FileClose(numfichconfig)

        '----------------- se define el cuadro de texto de aviso y de resumen de los datos
        frase0 = ""
        ' Each message is blanked before the texts are loaded below; frase5 and frase5a are not
        ' reloaded, so they stay empty.
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase5a = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""
        frase15 = ""
        frase16 = ""
        frase17 = ""
        frase18 = ""
        frase19 = ""
        frase20 = ""
        frase21 = ""
        frase22 = ""
        frase23 = ""
        frase24 = ""
        frase25 = ""
        frase26 = ""
        frase27 = ""
        frase28 = ""
        frase29 = ""
        frase30 = ""
        frase31 = ""
        frase32 = ""
        frase33 = ""
        frase34 = ""
        frase35 = ""
        frase36 = ""
        frase37 = ""
        frase38 = ""
        '--------- Estado inicial de los controles

        conversion.Enabled = False
        ' Conversion, editing and the option groups start disabled or greyed; only the choice
        ' buttons are ready when the form opens.
        conversion.BackgroundImage = My.Resources.boto_3
        conversion.ForeColor = Color.White

        editasc.Enabled = False
        grupconvertir.Enabled = False
        grupconvertir.ForeColor = Color.DimGray
        eligeasc.BackgroundImage = My.Resources.carpeta_3
        grupconvertir2.Enabled = False
        grupconvertir2.ForeColor = Color.DimGray
        eligegen.BackgroundImage = My.Resources.carpeta_3
        grupoduplica.Enabled = False
        grupoduplica.ForeColor = Color.DimGray

        grupodxf.Visible = False
        grupodxf.Enabled = False

        grupoGoogle.Visible = False
        grupoGoogle.Enabled = False
        deci2.Checked = True
        dimen2.Checked = True

        Checkcodigos.Checked = False
        nomcod.Enabled = False
        eligetablacod.Enabled = False
        eligetablacod.BackgroundImage = My.Resources.carpeta_3
        carpetablocs.Enabled = False
        eligecarpetablocs.Enabled = False
        eligecarpetablocs.BackgroundImage = My.Resources.carpeta_3

        checkcalidad.Enabled = False
        checkcalidad.Visible = False

        ' In menu mode 1 the code-table option is shown greyed and enacheckcodigos is False; in
        ' any other mode it is available.
        If tipomenu = 1 Then
            enacheckcodigos = False
            Checkcodigos.ForeColor = Color.Gray
        Else
            enacheckcodigos = True
            Checkcodigos.ForeColor = Color.White
        End If

        ' The 2000 option starts selected and the 2010 option starts cleared.
        opcion2000 = True
        opcion2010 = False


        '------------------ Se definen los valores de los combos de formatos
        'Opciones para formatoini.Text


        formatoini.Items.Clear()
        ' These item texts are compared literally in eligeasc_Click and conversion_Click, so
        ' renaming one changes which filter and checks apply.
        formatoini.Items.Add("ASCII")
        formatoini.Items.Add("LandXML")
        formatoini.Items.Add("Google Earth")

        formatogen.Items.Clear()

        ' The "DiNI (format M5)" text is matched exactly in conversion_Click to skip enabling the
        ' graphic view.
        formatogen.Items.Add("ASCII")
        formatogen.Items.Add("DXF")
        formatogen.Items.Add("LandXML")
        formatogen.Items.Add("Google Earth")
        formatogen.Items.Add("DC (Trimble)")
        formatogen.Items.Add("JXL (Trimble)")
        formatogen.Items.Add("DiNI (format M5)")

        '-------------------- Se definen los valores de los combos para escalas y textos del plano
        textescala.Items.Clear()
        textescala.Items.Add("2000")
        textescala.Items.Add("1000")
        textescala.Items.Add("500")
        textescala.Items.Add("250")
        textescala.Items.Add("100")
        textescala.Items.Add("50")
        textescala.Items.Add("25")
        textescala.Items.Add("10")
        ' The default drawing scale is 1000 and the default text height is 0.14; both can also be
        ' typed in.
        textescala.Text = "1000"
        Texttamaño.Text = "0.14"

        ' This filter is only a starting value; eligeasc_Click replaces it according to the chosen
        ' input format.
        dialogoasc.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|PUN(.pun)|*.pun|CSV(.csv)|*.csv|todos los archivos(*.*)|*.*"

        ' Lets the form repaint before the run of label lookups that follows.
        Application.DoEvents()

        '-----------------Se pone el texto segun el idioma

        Me.Text = leeretiqueta("conver_puntos", "me")
        ' Each call takes a section name and a key; the keys match the control names, so a new
        ' control needs a matching key in that section.
        formato.Text = leeretiqueta("conver_puntos", "formato")
        grupconvertir.Text = leeretiqueta("conver_puntos", "grupconvertir")
        grupoduplica.Text = leeretiqueta("conver_puntos", "grupoduplica")
        duplicacionpun.Text = leeretiqueta("conver_puntos", "duplicacionpun")
        Checkcodigos.Text = leeretiqueta("conver_puntos", "Checkcodigos")
        Label5.Text = leeretiqueta("conver_puntos", "Label5")
        Label4.Text = leeretiqueta("conver_puntos", "Label4")
        GroupBox3.Text = leeretiqueta("conver_puntos", "GroupBox3")
        grupconvertir2.Text = leeretiqueta("conver_puntos", "grupconvertir2")
        checkcalidad.Text = leeretiqueta("conver_puntos", "checkcalidad")
        grupodxf.Text = leeretiqueta("conver_puntos", "grupodxf")
        Label1.Text = leeretiqueta("conver_puntos", "Label1")
        Label2.Text = leeretiqueta("conver_puntos", "Label2")
        GroupBox5.Text = leeretiqueta("conver_puntos", "GroupBox5")
        GroupBox1.Text = leeretiqueta("conver_puntos", "GroupBox1")
        conversion.Text = leeretiqueta("conver_puntos", "conversion")
        salir.Text = leeretiqueta("conver_puntos", "salir")

        '-----------------Se pone el texto segun el idioma (textos a incluir en mensajes posteriores)

        frase0 = leeretiqueta("conver_puntos", "frase0")
        ' frase2 is reused in eligeasc_Click as the label for the all-files filter, and the other
        ' phrases serve as message texts in conversion_Click.
        frase1 = leeretiqueta("conver_puntos", "frase1")
        frase2 = leeretiqueta("conver_puntos", "frase2")
        frase3 = leeretiqueta("conver_puntos", "frase3")
        frase4 = leeretiqueta("conver_puntos", "frase4")
        frase6 = leeretiqueta("conver_puntos", "frase6")
        frase7 = leeretiqueta("conver_puntos", "frase7")
        frase8 = leeretiqueta("conver_puntos", "frase8")
        frase9 = leeretiqueta("conver_puntos", "frase9")
        frase10 = leeretiqueta("conver_puntos", "frase10")
        frase11 = leeretiqueta("conver_puntos", "frase11")
        frase12 = leeretiqueta("conver_puntos", "frase12")
        frase13 = leeretiqueta("conver_puntos", "frase13")
        frase14 = leeretiqueta("conver_puntos", "frase14")
        frase15 = leeretiqueta("conver_puntos", "frase15")
        frase16 = leeretiqueta("conver_puntos", "frase16")
        frase17 = leeretiqueta("conver_puntos", "frase17")
        frase18 = leeretiqueta("conver_puntos", "frase18")
        frase19 = leeretiqueta("conver_puntos", "frase19")
        frase20 = leeretiqueta("conver_puntos", "frase20")
        frase21 = leeretiqueta("conver_puntos", "frase21")
        frase22 = leeretiqueta("conver_puntos", "frase22")
        frase23 = leeretiqueta("conver_puntos", "frase23")
        frase24 = leeretiqueta("conver_puntos", "frase24")
        frase25 = leeretiqueta("conver_puntos", "frase25")
        frase26 = leeretiqueta("conver_puntos", "frase26")
        frase27 = leeretiqueta("conver_puntos", "frase27")
        frase28 = leeretiqueta("conver_puntos", "frase28")
        frase29 = leeretiqueta("conver_puntos", "frase29")
        frase30 = leeretiqueta("conver_puntos", "frase30")
        frase31 = leeretiqueta("conver_puntos", "frase31")
        frase32 = leeretiqueta("conver_puntos", "frase32")
        frase33 = leeretiqueta("conver_puntos", "frase33")
        frase34 = leeretiqueta("conver_puntos", "frase34")
        frase35 = leeretiqueta("conver_puntos", "frase35")
        frase36 = leeretiqueta("conver_puntos", "frase36")
        frase37 = leeretiqueta("conver_puntos", "frase37")
        frase38 = leeretiqueta("conver_puntos", "frase38")
        frase39 = leeretiqueta("conver_puntos", "frase39")
        frase40 = leeretiqueta("conver_puntos", "frase40")
        frase41 = leeretiqueta("conver_puntos", "frase41")

    End Sub

    ''' <summary>
    ''' Picks the input file. It sets the dialog filter for the input format, saves the folder to
    ''' record 42 and, for plain ASCII, asks FormMultiple8 for the field layout.
    ''' </summary>
    Private Sub eligeasc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeasc.Click

        ' Cleared first, so a cancelled dialog leaves no input selected and conversion_Click stops
        ' with frase3.
        nomasctot = ""
        dialogoasc.FileName = ""
        dialogoasc.InitialDirectory = caminopun

        ' Formats with no matching branch keep whatever filter was set before.
        If Trim(formatoini.Text) = "ASCII" Then
            dialogoasc.Filter = "ascii|*.asc|texto|*.txt|puntos|*.pun|GPS|*.gps|" & frase2 & "(*.*)|*.*"
        End If

        If Trim(formatoini.Text) = "LandXML" Then
            dialogoasc.Filter = "XML(.xml)|*.xml|" & frase2 & "(*.*)|*.*"
        End If

        If Trim(formatoini.Text) = "Google Earth" Then
            dialogoasc.Filter = "Google(.kml)|*.kml|" & frase2 & "(*.*)|*.*"
        End If

        If (dialogoasc.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            nomasctot = dialogoasc.FileName
            nomantmenu = dialogoasc.FileName
            ' The name helpers work on the shared variables: nomantmenu is set before each call,
            ' and the result is read from solonom, or from solopath after halla_solo_path.
            halla_solo_nom2()
            nomasc.Text = solonom
            nomantmenu = nomasctot
            halla_solo_path()

            ' Record 42 is read, changed and written back, so its other fields keep their stored
            ' values.
            caminopun = solopath
            lonregconfig = Len(regconfig)               'Longitud del mensaje
            numfichconfig = FreeFile()                  'Devuelve el siguente numero de fichero libre
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregconfig)
            FileGet(numfichconfig, regconfig, 42)
            regconfig.cs3 = Trim(caminopun)
            FilePut(numfichconfig, regconfig, 42)
            FileClose(numfichconfig)

            ' Mid with start Len-2 gives the last three characters, so "datos.gps" yields "gps".
            ' The comparison is case-sensitive, so "DATOS.GPS" takes this ASCII branch instead.
            If (Trim(formatoini.Text) = "ASCII" And Mid(nomasctot, Len(nomasctot) - 2, 3) <> "gps") Then
                vcadena1 = nomasctot
                vcadena2 = ""
                vcadena3 = "modalidad_1"
                ' FormMultiple8 exchanges data through shared variables. vcadena1 passes the file
                ' and vcadena3 the mode; on return, vcadena3 holds the header line count, vcadena2
                ' the separator and tipodatosal(1..5) the field types.
                FormMultiple8.ShowDialog()
                campoIN(1) = tipodatosal(1)
                campoIN(2) = tipodatosal(2)
                campoIN(3) = tipodatosal(3)
                campoIN(4) = tipodatosal(4)
                campoIN(5) = tipodatosal(5)
                ' Val returns 0 for non-numeric text, so a blank answer means no header lines are
                ' skipped.
                lineascabezal = Val(vcadena3)
                separador = vcadena2
                tipoformatoASC = "asc"
            End If

            If (Trim(formatoini.Text) = "ASCII" And Mid(nomasctot, Len(nomasctot) - 2, 3) = "gps") Then
                tipoformatoASC = "gps"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the selected input file with the shared editor routine, passing its full path.
    ''' </summary>
    Private Sub editasc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles editasc.Click
        editar_fichero11(nomasctot)
    End Sub

    ''' <summary>
    ''' Picks the output path; unlike the input and code choices, this folder is not saved to the
    ''' config file.
    ''' </summary>
    Private Sub eligegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.Click
        If (dialogogen.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            halla_solo_nom2()
            nomgen.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' The viewer takes its file through the shared vcadena1 variable, so it must be set before the
    ''' call.
    ''' </summary>
    Private Sub vergen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles vergen.Click
        vcadena1 = nomgentot
        visualizar_fichero1()
    End Sub

    ''' <summary>
    ''' Picks the .cod code table and saves its folder to record 43 with the same read-modify-write
    ''' as the input folder.
    ''' </summary>
    Private Sub eligetablacod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligetablacod.Click
        nomcodtot = ""
        dialogocod.FileName = ""
        dialogocod.InitialDirectory = caminocod

        dialogocod.Filter = "CODIGO(.cod)|*.cod"
        If (dialogocod.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            nomcodtot = dialogocod.FileName
            nomantmenu = dialogocod.FileName
            halla_solo_nom2()
            nomcod.Text = solonom
            nomantmenu = nomcodtot
            halla_solo_path()
            caminocod = solopath
            lonregconfig = Len(regconfig)               'Longitud del mensaje
            numfichconfig = FreeFile()                  'Devuelve el siguente numero de fichero libre
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregconfig)
            FileGet(numfichconfig, regconfig, 43)
            regconfig.cs3 = Trim(caminocod)
            FilePut(numfichconfig, regconfig, 43)
            FileClose(numfichconfig)
        End If
    End Sub

    ''' <summary>
    ''' Runs a conversion. Each check exits before any work starts, and any runtime error jumps to
    ''' the handler at the end.
    ''' </summary>
    Private Sub conversion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles conversion.Click
        On Error GoTo errores

        ' Input and output in the same format are refused, except ASCII to ASCII, which can still
        ' change layout.
        If (Trim(formatoini.Text) = Trim(formatogen.Text)) And (Trim(formatoini.Text) <> "ASCII") Then
            mensaje(frase32, "A", frase0, respuesta)
            Exit Sub
        End If

        ' A respuesta of 7 is the No answer of a yes/no message box, so the user can cancel here.
        If (dimen3.Checked = True) And (Checkcodigos.Checked = True) Then
            mensaje(frase35, "SN", frase0, respuesta)
            If respuesta = 7 Then Exit Sub
        End If

        If Trim(nomasctot) = "" Then
            mensaje(frase3, "A", frase0, respuesta)
            Exit Sub
        End If

        If Trim(nomgentot) = "" Then
            mensaje(frase4, "A", frase0, respuesta)
            Exit Sub
        End If

        '--------- Se comprueba si el fichero de destino existe
        Dim destino As String
        Dim cuadro As String

        destino = ""
        ' Dir returns the file name when the file exists and an empty string when it does not, so
        ' overwriting needs a Yes answer.
        destino = Dir(nomgentot, FileAttribute.Normal)
        If destino <> "" Then
            cuadro = "SN"
            mensaje(frase6 & nomgen.Text & frase7, cuadro, frase0, respuesta)
            If respuesta = 7 Then
                Exit Sub
            End If
        End If

        '------------------ fase 1a (Recepcion y revision de datos)
        conver_primera_fase()
        ' The phase routines report failure through the shared finalizar flag. It is reset before
        ' the message so the next click starts clean.
        If finalizar = True Then
            finalizar = False
            mensaje(frase8, "A", frase0, respuesta)
            Exit Sub
        End If

        '------------------ fase 1b (comprobacion de duplicados)
        If duplicacionpun.Checked = True Then
            ' The duplicate-point check runs only when its box is ticked, and it can stop the run
            ' the same way through finalizar.
            comprobacion_repetidos()
            If finalizar = True Then
                finalizar = False
                mensaje(frase8, "A", frase0, respuesta)
                Exit Sub
            End If
        End If

        '------------------- fase 2 (conversion)
        If finalizar = True Then
            finalizar = False
        Else
            conver_segunda_fase()
        End If
10:
        ' The progress bar is set back to zero for the next run.
        progresopun.Minimum = 0
        progresopun.Maximum = 100
        progresopun.Value = 0
        ' After a DiNI output the graphic view stays disabled; for other formats modelopun records
        ' the output format for that view.
        If formatogen.Text <> "DiNI (format M5)" Then
            modelopun = formatogen.Text
            graficpunt.Enabled = True
            graficpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgrafic)
        End If


        Exit Sub
' Error handler for the whole conversion, reached through On Error GoTo.
errores:

        ' Error 9 is VB's subscript-out-of-range error; it shows frase12 and leaves the form open.
        If Err.Number = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ' Any other error shows the system description and closes the form, and finalizar stays
        ' True.
        If Err.Number <> 9 Then
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
            Me.Hide()
            Me.Close()
            Exit Sub
        End If


    End Sub


End Class
