' Reads the vertical alignment (profile) from a LandXML file into alistalza. entra_alzado_LANDXML
' first checks that the file named by nomorigentotalza ends in XML and contains a <LandXML line.
' It then lists profile names into matnomalza for the selec_alza dialog, keeping only those under
' the alignment nomplanutilizado when nomplantatot is set. It reads the PVI and ParaCurve elements
' of the chosen profile vcadena1 into the random-access scratch file intermedio.maz under
' direccionbase, where repeated passes remove redundant vertices and compute station ranges,
' grades and Kv. The remaining vertices are then appended to alistalza, and each early failure
' shows a message and sets finalizar to True.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Checkalzado is checked and the path ends in XML. On the early failures it
    ''' sets finalizar and returns without adding to alistalza. The source file is opened three
    ''' times: once to confirm it is LandXML, once to list profile names, and once to read the
    ''' chosen profile.
    ''' </summary>
    Private Sub entra_alzado_LANDXML()
        Dim tipo As String
        Dim Kv As Double
        Dim i, j, li As Integer
        Dim cota, pk, cotaini, cotafin, pkfintram, pkinitram, longi As Double
        Dim pk1, cota1, pk2, cota2, penentra, pensale As Double
        Dim regalzado As regismedioalza
        If Checkalzado.Checked = True Then
            Dim nomtraza As String
            Dim lectura As Integer
            Dim comparapk As String
            ' Clears the name list. Names are stored from index 1, so contaalza ends as the count
            ' of names found.
            ReDim matnomalza(20)
            nomtraza = nomorigentotalza
            comparapk = Trim(nomtraza)
            ' Only the last three characters of the trimmed path are tested, case-insensitively,
            ' so a path ending in road.xml passes and any other path makes the method do nothing.
            If UCase(Mid(comparapk, Len(comparapk) - 2, 3)) = "XML" Then

                lectura = FreeFile()
                FileOpen(lectura, nomtraza, OpenMode.Input)
                ' This first pass only confirms that some line contains <LandXML,
                ' case-insensitively as with every InStr here using compare mode 1. Without such a
                ' line the user gets frase28 and the import stops.
                Do While EOF(lectura) = False
                    lineatxt = LineInput(lectura)
                    If InStr(1, lineatxt, "<LandXML", 1) <> 0 Then
                        FileClose(lectura)
                        GoTo salirxml
                    End If
                Loop
                FileClose(lectura)
                mensaje(frase28, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
salirxml:
                ' With a plan alignment in use, only profile names inside the <Alignment whose
                ' name equals nomplanutilizado are listed. Otherwise every <ProfAlign in the file
                ' is listed.
                If nomplantatot <> "" Then
                    lectura = FreeFile()
                    contaalza = 0
                    FileOpen(lectura, nomtraza, OpenMode.Input)
                    Do While EOF(lectura) = False
                        lineatxt = LineInput(lectura)
                        If InStr(1, lineatxt, "<Alignment ", 1) <> 0 Then
                            ' The name is read from six characters after the first occurrence of
                            ' "name" on the line, up to the next double quote or the end of the line. This assumes the
                            ' form name="...".
                            Dim puntra As Integer = InStr(1, lineatxt, "name", 1)
                            puntra = puntra + 6
                            Dim simplificado As String = ""
                            Do While puntra <= Len(lineatxt) AndAlso Mid(lineatxt, puntra, 1) <> Chr(34)
                                simplificado = simplificado & Mid(lineatxt, puntra, 1)
                                puntra = puntra + 1
                            Loop
                            ' Once the matching alignment is found, the following lines are
                            ' scanned until its closing tag or the end of a profile block.
                            If nomplanutilizado = simplificado Then
                                Do While EOF(lectura) = False
                                    lineatxt = LineInput(lectura)
                                    If InStr(1, lineatxt, "</Alignment>", 1) <> 0 Then
                                        Exit Do
                                    End If
                                    If InStr(1, lineatxt, "</ProfAlign>", 1) <> 0 Then
                                        Exit Do
                                    End If
                                    If InStr(1, lineatxt, "<ProfAlign", 1) <> 0 Then
                                        puntra = InStr(1, lineatxt, "name", 1)
                                        puntra = puntra + 6
                                        Dim nomalzado As String = ""
                                        Do While Mid(lineatxt, puntra, 1) <> Chr(34) And puntra <= Len(lineatxt)
                                            nomalzado = nomalzado & Mid(lineatxt, puntra, 1)
                                            puntra = puntra + 1
                                        Loop
                                        ' Only the first <ProfAlign under the matching alignment
                                        ' is recorded, because the GoTo leaves every loop at once.
                                        ' So matnomalza holds a single name in this branch and its
                                        ' fixed size of 20 is enough.
                                        contaalza = contaalza + 1
                                        matnomalza(contaalza) = nomalzado
                                        GoTo salirpun
                                    End If
                                Loop
                            End If
                        End If
                    Loop
                Else
                    lectura = FreeFile()
                    contaalza = 0
                    FileOpen(lectura, nomtraza, OpenMode.Input)
                    Do While EOF(lectura) = False
                        lineatxt = LineInput(lectura)
                        If InStr(1, lineatxt, "<ProfAlign", 1) <> 0 Then
                            Dim puntra As Integer = InStr(1, lineatxt, "name", 1)
                            puntra = puntra + 6
                            Dim nomalzado As String = ""
                            Do While Mid(lineatxt, puntra, 1) <> Chr(34) And puntra <= Len(lineatxt)
                                nomalzado = nomalzado & Mid(lineatxt, puntra, 1)
                                puntra = puntra + 1
                            Loop
                            contaalza = contaalza + 1
                            ' Here any number of profiles may be found, so the array grows one
                            ' slot at a time once its initial 20 slots are used.
                            If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                            matnomalza(contaalza) = nomalzado
                        End If
                    Loop
                End If
salirpun:

                FileClose(lectura)
                ' The dialog is shown after matnomalza and contaalza are filled, and the chosen
                ' profile name is then read from vcadena1. A blank value cancels the import with
                ' frase29.
                selec_alza.ShowDialog()
                If Trim(vcadena1) = "" Then
                    mensaje(frase29, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If

                lectura = FreeFile()
                FileOpen(lectura, nomtraza, OpenMode.Input)
                ' The record length is the size of regismedioalza, so each record number in the
                ' scratch file addresses one whole vertex record.
                li = Len(regalzado)
                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , li)
                ' Record 1 is written with apk set to 9, and records 2 and 3 are never written
                ' here. Vertex records start at number 4, because a starts at 3 and is incremented
                ' before each FilePut.
                regalzado.apk = 9
                FilePut(numfichmedioalza, regalzado, 1)
                Dim a As Integer = 3
                Dim salir As Boolean
                Dim micota1, mipk1, micota2, mipk2 As Double
                ' Starts True so that, without a plan alignment, every profile with the chosen
                ' name qualifies.
                Dim enalineacion As Boolean = True
                Do While EOF(lectura) = False
                    lineatxt = LineInput(lectura)
                    ' With a plan alignment in use, only the profiles under it are read.
                    If nomplantatot <> "" And InStr(1, lineatxt, "<Alignment ", 1) <> 0 Then enalineacion = InStr(1, lineatxt, "name=""" & nomplanutilizado & """", 1) <> 0
                    If InStr(1, lineatxt, "<ProfAlign", 1) <> 0 Then
                        Dim puntra As Integer = InStr(1, lineatxt, "name", 1)
                        puntra = puntra + 6
                        Dim nomalzado As String = ""
                        Do While Mid(lineatxt, puntra, 1) <> Chr(34) And puntra <= Len(lineatxt)
                            nomalzado = nomalzado & Mid(lineatxt, puntra, 1)
                            puntra = puntra + 1
                        Loop
                        ' salir becomes True only on the <ProfAlign line whose name is vcadena1
                        ' inside an allowed alignment. The inner loop below then consumes the
                        ' lines of that profile itself.
                        If nomalzado = vcadena1 And enalineacion Then
                            salir = True
                        Else
                            salir = False
                        End If
                    End If
                    Do While salir = True
                        lineatxt = LineInput(lectura)
                        If InStr(1, lineatxt, "<PVI>", 1) <> 0 Then
                            ' The shared strings are emptied before each call, so a field the call
                            ' leaves unset reaches Val as a blank and becomes 0 instead of keeping
                            ' the previous element's value.
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            Kvstr = ""
                            flechastr = ""
                            tipo = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            Call procesa_verticeinicial(lectura)
                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            a = a + 1
                            ' A PVI is stored as a vertex with no curve, so its length, grades and
                            ' station range stay zero until the passes below fill them in. Every
                            ' field is set because regalzado is reused between records.
                            regalzado.apk = Val(pkstr)
                            regalzado.acota = Val(cotastr)
                            regalzado.alongi = 0
                            regalzado.apenentra = 0
                            regalzado.apensale = 0
                            regalzado.apkinitram = 0
                            regalzado.apkfintram = 0
                            regalzado.columna1 = ""
                            regalzado.columna2 = ""
                            regalzado.columna3 = ""
                            regalzado.columna6 = ""
                            FilePut(numfichmedioalza, regalzado, a)
                        End If
                        If InStr(1, lineatxt, "<ParaCurve", 1) <> 0 Then
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            Kvstr = ""
                            flechastr = ""
                            tipo = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            ' A ParaCurve vertex differs from a PVI only in carrying the curve
                            ' length from longitudstr in alongi.
                            Call procesa_acord_landxml(lectura)
                            rutpunto(pkstr)
                            rutpunto(cotastr)
                            rutpunto(longitudstr)
                            a = a + 1
                            regalzado.apk = Val(pkstr)
                            regalzado.acota = Val(cotastr)
                            regalzado.alongi = Val(longitudstr)
                            regalzado.apenentra = 0
                            regalzado.apensale = 0
                            regalzado.apkinitram = 0
                            regalzado.apkfintram = 0
                            regalzado.columna1 = ""
                            regalzado.columna2 = ""
                            regalzado.columna3 = ""
                            regalzado.columna6 = ""
                            FilePut(numfichmedioalza, regalzado, a)
                        End If
                        ' The end of the chosen profile stops the inner loop, but the outer loop
                        ' reads on to the end of the file. A later profile with the same name in
                        ' an allowed alignment would therefore be appended too.
                        If InStr(1, lineatxt, "</ProfAlign>", 1) <> 0 Then
                            salir = False
                        End If
                    Loop
                Loop
                FileClose(lectura)
salirdoble2:
                ' Removes a vertex that repeats the next one, comparing station and elevation
                ' rounded to 4 decimals, by shifting every later record down one slot and
                ' shortening a. The scan restarts after each removal, so a run of copies collapses
                ' to one, and records beyond a are not read again.
                For i = 4 To a - 1
                    FileGet(numfichmedioalza, regalzado, i)
                    mipk1 = regalzado.apk
                    micota1 = regalzado.acota
                    FileGet(numfichmedioalza, regalzado, i + 1)
                    mipk2 = regalzado.apk
                    micota2 = regalzado.acota
                    If Math.Round(mipk1, 4) = Math.Round(mipk2, 4) And Math.Round(micota1, 4) = Math.Round(micota2, 4) Then
                        For j = i + 1 To a
                            FileGet(numfichmedioalza, regalzado, j)
                            FilePut(numfichmedioalza, regalzado, j - 1)
                        Next j
                        a = a - 1
                        GoTo salirdoble2
                    End If
                Next i
salirdoble:
                ' Assigns each vertex the station range it owns, in apkinitram and apkfintram.
                ' Here cotaini and cotafin hold the curve lengths of the previous and next vertex,
                ' not elevations.
                For i = 4 To a - 1
                    If i > 4 Then
                        FileGet(numfichmedioalza, regalzado, i - 1)
                        mipk1 = regalzado.apk
                        cotaini = regalzado.alongi
                        pkfintram = regalzado.apkfintram
                    End If
                    FileGet(numfichmedioalza, regalzado, i + 1)
                    mipk2 = regalzado.apk
                    cotafin = regalzado.alongi
                    FileGet(numfichmedioalza, regalzado, i - 1)
                    mipk1 = regalzado.apk
                    cotaini = regalzado.alongi
                    FileGet(numfichmedioalza, regalzado, i)
                    pk = regalzado.apk
                    cota = regalzado.acota
                    longi = regalzado.alongi
                    ' The first vertex starts its range at its own station and ends it where the
                    ' next curve begins. With the next vertex at pk 200 and a curve length of 80,
                    ' pkfintram = 200 - 80/2 = 160.
                    If i = 4 Then
                        pkinitram = pk
                        If cotafin = 0 Then
                            pkfintram = mipk2
                        End If
                        If cotafin <> 0 Then
                            pkfintram = mipk2 - cotafin / 2
                        End If
                    End If
                    ' A vertex without a curve begins its range at its own station if the previous
                    ' vertex has no curve, otherwise at previous pk plus half that curve's length.
                    ' It ends the range at the next vertex, or at the start of the next curve. A
                    ' vertex with a curve of length 80 at pk 200 owns 160 to 240.
                    If i <> 4 Then
                        If longi = 0 Then
                            If cotaini = 0 Then
                                pkinitram = pk
                            End If
                            If cotaini <> 0 Then
                                pkinitram = mipk1 + cotaini / 2
                            End If
                            If cotafin = 0 Then
                                pkfintram = mipk2
                            End If
                            If cotafin <> 0 Then
                                pkfintram = mipk2 - cotafin / 2
                            End If
                        End If
                        If longi <> 0 Then
                            pkinitram = pk - longi / 2
                            pkfintram = pk + longi / 2
                        End If
                    End If
                    FileGet(numfichmedioalza, regalzado, i)
                    regalzado.apkinitram = pkinitram
                    regalzado.apkfintram = pkfintram
                    FilePut(numfichmedioalza, regalzado, i)
                Next i
                ' The last vertex runs from the end of the preceding range to its own station,
                ' using the pkfintram left by the final loop pass.
                FileGet(numfichmedioalza, regalzado, a)
                regalzado.apkinitram = pkfintram
                regalzado.apkfintram = regalzado.apk
                FilePut(numfichmedioalza, regalzado, a)
salirdoble1:
                ' Drops interior vertices whose range has collapsed to zero length at 4 decimals,
                ' restarting after each removal. The first vertex, record 4, and the last vertex
                ' are kept.
                For i = 5 To a - 1
                    FileGet(numfichmedioalza, regalzado, i)
                    pk = regalzado.apk
                    cota = regalzado.acota
                    longi = regalzado.alongi
                    pkinitram = regalzado.apkinitram
                    pkfintram = regalzado.apkfintram
                    If Math.Round(pkinitram, 4) = Math.Round(pkfintram, 4) Then
                        For j = i + 1 To a
                            FileGet(numfichmedioalza, regalzado, j)
                            FilePut(numfichmedioalza, regalzado, j - 1)
                        Next j
                        a = a - 1
                        GoTo salirdoble1
                    End If
                Next i
                ' Grades are percentages taken between neighbouring vertices: elevation 100 at pk
                ' 0 and 104 at pk 200 give (104 - 100) / (200 - 0) * 100 = 2. The first vertex
                ' gets only an exit grade, so the record 3 values read as its previous vertex are
                ' not used.
                For i = 4 To a - 1
                    FileGet(numfichmedioalza, regalzado, i - 1)
                    pk1 = regalzado.apk
                    cota1 = regalzado.acota
                    cotaini = regalzado.alongi
                    FileGet(numfichmedioalza, regalzado, i)
                    pk = regalzado.apk
                    cota = regalzado.acota
                    ' cotaini is re-read here and ends up as the current vertex's curve length,
                    ' which both branches below write back to alongi.
                    cotaini = regalzado.alongi
                    FileGet(numfichmedioalza, regalzado, i + 1)
                    pk2 = regalzado.apk
                    cota2 = regalzado.acota
                    cotafin = regalzado.alongi
                    If i = 4 Then
                        pensale = (cota2 - cota) / (pk2 - pk) * 100
                        FileGet(numfichmedioalza, regalzado, i)
                        regalzado.apk = pk
                        regalzado.acota = cota
                        regalzado.alongi = 0
                        regalzado.apenentra = 0
                        regalzado.apensale = pensale
                        FilePut(numfichmedioalza, regalzado, i)
                    End If
                    If i <> 4 Then
                        If cotaini <> 0 Then
                            penentra = (cota - cota1) / (pk - pk1) * 100
                            pensale = (cota2 - cota) / (pk2 - pk) * 100
                            FileGet(numfichmedioalza, regalzado, i)
                            regalzado.apk = pk
                            regalzado.acota = cota
                            regalzado.alongi = cotaini
                            regalzado.apenentra = penentra
                            regalzado.apensale = pensale
                            FilePut(numfichmedioalza, regalzado, i)
                        End If
                        If cotaini = 0 Then
                            penentra = (cota - cota1) / (pk - pk1) * 100
                            pensale = (cota2 - cota) / (pk2 - pk) * 100
                            FileGet(numfichmedioalza, regalzado, i)
                            regalzado.apk = pk
                            regalzado.acota = cota
                            regalzado.alongi = cotaini
                            regalzado.apenentra = penentra
                            regalzado.apensale = pensale
                            FilePut(numfichmedioalza, regalzado, i)
                        End If
                    End If
                    ' On the last pass, the final vertex gets the exit grade just computed as its
                    ' entry grade and no exit grade, and then the loop ends.
                    If i = a - 1 Then
                        FileGet(numfichmedioalza, regalzado, a)
                        regalzado.apk = pk2
                        regalzado.acota = cota2
                        regalzado.alongi = 0
                        regalzado.apenentra = pensale
                        regalzado.apensale = 0
                        FilePut(numfichmedioalza, regalzado, a)
                        Exit For
                    End If
                Next i
                ' hh records whether any vertex was removed, so that the station ranges and grades
                ' are rebuilt before Kv is computed.
                Dim hh As Integer = 0
repetir2:
                ' A vertex is removed when its akv is zero and its entry and exit grades, rounded
                ' to 6 decimals and scaled by 100, truncate to the same integer, since it adds no
                ' change of grade. For example, grades of 2.001 and 2.009 both become 200, so that
                ' vertex goes.
                For i = 5 To a - 1
                    FileGet(numfichmedioalza, regalzado, i)
                    penentra = regalzado.apenentra
                    pensale = regalzado.apensale
                    Kv = regalzado.akv
                    penentra = Math.Round(penentra, 6)
                    pensale = Math.Round(pensale, 6)
                    penentra = penentra * 100
                    pensale = pensale * 100
                    If Fix(penentra) = (Fix(pensale)) And Kv = 0 Then
                        For j = i + 1 To a
                            FileGet(numfichmedioalza, regalzado, j)
                            FilePut(numfichmedioalza, regalzado, j - 1)
                        Next j
                        a = a - 1
                        hh = 1
                        GoTo repetir2
                    End If
                Next i
                ' After a removal, control returns to the range pass. The station, collapse, grade
                ' and collinearity passes then repeat until no vertex is removed.
                If hh = 1 Then
                    hh = 0
                    GoTo salirdoble
                End If
                ' Kv is the curve length divided by the change of grade as a fraction: a length of
                ' 80 from +2% to -2% gives 80 / (-4 / 100) = -2000. Vertices without a curve get
                ' 0.
                For i = 4 To a
                    FileGet(numfichmedioalza, regalzado, i)
                    cotaini = regalzado.alongi
                    penentra = regalzado.apenentra
                    pensale = regalzado.apensale
                    If cotaini <> 0 Then
                        Kv = cotaini / (((pensale - penentra) / 100))
                    End If
                    If cotaini = 0 Then
                        Kv = 0
                    End If
                    FileGet(numfichmedioalza, regalzado, i)
                    regalzado.akv = Kv
                    FilePut(numfichmedioalza, regalzado, i)
                Next i
                ' With a at 4 or less, at most one vertex remains. The import then stops with
                ' frase27 and the scratch file is closed.
                If a <= 4 Then
                    mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
                    finalizar = True
                    FileClose(numfichmedioalza)
                    Exit Sub
                End If
                If a > 4 Then
                    ' Copies every remaining vertex, records 4 through a, into alistalza in file
                    ' order through the shared elementoalza.
                    For i = 4 To a
                        FileGet(numfichmedioalza, regalzado, i)
                        elementoalza.mapk = regalzado.apk
                        elementoalza.macota = regalzado.acota
                        elementoalza.makv = regalzado.akv
                        elementoalza.malongi = regalzado.alongi
                        elementoalza.mapenentra = regalzado.apenentra
                        elementoalza.mapensale = regalzado.apensale
                        elementoalza.mapkinitram = regalzado.apkinitram
                        elementoalza.mapkfintram = regalzado.apkfintram
                        alistalza.Add(elementoalza)
                    Next i
                End If
                ' The scratch file is closed but not deleted.
                FileClose(numfichmedioalza)
            End If
        End If
    End Sub

End Class
