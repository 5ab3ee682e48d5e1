' Reads a comma-separated vertical profile text file, turns its points into records of a
' random-access intermediate file, and loads the finished records into alistalza. The work runs as
' ordered passes over records 4 to nl of that file. The first pass parses and stores the raw
' columns. The second drops interior points whose incoming and outgoing grades match. The third
' works out each vertex's position, elevation, grades and curve length, and the last sets the
' start and end position of each stretch. Each pass reads what the previous one wrote, so the
' passes cannot be reordered.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing happens unless Checkalzado is checked. The results leave through values declared
    ''' outside this procedure: the intermediate file under direccionbase, alistalza, totejealza
    ''' and, on a blank path, finalizar.
    ''' </summary>
    Private Sub entra_alzado_CLIP()


        Dim mrr, cotasig, latr As Double

        ' One buffer serves every FileGet and FilePut, and Len of it fixes the record length of
        ' the random-access file, so its layout must not change between writing and reading.
        Dim auxralza As regismedioalza

        If Checkalzado.Checked Then

            Dim palzado(20) As String

            Dim pensale, penentra, valk4A, valk2A, val3, cotaant, vbas, ext, val4 As Double
            Dim penanterior, pensaleant, val5A, marr, east, valk1A, val7A, val6A As Double
            Dim i, k1, k3, numpal, lar0, reglon, arc0, arc1, nc, ip, nl, asc0 As Integer
            Dim caracter, cu1, cu2, cu3, cusig1, cusig2, cusig3 As String
            Dim letra2, letra3, letrasig2, letrasig3, tir0, dato, palabraloc As String

            auxralza = Nothing

            If Trim(nomalzatot) = "" Then
                mensaje(frase10, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            ' FreeFile is called right before each FileOpen so the two handles get different
            ' numbers.
            arc0 = FreeFile()
            FileOpen(arc0, nomalzatot, OpenMode.Input)
            Try

            reglon = Len(auxralza)
            arc1 = FreeFile()
            ' Record 1 is stamped with apk 9. Point records start at 4 because nl begins at 3 and
            ' is incremented before each write, and records 2 and 3 are not written here.
            FileOpen(arc1, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , reglon)

            auxralza.apk = 9
            FilePut(arc1, auxralza, 1)

            nl = 3
            nc = 0

            ' Clearing first means a file rejected at its header leaves alistalza empty instead of
            ' holding an earlier profile.
            alistalza.Clear()

            Do

                tir0 = Trim(LineInput(arc0))

                ' nc counts every line read, including blank ones, so the header test applies to
                ' whatever line is read first.
                nc = nc + 1

                If tir0 = "" Then
                    GoTo salirel
                End If

                lar0 = Len(tir0)

                If nc = 1 And Mid(tir0, 1, 4) <> "*ALZ" Then
                    mensaje(frase12, "A", frase0, respuesta)
                    FileClose(arc0)
                    FileClose(arc1)
                    Exit Sub
                End If

                If nc = 1 And Mid(tir0, 1, 4) = "*ALZ" Then
                    GoTo salirel
                End If

                ' After the header, a line is skipped unless its first 14 characters are only
                ' space, tab or ASCII 44 to 57 (comma, hyphen, period, slash, digits). For
                ' example, "1200.5,845.2C,0T" is kept and "PK,COTA" is skipped.
                If nc > 1 Then
                    dato = Mid(tir0, 1, 14)

                    For i = 1 To Len(dato)
                        caracter = Mid$(dato, i, 1)
                        asc0 = Asc(caracter)
                        If asc0 <> 32 And asc0 <> 9 Then
                            If asc0 < 44 Or asc0 > 57 Then
                                GoTo salirel
                            End If
                        End If
                    Next
                End If

                If lar0 = 0 Then
                    GoTo salirel
                End If

                ' Commas and control characters separate words, while spaces stay inside a word
                ' and are trimmed later. Runs of separators produce no empty words, so
                ' "100.0,,850.5C" gives palzado(1) = "100.0" and palzado(2) = "850.5C".
                Array.Clear(palzado, 0, palzado.Length)
                ip = 1
                numpal = 0
                palabraloc = ""

                Do While True
                    caracter = Mid$(tir0, ip, 1)

                    asc0 = Asc(caracter)

                    If caracter = "," Or asc0 < 32 Then
                        ip = ip + 1
                        If ip <= lar0 Then
                            GoTo contmen
                        Else
                            Exit Do
                        End If
                    End If

                    numpal = numpal + 1

nexletra:
                    caracter = Mid$(tir0, ip, 1)
                    asc0 = Asc(caracter)
                    If caracter = "," Or asc0 < 32 Then
                        palabraloc = ""
                        GoTo contmen
                    Else
                        palabraloc = palabraloc + caracter
                    End If

                    palzado(numpal) = palabraloc

                    ip = ip + 1

                    If ip <= lar0 Then
                        GoTo nexletra
                    Else
                        Exit Do
                    End If
contmen:
                Loop

                ' These working values are recomputed by the later passes, and only the three
                ' column strings from this line are stored.
                marr = 0
                mrr = 0
                latr = 0
                penentra = 0
                val5A = 0
                val6A = 0
                val7A = 0

                ' Each of the first ten words goes through rutina_punto by way of the shared
                ' variable palabra, and the result is written back into the same slot.
                For i = 1 To 10
                    palabra = palzado(i)

                    Call rutina_punto()

                    palzado(i) = palabra
                Next i
                nl = nl + 1
                auxralza.apk = 0
                auxralza.acota = 0
                auxralza.alongi = 0
                auxralza.apenentra = 0
                auxralza.apensale = 0
                auxralza.apkinitram = 0
                auxralza.apkfintram = 0

                ' Column 1 is used later as the position along the profile. Column 2 is an
                ' elevation or grade with a letter suffix, and column 3 is a value with a letter
                ' code.
                auxralza.columna1 = palzado(1)
                auxralza.columna2 = palzado(2)
                auxralza.columna3 = palzado(3)

                FilePut(arc1, auxralza, nl)

salirel:
            Loop While Not EOF(arc0)

            FileClose(arc0)

            ' Starting at 5 means record 4, the first point, is never removed. This pass reads
            ' column 2 as an elevation, or as a grade from the previous point when it ends in P.
            For k1 = 5 To nl - 1 'deja paso de moldeo 1 libre en el kk = 4

                ' The previous record only supplies its position and, on the first iteration, the
                ' starting elevation.
                FileGet(arc1, auxralza, k1 - 1)

                cu1 = Trim(auxralza.columna1)
                cu2 = Trim(auxralza.columna2)
                cu3 = Trim(auxralza.columna3)

                east = Val(cu1)
                ' Columns 2 and 3 end with a one-character code that is stripped before Val; a
                ' trailing digit in column 2 counts as C. An empty column makes Mid fail with a
                ' negative length.
                If Asc(Mid(cu2, Len(cu2), 1)) >= 48 And Asc(Mid(cu2, Len(cu2), 1)) <= 57 Then cu2 = cu2 & "C"
                ' Only the first interior point takes cotaant from record 4's text. After that it
                ' is carried forward by the Else branch below, so it always holds the last kept
                ' point's elevation.
                If k1 = 5 Then cotaant = Val(Mid(cu2, 1, Len(cu2) - 1))

                FileGet(arc1, auxralza, k1)

                cu1 = Trim(auxralza.columna1)
                cu2 = Trim(auxralza.columna2)
                cu3 = Trim(auxralza.columna3)

                marr = Val(cu1)
                If Asc(Mid(cu2, Len(cu2), 1)) >= 48 And Asc(Mid(cu2, Len(cu2), 1)) <= 57 Then cu2 = cu2 & "C"
                ' With a P suffix, column 2 is a grade in percent from the previous point. For
                ' example, "2P" at 100 units past a point at elevation 50 gives 2/100*100+50 = 52.
                If cu2 Like "*P" Then mrr = Val(Mid(cu2, 1, Len(cu2) - 1)) / 100 * (marr - east) + cotaant Else mrr = Val(Mid(cu2, 1, Len(cu2) - 1))
                vbas = Val(Mid(cu3, 1, Len(cu3) - 1))

                FileGet(arc1, auxralza, k1 + 1)

                cu1 = Trim(auxralza.columna1)
                cu2 = Trim(auxralza.columna2)

                val3 = Val(cu1)
                If Asc(Mid(cu2, Len(cu2), 1)) >= 48 And Asc(Mid(cu2, Len(cu2), 1)) <= 57 Then cu2 = cu2 & "C"
                If cu2 Like "*P" Then cotasig = Val(Mid(cu2, 1, Len(cu2) - 1)) / 100 * (val3 - marr) + mrr Else cotasig = Val(Mid(cu2, 1, Len(cu2) - 1))

                ' Grades are in percent. Points at (0, 100), (100, 102) and (200, 104) give 2 on
                ' both sides, so the middle point adds nothing and can be dropped.
                penanterior = (mrr - cotaant) / (marr - east) * 100
                pensale = (cotasig - mrr) / (val3 - marr) * 100

                ' A point whose column 3 value is not zero is always kept, even when the grades on
                ' both sides match.
                If Math.Round(penanterior, 2) = Math.Round(pensale, 2) And vbas = 0 Then
                    ' Removing the point shifts every later record down one slot. The last record
                    ' stays duplicated past the new nl.
                    For k3 = k1 + 1 To nl
                        FileGet(arc1, auxralza, k3)
                        FilePut(arc1, auxralza, k3 - 1)
                    Next

                    nl = nl - 1

                    ' Stepping k1 back makes the next iteration test the same slot, which now
                    ' holds the following point. cotaant stays unchanged because the previous
                    ' point has not moved.
                    k1 = k1 - 1
                Else
                    cotaant = mrr
                End If

            Next

            ' Converts each kept point into numeric fields. For k1 above 4, the previous point's
            ' values come from fields this pass has already written, so grades given with P chain
            ' off computed elevations.
            For k1 = 4 To nl - 1

                If k1 = 4 Then

                    FileGet(arc1, auxralza, 4)
                    cu1 = Trim(auxralza.columna1)
                    cu2 = Trim(auxralza.columna2)
                    cu3 = Trim(auxralza.columna3)

                    marr = Val(cu1)
                    If Asc(Mid(cu2, Len(cu2), 1)) >= 48 And Asc(Mid(cu2, Len(cu2), 1)) <= 57 Then cu2 = cu2 & "C"
                    ' The first point's column 2 is read as an elevation whatever its suffix,
                    ' because there is no earlier point for a grade to start from.
                    mrr = Val(Mid(cu2, 1, Len(cu2) - 1))
                    vbas = Val(Mid(cu3, 1, Len(cu3) - 1))

                    FileGet(arc1, auxralza, 5)

                    cusig1 = Trim(auxralza.columna1)
                    cusig2 = Trim(auxralza.columna2)
                    cusig3 = Trim(auxralza.columna3)

                    letrasig2 = Mid(cusig2, Len(cusig2), 1)
                    letrasig3 = Mid(cusig3, Len(cusig3), 1)

                    val3 = Val(cusig1)

                    If Asc(letrasig2) >= 48 And Asc(letrasig2) <= 57 Then
                        letrasig2 = "C"
                        cusig2 = cusig2 & "C"
                    End If

                    ' With C the outgoing grade comes from the two elevations. With P the grade is
                    ' given and the next elevation is derived from it.
                    If letrasig2 = "C" Then
                        cotasig = Val(Mid(cusig2, 1, Len(cusig2) - 1))
                        pensale = (cotasig - mrr) / (val3 - marr) * 100
                    End If

                    If letrasig2 = "P" Then
                        pensale = Val(Mid(cusig2, 1, Len(cusig2) - 1))
                        cotasig = pensale / 100 * (val3 - marr) + mrr
                    End If

                    FileGet(arc1, auxralza, 4)
                    auxralza.apk = marr
                    auxralza.acota = mrr
                    auxralza.akv = vbas
                    auxralza.alongi = 0
                    auxralza.apenentra = 0
                    auxralza.apensale = pensale
                    auxralza.apkinitram = 0
                    auxralza.apkfintram = 0
                    FilePut(arc1, auxralza, 4)

                End If

                If k1 <> 4 Then
                    FileGet(arc1, auxralza, k1 - 1)
                    east = auxralza.apk
                    cotaant = auxralza.acota
                    pensaleant = auxralza.apensale

                    FileGet(arc1, auxralza, k1)

                    cu1 = Trim(auxralza.columna1)
                    cu2 = Trim(auxralza.columna2)
                    cu3 = Trim(auxralza.columna3)
                    letra2 = Mid(cu2, Len(cu2), 1)
                    letra3 = Mid(cu3, Len(cu3), 1)

                    marr = Val(cu1)
                    vbas = Val(Mid(cu3, 1, Len(cu3) - 1))

                    If Asc(letra2) >= 48 And Asc(letra2) <= 57 Then
                        letra2 = "C"
                        cu2 = cu2 & "C"
                    End If

                    If letra2 = "C" Then
                        mrr = Val(Mid(cu2, 1, Len(cu2) - 1))
                        ' The incoming grade uses the previous record's stored elevation, not its
                        ' text, so it reflects any elevation derived from a grade.
                        penentra = (mrr - cotaant) / (marr - east) * 100
                    End If

                    If letra2 = "P" Then
                        penentra = Val(Mid(cu2, 1, Len(cu2) - 1))
                        mrr = penentra / 100 * (marr - east) + cotaant
                    End If

                    FileGet(arc1, auxralza, k1 + 1)

                    cusig1 = Trim(auxralza.columna1)
                    cusig2 = Trim(auxralza.columna2)
                    cusig3 = Trim(auxralza.columna3)

                    letrasig2 = Mid(cusig2, Len(cusig2), 1)
                    letrasig3 = Mid(cusig3, Len(cusig3), 1)

                    val3 = Val(cusig1)

                    If Asc(letrasig2) >= 48 And Asc(letrasig2) <= 57 Then
                        letrasig2 = "C"
                        cusig2 = cusig2 & "C"
                    End If

                    If letrasig2 = "C" Then
                        cotasig = Val(Mid(cusig2, 1, Len(cusig2) - 1))
                        pensale = (cotasig - mrr) / (val3 - marr) * 100
                    End If

                    If letrasig2 = "P" Then
                        pensale = Val(Mid(cusig2, 1, Len(cusig2) - 1))
                        cotasig = pensale / 100 * (val3 - marr) + mrr
                    End If

                    ' The column 3 suffix sets the curve length at this vertex. T doubles the
                    ' value. R multiplies it by the grade change, so 5000R with grades 2 then -1
                    ' gives 5000*0.03 = 150. F multiplies 8 times the value by the inverse of the
                    ' grade change.
                    If letra3 = "T" Then
                        latr = 2 * Val(Mid(cu3, 1, Len(cu3) - 1))
                    End If

                    If letra3 = "R" Then
                        latr = Val(Mid(cu3, 1, Len(cu3) - 1)) * (Math.Abs(pensale - penentra) / 100)
                    End If

                    If letra3 = "F" Then
                        latr = 8 * Val(Mid(cu3, 1, Len(cu3) - 1)) * (1 / Math.Abs((pensale - penentra) / 100))
                    End If

                    latr = Math.Abs(latr)

                    FileGet(arc1, auxralza, k1)
                    auxralza.apk = marr
                    auxralza.acota = mrr
                    auxralza.akv = vbas
                    auxralza.alongi = latr
                    auxralza.apenentra = penentra
                    auxralza.apensale = pensale
                    auxralza.apkinitram = 0
                    auxralza.apkfintram = 0
                    FilePut(arc1, auxralza, k1)

                    ' The last point is never the current vertex of this loop, so its record is
                    ' filled from the next-point values computed here, with only an incoming
                    ' grade.
                    If k1 = nl - 1 Then
                        FileGet(arc1, auxralza, k1 + 1)
                        auxralza.apk = val3
                        auxralza.acota = cotasig
                        auxralza.alongi = 0
                        auxralza.apenentra = pensale
                        auxralza.apensale = 0
                        auxralza.apkinitram = 0
                        auxralza.apkfintram = 0
                        FilePut(arc1, auxralza, k1 + 1)
                    End If

                End If

            Next

            ' With just two points the loop above runs only the k1 = 4 branch, so the last record
            ' has to be filled here instead.
            If nl = 5 Then
                FileGet(arc1, auxralza, nl)
                auxralza.apk = val3
                auxralza.acota = cotasig
                auxralza.alongi = 0
                auxralza.apenentra = pensale
                auxralza.apensale = 0
                auxralza.apkinitram = 0
                auxralza.apkfintram = 0
                FilePut(arc1, auxralza, nl)
            End If

            ' Sets apkinitram and apkfintram for each vertex from the positions and curve lengths
            ' stored by the previous pass.
            For k1 = 4 To nl - 1

                If k1 > 4 Then
                    FileGet(arc1, auxralza, k1 - 1)
                    east = auxralza.apk
                    ext = auxralza.alongi
                    valk1A = auxralza.apkfintram
                End If


                FileGet(arc1, auxralza, k1 + 1)

                val3 = auxralza.apk
                val4 = auxralza.alongi

                ' These reads replace east and ext from the block above, so this is the source of
                ' the previous point's position and curve length.
                FileGet(arc1, auxralza, k1 - 1)
                east = auxralza.apk
                ext = auxralza.alongi

                FileGet(arc1, auxralza, k1)

                marr = auxralza.apk
                mrr = auxralza.acota
                latr = auxralza.alongi


                ' The first vertex's stretch starts at its own position and ends where the next
                ' vertex's curve begins, or at the next position when that vertex has no curve.
                If k1 = 4 Then
                    valk2A = marr
                    ' facilitar el acabado hacia atras
                    If val4 = 0 Then
                        valk4A = val3
                    End If

                    If val4 <> 0 Then
                        valk4A = val3 - val4 / 2
                    End If
                End If

                ' With no curve here, the stretch runs from the end of the previous curve to the
                ' start of the next one, using half of each curve length because curves are
                ' centred on their vertex.
                If k1 <> 4 Then
                    If latr = 0 Then
                        If ext = 0 Then
                            valk2A = marr
                        End If
                        If ext <> 0 Then
                            valk2A = east + ext / 2
                        End If

                        If val4 = 0 Then
                            valk4A = val3
                        End If

                        If val4 <> 0 Then
                            valk4A = val3 - val4 / 2
                        End If

                    End If

                    ' A curve occupies half its length on each side of the vertex.
                    If latr <> 0 Then
                        ' facilitar el acabado hacia atras
                        valk2A = marr - latr / 2
                        valk4A = marr + latr / 2
                    End If

                End If

                ' For vertices at 0, 500 (curve length 150) and 1000, the spans come out as 0 to
                ' 425 and 425 to 575, and the last record gets 575 to 1000.
                FileGet(arc1, auxralza, k1)
                auxralza.apkinitram = valk2A
                auxralza.apkfintram = valk4A
                FilePut(arc1, auxralza, k1)

            Next

            ' The last point's stretch begins where the previous iteration's stretch ended and
            ' stops at its own position.
            FileGet(arc1, auxralza, nl)
            auxralza.apkinitram = valk4A
            auxralza.apkfintram = auxralza.apk
            FilePut(arc1, auxralza, nl)


            ' Loads records 4 to nl into alistalza in order, and totejealza counts them.
            If nl > 4 Then
                totejealza = 0

                For k1 = 4 To nl

                    FileGet(arc1, auxralza, k1)
                    totejealza = totejealza + 1

                    elementoalza.mapk = auxralza.apk
                    elementoalza.macota = auxralza.acota
                    elementoalza.makv = auxralza.akv
                    elementoalza.malongi = auxralza.alongi
                    elementoalza.mapenentra = auxralza.apenentra
                    elementoalza.mapensale = auxralza.apensale
                    elementoalza.mapkinitram = auxralza.apkinitram
                    elementoalza.mapkfintram = auxralza.apkfintram

                    alistalza.Add(elementoalza)

                Next

            End If

            Finally
            ' Both files are closed here as well, so an exception in any pass still releases the
            ' handles.
            FileClose(arc1)
            FileClose(arc0)
            End Try

        End If
    End Sub

End Class
