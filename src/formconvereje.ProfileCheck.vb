' Checks the elevation-profile table and rewrites it in fixed-width columns. The input is a text
' file of records, one per line, with station, elevation, a vertical value, length, entry and exit
' slope, and start and end station of the stretch. comprobacion_alzado parses the table into a
' random-access file of regismedioalza records. It then runs five passes over each pair of
' adjacent records; each pass can stop the run through the formerrores_alza dialog, and the last
' pass can rewrite slopes in place. If enough rows remain, it overwrites the text file with a
' header line and one padded line per record. It shares state with the dialog through form-level
' fields: the val* values, vcadena1 (message), vcadena2 (code), ssrespuesta (reply) and finalizar
' (abort flag).
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    'Rutinas de comprobación:

    Private Sub comprobacion_alzado()
        ' Record buffer for intermedio.maz. Every FileGet and FilePut below goes through this
        ' single instance, so the most recent read is what any following write sends back.
        Dim registromedio As New regismedioalza
        ' Record number for the next write, and afterwards the number of the last data record. It
        ' starts at 3 and is incremented before each write, so the first data line lands in record
        ' 4.
        Dim progre As Integer
        ' Tokens from the current line, indexed from 1. The array is never cleared between lines,
        ' so a line with fewer fields leaves the later slots holding the previous line's values.
        Dim trozos(20) As String
        Dim cadena1 As String
        Dim respuesta1, respuesta2 As Double
        Dim pknum, pkcierre, cota, cotacierre As Double
        Dim fin, numfich As Integer
        Dim pk2 As Integer
        Dim discrepancia1, dato, resbas, respk1, respk2, diferencia As Double
        Dim pk, cotanum, cotavpk, difale, porcenta, porcent, cotadelta, pendinentra, pendisal, pendi As Double
        Dim d, dd, ddd, d2, d3, d4, pk22, pkini, pkfin, pk44 As Double
        Dim pkini2, kv, kvpk, pkfin2, pk42, cota2 As Double
        Dim resbas1, kv2, cadena5 As String
        Dim alturap As Double
        Dim vueltas, pendientre, longi As Double
        Dim ppk, dif1, dif2, dif0, pkini1, pkfin1, cot, cota1, kvdos, kvmedia, pk3, kvpk1 As Double
        Dim pendisal2, cotares, pendientre1, pendisal1 As Double
        Dim longi1, code, d0 As Double
        ' From here on, any runtime error (file access, parsing, or a FileGet past the last
        ' record) continues at the next statement instead of leaving the sub.
        On Error Resume Next
        ' Configuration record. Its byte length is used as the record length when opening
        ' dataconvert.cfg in Random mode.
        Dim registro2 As New regisconfig
        Dim ancho As Integer
        Dim numfich2 As Integer
        '
        ancho = Len(registro2)
        numfich2 = FreeFile()
        ' Random-mode access needs the exact record length. A different length would misalign
        ' every record read from the file.
        FileOpen(numfich2, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, ancho)
        ' Record 36 of the configuration holds the two tolerances used by the checks: cd1 for
        ' station gaps and cd2 for elevation differences.
        FileGet(numfich2, registro2, 36)
        'pasar a bucle pendiente
        diferencia = registro2.cd1
        ' vueltas is the elevation tolerance for the fourth and fifth passes. diferencia, read
        ' just above, is the station tolerance for the second and third passes.
        vueltas = registro2.cd2
        '
        FileClose(numfich2)

        'Situacion Alzado
        If Checkalzado.Checked = True Or alzadocheck = True Then
            'apertura Alzado Dato Corregido
            numfichasc = FreeFile()
            ' Text input holding the profile, one record per line, with a header line that the
            ' loop skips.
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            'apertura Alzado Medio
            ancho = Len(registromedio)
            numfichmedio = FreeFile()
            ' Random-mode work file holding one regismedioalza per record number. The checks read
            ' it in pairs, cerror1 and cerror1 + 1, and the recalculation writes back into it.
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, ancho)
            ' Record 1 is written with apk = 9 before any data. Records 2 and 3 are not written
            ' here, and data starts at record 4.
            registromedio.apk = 9
            FilePut(numfichmedio, registromedio, 1)
            'grabar valore en fichero Alzado Medio
            progre = 3
            fin = 0
            ' An empty input file sets finalizar so the caller stops, then closes both files and
            ' leaves before any check runs.
            If EOF(numfichasc) = True Then
                mensaje(frase111, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichmedio)
                Exit Sub
            End If
' Jump target for the GoTo at the bottom of the loop, which just re-enters the Do Until test.
siguiente:
            '
            Do Until EOF(numfichasc) = True
                cadena1 = LineInput(numfichasc)
                fin = fin + 1
                If fin = 1 Then
                Else
                    'desglosar
                    Dim ultimoles As Integer
                    Dim veces, conta As Integer
                    Dim cadena, aaa As String
                    Dim bbb, compara As Integer
                    Dim numcadena As Integer
                    Dim trozo As String
                    'separador decimales
                    numcadena = Len(cadena1)
                    ' Character scanner. conta is the position in the line, veces is the current
                    ' token number, and cadena collects the characters of that token.
                    conta = 1
                    veces = 0
                    cadena = ""
' Skips separators until a character that starts a token is found. If the line runs out first,
' parsing moves to sigo.
ubicarseco:         aaa = Mid(cadena1, conta, 1)
                    compara = Asc(aaa)
                    'si no es espacio (32) no se hace nada
                    If aaa = " " Or aaa = "," Or compara < 33 Then
                        conta = conta + 1
                        If conta > numcadena Then
                            GoTo sigo
                        End If
                        GoTo ubicarseco
                    End If
                    ' A new token begins here, and veces advances to its slot in trozos.
                    veces = veces + 1
repite:             aaa = Mid(cadena1, conta, 1)
                    compara = Asc(aaa)
                    ' A separator ends the current token. cadena is reset and control goes back to
                    ' skipping separators, so runs of separators never produce empty tokens.
                    If aaa = " " Or aaa = "," Or compara < 33 Then
                        cadena = ""
                        GoTo ubicarseco
                    End If
                    cadena = cadena & aaa
                    ' The slot is overwritten with the growing string at each character, so it
                    ' always holds the token read so far.
                    trozos(veces) = cadena
sigue:              conta = conta + 1
                    If conta > numcadena Then
                        GoTo sigo
                    End If
                    GoTo repite
sigo:
                    'Tenemos PK.
                    pk = 0
                    respuesta1 = 0
                    respuesta2 = 0
                    resbas = 0
                    pknum = 0
                    cotacierre = 0
                    ' Each of the first ten tokens is passed through rutpunto before Val. Val only
                    ' accepts a period as the decimal mark.
                    For i = 1 To 10
                        Call rutpunto(trozos(i))
                    Next i
                    'archivo Medio como tenemos registromedio modificamos lo allí descrito
                    'Traemos la información como un array de estructuras
                    pk = Val(trozos(1))
                    cota = Val(trozos(2))
                    alturap = Val(trozos(3))
                    longi = Val(trozos(4))
                    pendientre = Val(trozos(5))
                    pendisal = Val(trozos(6))
                    pkini = Val(trozos(7))
                    pkfin = Val(trozos(8))
                    resbas1 = trozos(9)
                    kv2 = trozos(10)
                    cadena5 = trozos(11)
                    ' Incremented before the write, so the Nth data line goes to record N + 3.
                    progre = progre + 1
                    'grabación registro
                    registromedio.apk = pk
                    registromedio.acota = cota
                    registromedio.akv = alturap
                    registromedio.alongi = longi
                    registromedio.apenentra = pendientre
                    registromedio.apensale = pendisal
                    registromedio.apkinitram = pkini
                    registromedio.apkfintram = pkfin
                    ' Only the eight numeric fields are written. Every other field of the buffer
                    ' keeps whatever it last held.
                    FilePut(numfichmedio, registromedio, progre)
                End If
                If EOF(numfichasc) = False Then
                    GoTo siguiente
                End If
            Loop
            ' The text input is closed here because the same file name is reopened for output at
            ' the end.
            FileClose(numfichasc)
            'Progreso de la barra.
            If progre > 1 Then
                progreso1.Minimum = 0
                progreso1.Maximum = progre - 1
                progreso1.Value = 0
            End If
            'Pasamos a  analizar la situacion de los puntos en lectura que ya resulta muy sencilla
            Dim cerror1, ccerrado As Integer
            ' Each pass stops at progre - 1 so that cerror1 + 1 is at most the last record,
            ' progre. Every pass re-reads both records from the file, because the fifth pass can
            ' change them.
            For cerror1 = 4 To (progre - 1)
                progreso1.Value = cerror1
                'buscamos el valor
                FileGet(numfichmedio, registromedio, cerror1)
                pk = registromedio.apk
                cota = registromedio.acota
                alturap = registromedio.akv
                longi = registromedio.alongi
                pendientre = registromedio.apenentra
                pendisal = registromedio.apensale
                pkini = registromedio.apkinitram
                pkfin = registromedio.apkfintram
                'buscamos el valor siguiente
                FileGet(numfichmedio, registromedio, cerror1 + 1)
                pk3 = registromedio.apk
                cota2 = registromedio.acota
                longi1 = registromedio.alongi
                pendientre1 = registromedio.apenentra
                pendisal1 = registromedio.apensale
                pkini1 = registromedio.apkinitram
                pkfin1 = registromedio.apkfintram
                ' Passed to the dialog as valkv2 in place of the next record's own vertical value.
                ' With Doubles, equal entry and exit slopes give infinity or NaN here rather than
                ' an error.
                cotavpk = longi1 / (pendisal1 - pendientre1) * 100
                'primera comprobación que el PK es siguiente
                If pk = pk3 Or pk > pk3 Then
                    'rellenamos las variables y  llamamos a un dialogo.
                    valpk1 = pk
                    valcota1 = cota
                    valkv1 = alturap
                    vallongi1 = longi
                    valpendientra1 = pendientre
                    valpendisal1 = pendisal
                    valpkinitram1 = pkini
                    valpkfintram1 = pkfin
                    valpk2 = pk3
                    valcota2 = cota2
                    valkv2 = cotavpk
                    vallongi2 = longi1
                    valpendientra2 = pendientre1
                    valpendisal2 = pendisal1
                    valpkinitram2 = pkini1
                    valpkfintram2 = pkfin1
                    ' An equal station and a decreasing station get different messages but share
                    ' code "2".
                    If pk = pk3 Then
                        vcadena1 = frase112
                        vcadena2 = "2"
                    End If
                    If pk > pk3 Then
                        vcadena1 = frase113
                        vcadena2 = "2"
                    End If
                    ' Modal dialog. On return, ssrespuesta holds the user's choice, and only
                    ' "cancelar" stops this pass; any other reply moves on to the next pair.
                    formerrores_alza.ShowDialog()
                    ' Cancelling sets finalizar and closes the work file. The text input is
                    ' already closed at this point.
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        FileClose(numfichmedio)
                        Exit Sub
                    End If
                End If
            Next cerror1
            'Progreso de la barra.
            If progre > 1 Then
                progreso1.Minimum = 0
                progreso1.Maximum = progre - 1
                progreso1.Value = 0
            End If
            ' Second pass, over the same pairs. It flags a stretch whose end station goes past the
            ' next stretch's start station by more than diferencia, or falls before its own start
            ' station.
            For cerror1 = 4 To (progre - 1)
                progreso1.Value = cerror1
                'buscamos el valor
                FileGet(numfichmedio, registromedio, cerror1)
                pk = registromedio.apk
                cota = registromedio.acota
                alturap = registromedio.akv
                longi = registromedio.alongi
                pendientre = registromedio.apenentra
                pendisal = registromedio.apensale
                pkini = registromedio.apkinitram
                pkfin = registromedio.apkfintram
                'buscamos el valor siguiente
                FileGet(numfichmedio, registromedio, cerror1 + 1)
                pk3 = registromedio.apk
                cota2 = registromedio.acota
                longi1 = registromedio.alongi
                pendientre1 = registromedio.apenentra
                pendisal1 = registromedio.apensale
                pkini1 = registromedio.apkinitram
                pkfin1 = registromedio.apkfintram
                cotavpk = longi1 / (pendisal1 - pendientre1) * 100
                'segunda comprobación por Longitud de paso
                If pkfin > pkini1 + diferencia Or pkfin < pkini Then
                    'rellenamos las variables y  llamamos a un dialogo.
                    valpk1 = pk
                    valcota1 = cota
                    valkv1 = alturap
                    vallongi1 = longi
                    valpendientra1 = pendientre
                    valpendisal1 = pendisal
                    valpkinitram1 = pkini
                    valpkfintram1 = pkfin
                    valpk2 = pk3
                    valcota2 = cota2
                    valkv2 = cotavpk
                    vallongi2 = longi1
                    valpendientra2 = pendientre1
                    valpendisal2 = pendisal1
                    valpkinitram2 = pkini1
                    valpkfintram2 = pkfin1
                    vcadena1 = frase114
                    vcadena2 = "1"
                    formerrores_alza.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        FileClose(numfichmedio)
                        Exit Sub
                    End If
                End If
            Next cerror1
            'Progreso de la barra.
            If progre > 1 Then
                progreso1.Minimum = 0
                progreso1.Maximum = progre - 1
                progreso1.Value = 0
            End If
            For cerror1 = 4 To (progre - 1)
                progreso1.Value = cerror1
                ' buscamos el valor
                FileGet(numfichmedio, registromedio, cerror1)
                pk = registromedio.apk
                cota = registromedio.acota
                alturap = registromedio.akv
                longi = registromedio.alongi
                pendientre = registromedio.apenentra
                pendisal = registromedio.apensale
                pkini = registromedio.apkinitram
                pkfin = registromedio.apkfintram
                ' buscamos el valor siguiente
                FileGet(numfichmedio, registromedio, cerror1 + 1)
                pk3 = registromedio.apk
                cota2 = registromedio.acota
                longi1 = registromedio.alongi
                pendientre1 = registromedio.apenentra
                pendisal1 = registromedio.apensale
                pkini1 = registromedio.apkinitram
                pkfin1 = registromedio.apkfintram
                cotavpk = longi1 / (pendisal1 - pendientre1) * 100
                'tercera: Pk1 mayor Pk2 con error
                If pk > pk3 + diferencia Then
                    'rellenamos las variables y  llamamos a un dialogo.
                    valpk1 = pk
                    valcota1 = cota
                    valkv1 = alturap
                    vallongi1 = longi
                    valpendientra1 = pendientre
                    valpendisal1 = pendisal
                    valpkinitram1 = pkini
                    valpkfintram1 = pkfin
                    valpk2 = pk3
                    valcota2 = cota2
                    valkv2 = cotavpk
                    vallongi2 = longi1
                    valpendientra2 = pendientre1
                    valpendisal2 = pendisal1
                    valpkinitram2 = pkini1
                    valpkfintram2 = pkfin1
                    vcadena1 = frase115
                    vcadena2 = "2"
                    formerrores_alza.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        FileClose(numfichmedio)
                        Exit Sub
                    End If
                End If
                'cuarta: Pkfin mayor Pk2 con error
                If pkfin > pk3 + diferencia Then
                    'rellenamos las variables y  llamamos a un dialogo.
                    valpk1 = pk
                    valcota1 = cota
                    valkv1 = alturap
                    vallongi1 = longi
                    valpendientra1 = pendientre
                    valpendisal1 = pendisal
                    valpkinitram1 = pkini
                    valpkfintram1 = pkfin
                    valpk2 = pk3
                    valcota2 = cota2
                    valkv2 = cotavpk
                    vallongi2 = longi1
                    valpendientra2 = pendientre1
                    valpendisal2 = pendisal1
                    valpkinitram2 = pkini1
                    valpkfintram2 = pkfin1
                    vcadena1 = frase116
                    vcadena2 = "3"
                    formerrores_alza.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        FileClose(numfichmedio)
                        Exit Sub
                    End If
                End If
            Next cerror1
            'Progreso de la barra.
            If progre > 1 Then
                progreso1.Minimum = 0
                progreso1.Maximum = progre - 1
                progreso1.Value = 0
            End If
            For cerror1 = 4 To (progre - 1)
                progreso1.Value = cerror1
                'buscamos el valor
                FileGet(numfichmedio, registromedio, cerror1)
                pk = registromedio.apk
                cota = registromedio.acota
                alturap = registromedio.akv
                longi = registromedio.alongi
                pendientre = registromedio.apenentra
                pendisal = registromedio.apensale
                pkini = registromedio.apkinitram
                pkfin = registromedio.apkfintram
                'buscamos el valor siguiente
                FileGet(numfichmedio, registromedio, cerror1 + 1)
                pk3 = registromedio.apk
                cota2 = registromedio.acota
                longi1 = registromedio.alongi
                pendientre1 = registromedio.apenentra
                pendisal1 = registromedio.apensale
                pkini1 = registromedio.apkinitram
                pkfin1 = registromedio.apkfintram
                cotavpk = longi1 / (pendisal1 - pendientre1) * 100
                'Comprobación quinta, p1 = p2
                If pendisal <> pendientre1 Then
                    ' difale is the station gap. d and dd are the rise over that gap at each
                    ' slope, with slopes given as percentages.
                    difale = pk3 - pk
                    d = difale * pendisal / 100
                    dd = difale * pendientre1 / 100
                    ' Example: difale = 20, pendisal = 2 and pendientre1 = 3 give d = 0.4 and dd =
                    ' 0.6, so d2 = 0.2. That is flagged when vueltas is below 0.2. Because
                    ' absolute values are compared, slopes of 2 and -2 count as matching.
                    d2 = Math.Abs(dd) - Math.Abs(d)
                    If Math.Abs(d2) > vueltas Then
                        'rellenamos las variables y  llamamos a un dialogo.
                        valpk1 = pk
                        valcota1 = cota
                        valkv1 = alturap
                        vallongi1 = longi
                        valpendientra1 = pendientre
                        valpendisal1 = pendisal
                        valpkinitram1 = pkini
                        valpkfintram1 = pkfin
                        valpk2 = pk3
                        valcota2 = cota2
                        valkv2 = cotavpk
                        vallongi2 = longi1
                        valpendientra2 = pendientre1
                        valpendisal2 = pendisal1
                        valpkinitram2 = pkini1
                        valpkfintram2 = pkfin1
                        vcadena1 = frase117
                        vcadena2 = "4"
                        formerrores_alza.ShowDialog()
                        If ssrespuesta = "cancelar" Then
                            finalizar = True
                            FileClose(numfichmedio)
                            Exit Sub
                        End If
                    End If
                End If
            Next cerror1
            'Progreso de la barra.
            If progre > 1 Then
                progreso1.Minimum = 0
                progreso1.Maximum = progre - 1
                progreso1.Value = 0
            End If
            For cerror1 = 4 To (progre - 1)
                progreso1.Value = cerror1
                ' buscamos el valor
                FileGet(numfichmedio, registromedio, cerror1)
                pk = registromedio.apk
                cota = registromedio.acota
                alturap = registromedio.akv
                longi = registromedio.alongi
                pendientre = registromedio.apenentra
                pendisal = registromedio.apensale
                pkini = registromedio.apkinitram
                pkfin = registromedio.apkfintram
                'buscamos el valor siguiente
                FileGet(numfichmedio, registromedio, cerror1 + 1)
                pk3 = registromedio.apk
                cota2 = registromedio.acota
                longi1 = registromedio.alongi
                pendientre1 = registromedio.apenentra
                pendisal1 = registromedio.apensale
                pkini1 = registromedio.apkinitram
                pkfin1 = registromedio.apkfintram
                cotavpk = longi1 / (pendisal1 - pendientre1) * 100
                'Comprobación sexta, cota siguiente con la pendiente de salida
                difale = pk3 - pk
                ' Fifth pass. It projects the current elevation forward with the exit slope and
                ' compares the result with the next record's elevation.
                d = difale * pendisal / 100
                dd = cota + d
                d2 = dd - cota2
                If Math.Abs(d2) > vueltas Then
                    'rellenamos las variables y  llamamos a un dialogo.
                    valpk1 = pk
                    valcota1 = cota
                    valkv1 = alturap
                    vallongi1 = longi
                    valpendientra1 = pendientre
                    valpendisal1 = pendisal
                    valpkinitram1 = pkini
                    valpkfintram1 = pkfin
                    valpk2 = pk3
                    valcota2 = cota2
                    valkv2 = cotavpk
                    vallongi2 = longi1
                    valpendientra2 = pendientre1
                    valpendisal2 = pendisal1
                    valpkinitram2 = pkini1
                    valpkfintram2 = pkfin1
                    ' The message includes the projected elevation, rounded to four decimals.
                    ' Example: cota = 100, difale = 20 and pendisal = 2 give dd = 100.4; with
                    ' cota2 = 100.5, d2 = -0.1.
                    vcadena1 = frase118 & Str(Math.Round(dd, 4)) & frase119
                    vcadena2 = "5"
                    formerrores_alza.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        FileClose(numfichmedio)
                        Exit Sub
                    End If
                    ' "recalcular" replaces the slope with the one that joins the two elevations
                    ' exactly, so the pair passes this check.
                    If ssrespuesta = "recalcular" Then
                        d2 = cota2 - cota
                        ' Example continued: 100 * (100.5 - 100) / 20 = 2.5 percent. A zero
                        ' station gap makes this infinity or NaN.
                        pkcierre = 100 * d2 / difale
                        ' The record is re-read before the change so the write keeps its other
                        ' fields. The next record's entry slope is set to the same value, so both
                        ' sides of the joint agree.
                        FileGet(numfichmedio, registromedio, cerror1)
                        registromedio.apensale = pkcierre
                        FilePut(numfichmedio, registromedio, cerror1)
                        FileGet(numfichmedio, registromedio, cerror1 + 1)
                        registromedio.apenentra = pkcierre
                        FilePut(numfichmedio, registromedio, cerror1 + 1)
                    End If
                End If
            Next cerror1
resi:
            'apertura Alzado destino
            numfichasc = FreeFile()
            ' Output mode truncates intermedio2.maz, so the original text is lost from here on. It
            ' is rebuilt only if the row-count test below passes.
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' progre = 4 means a single data record. With one row or none, nothing is written
            ' apart from the truncation: the user is told and finalizar is set.
            If progre <= 4 Then
                mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichmedio)
                Exit Sub
            End If
            ' The inner progre > 3 test is always true within this branch.
            If progre > 4 Then
                'Pasamos a preparar el texto para su grabación
                If progre > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = progre
                    progreso1.Value = 4
                End If
                'por defecto la primera linea para que los reconozca sin problemas
                cadena1 = frase17
                ' frase17 is written as the first line, matching the header line that the reading
                ' loop skips.
                PrintLine(numfichasc, cadena1)
                proceso.Text = frase18
                proceso.BackColor = colorfase1
                ' Unlike the checks, this loop includes progre, so every data record from 4 to the
                ' last one is written, including any slopes recalculated above.
                For cerror1 = 4 To progre
                    Dim pk1cadena, pk2cadena, cota2cadena As String
                    Dim pk1cadena2, cotacadena, kvcadena, longicadena, pendientracadena, pendisalcadena As String
                    Dim pkinicadena, pkfincadena, longicadena2, pendisalcadena2 As String
                    Dim cotacadena2, alturapcadena As String
                    progreso1.Value = cerror1
                    'buscamos el valor
                    FileGet(numfichmedio, registromedio, cerror1)
                    pk = registromedio.apk
                    cota = registromedio.acota
                    longi = registromedio.alongi
                    pendientre = registromedio.apenentra
                    pendisal = registromedio.apensale
                    pkini = registromedio.apkinitram
                    pkfin = registromedio.apkfintram
                    alturap = registromedio.akv
                    'colparamu distance
                    pk1cadena = Format(pk, "0.00000")
                    Call rutpunto(pk1cadena)
                    'colparamu H
                    cotacadena = Format(cota, "0.0000")
                    Call rutpunto(cotacadena)
                    'colparamu P
                    kvcadena = Format(alturap, "0.0000")
                    Call rutpunto(kvcadena)
                    longicadena = Format(longi, "0.0000")
                    Call rutpunto(longicadena)
                    pendientracadena = Format(pendientre, "0.000000")
                    Call rutpunto(pendientracadena)
                    pendisalcadena = Format(pendisal, "0.000000")
                    Call rutpunto(pendisalcadena)
                    pkinicadena = Format(pkini, "0.0000")
                    Call rutpunto(pkinicadena)
                    pkfincadena = Format(pkfin, "0.0000")
                    Call rutpunto(pkfincadena)
                    ' Left padding right-aligns each value: station to 14 characters, start and
                    ' end station to 12, and the rest to 11. A longer value is kept whole and
                    ' pushes the later columns right.
                    Do While Len(pk1cadena) < 14
                        pk1cadena = " " & pk1cadena
                    Loop
                    Do While Len(cotacadena) < 11
                        cotacadena = " " & cotacadena
                    Loop
                    Do While Len(kvcadena) < 11
                        kvcadena = " " & kvcadena
                    Loop
                    Do While Len(longicadena) < 11
                        longicadena = " " & longicadena
                    Loop
                    Do While Len(pendientracadena) < 11
                        pendientracadena = " " & pendientracadena
                    Loop
                    Do While Len(pendisalcadena) < 11
                        pendisalcadena = " " & pendisalcadena
                    Loop
                    Do While Len(pkinicadena) < 12
                        pkinicadena = " " & pkinicadena
                    Loop
                    Do While Len(pkfincadena) < 12
                        pkfincadena = " " & pkfincadena
                    Loop
                    ' The gaps between columns are one space, except four before the entry slope
                    ' and two before the exit slope. Column widths depend on this exact
                    ' concatenation.
                    cadena1 = pk1cadena & " " & cotacadena & " " & kvcadena & " " & longicadena & "    " & pendientracadena & "  " & pendisalcadena & " " & pkinicadena & " " & pkfincadena
                    PrintLine(numfichasc, cadena1)
                Next
            End If

            'quitamos progreso barra
            progreso1.Minimum = 0
            ' Resets the progress bar and status label once the output is written.
            progreso1.Maximum = 100
            progreso1.Value = 0
            proceso.Text = " "
            proceso.BackColor = colorfase0
fin:
            'cerramos
            FileClose(numfichasc)
            ' Both files are closed here only on the normal path. Every early exit above closes
            ' them on its own.
            FileClose(numfichmedio)

        End If

    End Sub
End Class
