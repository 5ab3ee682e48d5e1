' Reads a keyword-driven text file named by nomorigentotalza and turns it into a list of point
' records held in the form's alistalza. Each INICI, VERTEX and FINAL line adds a record to the
' random-access work file intermedio.maz in direccionbase. ENTRADA and SORTIDA lines add values to
' the VERTEX that follows or precedes them. After parsing, three passes over the work file remove
' points where the slope does not change, set each point's alongi, and set each point's
' apkinitram/apkfintram span. The records are then copied into alistalza. The form-level fields
' numfichmedioalza, palabra, elementoalza and finalizar are shared with the form's other code;
' finalizar is set to True when the input yields too few points.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless Checkalzado is ticked and a source file name is set. When the input has
    ''' no INICI line, or has fewer than two points, it shows a message, sets finalizar and leaves
    ''' alistalza unchanged.
    ''' </summary>
    Private Sub entra_alzado_HTRAZADO()
        If Checkalzado.Checked = True And Trim(nomorigentotalza) <> "" Then
            Dim registromedio As New regismedioalza
            Dim elementos(12) As String
            Dim frase As String
            Dim num_fichero As Integer
            frase = nomorigentotalza
            num_fichero = FreeFile()
            FileOpen(num_fichero, frase, OpenMode.Input)
            ' Each slot of the random-access file is exactly the size of one regismedioalza, so
            ' record n can be read or overwritten in place with FileGet/FilePut.
            Dim lonreg As Integer = Len(registromedio)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\" & "intermedio.maz", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=lonreg)
            'escribimos origen
            registromedio.apk = 9
            ' Record 1 is written before any point, and records 2 and 3 are never written here; cm
            ' starts at 3 and is incremented before each put, so point records begin at slot 4.
            FilePut(numfichmedioalza, registromedio, 1)
            Dim cm As Integer = 3
            Dim pp As Integer = 0
            Dim xini, yini, apenentra, apensale As Double
            Dim dxsale As Double
            Dim axis As String = ""
            Dim colent As String = ""
            Dim colsal As String = ""
            Dim ta1 As Double
            Dim ta2 As Double
            Dim a, c As String
            Dim b, d, e As Integer
            Dim apatierra, cota, kv, longi, kinitram, kfintram, apatierra1, cota1 As Double
            Dim basehipotrazado As Double
            Dim despiz, despder As Double
            Dim k As Integer
            Dim sigue As Boolean

            Try
            Do While Not EOF(num_fichero)
                a = LineInput(num_fichero)
                a = Trim(a)
                b = Len(a)
                If b = 0 Then
                Else
                    ' The whole line goes through rutina_punto by way of the shared palabra field
                    ' before it is split into tokens.
                    palabra = a
                    rutina_punto()
                    a = palabra

                    ' Hand-written tokenizer: spaces, commas and any character below code 33 are
                    ' separators. Tokens go into elementos from index 1 upward, and e counts them.
                    ' For example, "VERTEX 1,240 55" first becomes whatever rutina_punto returns,
                    ' and is then split on the separators.
                    Dim pp1 As Integer = 1
                    e = 0
                    Dim ccol As String = ""
sigueb:
                    'Busco trozo
                    c = Mid(a, pp1, 1)
                    d = Asc(c)
                    If c = " " Or c = "," Or d < 33 Then
                        pp1 = pp1 + 1
                        If (pp1 <= b) Then
                            GoTo sigueb
                        End If
                    Else
                        e = e + 1
sigue2:
                        c = Mid(a, pp1, 1)
                        d = Asc(c)
                        If c = " " Or c = "," Or d < 33 Then
                            ' A separator ends the current token; jumping back to sigueb re-reads
                            ' the same separator and skips past it.
                            ccol = ""
                            GoTo sigueb
                        Else
                            ccol = ccol & c
                            elementos(e) = ccol
                            pp1 = pp1 + 1
                            If (pp1 <= b) Then
                                GoTo sigue2
                            End If
                        End If
                    End If
                    'pasamos las posiciones de word a cara de letra y quitamos posibles puntos
                    For k = 1 To 6
                        ' Only the first six tokens are passed through rutina_punto, and only
                        ' those six are cleared again at siguiente.
                        palabra = elementos(k)
                        rutina_punto()
                        elementos(k) = palabra
                    Next
                    ' Keywords are matched case-insensitively anywhere in the line. INICI is
                    ' tested first and always starts a new point block, even if one is already
                    ' open.
                    If InStr(1, a, "INICI", CompareMethod.Text) Then
                        cm = cm + 1
                        xini = Val(elementos(3)) 'altura de mira
                        yini = Val(elementos(4)) 'mojonero
                        apensale = Val(elementos(5)) 'ancho a pie de entrada
                        registromedio.apk = xini
                        registromedio.acota = yini
                        registromedio.akv = 0
                        registromedio.alongi = 0
                        registromedio.apenentra = 0.0
                        registromedio.apensale = apensale
                        registromedio.apkinitram = 0
                        registromedio.apkfintram = 0
                        registromedio.columna1 = ""
                        registromedio.columna2 = ""
                        registromedio.columna3 = ""
                        FilePut(numfichmedioalza, registromedio, cm)
                        sigue = True
                        ' Skips the other keyword tests and goes straight to clearing the tokens,
                        ' so the INICI line is handled by this branch alone.
                        GoTo siguiente
                    End If
                    ' Lines before the first INICI, or after a FINAL, are ignored until the next
                    ' INICI.
                    If sigue Then
                        ' ENTRADA writes nothing itself; its chainage, shape text and value are
                        ' held until the next VERTEX record is written.
                        If InStr(1, a, "ENTRADA", CompareMethod.Text) Then
                            kinitram = Val(elementos(3))
                            colent = elementos(4)   'forma del circulo
                            apenentra = Val(elementos(5))
                        ElseIf InStr(1, a, "VERTEX", CompareMethod.Text) Then
                            cm = cm + 1
                            xini = Val(elementos(3))
                            yini = Val(elementos(4))
                            ' axis is a String, so the numeric value of token 5 is kept as text
                            ' and then stored in both akv and columna1.
                            axis = Val(elementos(5))
                            registromedio.apk = xini
                            registromedio.acota = yini
                            registromedio.akv = axis
                            registromedio.alongi = 0
                            registromedio.apenentra = apenentra
                            registromedio.apensale = 0.0
                            registromedio.apkinitram = kinitram
                            registromedio.apkfintram = 0
                            registromedio.columna1 = axis
                            registromedio.columna2 = colent
                            registromedio.columna3 = ""
                            FilePut(numfichmedioalza, registromedio, cm)
                        ElseIf InStr(1, a, "SORTIDA", CompareMethod.Text) Then
                            ' SORTIDA reopens the most recent record, normally the VERTEX just
                            ' written, and adds the exit chainage, value and shape text to it.
                            FileGet(numfichmedioalza, registromedio, cm)
                            kfintram = Val(elementos(3))
                            colsal = elementos(4) 'forma del circulo
                            apensale = Val(elementos(5))
                            registromedio.apkfintram = kfintram
                            registromedio.apensale = apensale
                            registromedio.columna3 = colsal
                            FilePut(numfichmedioalza, registromedio, cm)
                            ' Clears every carried value so that the next VERTEX cannot take
                            ' ENTRADA data from an earlier one.
                            xini = 0
                            yini = 0
                            longi = 0
                            apenentra = 0
                            apensale = 0
                            kinitram = 0
                            kfintram = 0
                            axis = ""
                            colent = ""
                            colsal = ""
                        ElseIf InStr(1, a, "FINAL", CompareMethod.Text) Then
                            cm = cm + 1
                            ' FINAL reads tokens 2 to 4, one position earlier than INICI and
                            ' VERTEX, which use tokens 3 to 5.
                            xini = Val(elementos(2))
                            yini = Val(elementos(3))
                            apenentra = Val(elementos(4))
                            registromedio.apk = xini
                            registromedio.acota = yini
                            registromedio.akv = 0
                            registromedio.alongi = 0
                            registromedio.apenentra = apenentra
                            registromedio.apensale = 0
                            registromedio.apkinitram = 0
                            registromedio.apkfintram = 0
                            registromedio.columna1 = ""
                            registromedio.columna2 = ""
                            registromedio.columna3 = ""
                            FilePut(numfichmedioalza, registromedio, cm)
                            sigue = False
                        End If
                    End If
                End If
siguiente:
                For k = 1 To 6
                    elementos(k) = ""
                Next
            Loop
            Catch
                ' If parsing throws, both files are closed before the exception is rethrown to the
                ' caller.
                FileClose(numfichmedioalza)
                FileClose(num_fichero)
                Throw
            End Try
            FileClose(num_fichero)
            ' cm is still 3 only when no INICI line was seen.
            If cm < 4 Then
                mensaje(frase32, "A", frase0, respuesta)
                FileClose(numfichmedioalza)
                finalizar = True
                Exit Sub
            End If
            'ahora recalculamos las longitudes
            For k = 5 To cm - 1
                FileGet(numfichmedioalza, registromedio, k - 1)
                kinitram = registromedio.apk
                cota = registromedio.acota
                FileGet(numfichmedioalza, registromedio, k)
                xini = registromedio.apk
                yini = registromedio.acota
                kv = registromedio.akv
                FileGet(numfichmedioalza, registromedio, k + 1)
                kfintram = registromedio.apk
                cota1 = registromedio.acota
                ' Percentage slopes into and out of point k. For example, (100,50), (200,52),
                ' (300,54) give 2 and 2. When both slopes round to the same value and akv is 0,
                ' the middle point adds nothing and is dropped.
                apatierra = (yini - cota) / (xini - kinitram) * 100
                apatierra1 = (cota1 - yini) / (kfintram - xini) * 100
                '--------------- añadido para evitar distorsion
                If Math.Round(apatierra, 2) = Math.Round(apatierra1, 2) And kv = 0 Then
                    ' Later records are shifted down one slot to remove record k. k is then
                    ' decremented so that the record now in slot k is tested too. The first point
                    ' (slot 4) is never tested for removal, because k starts at 5.
                    For k1 = k + 1 To cm
                        FileGet(numfichmedioalza, registromedio, k1)
                        FilePut(numfichmedioalza, registromedio, k1 - 1)
                    Next
                    cm = cm - 1
                    k = k - 1
                End If
            Next
            For k = 4 To cm - 1
                FileGet(numfichmedioalza, registromedio, k - 1)
                kinitram = registromedio.apk
                cota = registromedio.acota
                apenentra = registromedio.apenentra
                FileGet(numfichmedioalza, registromedio, k)
                xini = registromedio.apk
                yini = registromedio.acota
                apenentra = registromedio.apenentra
                kv = registromedio.akv
                ta1 = registromedio.apkinitram
                ta2 = registromedio.apkfintram

                FileGet(numfichmedioalza, registromedio, k + 1)
                kfintram = registromedio.apk
                cota1 = registromedio.acota
                dxsale = registromedio.apenentra
                apatierra = registromedio.akv

                ' For the first point, its apensale is replaced with the apenentra of the next
                ' record, and its chainage-range fields are cleared.
                If k = 4 Then
                    FileGet(numfichmedioalza, registromedio, k)
                    registromedio.apk = xini
                    registromedio.acota = yini
                    registromedio.alongi = 0
                    registromedio.apenentra = 0
                    registromedio.apensale = dxsale
                    registromedio.apkinitram = 0
                    registromedio.apkfintram = 0
                    FilePut(numfichmedioalza, registromedio, k)
                End If
                If k <> 4 Then
                    If kv <> 0 Then
                        ' For a VERTEX with a nonzero akv, alongi is the SORTIDA chainage minus
                        ' the ENTRADA chainage; for example, 1280 − 1200 gives 80. Points whose
                        ' akv is 0 get an alongi of 0.
                        longi = ta2 - ta1
                        FileGet(numfichmedioalza, registromedio, k)
                        registromedio.alongi = longi
                        FilePut(numfichmedioalza, registromedio, k)
                    End If
                    If kv = 0 Then
                        longi = 0
                        FileGet(numfichmedioalza, registromedio, k)
                        registromedio.alongi = longi
                        FilePut(numfichmedioalza, registromedio, k)
                    End If
                End If
                ' When the loop reaches the next-to-last slot, the final record's length, apensale
                ' and chainage-range fields are cleared before the loop exits.
                If k = cm - 1 Then
                    FileGet(numfichmedioalza, registromedio, k + 1)
                    registromedio.alongi = 0
                    registromedio.apensale = 0
                    registromedio.apkinitram = 0
                    registromedio.apkfintram = 0
                    FilePut(numfichmedioalza, registromedio, k + 1)
                    Exit For
                End If
            Next

            Dim limilong, limilong1 As Double

            ' Third pass: apkinitram/apkfintram become the span from despder to despiz for each
            ' point. This pass relies on the alongi values set by the previous pass.
            For k = 4 To cm - 1


                If k > 4 Then
                    FileGet(numfichmedioalza, registromedio, k - 1)
                    kinitram = registromedio.apk
                    limilong = registromedio.alongi
                    basehipotrazado = registromedio.apkfintram
                End If

                FileGet(numfichmedioalza, registromedio, k + 1)
                kfintram = registromedio.apk
                limilong1 = registromedio.alongi
                FileGet(numfichmedioalza, registromedio, k - 1)
                kinitram = registromedio.apk
                limilong = registromedio.alongi
                FileGet(numfichmedioalza, registromedio, k)
                xini = registromedio.apk
                yini = registromedio.acota
                longi = registromedio.alongi
                ' The first point's span starts at its own chainage. It ends at the next point's
                ' chainage, minus half of that point's alongi when alongi is nonzero.
                If k = 4 Then
                    despder = xini
                    If limilong1 = 0 Then
                        despiz = kfintram
                    End If
                    If limilong1 <> 0 Then
                        despiz = kfintram - limilong1 / 2
                    End If
                End If
                If k <> 4 Then
                    ' A point with alongi 0 is bounded by the end of the previous point's alongi
                    ' span and the start of the next point's span. For example, a previous point
                    ' at 1000 with alongi 100 gives 1050.
                    If longi = 0.0 Then
                        If limilong = 0 Then
                            despder = xini
                        End If
                        If limilong <> 0 Then
                            despder = kinitram + limilong / 2
                        End If
                        If limilong1 = 0 Then
                            despiz = kfintram
                        End If
                        If limilong1 <> 0 Then
                            despiz = kfintram - limilong1 / 2
                        End If
                    End If
                    ' A point with a nonzero alongi is centred on its own chainage. For example,
                    ' 1240 with alongi 80 gives a span from 1200 to 1280.
                    If longi <> 0 Then
                        despder = xini - longi / 2
                        despiz = xini + longi / 2
                    End If
                End If
                FileGet(numfichmedioalza, registromedio, k)
                registromedio.apkinitram = despder
                registromedio.apkfintram = despiz
                FilePut(numfichmedioalza, registromedio, k)

            Next
            ' The final record starts where the last processed point's span ended and ends at its
            ' own chainage.
            FileGet(numfichmedioalza, registromedio, cm)
            registromedio.apkinitram = despiz
            registromedio.apkfintram = registromedio.apk
            FilePut(numfichmedioalza, registromedio, cm)

            ' After removal, a single remaining record (cm of 4) means there is only a start point
            ' and no second point, so the data is rejected.
            If cm <= 4 Then
                mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
                FileClose(numfichmedioalza)
                finalizar = True
                Exit Sub
            End If

            If cm > 4 Then
                ' Records 4 to cm are copied field by field into elementoalza, which is added to
                ' alistalza once per record. Record 1 is not copied.
                For k = 4 To cm
                    FileGet(numfichmedioalza, registromedio, k)
                    elementoalza.mapk = registromedio.apk
                    elementoalza.macota = registromedio.acota
                    elementoalza.makv = registromedio.akv
                    elementoalza.malongi = registromedio.alongi
                    elementoalza.mapenentra = registromedio.apenentra
                    elementoalza.mapensale = registromedio.apensale
                    elementoalza.mapkinitram = registromedio.apkinitram
                    elementoalza.mapkfintram = registromedio.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If
            ' The work file stays on disk after it is closed, holding the processed records.
            FileClose(numfichmedioalza)

        End If

    End Sub
End Class
