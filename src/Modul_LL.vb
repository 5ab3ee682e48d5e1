' Checks a time-limited licence held in a file on a HASP key and, when it is valid, writes the
' current date and time back onto the key as the last use. ana_compro_LL drives the flow: it takes
' the current minute count, leer logs in and splits the decrypted key text into module fields,
' comparar judges those fields, and only on success grabar rewrites the stamp. State passes
' between these calls through module-level fields, so leer must run before comparar and grabar,
' and grabar reuses the first 16 characters that leer read. Dates are compared as minute counts
' that assume 12 months of 31 days.
Option Strict Off
Option Explicit On

Imports Aladdin.HASP
Imports System.Text


Module Modul_LL
    ''' <summary>
    ''' Only indexes 1 and 2 are used, each mapping to a 50-byte block of the key file;
    ''' matlineasleer holds what was read and decrypted, matlineas what will be written.
    ''' </summary>
    Dim matlineas(50) As String
    Dim matlineasleer(50) As String

    ''' <summary>
    ''' The numfecha values are minute counts built as year*12*31*24*60 + month*31*24*60 +
    ''' day*24*60, plus hour*60 + minute where those are known. They are only compared with one
    ''' another, so the fixed 31-day month keeps their order even though it does not give real
    ''' elapsed time.
    ''' </summary>
    Dim hora, minutos, segundos, dia, mes, año, numfechaactual, numfechainicio, numfechafinal, numfechauso As Integer
    Dim nom, diastr, messtr, añostr, horastr, minutosstr, segundosstr, fechastr, diafin, mesfin, añofin As String
    Dim cadenatextocompleta, cadenatextoleida, IdHasp As String
    Dim bueno As Boolean
    Dim diaini, mesini, añoini, diauso, mesuso, añouso, horauso, minutosuso As String

    ''' <summary>
    ''' The result is in buenoLL. mensajeLL holds comparar's message unless grabar reports a write
    ''' error. ND receives the 13-character field from the key, and FD the end date as "dd-mm-yyyy".
    ''' </summary>
    Public Sub ana_compro_LL(ByRef buenoLL As Boolean, ByRef respuestaLL As String, ByRef mensajeLL As String, ByRef ND As String, ByRef FD As String)
        Dim r1, r2 As String
        r1 = ""
        r2 = ""
        ' For any other idioma value the labels stay empty.
        If idioma = "español" Then
            r1 = " Fecha inicio: "
            r2 = "    fecha finalización: "
        End If
        If idioma = "ingles" Then
            r1 = " Initial date: "
            r2 = "    finish date: "
        End If

        actualizar_fecha_hoy(numfechaactual, dia, mes, año, hora, minutos, segundos)
        diaini = ""
        mesini = ""
        añoini = ""
        diafin = ""
        mesfin = ""
        añofin = ""
        diauso = ""
        mesuso = ""
        añouso = ""
        horauso = ""
        minutosuso = ""

        ' When the key cannot be read, the date parts come back as empty strings and the numeric
        ' dates stay 0.
        Call leer(diaini, mesini, añoini, diafin, mesfin, añofin, diauso, mesuso, añouso, horauso, minutosuso, mensajeLL, ND)

        ' comparar reads the module fields set by leer and by the call above, and its result comes
        ' back through the module-level bueno.
        Call comparar(bueno, mensajeLL)
        If bueno = True Then
            Call grabar(mensajeLL)
            buenoLL = True
        Else
            buenoLL = False
        End If

        ' Built from the raw strings, so a failed read gives just the labels and dashes.
        respuestaLL = r1 & diaini & "-" & mesini & "-" & añoini & r2 & diafin & "-" & mesfin & "-" & añofin
        FD = diafin & "-" & mesfin & "-" & añofin

    End Sub

    Public Sub comparar(ByRef buebo As Boolean, ByRef mensaje As String)

        Dim r1, r2, r3, r4 As String
        r1 = ""
        r2 = ""
        r3 = ""
        r4 = ""

        ' The checks run in order, and each later match overwrites the message. For example, after
        ' a failed read numfechauso and numfechafinal are both 0, so r2 is chosen, and the last
        ' test fails because numfechaactual is not <= 0.
        bueno = False
        mensaje = ""
        If idioma = "español" Then
            r1 = " Tiene la fecha atrasada. No Funciona Eje de Regresión."
            r2 = "Error al acceder a la llave."
            r3 = " Ha caducado su licencia. No Funciona Eje de Regresión."
            r4 = " La opción de Eje de Regresión ha sido activada."
        End If
        If idioma = "ingles" Then
            r1 = "Date is overdue. Does Not Work"
            r2 = "Error when accessing key."
            r3 = "Your licence has expired. Does Not Work."
            r4 = " The option Regression Axis activate."
        End If


        ' Rejects a current time earlier than the start date or earlier than the last use recorded
        ' on the key.
        If numfechaactual < numfechainicio Or numfechaactual < numfechauso Then
            mensaje = r1
            tipomenu = 4
        End If
        If numfechauso = 0 Then
            mensaje = r2
            tipomenu = 4
        End If
        ' The <> 0 test keeps an unread key from also being reported as expired.
        If numfechaactual > numfechafinal And numfechafinal <> 0 Then
            mensaje = r3
            tipomenu = 4
        End If
        ' Both ends are inclusive, and numfechafinal already contains an extra 1440 minutes, so
        ' the whole end day counts as valid.
        If numfechaactual >= numfechauso And numfechaactual <= numfechafinal Then
            mensaje = r4
            tipomenu = 4
            bueno = True
        End If


        ' Lets the UI process pending messages before returning.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Logs in to the default feature using the module-level vendorCode and scope, and returns
    ''' Nothing when no session could be opened.
    ''' </summary>
    Public Function LoginDefault() As Aladdin.HASP.Hasp

        Dim llave As New Aladdin.HASP.Hasp(HaspFeature.Default)
        Dim estado As HaspStatus = llave.Login(vendorCode, scope)

        If Not llave.IsLoggedIn() Then
            Return Nothing
        Else
            Return llave
        End If

    End Function


    Public Sub leer(ByRef diaini As String, ByRef mesini As String, ByRef añoini As String, ByRef diafin As String, ByRef mesfin As String, ByRef añofin As String, ByRef diauso As String, ByRef mesuso As String, ByRef añouso As String, ByRef horauso As String, ByRef minutosuso As String, ByRef mensaje As String, ByRef ND As String)

        Dim s1 As String
        Dim llave As Aladdin.HASP.Hasp = LoginDefault()

        s1 = ""
        If idioma = "español" Then s1 = "Lectura - Error, no se ha podido leer la llave."
        If idioma = "ingles" Then s1 = "Reading – Error, key has not been read."

        mensaje = ""
        cadenatextoleida = ""
        numfechainicio = 0
        numfechafinal = 0
        numfechauso = 0

        ' Fills cadenatextoleida through recuperar, or leaves it empty if a status check fails.
        mi_codigo_lectura(llave, CType(&HFFF4, HaspFileId), mensaje)

        ' Key text layout, by 1-based position: 1-8 start ddmmyyyy, 9-16 end ddmmyyyy, 17-24
        ' last-use ddmmyyyy, 25-28 last-use hhmm, 29-41 ND.
        diaini = Mid$(cadenatextoleida, 1, 2)
        mesini = Mid$(cadenatextoleida, 3, 2)
        añoini = Mid$(cadenatextoleida, 5, 4)
        diafin = Mid$(cadenatextoleida, 9, 2)
        mesfin = Mid$(cadenatextoleida, 11, 2)
        añofin = Mid$(cadenatextoleida, 13, 4)
        diauso = Mid$(cadenatextoleida, 17, 2)
        mesuso = Mid$(cadenatextoleida, 19, 2)
        añouso = Mid$(cadenatextoleida, 21, 4)
        horauso = Mid$(cadenatextoleida, 25, 2)
        minutosuso = Mid$(cadenatextoleida, 27, 2)
        ND = Mid$(cadenatextoleida, 29, 13)

        ' An empty read leaves all three counts at 0, which comparar reports as a key access
        ' error.
        If cadenatextoleida = "" Then
            mensaje = s1
        Else
            ' The counts fit in an Integer. For year 2000 the year term alone is 2000*535680 =
            ' 1,071,360,000, below the limit of about 2.147e9.
            numfechainicio = CInt((CDbl(añoini) * 12 * 31 * 24 * 60) + (CDbl(mesini) * 31 * 24 * 60) + (CDbl(diaini) * 24 * 60))
            ' Adding 1440 moves the limit to the first minute of the following day, so every
            ' minute of the end day passes the <= test.
            numfechafinal = CInt((CDbl(añofin) * 12 * 31 * 24 * 60) + (CDbl(mesfin) * 31 * 24 * 60) + (CDbl(diafin) * 24 * 60) + 1440)
            numfechauso = CInt((CDbl(añouso) * 12 * 31 * 24 * 60) + (CDbl(mesuso) * 31 * 24 * 60) + (CDbl(diauso) * 24 * 60) + (CDbl(horauso) * 60) + CDbl(minutosuso))
        End If

    End Sub


    Private Sub grabar(ByRef mensaje As String)

        Dim codigo As String
        Dim llave As Aladdin.HASP.Hasp = LoginDefault()

        ' Refreshes the clock so the stamp records the moment of writing.
        actualizar_fecha_hoy(numfechaactual, dia, mes, año, hora, minutos, segundos)

        Dim diaS As String = Trim(Str(dia))
        Dim añoS As String = Trim(Str(año))
        Dim mesS As String = Trim(Str(mes))
        Dim horaS As String = Trim(Str(hora))
        Dim minutosS As String = Trim(Str(minutos))

        ' Day, month, hour and minute are zero-padded to two digits, and the year already has
        ' four. That makes 12 characters, which with the 16 kept gives the 28 that introducir
        ' overlays.
        If Len(diaS) < 2 Then diaS = "0" & diaS
        If Len(mesS) < 2 Then mesS = "0" & mesS
        If Len(horaS) < 2 Then horaS = "0" & horaS
        If Len(minutosS) < 2 Then minutosS = "0" & minutosS

        ' Keeps the start and end dates exactly as read; only the last-use part is replaced.
        codigo = Mid$(cadenatextoleida, 1, 16)
        cadenatextocompleta = codigo & diaS & mesS & añoS & horaS & minutosS

        mi_codigo_grabacion(llave, CType(&HFFF4, HaspFileId), mensaje)

    End Sub


    '---------------------------------------------------------------


    Private Sub mi_codigo_lectura(ByVal llave As Hasp, ByVal fileId As HaspFileId, ByRef mensaje As String)

        Dim feature As HaspFeature = HaspFeature.Default
        Dim rawData As String = Nothing
        Dim sizeHasp As Integer = 0
        Dim x As Integer = 0
        Dim buffer() As Byte
        Dim hfile As HaspFile
        Dim linea As Integer
        Dim respuesta As HaspStatus
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        ReDim buffer(49)

        s1 = ""
        s2 = ""
        s3 = ""

        If idioma = "español" Then
            s1 = "Lectura - Error ("
            s2 = ") al acceder a la llave."
            s3 = "Lectura - Error, no se ha podido leer la llave."
        End If
        If idioma = "ingles" Then
            s1 = "Reading – Error ("
            s2 = ") when accessing key."
            s3 = "Reading – Error, key has not been read."
        End If

        ' Each of the three status checks has its own numbered message (1 to 3) and stops before
        ' any data is read.
        respuesta = Aladdin.HASP.Hasp.GetInfo(scope, formatLL, vendorCode, rawData)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "1" & s2
            Exit Sub
        End If
        respuesta = llave.GetSessionInfo(Aladdin.HASP.Hasp.SessionInfo, rawData)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "2" & s2
            Exit Sub
        End If
        respuesta = llave.GetFile(CType(&HFFF4, HaspFileId)).FileSize(sizeHasp)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "3" & s2
            Exit Sub
        End If
        hfile = llave.GetFile(CType(&HFFF4, HaspFileId))
        If (Not hfile.IsLoggedIn()) Then
        End If
        ' Reads two 50-byte blocks at offsets 0 and 50, decrypts each in place, and decodes it
        ' with code page 1252.
        For linea = 1 To 2
            hfile.FilePos = x + (linea - 1) * 50
            respuesta = hfile.Read(buffer, 0, buffer.Length)
            respuesta = llave.Decrypt(buffer)
            matlineasleer(linea) = Encoding.GetEncoding(1252).GetString(buffer)
        Next linea
        Call recuperar()

        ' Only the status of the last Decrypt call reaches this check.
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s3
        End If


    End Sub

    Private Sub mi_codigo_grabacion(ByVal llave As Hasp, ByVal fileId As HaspFileId, ByRef mensaje As String)

        Dim feature As HaspFeature = HaspFeature.Default
        Dim r As New Random
        Dim rawData As String = Nothing
        Dim sizeHasp As Integer = 0
        Dim x As Integer = 0
        Dim hfile As HaspFile
        Dim buffer() As Byte
        Dim linea As Integer
        Dim respuesta As HaspStatus
        Dim palabra As String
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim s4 As String

        s1 = ""
        s2 = ""
        s3 = ""
        s4 = ""

        ReDim buffer(49)

        If idioma = "español" Then
            s1 = "Grabación - Error ("
            s2 = ") al acceder a la llave."
            s3 = "Grabación - Error, no se puede hacer Login."
            s4 = "Grabación - Error, no se ha podido leer la llave."
        End If
        If idioma = "ingles" Then
            s1 = "Recording – Error ("
            s2 = ") when accessing key."
            s3 = "Recording – Error, Login can’t be done."
            s4 = "Recording - Error, it has not been recorded in key."
        End If

        For linea = 1 To 2
            matlineas(linea) = matlineasleer(linea)
        Next linea
        Call introducir(cadenatextocompleta)

        respuesta = Aladdin.HASP.Hasp.GetInfo(scope, formatLL, vendorCode, rawData)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "1" & s2
            Exit Sub
        End If
        respuesta = llave.GetSessionInfo(Aladdin.HASP.Hasp.SessionInfo, rawData)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "2" & s2
            Exit Sub
        End If
        respuesta = llave.GetFile(CType(&HFFF4, HaspFileId)).FileSize(sizeHasp)
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s1 & "3" & s2
            Exit Sub
        End If
        hfile = llave.GetFile(CType(&HFFF4, HaspFileId))
        If (Not hfile.IsLoggedIn()) Then
            mensaje = s3
            Exit Sub
        End If
        hfile.FilePos = x
        For linea = 1 To 2
            hfile.FilePos = x + (linea - 1) * 50
            palabra = matlineas(linea)
            ' The buffer is replaced by the ASCII bytes of the line, so its length follows the
            ' string length rather than the 50 bytes declared.
            buffer = Encoding.ASCII.GetBytes(palabra)
            respuesta = llave.Encrypt(buffer)
            respuesta = hfile.Write(buffer, 0, buffer.Length)
        Next linea
        ' Only the status of the final Write is checked.
        If (HaspStatus.StatusOk <> respuesta) Then
            mensaje = s4
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------------------------

    Private Sub recuperar()
        ' Takes the first 41 characters, exactly the span that leer splits into fields.
        Dim cadenatexto, palabra As String

        cadenatexto = matlineasleer(1)
        palabra = Mid$(cadenatexto, 1, 41)
        cadenatextoleida = palabra
    End Sub


    Private Sub introducir(ByVal palabra1 As String)

        Mid$(matlineas(1), 1, 28) = Mid$(palabra1, 1, 28)

    End Sub

    ''' <summary>
    ''' Gives the current time as a minute count with the same formula leer uses for the last use,
    ''' so the two can be compared directly.
    ''' </summary>
    Public Sub actualizar_fecha_hoy(ByRef numfechaactual As Integer, ByRef dia As Integer, ByRef mes As Integer, ByRef año As Integer, ByRef hora As Integer, ByRef minutos As Integer, ByRef segundos As Integer)

        dia = DateTime.Now.Day
        mes = DateTime.Now.Month
        año = DateTime.Now.Year
        hora = DateTime.Now.Hour
        minutos = DateTime.Now.Minute
        segundos = DateTime.Now.Second

        numfechaactual = (año * 12 * 31 * 24 * 60) + (mes * 31 * 24 * 60) + (dia * 24 * 60) + (hora * 60) + minutos

    End Sub


    ''' <summary>
    ''' Updates a single field in record 50 of dataconvert.cfg, opened as a random-access file whose
    ''' record length equals the size of regisconfig.
    ''' </summary>
    Public Sub guardar_tipo(ByVal tipo As Integer)

        Dim registroconfig As regisconfig
        Dim longitudregconfig As Integer
        Dim nfich As Integer

        registroconfig = New regisconfig
        longitudregconfig = Len(registroconfig)
        nfich = FreeFile()   'para sacar un identificador para abrir el fichero
        FileOpen(nfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitudregconfig)
        ' Reading the record first keeps its other fields when it is written back.
        FileGet(nfich, registroconfig, 50)
        registroconfig.ci1 = tipo
        'GRABAR
        FilePut(nfich, registroconfig, 50)
        FileClose(nfich)

    End Sub


End Module
