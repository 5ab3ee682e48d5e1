' Converts a text listing of a profile into a random-access file of regismedioalza records, then
' refines those records in place. The reading loop splits each line into fields. Keywords found in
' the line decide what is written: a start record, one record per vertex and a final record,
' starting at record 4. Each vertex takes entry data from the preceding ENTRADA line and gets exit
' data patched in by the following SALIDA line. Three later passes over records 4 to kvcont drop
' vertices that lie on a straight grade, compute curve lengths and the chainage range each record
' covers, and align the sign of akv with the change of grade.
Partial Module Modul_rutinas

    Public Sub converalza_de_HTRAZADO(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        '*****************************************************************************************************************************************************************

        On Error GoTo 14464

        '*****************************************************************************************************************************************************************

        Dim indiceTEC, indiceINTERPOLADO, j, li, lcadena, cont, numerror As Integer
        ' alza9 holds the tokens of the current line, starting at 1; slots 1 to 6 are cleared
        ' after each line, and a line with more than 12 tokens raises the index error handled at
        ' the end.
        Dim alza9(12) As String
        Dim cadena As String
        Dim i, cci, kcota1 As Double
        Dim cuig As Integer
        Dim kpkalza, v, kt, ky, kj As String
        Dim letra As Integer
        Dim longalz, longregi As Integer
        Dim AC1, kpk2, kcota2alza, kincota, kincotaV1 As Double
        Dim kpkfinalza, kpk, kpkinicramAlza As Double
        Dim kenla, sela, ki, ki2 As Double
        Dim kenla1, kenla2, kenla3 As Double
        Dim cci1, cci2, kpkini, kpkfin, kpkfin1 As Double
        Dim kvbachge As Boolean
        ' regiinter is the single working record: each step reads a record into it, edits some
        ' fields and writes it back, so any field not set explicitly keeps the value from the
        ' record read last.
        Dim regiinter As regismedioalza
        Dim msjfinalizar, msj1, msj9, msjincoherente2 As String
        Dim kvcont As Integer

        msjfinalizar = leeretiqueta("conver_ejes", "frase0")
        msj1 = leeretiqueta("conver_ejes", "frase24")
        msj9 = leeretiqueta("conver_ejes", "frase29")
        msjincoherente2 = leeretiqueta("conver_ejes", "frase28")
        indiceTEC = FreeFile()
        FileOpen(indiceTEC, fichAlza, OpenMode.Input)
        longalz = Len(regiinter)
        indiceINTERPOLADO = FreeFile()
        ' Random mode with record length Len(regiinter) lets FileGet and FilePut address record n
        ' directly; record 1 is written as a header and records 2 and 3 are not written here, so
        ' data records begin at 4.
        FileOpen(indiceINTERPOLADO, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , longalz)
        regiinter.apk = 9#
        FilePut(indiceINTERPOLADO, regiinter, 1)
        ' kvcont is always the number of the last record written; starting at 3 puts the first
        ' data record at 4.
        kvcont = 3
        cont = 0
        kpk = 0#
        i = 0#
        cci = 0#
        kenla = 0#
        sela = 0#
        kpkinicramAlza = 0#
        kpkfinalza = 0#
        kt = ""
        ky = ""
        kj = ""
        Do
3055:       kpkalza = LineInput(indiceTEC)
            kpkalza = Trim(kpkalza)
            longregi = Len(kpkalza)
            If longregi = 0 Then GoTo 3044
            rutpunto(kpkalza)
            lcadena = 1
            letra = 0
            v = ""
            ' Splits the line on spaces, commas and any character below code 33: 3024 skips
            ' separators and opens the next token, and 3030 appends characters, storing the
            ' partial token in alza9(letra) each time so the slot holds the whole token at the
            ' next separator or line end. Example: "VERTICE 1 250.5,102.3" fills slots 1 to 4.
            Do
3024:           cadena = Mid(kpkalza, lcadena, 1)
                cuig = Asc(cadena)
                If (cadena = " ") Or (cadena = ",") Or (cuig < 33) Then
                    lcadena = lcadena + 1
                    If lcadena > longregi Then
                        Exit Do
                    Else
                        GoTo 3024
                    End If
                End If
                letra = letra + 1
3030:           cadena = Mid(kpkalza, lcadena, 1)
                cuig = Asc(cadena)
                If (cadena = " ") Or (cadena = ",") Or (cuig < 33) Then
                    v = ""
                    GoTo 3024
                End If
                v = v + cadena
                alza9(letra) = v
                lcadena = lcadena + 1
                If lcadena > longregi Then
                    Exit Do
                End If
                GoTo 3030
            Loop
3034:       j = 1
            Do While j <= 6
                rutpunto(alza9(j))
                j = j + 1
            Loop

            ' Keywords are matched case-insensitively anywhere in the line, and every branch but
            ' the last jumps to 3044, so the first match in this order wins: INICI, ENTRADA,
            ' VERTEX/VERTICE, SORTIDA/SALIDA, FINAL.
            If InStr(1, kpkalza, "INICI", vbTextCompare) Then
                kvcont = kvcont + 1
                kpk = Val(alza9(3))
                i = Val(alza9(4))
                sela = Val(alza9(5))
                regiinter.apk = kpk
                regiinter.acota = i
                regiinter.akv = 0#
                regiinter.alongi = 0#
                regiinter.apenentra = 0#
                regiinter.apensale = sela
                regiinter.apkinitram = 0#
                regiinter.apkfintram = 0#
                regiinter.columna1 = ""
                regiinter.columna2 = ""
                regiinter.columna3 = ""
                FilePut(indiceINTERPOLADO, regiinter, kvcont)
                kvbachge = True
                GoTo 3044
            Else
            End If

            ' Lines before the first start line, or after a final line, are skipped until another
            ' start line turns kvbachge on.
            If kvbachge = False Then GoTo 3044

            ' ENTRADA writes no record; it keeps the entry chainage, the field-4 text and the
            ' entry slope pending for the next vertex record.
            If InStr(1, kpkalza, "ENTRADA", vbTextCompare) Then
                kpkinicramAlza = Val(alza9(3))
                ky = alza9(4)
                kenla = Val(alza9(5))
                GoTo 3044
            Else
            End If

            If InStr(1, kpkalza, "VERTEX", vbTextCompare) <> 0 Or InStr(1, kpkalza, "VERTICE", vbTextCompare) <> 0 Then
                kvcont = kvcont + 1
                kpk = Val(alza9(3))
                i = Val(alza9(4))
                ' kt is a string, so columna1 receives the text form of the number Val read rather
                ' than the raw field.
                kt = Val(alza9(5))
                regiinter.apk = kpk
                regiinter.acota = i
                regiinter.akv = kt
                regiinter.alongi = 0#
                regiinter.apenentra = kenla
                regiinter.apensale = 0#
                regiinter.apkinitram = kpkinicramAlza
                regiinter.apkfintram = 0#
                regiinter.columna1 = kt
                regiinter.columna2 = ky
                regiinter.columna3 = ""
                FilePut(indiceINTERPOLADO, regiinter, kvcont)
                GoTo 3044
            Else
            End If

            If InStr(1, kpkalza, "SORTIDA", vbTextCompare) <> 0 Or InStr(1, kpkalza, "SALIDA", vbTextCompare) Then
                ' SALIDA has no record of its own: it reopens the last written record and fills in
                ' exit chainage, exit slope and the field-4 text, then clears all pending values
                ' so a later vertex without its own ENTRADA gets zeros.
                FileGet(indiceINTERPOLADO, regiinter, kvcont)
                kpkfinalza = Val(alza9(3))
                kj = alza9(4)
                sela = Val(alza9(5))
                regiinter.apkfintram = kpkfinalza
                regiinter.apensale = sela
                regiinter.columna3 = kj
                FilePut(indiceINTERPOLADO, regiinter, kvcont)
                kpk = 0#
                i = 0#
                cci = 0#
                kenla = 0#
                sela = 0#
                kpkinicramAlza = 0#
                kpkfinalza = 0#
                kt = ""
                ky = ""
                kj = ""
                GoTo 3044
            Else
            End If

            If InStr(1, kpkalza, "FINAL", vbTextCompare) Then
                kvcont = kvcont + 1
                ' The final line is read one field earlier than the others: pk from field 2,
                ' elevation from field 3, entry slope from field 4.
                kpk = Val(alza9(2))
                i = Val(alza9(3))
                kenla = Val(alza9(4))
                regiinter.apk = kpk
                regiinter.acota = i
                regiinter.akv = 0#
                regiinter.alongi = 0#
                regiinter.apenentra = kenla
                regiinter.apensale = 0#
                regiinter.apkinitram = 0#
                regiinter.apkfintram = 0#
                regiinter.columna1 = ""
                regiinter.columna2 = ""
                regiinter.columna3 = ""
                FilePut(indiceINTERPOLADO, regiinter, kvcont)
                kvbachge = False
            Else
            End If

3044:       j = 1
            Do While j <= 6
                alza9(j) = ""
                j = j + 1
            Loop
        Loop Until EOF(indiceTEC)

3066:   If kvcont < 4 Then
            ' Fewer than 4 means no record was written, because no start line was found; the jump
            ' to 4444 still returns kvcont in totinterAlza and an empty sserror, so finalizar is
            ' the only sign of failure.
            mensaje(msjincoherente2, "A", msjfinalizar, respuesta)
            finalizar = True
            GoTo 4444
        End If

        ' Removes a vertex with akv 0 whose incoming and outgoing grades, in percent, agree to two
        ' decimals. Example: pk 0 at 100, pk 100 at 101 and pk 200 at 102 give 1.00 and 1.00, so
        ' the middle record goes. Later records shift down one, kvcont shrinks, and j steps back
        ' so the record moved into j is tested too. Starting at 5 and stopping before kvcont keeps
        ' the start and final records.
        For j = 5 To kvcont - 1
            FileGet(indiceINTERPOLADO, regiinter, j - 1)
            AC1 = regiinter.apk
            kcota1 = regiinter.acota
            FileGet(indiceINTERPOLADO, regiinter, j)
            kpk = regiinter.apk
            i = regiinter.acota
            ki = regiinter.akv
            FileGet(indiceINTERPOLADO, regiinter, j + 1)
            kpk2 = regiinter.apk
            kcota2alza = regiinter.acota
            kincota = (i - kcota1) / (kpk - AC1) * 100
            kincotaV1 = (kcota2alza - i) / (kpk2 - kpk) * 100
            If Math.Round(kincota, 2) = Math.Round(kincotaV1, 2) And ki = 0# Then
                For li = j + 1 To kvcont
                    FileGet(indiceINTERPOLADO, regiinter, li)
                    FilePut(indiceINTERPOLADO, regiinter, li - 1)
                Next
                kvcont = kvcont - 1
                j = j - 1
            Else
            End If
838:    Next

        ' The start record (j = 4) has its entry data and range cleared and takes the next
        ' record's entry slope as its exit slope. Every other record gets alongi = exit chainage
        ' minus entry chainage when akv is nonzero, else 0. Example: entry 1000 and exit 1200 give
        ' 200.
        For j = 4 To kvcont - 1
            FileGet(indiceINTERPOLADO, regiinter, j - 1)
            AC1 = regiinter.apk
            kcota1 = regiinter.acota
            kenla1 = regiinter.apenentra
            FileGet(indiceINTERPOLADO, regiinter, j)
            kpk = regiinter.apk
            i = regiinter.acota
            kenla2 = regiinter.apenentra
            ki = regiinter.akv
            kpkinicramAlza = regiinter.apkinitram
            kpkfinalza = regiinter.apkfintram
            FileGet(indiceINTERPOLADO, regiinter, j + 1)
            kpk2 = regiinter.apk
            kcota2alza = regiinter.acota
            kenla3 = regiinter.apenentra
            ki2 = regiinter.akv
            If j = 4 Then
                FileGet(indiceINTERPOLADO, regiinter, j)
                regiinter.apk = kpk
                regiinter.acota = i
                regiinter.alongi = 0#
                regiinter.apenentra = 0#
                regiinter.apensale = kenla3
                regiinter.apkinitram = 0#
                regiinter.apkfintram = 0#
                FilePut(indiceINTERPOLADO, regiinter, j)
            End If

            If j <> 4 Then
                If ki <> 0# Then
                    cci = kpkfinalza - kpkinicramAlza
                    FileGet(indiceINTERPOLADO, regiinter, j)
                    regiinter.alongi = cci
                    FilePut(indiceINTERPOLADO, regiinter, j)
                End If
                If ki = 0# Then
                    cci = 0#
                    FileGet(indiceINTERPOLADO, regiinter, j)
                    regiinter.alongi = cci
                    FilePut(indiceINTERPOLADO, regiinter, j)
                End If
            End If
            ' On the last iteration the final record has its length, exit slope and range cleared,
            ' and the GoTo leaves the loop.
            If j = kvcont - 1 Then
                FileGet(indiceINTERPOLADO, regiinter, j + 1)
                regiinter.alongi = 0#
                regiinter.apensale = 0#
                regiinter.apkinitram = 0#
                regiinter.apkfintram = 0#
                FilePut(indiceINTERPOLADO, regiinter, j + 1)
                GoTo 48
            End If
45:     Next

48:     For j = 4 To kvcont - 1
            If j > 4 Then
                FileGet(indiceINTERPOLADO, regiinter, j - 1)
                AC1 = regiinter.apk
                cci1 = regiinter.alongi
                kpkfin1 = regiinter.apkfintram
            End If
            ' Sets the chainage range apkinitram to apkfintram for each record. A record with a
            ' curve spans pk minus alongi/2 to pk plus alongi/2. Otherwise the range starts at its
            ' pk, or where the previous curve ends, and ends at the next pk, or where the next
            ' curve begins. Example: a curved vertex at 500 with alongi 200 spans 400 to 600, and
            ' a straight vertex after it starts at 600.
            FileGet(indiceINTERPOLADO, regiinter, j + 1)
            kpk2 = regiinter.apk
            cci2 = regiinter.alongi
            FileGet(indiceINTERPOLADO, regiinter, j - 1)
            AC1 = regiinter.apk
            cci1 = regiinter.alongi
            FileGet(indiceINTERPOLADO, regiinter, j)
            kpk = regiinter.apk
            i = regiinter.acota
            cci = regiinter.alongi
            If j = 4 Then
                kpkini = kpk        'puza
                If cci2 = 0# Then
                    kpkfin = kpk2   'puza
                End If
                If cci2 <> 0# Then
                    kpkfin = kpk2 - cci2 / 2
                End If
            End If               'puza

            If j <> 4 Then
                If cci = 0# Then
                    If cci1 = 0# Then
                        kpkini = kpk                'puza
                    End If
                    If cci1 <> 0# Then
                        kpkini = AC1 + cci1 / 2     'puza
                    End If
                    If cci2 = 0# Then
                        kpkfin = kpk2               'puza
                    End If
                    If cci2 <> 0# Then
                        kpkfin = kpk2 - cci2 / 2    'puza
                    End If
                End If
                If cci <> 0# Then
                    kpkini = kpk - cci / 2          'puza
                    kpkfin = kpk + cci / 2          'puza
                End If
            End If   'final puza
            FileGet(indiceINTERPOLADO, regiinter, j)
            regiinter.apkinitram = kpkini
            regiinter.apkfintram = kpkfin
            FilePut(indiceINTERPOLADO, regiinter, j)
        Next

        ' The final record's range ends at its own pk and starts at the last kpkfin; pass two
        ' zeroed the final record's alongi, so that is also its pk whenever the loop above ran.
        FileGet(indiceINTERPOLADO, regiinter, kvcont)
        regiinter.apkinitram = kpkfin
        regiinter.apkfintram = regiinter.apk
        FilePut(indiceINTERPOLADO, regiinter, kvcont)
        ' Makes akv on curved records follow the sign of exit slope minus entry slope: entry -2
        ' and exit +1 give a positive difference, so akv -3000 becomes 3000. And binds tighter
        ' than Or, so each sign pair is tested as a unit.
        For j = 4 To kvcont
            FileGet(indiceINTERPOLADO, regiinter, j)
            ki = regiinter.akv
            kenla = regiinter.apenentra
            sela = regiinter.apensale
            cci = regiinter.alongi
            If cci <> 0 Then
                If ki < 0# And sela - kenla > 0# Or ki > 0# And sela - kenla < 0# Then
                    regiinter.akv = -ki
                    FilePut(indiceINTERPOLADO, regiinter, j)
                End If
            End If
        Next

        ' Only record 4 exists, so there is no second point to form a profile; the run ends with
        ' msj9 and finalizar set.
        If kvcont <= 4 Then
            mensaje(msj9, "A", msjfinalizar, respuesta)
            finalizar = True
            GoTo 4444
        End If

        If kvcont > 4 Then
            For j = 4 To kvcont
                FileGet(indiceINTERPOLADO, regiinter, j)
                kpk = regiinter.apk
                i = regiinter.acota
                cci = regiinter.alongi
                kenla = regiinter.apenentra
                sela = regiinter.apensale
                kpkinicramAlza = regiinter.apkinitram
                kpkfinalza = regiinter.apkfintram
                ki = regiinter.akv
            Next
        End If
4444:
        FileClose(indiceTEC)
        FileClose(indiceINTERPOLADO)
        ' totinterAlza is the number of the last record, counting the three leading ones, so the
        ' data are records 4 to totinterAlza.
        totinterAlza = kvcont
        sserror = ""
        Exit Sub

14464:
        numerror = Err.Number

        ' Error 9 is an index out of range, such as a line with more than 12 fields. Other errors
        ' are shown with their description and set finalizar.
        If numerror = 9 Then
            ' For an index error only the message is shown; finalizar is not set, and totinterAlza
            ' and sserror keep the values the caller passed in.
            mensaje(msj1, "A", msjfinalizar, respuesta)
        Else
            sserror = Err.Description
            totinterAlza = 0
            mensaje(sserror, "A", msjfinalizar, respuesta)
            finalizar = True
        End If

        ' A file number is nonzero only once FreeFile has run for it, so an error before the
        ' output number is taken leaves that handle alone.
        If indiceTEC <> 0 Then FileClose(indiceTEC)
        If indiceINTERPOLADO <> 0 Then FileClose(indiceINTERPOLADO)
        Exit Sub

    End Sub


End Module
