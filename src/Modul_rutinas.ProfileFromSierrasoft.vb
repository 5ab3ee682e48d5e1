' Converts the vertical alignment block of a Sierrasoft text file into fixed-length random-access
' records of vertices, grades, vertical-curve lengths and segment station limits. Lines between
' "VERTICAL_ALIGNMENT" and "END VERTICAL_ALIGNMENT" are split into fields and kept in an in-memory
' table. The table is then written by one of two paths: when two consecutive rows both have type
' code 2, each row becomes a vertex record and later passes fill grades, curve lengths and station
' limits. Otherwise each code 2 row and the row after it are merged into one vertex, found by
' intersecting the adjoining tangents. Record 1 is a header, vertices start at record 4, and the
' index of the last record written is returned in totinterAlza.
Partial Module Modul_rutinas

    Public Sub converalza_de_SIERRASOFT(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim ifich As Integer, ifichinter As Integer, interAlza As Integer, lonreg As Integer
        Dim linea As String, caracter As String, texto As String, lonlinea As Integer, posi As Integer, ascii As Integer
        Dim pkinit As Double, cota As Double, pkfin As Double, cotafin As Double, pkffin As Double
        ' tabpkcotAl holds parsed rows 1 to 500: field 1 is the type code (0, 2 or other), field 2
        ' the pk, field 3 the cota and field 4 the parameter that scales a grade change into a
        ' curve length; a 501st row raises error 9, which error1 handles.
        Dim estoy As Boolean, junto As Boolean, tabpkcotAl(500, 4) As Double
        Dim columna1 As Integer, col1 As Integer

        ' columnasL is indexed by token number from 1; a line with more than 9 tokens raises error
        ' 9.
        Dim columnasL(9) As String, numcol As Integer

        'Hay ficheros de Sierrasoft que tienen puntos
        'virtuales(descargados de Rexadas, por ej.)
        'indicando los vertices en RECTA y V.C. (en este caso se
        'ha considerado el 3er campo). Hay que saltarse esos puntos

        Dim conta As Integer, contador As Integer, filas As Integer, numvc As Integer, numerror As Integer
        Dim frase0 As String, frase24 As String, frase29 As String
        Dim expe As Double, expeant As Double, expesig As Double
        Dim cotavert2 As Double, pkvert1, pkvert2, pkvert0, cotavert1, cotavert0 As Double
        Dim lalzaant, lalzaact, lalzasig, cotac As Double, pkc As Double, rapi As Double, rapf As Double
        Dim rapiant As Double, rapisig As Double, pendiente As Double, pentra As Double, psale As Double
        Dim pend1 As Double, pend2 As Double, ord1 As Double, ord2 As Double
        Dim pkcotaini, pkcotafin As Double
        Dim regis As regismedioalza
        'Descarga los medios-alzados de un fichero de alzados

        rapi = 0

        ' Every runtime error jumps to error1, which shows a message and closes both files without
        ' reaching cierre.
        On Error GoTo error1

        ' The message texts are read before any file is opened so that the error handler can use
        ' them.
        frase0 = CStr(leeretiqueta("conver_ejes", "frase0"))
        frase24 = CStr(leeretiqueta("conver_ejes", "frase24"))
        frase29 = CStr(leeretiqueta("conver_ejes", "frase29"))
        ifich = FreeFile()
        FileOpen(ifich, fichAlza, OpenMode.Input)
        ' The random file's record length comes from the regismedioalza structure, so every
        ' FilePut and FileGet below moves one whole record.
        lonreg = Len(regis)
        ifichinter = FreeFile()
        FileOpen(ifichinter, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
        ' Record 1 is a header whose apk is 9; records 2 and 3 are never written here, and
        ' interAlza starts at 3 so the first vertex lands in record 4.
        regis.apk = 9
        FilePut(ifichinter, regis, 1)
        interAlza = 3
        numvc = 0
        filas = 0
        Do
            linea = LineInput(ifich)
            linea = Trim(linea)
            lonlinea = Len(linea)
            If lonlinea = 0 Then
            Else
                ' The header line only switches parsing on; it is not itself parsed, because the
                ' Else branch is skipped for it.
                If Trim(linea) = "VERTICAL_ALIGNMENT" Then
                    estoy = True
                Else
                    ' The closing line clears estoy before the estoy test just below, so it is not
                    ' parsed either.
                    If Trim(linea) = "END VERTICAL_ALIGNMENT" Then
                        estoy = False
                    End If
                    If estoy Then
                        posi = 1
                        numcol = 0
                        For conta = 1 To 9
                            columnasL(conta) = ""
                        Next
                        texto = ""
                        ' Splits the trimmed line into tokens separated by spaces, commas or any
                        ' character below ASCII 33. For example, "2, 1000.5 320.10,-3000" gives
                        ' columnasL(1..4) = "2", "1000.5", "320.10", "-3000".
                        Do
                            caracter = Mid(linea, posi, 1)
                            ascii = Asc(caracter)
                            If caracter = " " Or caracter = "," Or ascii < 33 Then
                                posi = posi + 1
                                If posi > lonlinea Then Exit Do
                            Else
                                ' The inner loop appends characters to the current token until a
                                ' separator or the end of the line, rewriting columnasL(numcol)
                                ' after each one.
                                numcol = numcol + 1
                                Do
                                    caracter = Mid(linea, posi, 1)
                                    ascii = Asc(caracter)
                                    If caracter = " " Or caracter = "," Or ascii < 33 Then
                                        texto = ""
                                        Exit Do
                                    End If
                                    texto = texto & caracter
                                    columnasL(numcol) = texto
                                    posi = posi + 1
                                Loop Until posi > lonlinea
                                If posi > lonlinea Then Exit Do
                            End If
                        Loop
                        ' These resets happen for every parsed line but do not depend on it.
                        pkvert1 = 0
                        cotavert1 = 0
                        lalzaact = 0
                        pentra = 0
                        psale = 0
                        pkinit = 0
                        pkfin = 0
                        ' rutpunto is run on the first five tokens before Val reads them; only the
                        ' first four are stored.
                        For conta = 1 To 5
                            rutpunto(columnasL(conta))
                        Next
                        filas = filas + 1
                        tabpkcotAl(filas, 1) = Val(columnasL(1))
                        tabpkcotAl(filas, 2) = Val(columnasL(2))
                        tabpkcotAl(filas, 3) = Val(columnasL(3))
                        tabpkcotAl(filas, 4) = Val(columnasL(4))
                    End If
                End If
            End If
        Loop Until EOF(ifich)

        ' junto becomes True if any two adjacent rows both have type 2, and that single flag
        ' chooses the conversion path for the whole file.
        For conta = 1 To filas - 1
            If tabpkcotAl(conta, 1) = 2 And tabpkcotAl(conta + 1, 1) = 2 Then
                junto = True
            End If
        Next

        If junto Then
            For contador = 1 To filas
                columna1 = CInt(tabpkcotAl(contador, 1))
                pkvert1 = tabpkcotAl(contador, 2)
                cotavert1 = tabpkcotAl(contador, 3)
                expe = tabpkcotAl(contador, 4)
                ' On this path the stored parameter has its sign flipped; the other path keeps or
                ' flips the sign according to the grade change instead.
                expe = expe * -1
                interAlza = interAlza + 1
                regis.apk = pkvert1
                regis.acota = cotavert1
                regis.akv = expe
                regis.alongi = 0
                regis.apenentra = 0
                regis.apensale = 0
                regis.apkinitram = 0
                regis.apkfintram = 0
                ' Str gives a leading space for non-negative values; Val reads it back as the
                ' number.
                regis.columna1 = Str(columna1)
                FilePut(ifichinter, regis, interAlza)
            Next

            ' For each vertex record, the previous, current and next records are read, and grades
            ' are derived as percent slope rounded to 4 decimals: cota 100 at pk 0 and cota 102 at
            ' pk 100 give 2.
            For conta = 4 To interAlza - 1
                FileGet(ifichinter, regis, conta - 1)
                pkvert0 = regis.apk
                cotavert0 = regis.acota
                rapiant = regis.apenentra
                FileGet(ifichinter, regis, conta)
                pkvert1 = regis.apk
                cotavert1 = regis.acota
                rapi = regis.apenentra
                columna1 = CInt(Val(regis.columna1))
                expe = regis.akv
                FileGet(ifichinter, regis, conta + 1)
                pkvert2 = regis.apk
                cotavert2 = regis.acota
                rapisig = regis.apenentra
                ' The first vertex gets only an exit grade toward the next vertex; its entry grade
                ' stays 0.
                If conta = 4 Then
                    pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                    pendiente = Math.Round(pendiente, 4)
                    rapf = pendiente
                    FileGet(ifichinter, regis, conta)
                    regis.apk = pkvert1
                    regis.acota = cotavert1
                    regis.alongi = 0
                    regis.apenentra = 0
                    regis.apensale = rapf
                    regis.apkinitram = 0
                    regis.apkfintram = 0
                    FilePut(ifichinter, regis, conta)
                End If
                If conta <> 4 Then
                    ' A type 2 vertex gets entry and exit grades and a curve length of |grade
                    ' change| / 100 × parameter; grades 2 and -1 with parameter -3000 give |(-3) /
                    ' 100 × -3000| = 90.
                    If columna1 = 2 Then
                        pendiente = (cotavert1 - cotavert0) * 100 / (pkvert1 - pkvert0)
                        pendiente = Math.Round(pendiente, 4)
                        rapi = pendiente
                        pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                        pendiente = Math.Round(pendiente, 4)
                        rapisig = pendiente
                        rapf = rapisig
                        lalzaact = Math.Abs((rapf - rapi) / 100 * expe)
                        FileGet(ifichinter, regis, conta)
                        regis.apk = pkvert1
                        regis.acota = cotavert1
                        regis.alongi = lalzaact
                        regis.apenentra = rapi
                        regis.apensale = rapf
                        regis.apkinitram = 0
                        regis.apkfintram = 0
                        FilePut(ifichinter, regis, conta)
                    End If
                    ' A type 0 vertex keeps its grades but has no curve, so its length is 0.
                    If columna1 = 0 Then
                        pendiente = (cotavert1 - cotavert0) * 100 / (pkvert1 - pkvert0)
                        pendiente = Math.Round(pendiente, 4)
                        rapi = pendiente
                        pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                        pendiente = Math.Round(pendiente, 4)
                        rapisig = pendiente
                        rapf = rapisig
                        lalzaact = 0
                        FileGet(ifichinter, regis, conta)
                        regis.apk = pkvert1
                        regis.acota = cotavert1
                        ' Records of any other type code keep the zero grades and length written
                        ' in the first loop.
                        regis.akv = expe
                        regis.alongi = lalzaact
                        regis.apenentra = rapi
                        regis.apensale = rapf
                        regis.apkinitram = 0
                        regis.apkfintram = 0
                        FilePut(ifichinter, regis, conta)
                    End If
                End If
                ' The last record is handled from the one before it: its entry grade is the
                ' previous exit grade and its exit grade is 0, then the loop stops.
                If conta = interAlza - 1 Then
                    FileGet(ifichinter, regis, conta + 1)
                    regis.alongi = 0
                    regis.apenentra = rapf
                    regis.apensale = 0
                    regis.apkinitram = 0
                    regis.apkfintram = 0
                    FilePut(ifichinter, regis, conta + 1)
                    Exit For
                End If
            Next

            If interAlza = 0 Then
                mensaje(frase29, "A", frase0, respuesta)
                finalizar = True
                GoTo cierre
            End If

            ' Third pass: for each vertex sets apkinitram and apkfintram, the pk range of the
            ' element centred on it, using the curve lengths computed above.
            For conta = 4 To interAlza - 1
                If conta > 4 Then
                    FileGet(ifichinter, regis, conta - 1)
                    pkvert0 = regis.apk
                    lalzaant = regis.alongi
                    pkffin = regis.apkfintram
                End If
                FileGet(ifichinter, regis, conta + 1)
                pkvert2 = regis.apk
                lalzasig = regis.alongi
                FileGet(ifichinter, regis, conta - 1)
                pkvert0 = regis.apk
                lalzaant = regis.alongi
                FileGet(ifichinter, regis, conta)
                pkvert1 = regis.apk
                cotavert1 = regis.acota
                lalzaact = regis.alongi
                ' The first vertex's segment runs from its own pk to the next vertex, or to the
                ' start of the next curve, which is half that curve's length before its vertex.
                If conta = 4 Then
                    pkcotaini = pkvert1
                    If lalzasig = 0 Then
                        pkcotafin = pkvert2
                    End If
                    If lalzasig <> 0 Then
                        pkcotafin = pkvert2 - lalzasig / 2
                    End If
                End If
                ' A vertex with no curve covers the tangent from the end of the previous curve, or
                ' the previous vertex, to the start of the next curve, or the next vertex.
                If conta <> 4 Then
                    If lalzaact = 0 Then
                        If lalzaant = 0 Then
                            pkcotaini = pkvert1
                        End If
                        If lalzaant <> 0 Then
                            pkcotaini = pkvert0 + lalzaant / 2
                        End If
                        If lalzasig = 0 Then
                            pkcotafin = pkvert2
                        End If
                        If lalzasig <> 0 Then
                            pkcotafin = pkvert2 - lalzasig / 2
                        End If
                    End If
                    ' A vertex with a curve covers the curve itself, centred on it; pk 1000 with
                    ' length 90 gives 955 to 1045.
                    If lalzaact <> 0 Then
                        pkcotaini = pkvert1 - lalzaact / 2
                        pkcotafin = pkvert1 + lalzaact / 2
                    End If
                End If
                FileGet(ifichinter, regis, conta)
                regis.apkinitram = pkcotaini
                regis.apkfintram = pkcotafin
                FilePut(ifichinter, regis, conta)
            Next
            ' The last record runs from where the previous segment ended, kept in pkcotafin, to
            ' its own pk.
            FileGet(ifichinter, regis, interAlza)
            regis.apkinitram = pkcotafin
            regis.apkfintram = regis.apk
            FilePut(ifichinter, regis, interAlza)
        End If

        ' This path reads rows straight from the table and writes records only for rows of type 0
        ' and type 2; rows of any other type are skipped without writing.
        If Not junto Then
            For contador = 1 To filas
                columna1 = CInt(tabpkcotAl(contador, 1))
                pkvert1 = tabpkcotAl(contador, 2)
                cotavert1 = tabpkcotAl(contador, 3)
                expe = tabpkcotAl(contador, 4)
                ' A type 0 row is written as a vertex with no curve and akv 0; the first and last
                ' rows use their only neighbour for the single grade they have.
                If columna1 = 0 Then
                    If contador = 1 Then
                        pkvert2 = tabpkcotAl(contador + 1, 2)
                        cotavert2 = tabpkcotAl(contador + 1, 3)
                        pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                        pendiente = Math.Round(pendiente, 4)
                        rapf = pendiente
                        rapi = 0
                        pkinit = pkvert1
                        pkfin = pkvert2
                    End If
                    ' The last row's segment starts at the previous table row's pk, not at the end
                    ' of any curve before it.
                    If contador = filas Then
                        pkvert0 = tabpkcotAl(contador - 1, 2)
                        cotavert0 = tabpkcotAl(contador - 1, 3)
                        pendiente = (cotavert1 - cotavert0) * 100 / (pkvert1 - pkvert0)
                        pendiente = Math.Round(pendiente, 4)
                        rapi = pendiente
                        rapf = 0
                        pkinit = pkvert0
                        pkfin = pkvert1
                    End If
                    ' A middle row takes its previous vertex from the last record written, which
                    ' may be a vertex computed from a curve. Its segment then starts where that
                    ' record's segment ended when the record has a curve, and otherwise at its own
                    ' pk.
                    If contador <> 1 And contador <> filas Then
                        FileGet(ifichinter, regis, interAlza)
                        pkvert0 = regis.apk
                        cotavert0 = regis.acota
                        lalzaant = regis.alongi
                        pkffin = regis.apkfintram
                        col1 = CInt(tabpkcotAl(contador + 1, 1))
                        pkvert2 = tabpkcotAl(contador + 1, 2)
                        cotavert2 = tabpkcotAl(contador + 1, 3)
                        expesig = tabpkcotAl(contador + 1, 4)
                        If lalzaant = 0 Then
                            pkinit = pkvert1
                        End If
                        If lalzaant <> 0 Then
                            pkinit = pkffin
                        End If
                        ' The next row's pk ends the segment whatever the next row's type.
                        If col1 = 0 Then
                            pkfin = pkvert2
                        End If
                        If col1 <> 0 Then
                            pkfin = pkvert2
                        End If
                        pendiente = (cotavert1 - cotavert0) * 100 / (pkvert1 - pkvert0)
                        pendiente = Math.Round(pendiente, 4)
                        rapi = pendiente
                        pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                        pendiente = Math.Round(pendiente, 4)
                        rapf = pendiente
                    End If
                    interAlza = interAlza + 1
                    regis.apk = pkvert1
                    regis.acota = cotavert1
                    regis.akv = 0
                    regis.alongi = 0
                    regis.apenentra = rapi
                    regis.apensale = rapf
                    regis.apkinitram = pkinit
                    regis.apkfintram = pkfin
                    FilePut(ifichinter, regis, interAlza)
                Else
                    ' A type 2 row and the row after it are taken as two points on the curve, with
                    ' the rows before and after them on the adjoining tangents. The vertex is
                    ' where the two tangent lines meet, so two rows before and after must exist.
                    If columna1 = 2 Then
                        pkinit = pkvert1
                        cota = cotavert1
                        expeant = expe
                        pkfin = tabpkcotAl(contador + 1, 2)
                        cotafin = tabpkcotAl(contador + 1, 3)
                        pkvert0 = tabpkcotAl(contador - 1, 2)
                        cotavert0 = tabpkcotAl(contador - 1, 3)
                        pkvert2 = tabpkcotAl(contador + 2, 2)
                        cotavert2 = tabpkcotAl(contador + 2, 3)
                        ' Each tangent is written as cota = ord + pend × pk through two points.
                        ' With (0, 100) and (100, 102), pend1 = 0.02 and ord1 = 100; with (300,
                        ' 101) and (400, 100), pend2 = -0.01 and ord2 = 104.
                        pend1 = (cotavert0 - cota) / (pkvert0 - pkinit)
                        ord1 = (pkvert0 * cota - pkinit * cotavert0) / (pkvert0 - pkinit)
                        pend2 = (cotavert2 - cotafin) / (pkvert2 - pkfin)
                        ord2 = (pkvert2 * cotafin - pkfin * cotavert2) / (pkvert2 - pkfin)
                        ' Intersection of the two lines: with the figures above, pkc = (100 - 104)
                        ' / (-0.01 - 0.02) = 133.33 and cotac = 102.67, giving grades 2 and -1.
                        pkc = (ord1 - ord2) / (pend2 - pend1)
                        cotac = ord1 + pend1 * pkc
                        pkvert1 = pkc
                        cotavert1 = cotac
                        pendiente = (cotavert1 - cotavert0) * 100 / (pkvert1 - pkvert0)
                        pendiente = Math.Round(pendiente, 4)
                        rapi = pendiente
                        pendiente = (cotavert2 - cotavert1) * 100 / (pkvert2 - pkvert1)
                        pendiente = Math.Round(pendiente, 4)
                        rapf = pendiente
                        ' Curve length is |parameter × grade change| / 100, so parameter -3000
                        ' with a change of -3 gives 90.
                        lalzaact = Math.Abs(expeant * (rapf - rapi)) / 100
                        ' The stored parameter's sign is made to match the sign of the grade
                        ' change, so -3000 with a change of -3 stays -3000 and with a change of +3
                        ' becomes 3000.
                        If expeant < 0 And rapf - rapi < 0 Or expeant > 0 And rapf - rapi > 0 Then
                            expe = expeant
                        Else
                            expe = -expeant
                        End If
                        interAlza = interAlza + 1
                        regis.apk = pkvert1
                        regis.acota = cotavert1
                        regis.akv = expe
                        regis.alongi = lalzaact
                        regis.apenentra = rapi
                        regis.apensale = rapf
                        ' The segment limits are the pk of this row and of the next row.
                        regis.apkinitram = pkinit
                        regis.apkfintram = pkfin
                        FilePut(ifichinter, regis, interAlza)
                        ' Advancing the loop counter skips the next row, which was used as this
                        ' curve's second point.
                        contador = contador + 1
                    Else
                    End If
                End If
            Next
        End If

        ' If record 4 is the last one written, fewer than two vertices were written, so the file
        ' is reported as unusable and finalizar is set, although the files are still closed
        ' normally.
        If interAlza <= 4 Then
            mensaje(frase29, "A", frase0, respuesta)
            finalizar = True
        Else
            If interAlza > 4 Then
                For conta = 4 To interAlza
                    FileGet(ifichinter, regis, conta)
                    pkvert1 = regis.apk
                    cotavert1 = regis.acota
                    lalzaact = regis.alongi
                    pentra = regis.apenentra
                    psale = regis.apensale
                    pkinit = regis.apkinitram
                    pkfin = regis.apkfintram
                    expe = regis.akv
                Next
            End If
        End If

cierre:
        FileClose(ifich)
        FileClose(ifichinter)
        ' totinterAlza is the number of the last record written, not the number of vertices; the
        ' vertices are records 4 to totinterAlza.
        totinterAlza = interAlza
        sserror = ""
        Exit Sub

' After the error message the sub ends without passing through cierre. For a subscript error
' totinterAlza and sserror keep the values the caller passed in.
error1:
        ' Error 9 is subscript out of range, which a row beyond the 500th or a token beyond the
        ' 9th raises; it gets its own message and leaves finalizar unchanged.
        numerror = Err.Number
        If numerror = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            sserror = Err.Description
            totinterAlza = 0
            mensaje(sserror, "A", frase0, respuesta)
            finalizar = True
        End If
        ' The file numbers are nonzero once FreeFile has run, so a file is closed here if a number
        ' had been assigned.
        If ifich <> 0 Then FileClose(ifich)
        If ifichinter <> 0 Then FileClose(ifichinter)
    End Sub

End Module
