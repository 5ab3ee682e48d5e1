' Reads a vertical alignment profile into the list alistalza when Checkalzado is ticked. The
' profile comes from either a whitespace-separated text file or an InRoads XML export. Both paths
' first write rows into the random-access scratch file intermedio.maz under direccionbase, with a
' header in record 1 and data from record 4. They then rework those records in ordered passes:
' pruning points, computing entry and exit grades in percent, curve kv values and the station span
' each record covers. Later passes read records that earlier passes rewrote, so the pass order
' matters, and shared fields such as termin, palabra and lineatxt carry data to and from helper
' routines.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless Checkalzado is checked. The text path is chosen from termin and the XML
    ''' path from the file name's last three letters. If neither matches, regtempmedalza stays at
    ''' its default 0, and the final count check reports an empty profile.
    ''' </summary>
    Private Sub entra_alzado_INROADS()
        Dim posenviada As Integer
        If Checkalzado.Checked = True Then
            Dim tempmedalza As regismedioalza
            Dim regtempmedalza As Integer
            Dim partalzado(30) As String
            Dim nomorigenmedalza As String
            Dim i As Integer
            Dim j As Integer
            Dim pkalza As Double
            Dim resultaalzado As Double
            Dim longialza As Double
            Dim pkantmedalza As Double
            Dim cotaantmedalza As Double
            Dim pendantmedalza As Double
            Dim pendalza As Double
            Dim pkalza1 As Double
            Dim cotaaletra As Double
            Dim sal1alza As Double
            Dim pendienteviejo As Double
            Dim volskvv As Double
            Dim lonviach As Double
            Dim lonviachiz As Double
            Dim lonviachde As Double
            Dim pkantfintram As Double
            Dim pkinitramal As Double
            Dim pkafintramal As Double
            nomorigenmedalza = nomorigentotalza
            nomantmenu = nomorigenmedalza
            ' The extension test below reads the shared termin field after this call rather than
            ' parsing nomorigenmedalza itself.
            halla_terminacion()
            If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "ALZ" Then
                Dim numficherorigen As Integer
                numficherorigen = FreeFile()
                FileOpen(numficherorigen, nomorigenmedalza, OpenMode.Input)
                Dim longitudregalzado As Integer
                Dim linealeida As String
                ' The record length is taken from the structure itself, so every FileGet and
                ' FilePut on the scratch file moves whole regismedioalza records.
                longitudregalzado = Len(tempmedalza)

                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longitudregalzado)
                ' Record 1 is a header with apk 9, and records 2 and 3 are never written. Starting
                ' the counter at 3 puts the first data row in record 4, which is where every later
                ' pass starts.
                tempmedalza.apk = 9
                FilePut(numfichmedioalza, tempmedalza, 1)
                regtempmedalza = 3
                Dim numreg As Integer
                Dim longitudlinea As Integer
                Dim letra As String
                numreg = 0
                Dim numpalabras As Integer
                Dim unapalabra As String
                Do
                    linealeida = LineInput(numficherorigen)
                    numreg = numreg + 1
                    longitudlinea = Len(linealeida)
                    ' An empty line ends the whole read, not just that line, so rows after a blank
                    ' line are never loaded.
                    If longitudlinea = 0 Then Exit Do
                    ' Lines starting with an asterisk or an opening brace are skipped without
                    ' being split.
                    If Mid(linealeida, 1, 1) = "*" Or Mid(linealeida, 1, 1) = "{" Then

                    Else
                        ' Splits the line into words at spaces and at any character with a code
                        ' below 33, such as tabs. Words are stored from index 1, so "P1  1+250.5
                        ' 100.2 0.5 30" gives P1, 1+250.5, 100.2, 0.5 and 30 in slots 1 to 5.
                        posenviada = 1
                        numpalabras = 0
                        unapalabra = ""
                        ' Clearing the array stops a short line from inheriting words left over
                        ' from the previous line.
                        ReDim partalzado(30)
                        Do
                            letra = Mid(linealeida, posenviada, 1)
                            ' Skips a run of separators and stops when the line ends before any
                            ' further word begins.
                            If letra = " " Or Asc(letra) < 33 Then
                                posenviada = posenviada + 1
                                If posenviada <= longitudlinea Then
                                    Continue Do
                                Else
                                    Exit Do
                                End If
                            End If
                            numpalabras = numpalabras + 1
                            ' Builds the word one character at a time, writing the partial word
                            ' into its slot each step, so the slot is filled even when the line
                            ' ends mid-word.
                            Do
                                letra = Mid(linealeida, posenviada, 1)
                                If letra = " " Or Asc(letra) < 33 Then
                                    unapalabra = ""
                                    Exit Do
                                Else
                                    unapalabra = unapalabra + letra
                                    partalzado(numpalabras) = unapalabra
                                    posenviada = posenviada + 1
                                    If posenviada <= longitudlinea Then
                                        Continue Do
                                    Else
                                        Exit Do
                                    End If
                                End If
                            Loop
                            If posenviada > longitudlinea Then Exit Do
                        Loop
                        ' A line made only of separators yields no words and is skipped.
                        If numpalabras = 0 Then Continue Do
                        Dim longalzado As Double
                        Dim cotaalza As Double
                        Dim longiviejo As Double
                        Dim pendientealza As Double
                        pkalza = 0.0
                        resultaalzado = 0.0
                        longialza = 0.0
                        longiviejo = 0.0
                        cotaalza = 0.0
                        longalzado = 0.0
                        pendientealza = 0.0
                        Dim numpal As Integer
                        ' The first five words go through rutina_punto one at a time. Each word is
                        ' handed over in the shared field palabra, and whatever that field holds
                        ' afterwards is written back.
                        For numpal = 1 To 5
                            palabra = partalzado(numpal)
                            rutina_punto()
                            partalzado(numpal) = palabra
                        Next

                        Dim pkarenstr As String
                        Dim posmas As Integer
                        Dim posimas As Integer
                        ' The station in word 2 may carry a plus sign; removing it turns "1+250.5"
                        ' into "1250.5", which Val reads as 1250.5.
                        pkarenstr = partalzado(2)
                        posmas = 0
                        Dim izqmas As String
                        Dim derchmas As String
                        For nveces As Integer = 1 To Len(pkarenstr)
                            If Mid(pkarenstr, nveces, 1) = "+" Then
                                posimas = nveces
                                izqmas = Mid(pkarenstr, 1, posimas - 1)
                                derchmas = Mid(pkarenstr, posimas + 1, Len(pkarenstr) - posimas)
                                pkarenstr = izqmas + derchmas
                                pkalza = Val(pkarenstr)
                                posmas = 1
                            End If
                        Next

                        ' Without a plus sign, the word is read as it stands.
                        If posmas = 0 Then pkalza = Val(pkarenstr)

                        regtempmedalza = regtempmedalza + 1
                        ' Column mapping: word 2 is the station, word 3 the elevation, word 4 goes
                        ' to apenentra, word 5 to alongi and word 1 to columna1. akv is set to 0
                        ' for every text row, which the pruning test below relies on.
                        tempmedalza.apk = pkalza
                        tempmedalza.acota = Val(partalzado(3))
                        tempmedalza.akv = 0.0
                        tempmedalza.alongi = Val(partalzado(5))
                        tempmedalza.apenentra = Val(partalzado(4))
                        tempmedalza.apensale = 0.0
                        tempmedalza.apkinitram = 0.0
                        tempmedalza.apkfintram = 0.0
                        tempmedalza.columna1 = partalzado(1)

                        tempmedalza.columna2 = ""
                        tempmedalza.columna3 = ""
                        FilePut(numfichmedioalza, tempmedalza, regtempmedalza)
                    End If

                Loop Until EOF(numficherorigen)
                FileClose(numficherorigen)

                '                           BARRE DATOS INNECESARIOS
                Dim sale1 As Double
                Dim ddkv As Double
                Dim pendienteantmedalza As Double

                ' Removes intermediate points that lie on a straight grade. For example, (1000,
                ' 50), (1100, 51) and (1200, 52) give 1% before and 1% after, so the middle point
                ' goes. Record 4 and the last record are never candidates.
                For i = 5 To regtempmedalza - 1
                    FileGet(numfichmedioalza, tempmedalza, i - 1)
                    pkantmedalza = tempmedalza.apk
                    cotaantmedalza = tempmedalza.acota
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    ddkv = tempmedalza.akv
                    FileGet(numfichmedioalza, tempmedalza, i + 1)
                    sale1 = tempmedalza.apk
                    cotaaletra = tempmedalza.acota
                    pendienteantmedalza = (resultaalzado - cotaantmedalza) / (pkalza - pkantmedalza) * 100
                    pendienteviejo = (cotaaletra - resultaalzado) / (sale1 - pkalza) * 100
                    ' Grades are compared after rounding to two decimals, so 1.004 and 0.996 both
                    ' become 1.00 and count as equal.
                    If Math.Round(pendienteantmedalza, 2) = Math.Round(pendienteviejo, 2) And ddkv = 0.0 Then
                        ' Deleting shifts every later record down one slot. Decrementing i then
                        ' tests the point that moved into slot i against the same predecessor.
                        For j = i + 1 To regtempmedalza
                            FileGet(numfichmedioalza, tempmedalza, j)
                            FilePut(numfichmedioalza, tempmedalza, j - 1)
                        Next
                        regtempmedalza = regtempmedalza - 1
                        i = i - 1
                    Else

                    End If
                Next

                ' Computes grades and curve data. Each iteration reads record i - 1 after the
                ' previous iteration rewrote it, so incoming grades use the adjusted point, not
                ' the raw one.
                For i = 4 To regtempmedalza - 1
                    FileGet(numfichmedioalza, tempmedalza, i - 1)
                    pkantmedalza = tempmedalza.apk
                    cotaantmedalza = tempmedalza.acota
                    pendantmedalza = tempmedalza.apenentra
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    pendalza = tempmedalza.apenentra
                    longialza = tempmedalza.alongi
                    FileGet(numfichmedioalza, tempmedalza, i + 1)
                    sale1 = tempmedalza.apk
                    cotaaletra = tempmedalza.acota
                    sal1alza = tempmedalza.apenentra
                    ' The first point has no incoming grade or curve. Only its outgoing grade
                    ' towards record 5 is stored, rounded to four decimals.
                    If i = 4 Then
                        Dim pendalza1 As Double
                        pendalza1 = (cotaaletra - resultaalzado) * 100 / (sale1 - pkalza)
                        pendalza1 = Math.Round(pendalza1, 4)
                        pendienteviejo = pendalza1
                        FileGet(numfichmedioalza, tempmedalza, i)
                        tempmedalza.apk = pkalza
                        tempmedalza.acota = resultaalzado
                        tempmedalza.akv = 0.0
                        tempmedalza.alongi = 0.0
                        tempmedalza.apenentra = 0.0
                        tempmedalza.apensale = pendienteviejo
                        tempmedalza.apkinitram = 0.0
                        tempmedalza.apkfintram = 0.0
                        FilePut(numfichmedioalza, tempmedalza, i)
                    End If
                    If i <> 4 Then
                        ' A nonzero length marks a vertical curve. The incoming grade is taken
                        ' from the previous point to this point before the point is moved.
                        If longialza <> 0 Then
                            Dim pendalza2 As Double
                            pendalza2 = (resultaalzado - cotaantmedalza) * 100 / (pkalza - pkantmedalza)
                            pendalza2 = Math.Round(pendalza2, 4)
                            pendalza = pendalza2
                            ' Moves the point forward half the curve length along the incoming
                            ' grade. For example, station 1000, elevation 50, length 100 and a 2%
                            ' grade become station 1050, elevation 51.
                            pkalza = pkalza + (longialza / 2)
                            resultaalzado = resultaalzado + ((longialza / 2) * (pendalza / 100))
                            Dim pendalza21 As Double
                            ' The outgoing grade is measured from the moved point to the next
                            ' record's stored point.
                            pendalza21 = (cotaaletra - resultaalzado) * 100 / (sale1 - pkalza)
                            pendalza21 = Math.Round(pendalza21, 4)
                            sal1alza = pendalza21
                            pendienteviejo = sal1alza
                            ' kv is the length divided by the grade change as a fraction. With
                            ' length 100, incoming 2% and outgoing -1%, this gives 100 / -0.03,
                            ' about -3333.33.
                            volskvv = longialza / ((pendienteviejo - pendalza) / 100)
                            ' Re-reading the record before overwriting it keeps its string
                            ' columns, such as the label in columna1.
                            FileGet(numfichmedioalza, tempmedalza, i)
                            tempmedalza.apk = pkalza
                            tempmedalza.acota = resultaalzado
                            tempmedalza.akv = volskvv
                            tempmedalza.alongi = longialza
                            tempmedalza.apenentra = pendalza
                            tempmedalza.apensale = pendienteviejo
                            tempmedalza.apkinitram = 0.0
                            tempmedalza.apkfintram = 0.0
                            FilePut(numfichmedioalza, tempmedalza, i)
                        End If
                        ' A plain grade-change point keeps its position. akv is not rewritten, so
                        ' it stays at the 0 written on load.
                        If longialza = 0 Then
                            Dim pendalza23 As Double
                            pendalza23 = (resultaalzado - cotaantmedalza) * 100 / (pkalza - pkantmedalza)
                            pendalza23 = Math.Round(pendalza23, 4)
                            pendalza = pendalza23
                            Dim pendalza24 As Double
                            pendalza24 = (cotaaletra - resultaalzado) * 100 / (sale1 - pkalza)
                            pendalza24 = Math.Round(pendalza24, 4)
                            sal1alza = pendalza24
                            pendienteviejo = sal1alza
                            longialza = 0.0
                            pendienteviejo = sal1alza
                            FileGet(numfichmedioalza, tempmedalza, i)
                            tempmedalza.apk = pkalza
                            tempmedalza.acota = resultaalzado
                            tempmedalza.alongi = longialza
                            tempmedalza.apenentra = pendalza
                            tempmedalza.apensale = pendienteviejo
                            tempmedalza.apkinitram = 0.0
                            tempmedalza.apkfintram = 0.0
                            FilePut(numfichmedioalza, tempmedalza, i)
                        End If

                    End If

                    ' The last record only receives an incoming grade, equal to the previous
                    ' outgoing one, and no outgoing grade.
                    If i = regtempmedalza - 1 Then
                        FileGet(numfichmedioalza, tempmedalza, i + 1)
                        tempmedalza.alongi = 0.0
                        tempmedalza.apenentra = pendienteviejo
                        tempmedalza.apensale = 0.0
                        tempmedalza.apkinitram = 0.0
                        tempmedalza.apkfintram = 0.0
                        FilePut(numfichmedioalza, tempmedalza, i + 1)
                        Exit For
                    End If
                Next

                ' Record count 3 means no data rows were stored.
                If regtempmedalza = 3 Then
                    mensaje(frase25, "A", frase0, respuesta)
                    FileClose(numfichmedioalza)
                    Exit Sub
                End If

                ' Assigns each record the station span it covers. A curve spans half its length on
                ' each side of its vertex. A tangent point spans from the end of the previous
                ' curve to the start of the next one.
                For i = 4 To regtempmedalza - 1
                    If i > 4 Then
                        FileGet(numfichmedioalza, tempmedalza, i - 1)
                        pkantmedalza = tempmedalza.apk
                        lonviachiz = tempmedalza.alongi
                        pkantfintram = tempmedalza.apkfintram
                    End If

                    FileGet(numfichmedioalza, tempmedalza, i + 1)
                    pkalza1 = tempmedalza.apk
                    lonviachde = tempmedalza.alongi

                    FileGet(numfichmedioalza, tempmedalza, i - 1)
                    pkantmedalza = tempmedalza.apk
                    lonviachiz = tempmedalza.alongi
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    lonviach = tempmedalza.alongi

                    ' The first record starts at its own station and ends where the next element
                    ' starts.
                    If i = 4 Then
                        pkinitramal = pkalza
                        If lonviachde = 0 Then pkafintramal = pkalza1
                        If lonviachde <> 0 Then pkafintramal = pkalza1 - (lonviachde / 2)
                    End If
                    If i <> 4 Then
                        ' With the previous curve at 1050 and length 100, this point at 1300 and
                        ' the next curve at 1500 with length 200, the span runs from 1100 to 1400.
                        If lonviach = 0 Then
                            If lonviachiz = 0 Then pkinitramal = pkalza
                            If lonviachiz <> 0 Then pkinitramal = pkantmedalza + (lonviachiz / 2)
                            If lonviachde = 0 Then pkafintramal = pkalza1
                            If lonviachde <> 0 Then pkafintramal = pkalza1 - (lonviachde / 2)
                        End If
                        ' A curve at 1050 with length 100 spans 1000 to 1100.
                        If lonviach <> 0 Then
                            pkinitramal = pkalza - lonviach / 2
                            pkafintramal = pkalza + lonviach / 2
                        End If
                    End If
                    FileGet(numfichmedioalza, tempmedalza, i)
                    tempmedalza.apkinitram = pkinitramal
                    tempmedalza.apkfintram = pkafintramal
                    FilePut(numfichmedioalza, tempmedalza, i)
                Next
                ' The last record runs from the end of the previous span to its own station.
                FileGet(numfichmedioalza, tempmedalza, regtempmedalza)
                tempmedalza.apkinitram = pkafintramal
                tempmedalza.apkfintram = tempmedalza.apk
                FilePut(numfichmedioalza, tempmedalza, regtempmedalza)

            ElseIf UCase(Mid(nomorigenmedalza, Len(nomorigenmedalza) - 2, 3)) = "XML" Then
                '                * * * * * * * * * * *   AHORA EMPIEZA EL XML   * * * * * * * * * * * 
                '                                       Abro bien el fichero

                Dim numficheroriginal1 As Integer
                ' Only files containing an "<InRoads" line, in any letter case, are accepted. This
                ' scan closes the file, and the file is reopened from the start for parsing.
                numficheroriginal1 = FreeFile()
                FileOpen(numficheroriginal1, nomorigenmedalza, OpenMode.Input)
                Do Until EOF(numficheroriginal1)
                    lineatxt = LineInput(numficheroriginal1)
                    If InStr(1, lineatxt, "<InRoads", vbTextCompare) <> 0 Then
                        FileClose(numficheroriginal1)
                        GoTo abreinroads
                    End If
                Loop
                FileClose(numficheroriginal1)
                ' Calling FileClose with no argument closes every open file, and finalizar is set
                ' before leaving.
                mensaje(frase24, "A", frase0, respuesta)
                finalizar = True
                FileClose()
                Exit Sub
abreinroads:
                Dim abrevioalz As String
                Dim anchoregalz As Integer
                Dim posicont As Integer
                Dim vertical As Boolean
                Dim cierreunico As Boolean
                Dim unpk1 As Double
                Dim volskv As String

                '                          A B R O   E L   F I C H E R O

                numficheroriginal1 = FreeFile()
                ' Same scratch file layout as the text path: header in record 1, first element in
                ' record 4.
                FileOpen(numficheroriginal1, nomorigenmedalza, OpenMode.Input)
                anchoregalz = Len(tempmedalza)
                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , anchoregalz)
                tempmedalza.apk = 9
                FilePut(numfichmedioalza, tempmedalza, 1)
                regtempmedalza = 3
                posicont = 0
                ' unpk1 keeps the outgoing grade of the most recent element, for the closing point
                ' added when only one element exists.
                unpk1 = 0.0
                abrevioalz = ""

                ' *******************************************************************
                '                 MIRO DE LOCALIZAR EL INICIO DEL CONTENIDO DEL ALINEAMIENTO EN CIVIL

                Do Until EOF(numficheroriginal1)
                    lineatxt = LineInput(numficheroriginal1)
                    ' The match is exact, including the eight leading spaces, so only this
                    ' indentation opens the vertical element block.
                    If lineatxt = "        <VerticalElements>" Then
                        vertical = True

                    End If
                    ' Reads element lines until the closing VerticalElements tag clears the flag.
                    Do While vertical
                        lineatxt = LineInput(numficheroriginal1)

                        ' A straight grade element. The shared string fields cleared here are read
                        ' back after procesa_pendent, which receives the open file number.
                        If InStr(1, lineatxt, "VerticalLine", vbTextCompare) <> 0 Then
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            cotaendstr = ""
                            pkendstr = ""
                            tipoinistr = ""
                            tipofinstr = ""
                            procesa_pendent(numficheroriginal1)
                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            rutpunto(pendentstr)
                            rutpunto(pkendstr)
                            rutpunto(cotaendstr)
                            ' Stores the element's start station and elevation. Its end station
                            ' and elevation are kept as text in columna3 and columna2 for the
                            ' final pass.
                            tempmedalza.apk = Val(pkstr)
                            tempmedalza.acota = Val(cotastr)
                            tempmedalza.akv = 0.0
                            tempmedalza.alongi = 0.0
                            tempmedalza.apenentra = 0.0
                            ' The grade is multiplied by 100, so 0.025 is stored as 2.5 percent.
                            tempmedalza.apensale = Val(pendentstr) * 100
                            tempmedalza.apkinitram = 0.0
                            tempmedalza.apkfintram = 0.0
                            tempmedalza.columna1 = "0"
                            tempmedalza.columna2 = cotaendstr
                            tempmedalza.columna3 = pkendstr
                            tempmedalza.columna4 = tipoinistr
                            tempmedalza.columna5 = tipofinstr
                            unpk1 = tempmedalza.apensale
                            regtempmedalza = regtempmedalza + 1
                            FilePut(numfichmedioalza, tempmedalza, regtempmedalza)

                        End If

                        ' A symmetrical parabola. The fields cleared here are read back after
                        ' procesa_acord.
                        If InStr(1, lineatxt, "VerticalSymmetricalParabola", vbTextCompare) <> 0 Then

                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            Kvstr = ""
                            flechastr = ""
                            volskv = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            tipoinistr = ""
                            tipofinstr = ""
                            procesa_acord(numficheroriginal1)

                            rutpunto(pkv)
                            rutpunto(cotavtx)
                            rutpunto(longitudstr)
                            rutpunto(pendentstr)
                            rutpunto(pendentfinalstr)
                            rutpunto(pkendstr)
                            rutpunto(cotaendstr)
                            rutpunto(flechastr)
                            rutpunto(Kvstr)
                            regtempmedalza = regtempmedalza + 1
                            ' The parabola is stored at its vertex station and elevation, with its
                            ' length, entry and exit grades, and the value of flechastr in
                            ' columna6.
                            tempmedalza.apk = Val(pkv)
                            tempmedalza.acota = Val(cotavtx)
                            tempmedalza.alongi = Val(longitudstr)
                            tempmedalza.apenentra = Val(pendentstr) * 100
                            tempmedalza.apensale = Val(pendentfinalstr) * 100
                            tempmedalza.apkinitram = 0.0
                            tempmedalza.apkfintram = 0.0
                            tempmedalza.columna1 = "0"
                            tempmedalza.columna2 = cotaendstr
                            tempmedalza.columna3 = pkendstr
                            tempmedalza.columna4 = tipoinistr
                            tempmedalza.columna5 = tipofinstr
                            tempmedalza.columna6 = Val(flechastr)

                            ' The sign of akv follows the grade change. With Kv 30, an entry of
                            ' -0.01 and an exit of 0.02 give +3000, and the reversed grades give
                            ' -3000.
                            If Val(pendentstr) < Val(pendentfinalstr) Then
                                tempmedalza.akv = Val(Kvstr) * 100
                            Else

                                tempmedalza.akv = Val(Kvstr) * 100 * -1
                            End If

                            unpk1 = tempmedalza.apensale
                            FilePut(numfichmedioalza, tempmedalza, regtempmedalza)

                        End If

                        If InStr(1, lineatxt, "</VerticalElements", vbTextCompare) <> 0 Then
                            ' A count of 4 means exactly one element was read. The end point of
                            ' that element is appended with that element's grade as its entry
                            ' grade, and cierreunico is set. This later forces the final outgoing
                            ' grade to 0 and skips the end-point append.
                            If regtempmedalza = 4 Then
                                cierreunico = True
                                rutpunto(pkendstr)
                                rutpunto(cotaendstr)
                                regtempmedalza = regtempmedalza + 1
                                tempmedalza.apk = Val(pkendstr)
                                tempmedalza.acota = Val(cotaendstr)
                                tempmedalza.akv = 0.0
                                tempmedalza.alongi = 0.0
                                tempmedalza.apenentra = unpk1
                                tempmedalza.apensale = 0.0
                                tempmedalza.apkinitram = 0.0
                                tempmedalza.apkfintram = 0.0
                                tempmedalza.columna1 = 0
                                tempmedalza.columna2 = 0
                                tempmedalza.columna3 = 0
                                tempmedalza.columna6 = 0
                                FilePut(numfichmedioalza, tempmedalza, regtempmedalza)
                            End If

                            vertical = False

                        End If

                    Loop

                Loop

repasa1:
                ' Removes a zero-length point lying between two curves. The GoTo restarts the
                ' loop, which re-evaluates its upper bound with the reduced record count.
                For i = 5 To regtempmedalza - 1
                    FileGet(numfichmedioalza, tempmedalza, i - 1)
                    pkantmedalza = tempmedalza.apk
                    lonviachiz = tempmedalza.alongi
                    FileGet(numfichmedioalza, tempmedalza, i + 1)
                    pkalza1 = tempmedalza.apk
                    lonviachde = tempmedalza.alongi
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    longialza = tempmedalza.alongi
                    If lonviachiz <> 0.0 And longialza = 0.0 And lonviachde <> 0.0 Then
                        For j = i To regtempmedalza - 1
                            FileGet(numfichmedioalza, tempmedalza, j + 1)
                            FilePut(numfichmedioalza, tempmedalza, j)
                        Next
                        regtempmedalza = regtempmedalza - 1

                        GoTo repasa1
                    End If

                Next

repasa2:
                ' Removes every record whose columna4 is PVT, restarting the same way after each
                ' deletion.
                For i = 5 To regtempmedalza - 1
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    If Trim(tempmedalza.columna4) = "PVT" Then
                        For j = i To regtempmedalza - 1
                            FileGet(numfichmedioalza, tempmedalza, j + 1)
                            FilePut(numfichmedioalza, tempmedalza, j)
                        Next
                        regtempmedalza = regtempmedalza - 1

                        GoTo repasa2
                    End If
                Next

                ' Record count 3 means the vertical block held no elements.
                If regtempmedalza = 3 Then
                    mensaje(frase25, "A", frase0, respuesta)
                    FileClose(numfichmedioalza)
                    Exit Sub
                End If

                ' Same span rules as in the text path.
                For i = 4 To regtempmedalza - 1
                    If i > 4 Then
                        FileGet(numfichmedioalza, tempmedalza, i - 1)
                        pkantmedalza = tempmedalza.apk
                        lonviachiz = tempmedalza.alongi
                        pkantfintram = tempmedalza.apkfintram
                    End If

                    FileGet(numfichmedioalza, tempmedalza, i + 1)
                    pkalza1 = tempmedalza.apk
                    lonviachde = tempmedalza.alongi

                    FileGet(numfichmedioalza, tempmedalza, i - 1)
                    pkantmedalza = tempmedalza.apk
                    lonviachiz = tempmedalza.alongi
                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    lonviach = tempmedalza.alongi

                    If i = 4 Then
                        pkinitramal = pkalza
                        If lonviachde = 0 Then pkafintramal = pkalza1
                        If lonviachde <> 0 Then pkafintramal = pkalza1 - (lonviachde / 2)
                    End If
                    If i <> 4 Then
                        If lonviach = 0 Then
                            If lonviachiz = 0 Then pkinitramal = pkalza
                            If lonviachiz <> 0 Then pkinitramal = pkantmedalza + (lonviachiz / 2)
                            If lonviachde = 0 Then pkafintramal = pkalza1
                            If lonviachde <> 0 Then pkafintramal = pkalza1 - (lonviachde / 2)
                        End If
                        If lonviach <> 0 Then
                            pkinitramal = pkalza - lonviach / 2
                            pkafintramal = pkalza + lonviach / 2
                        End If
                    End If
                    FileGet(numfichmedioalza, tempmedalza, i)
                    tempmedalza.apkinitram = pkinitramal
                    tempmedalza.apkfintram = pkafintramal
                    FilePut(numfichmedioalza, tempmedalza, i)
                Next
                FileGet(numfichmedioalza, tempmedalza, regtempmedalza)
                tempmedalza.apkinitram = pkafintramal
                tempmedalza.apkfintram = tempmedalza.apk
                FilePut(numfichmedioalza, tempmedalza, regtempmedalza)

                '                                   SACA LOS X,Y
                Dim iny As Double
                Dim volskvantmedalza As Double
                Dim volskvalza As Double
                Dim volskvalza1 As Double
                Dim pkfinalineal As Double
                ' Recomputes entry and exit grades from consecutive stored points, in percent
                ' rounded to four decimals. The last element measures its exit grade towards its
                ' own end point.
                For i = 4 To regtempmedalza
                    If i > 4 Then
                        FileGet(numfichmedioalza, tempmedalza, i - 1)
                        pkantmedalza = tempmedalza.apk
                        cotaantmedalza = tempmedalza.acota
                        pendantmedalza = tempmedalza.apenentra
                        volskvantmedalza = tempmedalza.akv
                    End If

                    FileGet(numfichmedioalza, tempmedalza, i)
                    pkalza = tempmedalza.apk
                    resultaalzado = tempmedalza.acota
                    pendalza = tempmedalza.apenentra
                    volskvalza = tempmedalza.akv

                    ' columna3 and columna2 hold this element's end station and elevation as text.
                    pkfinalineal = Val(tempmedalza.columna3)
                    iny = Val(tempmedalza.columna2)

                    If i <> regtempmedalza Then
                        FileGet(numfichmedioalza, tempmedalza, i + 1)
                        pkalza1 = tempmedalza.apk
                        cotaaletra = tempmedalza.acota
                        sal1alza = tempmedalza.apenentra
                        volskvalza1 = tempmedalza.akv
                    End If
                    ' The first record gets no curve length and no entry grade. Its stored exit
                    ' grade is left as loaded.
                    If i = 4 Then
                        FileGet(numfichmedioalza, tempmedalza, i)
                        tempmedalza.apk = pkalza
                        tempmedalza.acota = resultaalzado
                        tempmedalza.alongi = 0.0
                        tempmedalza.apenentra = 0.0
                        FilePut(numfichmedioalza, tempmedalza, i)
                    End If
                    If i <> 4 Then
                        Dim pendalza2 As Double
                        pendalza2 = (resultaalzado - cotaantmedalza) * 100 / (pkalza - pkantmedalza)

                        pendalza2 = Math.Round(pendalza2, 4)
                        pendalza = pendalza2
                        ' The last record has no next record, so its own end station and elevation
                        ' stand in as the next point.
                        If i = regtempmedalza Then
                            FileGet(numfichmedioalza, tempmedalza, i)
                            pkalza1 = Val(tempmedalza.columna3)
                            cotaaletra = Val(tempmedalza.columna2)
                        End If
                        Dim pendalza21 As Double
                        pendalza21 = (cotaaletra - resultaalzado) * 100 / (pkalza1 - pkalza)
                        pendalza21 = Math.Round(pendalza21, 4)
                        ' For a single element closed by the appended point, the final exit grade
                        ' is forced to 0.
                        If i = regtempmedalza And cierreunico Then pendalza21 = 0.0
                        sal1alza = pendalza21
                        pendienteviejo = sal1alza
                        FileGet(numfichmedioalza, tempmedalza, i)
                        tempmedalza.apenentra = pendalza
                        tempmedalza.apensale = pendienteviejo
                        FilePut(numfichmedioalza, tempmedalza, i)
                    End If
                    ' The final element's span ends at its own end station. If it is a straight
                    ' grade (akv 0), a closing record at the end station and elevation is
                    ' appended, with the last grade as its entry grade.
                    If i = regtempmedalza And i <> 4 And Not cierreunico Then
                        FileGet(numfichmedioalza, tempmedalza, i)
                        pkalza = tempmedalza.apk
                        resultaalzado = tempmedalza.acota
                        pendienteviejo = tempmedalza.apensale
                        pendienteviejo = tempmedalza.apensale
                        volskvv = tempmedalza.akv
                        pkfinalineal = Val(tempmedalza.columna3)
                        iny = Val(tempmedalza.columna2)
                        FileGet(numfichmedioalza, tempmedalza, i)
                        tempmedalza.apkfintram = pkfinalineal
                        FilePut(numfichmedioalza, tempmedalza, i)
                        If volskvv = 0.0 Then
                            tempmedalza.apk = pkfinalineal
                            tempmedalza.acota = iny
                            tempmedalza.alongi = 0.0
                            tempmedalza.akv = 0.0
                            tempmedalza.apenentra = pendienteviejo
                            tempmedalza.apensale = 0.0
                            tempmedalza.apkinitram = pkfinalineal
                            tempmedalza.apkfintram = pkfinalineal
                            regtempmedalza = regtempmedalza + 1
                            FilePut(numfichmedioalza, tempmedalza, regtempmedalza)
                            Exit For
                        End If

                    End If

                Next

            End If

            ' Four or fewer records means at most one point, too few for a profile. regtempmedalza
            ' is 0 only when neither file type was recognised, and then no scratch file was
            ' opened.
            If regtempmedalza <= 4 Then
                mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                If regtempmedalza <> 0 Then FileClose(numfichmedioalza)
                Exit Sub
            End If

            If regtempmedalza > 4 Then
                ' Copies records 4 onwards, field by field, into elementoalza and appends it to
                ' alistalza, in the order they occupy the scratch file.
                For i = 4 To regtempmedalza
                    FileGet(numfichmedioalza, tempmedalza, i)
                    elementoalza.mapk = tempmedalza.apk
                    elementoalza.macota = tempmedalza.acota
                    elementoalza.makv = tempmedalza.akv
                    elementoalza.malongi = tempmedalza.alongi
                    elementoalza.mapenentra = tempmedalza.apenentra
                    elementoalza.mapensale = tempmedalza.apensale
                    elementoalza.mapkinitram = tempmedalza.apkinitram
                    elementoalza.mapkfintram = tempmedalza.apkfintram
                    alistalza.Add(elementoalza)

                Next

            End If

            FileClose(numfichmedioalza)

        End If

    End Sub

End Class
