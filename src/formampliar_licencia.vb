Imports Aladdin.HASP
''' <summary>
''' Form that builds a license request ID from the dongle's ID and its stored end date, saves it to
''' a text file, and applies a returned key by checking it against the dongle ID and rewriting the
''' 28-character date record in the dongle's read/write memory.
''' </summary>
Public Class Formampliar_licencia
    ''' <summary>
    ''' Filled from the system clock by actualizar_fecha; grabar turns them into the usage date and
    ''' time.
    ''' </summary>
    Dim hora, minutos, segundos, dia, mes, año As Integer

    ''' <summary>
    ''' Dates are held as minute counts on a scale of 31-day months and 372-day years, so they
    ''' compare in the right order but their differences are not exact elapsed minutes.
    ''' </summary>
    Dim numfechaactual, numfechainicio, numfechafinal, numfechauso As Integer

    Dim nom, diastr, messtr, añostr, horastr, minutosstr, segundosstr, fechastr, diafin, mesfin, añofin As String

    ''' <summary>
    ''' cadenatextocompleta is the 28-character record to be written; cadenatextoleida holds the
    ''' first 28 characters of the first block read from the dongle.
    ''' </summary>
    Dim cadenatextocompleta, cadenatextoleida As String
    Dim IdHasp As String

    ''' <summary>
    ''' Only indices 1 and 2 are used, one string per 50-byte block of the dongle file;
    ''' matlineasleer is filled by reading and copied into matlineas before writing.
    ''' </summary>
    Dim matlineas(50) As String
    Dim matlineasleer(50) As String

    Dim bueno, llaveok As Boolean
    ''' <summary>
    ''' Becomes true once all four ID boxes hold seven characters; it enables Frame1 and turns on
    ''' the hover images of generar and eligefichID.
    ''' </summary>
    Dim enaframe1 As Boolean
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7 As String
    Dim frase8, frase9, frase10, frase11, frase12, frase13, frase14, frase15 As String
    Dim frase16, frase17 As String
    Dim AAboton, AAcarpeta As String

    Private Sub Formampliar_licencia_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' formatover chooses which pair of resource images the buttons and the folder icon use for
        ' the rest of the form's life.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If

        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If

        generarID.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        ' Frame1, which saves the ID to a file, starts enabled only if all four ID boxes already
        ' hold seven characters each.
        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
            Frame1.Enabled = True
        Else
            enaframe1 = False
            Frame1.Enabled = False
        End If

        ' Captions and the frase messages come from the "Am_licen" section through leeretiqueta,
        ' so every message shown later is one of these strings.
        Me.Text = leeretiqueta("Am_licen", "me")
        GroupBox1.Text = leeretiqueta("Am_licen", "GroupBox1")
        generarID.Text = leeretiqueta("Am_licen", "generarID")
        aplicar.Text = leeretiqueta("Am_licen", "aplicar")
        Frame1.Text = leeretiqueta("Am_licen", "Frame1")
        generar.Text = leeretiqueta("Am_licen", "generar")
        salir.Text = leeretiqueta("Am_licen", "salir")
        frase0 = leeretiqueta("Am_licen", "frase0")
        frase1 = leeretiqueta("Am_licen", "frase1")
        frase2 = leeretiqueta("Am_licen", "frase2")
        frase3 = leeretiqueta("Am_licen", "frase3")
        frase4 = leeretiqueta("Am_licen", "frase4")
        frase5 = leeretiqueta("Am_licen", "frase5")
        frase6 = leeretiqueta("Am_licen", "frase6")
        frase7 = leeretiqueta("Am_licen", "frase7")
        frase8 = leeretiqueta("Am_licen", "frase8")
        frase9 = leeretiqueta("Am_licen", "frase9")
        frase10 = leeretiqueta("Am_licen", "frase10")
        frase11 = leeretiqueta("Am_licen", "frase11")
        frase12 = leeretiqueta("Am_licen", "frase12")
        frase13 = leeretiqueta("Am_licen", "frase13")
        frase14 = leeretiqueta("Am_licen", "frase14")
        frase15 = leeretiqueta("Am_licen", "frase15")
        frase16 = leeretiqueta("Am_licen", "frase16")
        frase17 = leeretiqueta("Am_licen", "frase17")

    End Sub

    Private Sub generarID_Click(sender As System.Object, e As System.EventArgs) Handles generarID.Click
        Dim x1 As New Random()
        Panel1.Focus()
        Dim rutahasp As String = ""

        Dim dia, mes, año As String
        Dim dia1, mes1, añoo0, dia11, mes11, año11, diaclv1, mesclv1 As String
        Dim dig4 As String
        Dim aleat1 As Integer

        Dim respuestestadis As String
        Dim clv As String

        ' Reset first so that only a successful GetInfo inside recupera_IdHasp_llave lets
        ' generation go on.
        llaveok = False
        recupera_IdHasp_llave(rutahasp)

        If llaveok = False Then
            Exit Sub
        End If

        dia = ""
        mes = ""
        año = ""
        dia11 = ""
        mes11 = ""
        año11 = ""
        dia1 = ""
        mes1 = ""
        añoo0 = ""
        diaclv1 = ""
        mesclv1 = ""

        ' Only the end date (dia11, mes11, año11, characters 9 to 16 of the stored record) is used
        ' here; the other outputs are ignored.
        leer(dia, mes, año, dia11, mes11, año11, dia1, mes1, añoo0, diaclv1, mesclv1)

        ' Pads by a single "0" only, the same padding aplicar_Click applies, so both sides compare
        ' equal; a 9-character ID becomes 10 characters, an 8-character one only 9.
        If Len(rutahasp) < 10 Then
            rutahasp = rutahasp & "0"
        End If

        dig4 = ""
        ' Random.Next excludes its upper bound, so each code is 48 to 56, giving ten digits from
        ' "0" to "8".
        For r As Integer = 1 To 10
            aleat1 = x1.Next(48, 57)
            dig4 = dig4 & Chr(aleat1)
        Next

        ' Layout is ID(10) + 4 random + end day(2) + 4 random + end month(2) + 1 random + end
        ' year(4) + 1 random, 28 characters in all; the last random digit becomes the key digit
        ' deform reads.
        clv = rutahasp & Mid(dig4, 1, 4) & dia11 & Mid(dig4, 5, 4) & mes11 & Mid(dig4, 9, 1) & año11 & Mid(dig4, 10, 1)

        respuestestadis = ""
        ' deform shifts the first 27 characters and appends the key digit unchanged, so a
        ' 28-character input yields 28 characters for four groups of seven.
        deform(clv, respuestestadis)

        Textid1.Text = Mid(respuestestadis, 1, 7)
        Textid2.Text = Mid(respuestestadis, 8, 7)
        Textid3.Text = Mid(respuestestadis, 15, 7)
        Textid4.Text = Mid(respuestestadis, 22, 7)

        ' A shorter ID leaves the last group shorter than seven, which keeps the save frame
        ' disabled.
        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
        Else
            enaframe1 = False
        End If

        If enaframe1 = True Then

            Frame1.Enabled = True

            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White

            eligefichID.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If

    End Sub

    Private Sub aplicar_Click(sender As System.Object, e As System.EventArgs) Handles aplicar.Click
        Panel1.Focus()
        Dim respuest As Integer
        lineamensajes.Text = ""

        Dim texto1, id1, text2 As String
        Dim mes, año, dia, dia1, dia2, mes1, año1, mes11, año11, diaclv1, mesclv1, clv1abrirporids, clv2abrirporids, clv3abrirporids As String
        Dim d1, dd1, m1, dd2, m2, y2, hh2, mm2 As String
        Dim y1, h1, mm1 As String
        ' The key is expected as four 7-character groups, 28 characters whose last one is the key
        ' digit forma needs.
        texto1 = TextClv1.Text & TextClv2.Text & TextClv3.Text & TextClv4.Text

        text2 = ""
        id1 = ""
        ' forma undoes deform's shifts and drops the key digit, so text2 holds 27 characters and
        ' the positions below refer to it.
        forma(texto1, text2)

        ' The ID is rebuilt from positions 4-6, 9-11 and 17-20 (10 characters); positions 7-8,
        ' 15-16 and 23-26 carry the new day, month and four-character year.
        IdHasp = Mid(text2, 4, 3) & Mid(text2, 9, 3) & Mid(text2, 17, 4)

        clv1abrirporids = Mid(text2, 7, 2)
        clv2abrirporids = Mid(text2, 15, 2)
        clv3abrirporids = Mid(text2, 23, 4)

        ' Read from the dongle and padded exactly as in generarID_Click so the two IDs are
        ' comparable.
        recupera_IdHasp_llave(id1)
        If Len(id1) < 10 Then
            id1 = id1 & "0"
        End If

        ' A key made for another dongle shows frase1 and returns before anything is written.
        If Trim(IdHasp) <> Trim(id1) Then
            mensaje(frase1, "A", frase0, respuest)
            Exit Sub
        End If

        dia = ""
        mes = ""
        año = ""
        dia1 = ""
        mes1 = ""
        año1 = ""
        dia2 = ""
        mes11 = ""
        año11 = ""
        diaclv1 = ""
        mesclv1 = ""
        ' Besides giving the start date, this read fills matlineasleer, which mi_codigo_grabacion
        ' copies as the base of the blocks it writes.
        leer(dia, mes, año, dia1, mes1, año1, dia2, mes11, año11, diaclv1, mesclv1)

        d1 = dia
        m1 = mes
        y1 = año

        dd1 = clv1abrirporids
        mm1 = clv2abrirporids
        h1 = clv3abrirporids

        dd2 = d1
        m2 = m1
        y2 = y1
        hh2 = "00"
        mm2 = "00"

        ' New record: start date (8), new end date from the key (8), then the start date again as
        ' usage date with time "0000" (12), matching the 28-character layout leer parses.
        cadenatextocompleta = d1 & m1 & y1 & dd1 & mm1 & h1 & dd2 & m2 & y2 & hh2 & mm2

        grabar_actualizacion()

        lineamensajes.Text = frase2

    End Sub

    Private Sub salir_Click(sender As System.Object, e As System.EventArgs) Handles salir.Click
        Me.Close()
    End Sub

    Private Sub eligefichID_Click(sender As System.Object, e As System.EventArgs) Handles eligefichID.Click
        Panel1.Focus()
        dialogopeticionID.FileName = ""
        ' camino sets the starting folder and frase3 supplies the file-type filter string.
        dialogopeticionID.InitialDirectory = camino
        dialogopeticionID.Filter = frase3
        If dialogopeticionID.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomfichID.Text = dialogopeticionID.FileName
        End If
    End Sub

    Private Sub generar_Click(sender As System.Object, e As System.EventArgs) Handles generar.Click
        Panel1.Focus()
        Dim fichero As Integer
        Dim nom, cadenaescribir As String

        ' Saving needs a chosen file name; otherwise frase4 is shown and nothing is written.
        If Trim(nomfichID.Text) = "" Then
            mensaje(frase4, "A", frase0, respuesta)
            Exit Sub
        End If

        fichero = FreeFile()
        nom = nomfichID.Text
        ' OpenMode.Output creates the file or replaces its contents, leaving one line such as
        ' "AAAAAAA-BBBBBBB-CCCCCCC-DDDDDDD".
        FileOpen(fichero, nom, OpenMode.Output)
        cadenaescribir = Textid1.Text & "-" & Textid2.Text & "-" & Textid3.Text & "-" & Textid4.Text
        PrintLine(fichero, cadenaescribir)
        FileClose(fichero)
        mensaje(frase5 & nom & frase6, "A", frase0, respuesta)
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Reads the dongle record and splits it into start date (chars 1-8), end date (9-16) and
    ''' last-use date and time (17-28), then converts all three to minute counts.
    ''' </summary>
    Private Sub leer(ByRef diaini As String, ByRef mesini As String, ByRef añoini As String, ByRef diafin As String, ByRef mesfin As String, _
        ByRef añofin As String, ByRef diauso As String, ByRef mesuso As String, ByRef añouso As String, ByRef horauso As String, ByRef minutosuso As String)

        Dim llavehasp As Hasp

        ' LoginDefaultDemo returns Nothing when login fails, and that value is passed on to the
        ' read.
        llavehasp = LoginDefaultDemo()

        lineamensajes.Text = ""

        ' The read ends by calling recuperar, which sets cadenatextoleida used below.
        mi_codigo_lectura(llavehasp, HaspFileId.ReadWrite)

        diaini = Mid(cadenatextoleida, 1, 2)
        mesini = Mid(cadenatextoleida, 3, 2)
        añoini = Mid(cadenatextoleida, 5, 4)

        diafin = Mid(cadenatextoleida, 9, 2)
        mesfin = Mid(cadenatextoleida, 11, 2)
        añofin = Mid(cadenatextoleida, 13, 4)

        diauso = Mid(cadenatextoleida, 17, 2)
        mesuso = Mid(cadenatextoleida, 19, 2)
        añouso = Mid(cadenatextoleida, 21, 4)
        horauso = Mid(cadenatextoleida, 25, 2)
        minutosuso = Mid(cadenatextoleida, 27, 2)

        ' An empty record shows frase7 and leaves the numeric dates as they were.
        If cadenatextoleida = "" Then
            lineamensajes.Text = frase7
            Exit Sub
        End If

        ' 12*31*24*60 = 535680 and 31*24*60 = 44640; for 15/03/2024 the start is 2024*535680 +
        ' 3*44640 + 15*1440 = 1084371840, well inside the Integer range.
        numfechainicio = CInt(CDbl(añoini) * 12 * 31 * 24 * 60 + CDbl(mesini) * 31 * 24 * 60 + CDbl(diaini) * 24 * 60)
        ' Adding 1440 minutes moves the end to the close of the end day, so that whole day still
        ' counts as licensed.
        numfechafinal = CInt(CDbl(añofin) * 12 * 31 * 24 * 60 + CDbl(mesfin) * 31 * 24 * 60 + CDbl(diafin) * 24 * 60 + 1440)
        numfechauso = CInt(CDbl(añouso) * 12 * 31 * 24 * 60 + CDbl(mesuso) * 31 * 24 * 60 + CDbl(diauso) * 24 * 60 + CDbl(horauso) * 60 + CDbl(minutosuso))

    End Sub

    ''' <summary>
    ''' Builds a record that keeps the stored start and end dates and sets the usage date and time
    ''' to now, then writes it.
    ''' </summary>
    Private Sub grabar()

        Dim llavehasp As Hasp
        Dim cuantoytelo As String

        llavehasp = LoginDefaultDemo()

        actualizar_fecha()

        Dim d0, m0, y0, h0, mm0, d1, m1, y1, h1, mm1 As String

        ' Str gives a leading space for positive numbers, which Trim removes before zero-padding.
        d0 = Trim(Str(dia))
        m0 = Trim(Str(mes))
        y0 = Trim(Str(año))

        d1 = d0
        m1 = m0
        y1 = y0

        If Len(d1) < 2 Then
            d1 = "0" & d1
        End If

        If Len(m1) < 2 Then
            m1 = "0" & m1
        End If

        h0 = Trim(Str(hora))
        mm0 = Trim(Str(minutos))

        h1 = h0
        mm1 = mm0

        If Len(h1) < 2 Then
            h1 = "0" & h1
        End If

        If Len(mm1) < 2 Then
            mm1 = "0" & mm1
        End If

        ' The first 16 characters come from the last read, so a read must have run before this
        ' call.
        cuantoytelo = Mid(cadenatextoleida, 1, 16)

        cadenatextocompleta = cuantoytelo & d1 & m1 & y1 & h1 & mm1

        mi_codigo_grabacion(llavehasp, HaspFileId.ReadWrite)

    End Sub

    ''' <summary>
    ''' Writes cadenatextocompleta as prepared by the caller, with no date change.
    ''' </summary>
    Private Sub grabar_actualizacion()

        Dim llavehasp As Hasp
        llavehasp = LoginDefaultDemo()
        mi_codigo_grabacion(llavehasp, HaspFileId.ReadWrite)

    End Sub

    ' Read a file from the HASP
    Private Sub mi_codigo_lectura(ByVal llavehasp As Hasp, ByVal fileId As HaspFileId)

        ' Memory buffer for the data
        Dim contenidofichero As Byte()

        Dim status As HaspStatus
        Dim feature As HaspFeature = HaspFeature.[Default]
        Dim file As HaspFile
        Dim sessionInfo As String = Nothing
        Dim fileSize As Integer = 0
        Dim offset As Integer = 0
        ' Upper bound 49 gives a 50-byte buffer, the size of one block.
        ReDim contenidofichero(49)
        ' Each failing step shows frase8, a step number 1 to 3 and frase9, so the message tells
        ' which check stopped the read.
        status = Hasp.GetInfo(scope, formatLL, vendorCode, sessionInfo)
        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase8 & "1" & frase9
            Exit Sub
        End If
        status = llavehasp.GetSessionInfo(Hasp.SessionInfo, sessionInfo)
        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase8 & "2" & frase9
            Exit Sub
        End If


        status = llavehasp.GetFile(HaspFileId.ReadWrite).FileSize(fileSize)
        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase8 & "3" & frase9
            Exit Sub
        End If
        file = llavehasp.GetFile(HaspFileId.ReadWrite)
        If file.IsLoggedIn() Then
        End If

        ' Blocks sit at offsets 0 and 50; each is read into the same buffer, decrypted with the
        ' key in place and decoded as Windows-1252 into matlineasleer.
        For i As Integer = 1 To 2
            file.FilePos = offset + (i - 1) * 50
            status = file.Read(contenidofichero, 0, contenidofichero.Length)
            status = llavehasp.Decrypt(contenidofichero)
            matlineasleer(i) = System.Text.Encoding.GetEncoding(1252).GetString(contenidofichero)

        Next

        recuperar()
        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase7
            Exit Sub
        Else
        End If
    End Sub

    ''' <summary>
    ''' Writes both 50-byte blocks back, replacing only the first 28 characters of block 1 with
    ''' cadenatextocompleta.
    ''' </summary>
    Private Sub mi_codigo_grabacion(ByVal llavehasp As Hasp, ByVal fileId As HaspFileId)

        Dim status As HaspStatus
        Dim cadena As String
        Dim feature As HaspFeature = HaspFeature.[Default]
        Dim file As HaspFile
        Dim sessionInfo As String = Nothing
        Dim fileSize As Integer = 0
        Dim offset As Integer = 0
        Dim datos As Byte()
        ReDim datos(49)
        Dim quearray As New Random()
        'Si se ha leido con anterioridad a la grabacion
        For i As Integer = 1 To 2
            matlineas(i) = matlineasleer(i)
        Next

        introducir(cadenatextocompleta)

        ' Failing checks show frase10, step number 1 to 3 and frase11, matching the read's
        ' numbering.
        status = Hasp.GetInfo(scope, formatLL, vendorCode, sessionInfo)

        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase10 & "1" & frase11
            Exit Sub
        End If

        status = llavehasp.GetSessionInfo(Hasp.SessionInfo, sessionInfo)

        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase10 & "2" & frase11
            Exit Sub
        End If

        status = llavehasp.GetFile(HaspFileId.ReadWrite).FileSize(fileSize)

        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase10 & "3" & frase11
            Exit Sub
        End If

        file = llavehasp.GetFile(HaspFileId.ReadWrite)

        ' Without a logged-in file handle frase12 is shown and nothing is written.
        If file.IsLoggedIn() Then
        Else
            lineamensajes.Text = frase12
            Exit Sub
        End If

        file.FilePos = offset

        ' Each block is ASCII-encoded, encrypted in place with the key and written at the same
        ' offset it was read from.
        For i As Integer = 1 To 2
            file.FilePos = offset + (i - 1) * 50
            cadena = matlineas(i)
            datos = System.Text.Encoding.ASCII.GetBytes(cadena)
            status = llavehasp.Encrypt(datos)
            status = file.Write(datos, 0, datos.Length)
        Next

        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase13
            Exit Sub
        Else
        End If
    End Sub

    ''' <summary>
    ''' Logs in to the default feature and returns the handle, or Nothing when the login does not
    ''' succeed.
    ''' </summary>
    Protected Function LoginDefaultDemo() As Hasp
        Dim llavehasp As New Hasp(HaspFeature.[Default])
        Dim status As HaspStatus = llavehasp.Login(vendorCode, scope)
        If Not llavehasp.IsLoggedIn() Then
            Return Nothing
        End If
        Return llavehasp
    End Function
    ''' <summary>
    ''' Keeps only the 28-character date record from the start of block 1.
    ''' </summary>
    Private Sub recuperar()
        Dim texti As String
        texti = matlineasleer(1)
        cadenatextoleida = Mid(texti, 1, 28)
    End Sub
    Private Sub actualizar_fecha()
        dia = System.DateTime.Now.Day
        mes = System.DateTime.Now.Month
        año = System.DateTime.Now.Year

        hora = System.DateTime.Now.Hour
        minutos = System.DateTime.Now.Minute
        segundos = System.DateTime.Now.Second
        ' Same scale as numfechauso in leer, including hour and minute, so the two compare
        ' directly.
        numfechaactual = año * 12 * 31 * 24 * 60 + mes * 31 * 24 * 60 + dia * 24 * 60 + hora * 60 + minutos

    End Sub
    ''' <summary>
    ''' Sets bueno only when now lies between the last use and the end; later checks overwrite the
    ''' message of earlier ones, and an end of 0 never counts as expired.
    ''' </summary>
    Private Sub comparar()
        bueno = False

        If numfechaactual < numfechainicio Then
            lineamensajes.Text = frase14
        End If

        If numfechaactual < numfechauso Then
            lineamensajes.Text = frase14
        End If

        If numfechaactual > numfechafinal And numfechafinal <> 0 Then
            lineamensajes.Text = frase15
        End If

        If numfechaactual >= numfechauso And numfechaactual <= numfechafinal Then
            lineamensajes.Text = frase16
            bueno = True
        End If
        ' Lets the label repaint before control returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The Mid statement overwrites characters of matlineas(1) in place without changing its
    ''' length, so the rest of the block stays as read.
    ''' </summary>
    Private Sub introducir(ByVal palabra1 As String)
        Mid(matlineas(1), 1, 28) = Mid(palabra1, 1, 28)
    End Sub

    ''' <summary>
    ''' Encodes a string whose last character must be a digit; CInt raises an error otherwise.
    ''' </summary>
    Private Sub deform(ByVal textocompleto As String, ByRef frase As String)
        Dim i, fin, aseg, d As Integer
        Dim tex As String

        fin = CInt(Mid(textocompleto, Len(textocompleto), 1))
        aseg = CInt(Mid(Str(3 * fin), Len(Str(3 * fin)), 1))

        ' This table sets aseg for every digit 0-9, replacing the value computed above.
        If fin = 0 Then aseg = 2
        If fin = 1 Then aseg = 4
        If fin = 2 Then aseg = 8
        If fin = 3 Then aseg = 3
        If fin = 4 Then aseg = 1
        If fin = 5 Then aseg = 0
        If fin = 6 Then aseg = 9
        If fin = 7 Then aseg = 5
        If fin = 8 Then aseg = 6
        If fin = 9 Then aseg = 7

        frase = ""
        ' Each character except the last gets a fixed offset by position plus aseg: 1:+24, 2 and 6
        ' unchanged, 3:+52, 4-5:+51, 7-9:+21, 10-15:+57, 16 on:+17. With fin=3, aseg is 3 and "5"
        ' (53) at position 1 becomes 80, "P".
        For i = 1 To Len(textocompleto) - 1
            tex = Mid(textocompleto, i, 1)
            d = Asc(tex)

            If i = 1 Then d = d + 24 + aseg
            If i = 2 Then d = d
            If i = 3 Then d = d + 52 + aseg
            If i >= 4 And i < 6 Then d = d + 51 + aseg
            If i = 6 Then d = d
            If i > 6 And i < 10 Then d = d + 21 + aseg
            If i >= 10 And i < 16 Then d = d + 57 + aseg
            If i >= 16 Then d = d + 17 + aseg
            If d < 35 Then
                Stop
                d = 35 + i + aseg
            End If
            tex = Chr(d)
            frase = frase & tex
        Next i

        ' The key digit stays unencoded at the end so forma can recover aseg.
        frase = frase & Trim(Str(fin))

    End Sub
    ''' <summary>
    ''' Inverse of deform: the same position offsets and aseg are subtracted, and the trailing key
    ''' digit is dropped, so the output is one character shorter; an empty input leaves frase
    ''' unchanged.
    ''' </summary>
    Private Sub forma(ByVal textocompleto As String, ByRef frase As String)
        Dim i, fin, aseg, d As Integer
        Dim tex As String

        If textocompleto = "" Then
            Exit Sub
        End If

        fin = CInt(Mid(textocompleto, Len(textocompleto), 1))
        aseg = CInt(Mid(Str(3 * fin), Len(Str(3 * fin)), 1))

        If fin = 0 Then aseg = 2
        If fin = 1 Then aseg = 4
        If fin = 2 Then aseg = 8
        If fin = 3 Then aseg = 3
        If fin = 4 Then aseg = 1
        If fin = 5 Then aseg = 0
        If fin = 6 Then aseg = 9
        If fin = 7 Then aseg = 5
        If fin = 8 Then aseg = 6
        If fin = 9 Then aseg = 7

        frase = ""
        For i = 1 To Len(textocompleto) - 1
            tex = Mid(textocompleto, i, 1)
            d = Asc(tex)

            ' Example: "P" (80) at position 1 with fin=3 gives 80-24-3 = 53, "5" again.
            If i = 1 Then d = d - 24 - aseg
            If i = 2 Then d = d
            If i = 3 Then d = d - 52 - aseg
            If i >= 4 And i < 6 Then d = d - 51 - aseg
            If i = 6 Then d = d
            If i > 6 And i < 10 Then d = d - 21 - aseg
            If i >= 10 And i < 16 Then d = d - 57 - aseg
            If i >= 16 Then d = d - 17 - aseg

            If d < 35 Then
                Stop
                d = 35 - i - aseg
            End If

            tex = Chr(d)
            frase = frase & tex
        Next i

        frase = frase

    End Sub
    ''' <summary>
    ''' Extracts the dongle ID from the text GetInfo returns; on failure it shows frase17, clears
    ''' llaveok and leaves respuestaID unchanged.
    ''' </summary>
    Private Sub recupera_IdHasp_llave(ByRef respuestaID As String)
        Dim feature As HaspFeature = HaspFeature.[Default]
        Dim hardwareKey As String = Nothing
        Dim fileSize As Integer = 0
        Dim offset As Integer = 0
        Dim contenidofichero As Byte()
        ReDim contenidofichero(49)
        Dim quearray As New Random()
        Dim cadena As String
        Dim i As Integer

        Dim status As HaspStatus = Hasp.GetInfo(scope, formatLL, vendorCode, hardwareKey)

        If HaspStatus.StatusOk <> status Then
            lineamensajes.Text = frase17
            llaveok = False
            Exit Sub
        End If

        llaveok = True

        cadena = ""

        Dim hardwareInfo As String = hardwareKey
        i = InStr(1, hardwareInfo, "hasp id=", CompareMethod.Text)
        ' Adding 9 skips the eight characters of "hasp id=" plus the opening quote, so the loop
        ' collects characters up to the closing double quote.
        i = i + 9

        Do While Mid(hardwareInfo, i, 1) <> Chr(34)
            cadena = cadena & Mid(hardwareInfo, i, 1)
            i = i + 1
        Loop

        Do While Mid(hardwareInfo, i, 1) <> ">"
            i = i + 1
        Loop

        respuestaID = cadena

    End Sub
    ''' <summary>
    ''' Once a box reaches seven characters it is cut to seven and focus jumps to the next box, and
    ''' from the fourth to aplicar.
    ''' </summary>
    Private Sub TextClv1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextClv1.TextChanged
        If Trim(TextClv1.Text) = "" Then Exit Sub
        If Len(TextClv1.Text) < 7 Then Exit Sub
        TextClv1.Text = Mid(TextClv1.Text, 1, 7)
        TextClv2.Focus()
    End Sub
    Private Sub TextClv2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextClv2.TextChanged
        If Trim(TextClv2.Text) = "" Then Exit Sub
        If Len(TextClv2.Text) < 7 Then Exit Sub
        TextClv2.Text = Mid(TextClv2.Text, 1, 7)
        TextClv3.Focus()
    End Sub
    Private Sub TextClv3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextClv3.TextChanged
        If Trim(TextClv3.Text) = "" Then Exit Sub
        If Len(TextClv3.Text) < 7 Then Exit Sub
        TextClv3.Text = Mid(TextClv3.Text, 1, 7)
        TextClv4.Focus()
    End Sub
    Private Sub TextClv4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextClv4.TextChanged
        If Trim(TextClv4.Text) = "" Then Exit Sub
        If Len(TextClv4.Text) < 7 Then Exit Sub
        TextClv4.Text = Mid(TextClv4.Text, 1, 7)
        aplicar.Focus()
    End Sub

    ''' <summary>
    ''' Sets enaframe1 when all four ID boxes hold seven characters; it never clears it.
    ''' </summary>
    Private Sub textid1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
        End If

    End Sub

    Private Sub textid2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
        End If

    End Sub

    Private Sub textid3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
        End If

    End Sub

    Private Sub textid4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Len(Textid1.Text) = 7 And Len(Textid2.Text) = 7 And Len(Textid3.Text) = 7 And Len(Textid4.Text) = 7 Then
            enaframe1 = True
        End If

    End Sub
    ''' <summary>
    ''' Leaving restores the theme image and white text; moving over shows boto_2 with dark red
    ''' text.
    ''' </summary>
    Private Sub generarID_MouseLeave(sender As Object, e As System.EventArgs) Handles generarID.MouseLeave
        generarID.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        generarID.ForeColor = Color.White
    End Sub

    Private Sub generarID_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles generarID.MouseMove
        generarID.BackgroundImage = My.Resources.boto_2
        generarID.ForeColor = Color.DarkRed
    End Sub
    Private Sub aplicar_MouseLeave(sender As Object, e As System.EventArgs) Handles aplicar.MouseLeave
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aplicar.ForeColor = Color.White
    End Sub

    Private Sub aplicar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles aplicar.MouseMove
        aplicar.BackgroundImage = My.Resources.boto_2
        aplicar.ForeColor = Color.DarkRed
    End Sub
    Private Sub salir_MouseLeave(sender As Object, e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' generar and the folder icon change on hover only after a complete ID has enabled the frame.
    ''' </summary>
    Private Sub generar_MouseLeave(sender As Object, e As System.EventArgs) Handles generar.MouseLeave
        If enaframe1 = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If

    End Sub

    Private Sub generar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        If enaframe1 = True Then
            generar.BackgroundImage = My.Resources.boto_2
            generar.ForeColor = Color.DarkRed
        End If

    End Sub

    Private Sub eligefichID_MouseLeave(sender As Object, e As System.EventArgs) Handles eligefichID.MouseLeave
        If enaframe1 = True Then
            eligefichID.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If

    End Sub

    Private Sub eligefichID_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligefichID.MouseMove
        If enaframe1 = True Then
            eligefichID.BackgroundImage = My.Resources.carpeta_2
        End If

    End Sub


End Class
