' Manages the enabled state of the plan and elevation file pickers, and reads a vertical-alignment
' file named by nomalzatot into the shared list alistalza. Both readers use a scratch
' random-access file, intermedio.maz in direccionbase, as working storage. Record 1 holds a marker
' and data records start at record 4. Once the records are complete, records 4 to nc are copied
' into alistalza and counted in totejealza. The SIERRASOFT reader parses typed points (type,
' station, elevation, K) and derives grades, curve lengths and segment bounds. The DATACONVERT
' reader takes rows that already carry all eight values.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The elevation controls depend on the plan checkbox: unchecking the plan disables both
    ''' pickers and Checkalzado, and shows the carpeta_3 image on them.
    ''' </summary>
    Private Sub Checkplanta_CheckedChanged(sender As Object, e As System.EventArgs) Handles Checkplanta.CheckedChanged


        If Checkplanta.Checked = False Then

            eligeplanta.Enabled = False
            eligeplanta.BackgroundImage = My.Resources.carpeta_3

            Checkalzado.Enabled = False
            eligealzado.Enabled = False
            eligealzado.BackgroundImage = My.Resources.carpeta_3
        Else
            eligeplanta.Enabled = True
            eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            ' With the GOOGLE EARTH format, Checkalzado is not re-enabled here, so it stays in
            ' whatever state an earlier uncheck left it.
            If Trim(formatoeje.Text) <> "GOOGLE EARTH" Then
                Checkalzado.Enabled = True

                ' This mirrors Checkalzado onto its picker, giving the same result as
                ' Checkalzado_CheckedChanged.
                If Checkalzado.Checked = True Then
                    eligealzado.Enabled = True
                    eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
                Else
                    eligealzado.Enabled = False
                    eligealzado.BackgroundImage = My.Resources.carpeta_3
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The elevation picker follows this checkbox, using the same images as the plan picker
    ''' handler.
    ''' </summary>
    Private Sub Checkalzado_CheckedChanged(sender As Object, e As System.EventArgs) Handles Checkalzado.CheckedChanged
        If Checkalzado.Checked = True Then
            eligealzado.Enabled = True
            eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Else
            eligealzado.Enabled = False
            eligealzado.BackgroundImage = My.Resources.carpeta_3
        End If
    End Sub


    ''' <summary>
    ''' Runs only when Checkalzado is checked and nomalzatot is not blank; otherwise alistalza is
    ''' left untouched.
    ''' </summary>
    Private Sub entra_alzado_SIERRASOFT()
        Dim dentro, hayvertice As Boolean
        Dim penentra, pensale, pkinitramo, pkfintramo, pkini, pkfin As Double
        If Checkalzado.Checked = True And Trim(nomalzatot) <> "" Then
            Dim i, j As Integer
            Dim vector(9), car11, linea, cadena As String
            Dim cota, cotaant, cotasig1, cotavert, cotasig As Double
            Dim npun, buenodato, longi, tamanho, car, n1, filehandler2, handlerintermedio As Integer
            Dim kv, kvsig, kvvert, longit, longiant, longisig As Double
            Dim pend1, pend2, orig1, orig2, pkcorte, cotacorte As Double
            ' Rows 1 to 500 hold one parsed point each; columns 1 to 4 are type, station,
            ' elevation and K, and row 0 and column 0 are unused.
            Dim matriz(500, 4) As Double
            Dim pendi, penentraant, pensalesig, alon, ahe, pk, pkant, pkfinant, pksig As Double
            Dim elementoalza2 As regismedioalza
            Dim tipo, tiposig, nc, ibu As Integer

            filehandler2 = FreeFile() ' archivo origen (de coordenadas)
            FileOpen(filehandler2, nomalzatot, OpenMode.Input)
            ' The record length comes from the structure, so every FileGet and FilePut below
            ' addresses whole regismedioalza records by number.
            tamanho = Len(elementoalza2) 'longitud del bloque
            handlerintermedio = FreeFile() ' archivo con las secciones
            FileOpen(handlerintermedio, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tamanho)
            Try

            ' Record 1 is only a marker and records 2 and 3 are never written; nc starts at 3 and
            ' is incremented before each write, so the first data record is 4.
            elementoalza2.apk = 9
            FilePut(handlerintermedio, elementoalza2, 1)
            nc = 3
            car = 0
            npun = 0

            Do
                linea = LineInput(filehandler2)
                linea = Trim(linea)
                longi = Len(linea)
                If longi = 0 Then
                Else
                    ' Only lines between VERTICAL_ALIGNMENT and END VERTICAL_ALIGNMENT are parsed;
                    ' the END line itself is not stored.
                    If Trim(linea) = "VERTICAL_ALIGNMENT" Then
                        dentro = True
                    Else
                        If Trim(linea) = "END VERTICAL_ALIGNMENT" Then dentro = False
                        If dentro Then
                            ' Clearing per line stops tokens from a longer earlier line from
                            ' filling missing columns of this one.
                            Array.Clear(vector, 0, vector.Length)
                            n1 = 1
                            buenodato = 0
                            cadena = ""

                            ' Splits on spaces, commas and any character below code 33, numbering
                            ' tokens from 1. vector(buenodato) is rewritten after every character,
                            ' so it ends up holding the whole token. Continue While after a
                            ' separator revisits that separator in the skip branch, which advances
                            ' n1. For example "2, 150.5 310" gives "2", "150.5" and "310" in
                            ' vector(1) to vector(3). Only slots 1 to 9 exist.
                            While True  ' El bucle siguiente lee todos los datos de la línea
                                car11 = Mid(linea, n1, 1)
                                ibu = Asc(car11)
                                If car11 = " " Or car11 = "," Or ibu < 33 Then
                                    n1 = n1 + 1
                                    If n1 <= longi Then
                                        Continue While
                                    Else
                                        Exit While
                                    End If
                                End If
                                buenodato = buenodato + 1
Start:
                                car11 = Mid(linea, n1, 1)
                                ibu = Asc(car11)
                                If car11 = " " Or car11 = "," Or ibu < 33 Then
                                    cadena = ""
                                    Continue While
                                End If
                                cadena = cadena + car11
                                vector(buenodato) = cadena
                                n1 = n1 + 1
                                If n1 <= longi Then GoTo Start
                                Exit While
                            End While

                            pk = 0
                            cota = 0
                            longit = 0
                            alon = 0
                            ahe = 0
                            pkini = 0
                            pkfin = 0

                            ' The first five tokens go through rutpunto before conversion; Val
                            ' returns 0 for an empty token, so missing columns become 0.
                            For i = 1 To 5
                                rutpunto(vector(i))
                            Next

                            ' npun counts the stored points and becomes the upper bound of every
                            ' later pass; a fifth token is not stored.
                            npun = npun + 1
                            matriz(npun, 1) = Val(vector(1))
                            matriz(npun, 2) = Val(vector(2))
                            matriz(npun, 3) = Val(vector(3))
                            matriz(npun, 4) = Val(vector(4))
                        End If
                    End If
                End If
            Loop Until EOF(filehandler2)

            ' Any two consecutive type-2 points choose the first branch below; otherwise the
            ' second branch handles the points.
            For i = 1 To npun - 1
                If matriz(i, 1) = 2 And matriz(i + 1, 1) = 2 Then hayvertice = True
            Next

            ' Writes each point as one record with K negated and the type kept as text in
            ' columna1; grades, lengths and bounds start at 0 and are filled in by the two passes
            ' that follow.
            If hayvertice Then
                For j = 1 To npun
                    tipo = CInt(matriz(j, 1))
                    pk = matriz(j, 2)
                    cota = matriz(j, 3)
                    kv = matriz(j, 4)
                    kv = kv * -1
                    nc = nc + 1
                    elementoalza2.apk = pk
                    elementoalza2.acota = cota
                    elementoalza2.akv = kv
                    elementoalza2.alongi = 0
                    elementoalza2.apenentra = 0
                    elementoalza2.apensale = 0
                    elementoalza2.apkinitram = 0
                    elementoalza2.apkfintram = 0
                    elementoalza2.columna1 = Str(tipo)
                    FilePut(handlerintermedio, elementoalza2, nc)
                Next

                ' Each step reads the previous, current and next records. Grades are percent, rise
                ' times 100 over the station difference, rounded to 4 decimals.
                For i = 4 To nc - 1
                    FileGet(handlerintermedio, elementoalza2, i - 1)
                    pkant = elementoalza2.apk
                    cotaant = elementoalza2.acota
                    penentraant = elementoalza2.apenentra
                    FileGet(handlerintermedio, elementoalza2, i)
                    pk = elementoalza2.apk
                    cota = elementoalza2.acota
                    penentra = elementoalza2.apenentra
                    tipo = CInt(Val(elementoalza2.columna1))
                    kv = elementoalza2.akv
                    FileGet(handlerintermedio, elementoalza2, i + 1)
                    pksig = elementoalza2.apk
                    cotasig = elementoalza2.acota
                    pensalesig = elementoalza2.apenentra

                    ' The first record has no incoming grade, so only its outgoing grade toward
                    ' record 5 is stored.
                    If i = 4 Then
                        pendi = (cotasig - cota) * 100 / (pksig - pk)
                        pendi = Math.Round(pendi, 4)
                        pensale = pendi
                        FileGet(handlerintermedio, elementoalza2, i)
                        elementoalza2.apk = pk
                        elementoalza2.acota = cota
                        elementoalza2.alongi = 0
                        elementoalza2.apenentra = 0
                        elementoalza2.apensale = pensale
                        elementoalza2.apkinitram = 0
                        elementoalza2.apkfintram = 0
                        FilePut(handlerintermedio, elementoalza2, i)
                    End If

                    If i <> 4 Then
                        ' Curve length is the grade change times K over 100. For example, 2% in,
                        ' -1% out and a stored K of -5000 give |(-3)/100 × -5000| = 150.
                        If tipo = 2 Then
                            pendi = (cota - cotaant) * 100 / (pk - pkant)
                            pendi = Math.Round(pendi, 4)
                            penentra = pendi
                            pendi = (cotasig - cota) * 100 / (pksig - pk)
                            pendi = Math.Round(pendi, 4)
                            pensalesig = pendi
                            pensale = pensalesig
                            longit = Math.Abs((pensale - penentra) / 100 * kv)
                            FileGet(handlerintermedio, elementoalza2, i)
                            elementoalza2.apk = pk
                            elementoalza2.acota = cota
                            elementoalza2.alongi = longit
                            elementoalza2.apenentra = penentra
                            elementoalza2.apensale = pensale
                            elementoalza2.apkinitram = 0
                            elementoalza2.apkfintram = 0
                            FilePut(handlerintermedio, elementoalza2, i)
                        End If
                        ' A type-0 point is a plain break with no curve; it keeps its K and gets
                        ' length 0. Types other than 0 and 2 keep the zeros from the first write.
                        If tipo = 0 Then
                            pendi = (cota - cotaant) * 100 / (pk - pkant)
                            pendi = Math.Round(pendi, 4)
                            penentra = pendi
                            pendi = (cotasig - cota) * 100 / (pksig - pk)
                            pendi = Math.Round(pendi, 4)
                            pensalesig = pendi
                            pensale = pensalesig
                            longit = 0
                            FileGet(handlerintermedio, elementoalza2, i)
                            elementoalza2.apk = pk
                            elementoalza2.acota = cota
                            elementoalza2.akv = kv
                            elementoalza2.alongi = longit
                            elementoalza2.apenentra = penentra
                            elementoalza2.apensale = pensale
                            elementoalza2.apkinitram = 0
                            elementoalza2.apkfintram = 0
                            FilePut(handlerintermedio, elementoalza2, i)
                        End If
                    End If

                    ' The last record's incoming grade is the outgoing grade of the one before it,
                    ' and Exit For stops the pass there.
                    If i = nc - 1 Then
                        FileGet(handlerintermedio, elementoalza2, i + 1)
                        elementoalza2.alongi = 0
                        elementoalza2.apenentra = pensale
                        elementoalza2.apensale = 0
                        elementoalza2.apkinitram = 0
                        elementoalza2.apkfintram = 0
                        FilePut(handlerintermedio, elementoalza2, i + 1)
                        Exit For
                    End If
                Next

                If nc = 0 Then
                    mensaje(frase18, "A", frase0, respuesta)
                    FileClose(filehandler2)
                    FileClose(handlerintermedio)
                    Exit Sub
                End If

                ' Second pass: sets the start and end station of each segment (apkinitram,
                ' apkfintram) from the curve lengths computed above.
                For i = 4 To nc - 1
                    If i > 4 Then
                        FileGet(handlerintermedio, elementoalza2, i - 1)
                        pkant = elementoalza2.apk
                        longiant = elementoalza2.alongi
                        pkfinant = elementoalza2.apkfintram
                    End If
                    FileGet(handlerintermedio, elementoalza2, i + 1)
                    pksig = elementoalza2.apk
                    longisig = elementoalza2.alongi
                    FileGet(handlerintermedio, elementoalza2, i - 1)
                    pkant = elementoalza2.apk
                    longiant = elementoalza2.alongi
                    FileGet(handlerintermedio, elementoalza2, i)
                    pk = elementoalza2.apk
                    cota = elementoalza2.acota
                    longit = elementoalza2.alongi

                    ' A segment ends where the next curve begins, at half that curve's length
                    ' before its station.
                    If i = 4 Then
                        pkinitramo = pk
                        If longisig = 0 Then pkfintramo = pksig
                        If longisig <> 0 Then pkfintramo = pksig - longisig / 2
                    End If
                    ' A point with a curve spans that curve, for example station 1000 with length
                    ' 150 gives 925 to 1075. A point without a curve starts where the previous
                    ' curve ends and stops where the next one begins.
                    If i <> 4 Then
                        If longit = 0 Then
                            If longiant = 0 Then pkinitramo = pk
                            If longiant <> 0 Then pkinitramo = pkant + longiant / 2
                            If longisig = 0 Then pkfintramo = pksig
                            If longisig <> 0 Then pkfintramo = pksig - longisig / 2
                        End If
                        If longit <> 0 Then
                            pkinitramo = pk - longit / 2
                            pkfintramo = pk + longit / 2
                        End If
                    End If

                    FileGet(handlerintermedio, elementoalza2, i)
                    elementoalza2.apkinitram = pkinitramo
                    elementoalza2.apkfintram = pkfintramo
                    FilePut(handlerintermedio, elementoalza2, i)
                Next

                ' The last record starts where the previous segment ended and ends at its own
                ' station; if the pass did not run, the start is 0.
                FileGet(handlerintermedio, elementoalza2, nc)
                elementoalza2.apkinitram = pkfintramo
                elementoalza2.apkfintram = elementoalza2.apk
                FilePut(handlerintermedio, elementoalza2, nc)
            End If

            ' Without a type-2 pair, each type-0 row becomes one record, each type-2 row combines
            ' with the row after it into one curve record, and rows of any other type are skipped.
            If Not hayvertice Then
                For j = 1 To npun
                    tipo = CInt(matriz(j, 1))
                    pk = matriz(j, 2)
                    cota = matriz(j, 3)
                    kv = matriz(j, 4)
                    If tipo = 0 Then
                        ' The first point has no incoming grade; its segment runs to the next
                        ' point.
                        If j = 1 Then
                            pksig = matriz(j + 1, 2)
                            cotasig = matriz(j + 1, 3)
                            pendi = (cotasig - cota) * 100 / (pksig - pk)
                            pendi = Math.Round(pendi, 4)
                            pensale = pendi
                            penentra = 0
                            pkini = pk
                            pkfin = pksig
                        End If
                        ' The last point has no outgoing grade; its segment starts at the previous
                        ' point.
                        If j = npun Then
                            pkant = matriz(j - 1, 2)
                            cotaant = matriz(j - 1, 3)
                            pendi = (cota - cotaant) * 100 / (pk - pkant)
                            pendi = Math.Round(pendi, 4)
                            penentra = pendi
                            pensale = 0
                            pkini = pkant
                            pkfin = pk
                        End If
                        ' The previous values come from the last written record, not from the
                        ' matrix row. After a curve this is the computed intersection, and pkini
                        ' becomes that curve's end station.
                        If j <> 1 And j <> npun Then
                            FileGet(handlerintermedio, elementoalza2, nc)
                            pkant = elementoalza2.apk
                            cotaant = elementoalza2.acota
                            longiant = elementoalza2.alongi
                            pkfinant = elementoalza2.apkfintram
                            tiposig = CInt(matriz(j + 1, 1))
                            pksig = matriz(j + 1, 2)
                            cotasig = matriz(j + 1, 3)
                            kvsig = matriz(j + 1, 4)
                            If longiant = 0 Then pkini = pk
                            If longiant <> 0 Then pkini = pkfinant
                            If tiposig = 0 Then pkfin = pksig
                            If tiposig <> 0 Then pkfin = pksig
                            pendi = (cota - cotaant) * 100 / (pk - pkant)
                            pendi = Math.Round(pendi, 4)
                            penentra = pendi
                            pendi = (cotasig - cota) * 100 / (pksig - pk)
                            pendi = Math.Round(pendi, 4)
                            pensale = pendi
                        End If
                        nc = nc + 1
                        elementoalza2.apk = pk
                        elementoalza2.acota = cota
                        elementoalza2.akv = 0
                        elementoalza2.alongi = 0
                        elementoalza2.apenentra = penentra
                        elementoalza2.apensale = pensale
                        elementoalza2.apkinitram = pkini
                        elementoalza2.apkfintram = pkfin
                        FilePut(handlerintermedio, elementoalza2, nc)
                    Else
                        ' The type-2 row is read as the curve start and the following row as its
                        ' end. The tangents through the rows before and after are intersected to
                        ' obtain the vertex station and elevation.
                        If tipo = 2 Then
                            pkini = pk
                            cotavert = cota
                            kvvert = kv
                            pkfin = matriz(j + 1, 2)
                            cotasig1 = matriz(j + 1, 3)
                            pkant = matriz(j - 1, 2)
                            cotaant = matriz(j - 1, 3)
                            pksig = matriz(j + 2, 2)
                            cotasig = matriz(j + 2, 3)
                            ' Each tangent is written as elevation = orig + pend × station,
                            ' through (pkant, cotaant)–(pkini, cotavert) and through (pkfin,
                            ' cotasig1)–(pksig, cotasig).
                            pend1 = (cotaant - cotavert) / (pkant - pkini)
                            orig1 = (pkant * cotavert - pkini * cotaant) / (pkant - pkini)
                            pend2 = (cotasig - cotasig1) / (pksig - pkfin)
                            orig2 = (pksig * cotasig1 - pkfin * cotasig) / (pksig - pkfin)
                            ' Example: (0,100) and (100,102) give slope 0.02 and origin 100;
                            ' (200,102) and (300,100) give slope -0.02 and origin 106. The vertex
                            ' is at (100-106)/(-0.04) = 150, elevation 103. Equal slopes give no
                            ' finite intersection.
                            pkcorte = (orig1 - orig2) / (pend2 - pend1)
                            cotacorte = orig1 + pend1 * pkcorte
                            pk = pkcorte
                            cota = cotacorte
                            pendi = (cota - cotaant) * 100 / (pk - pkant)
                            pendi = Math.Round(pendi, 4)
                            penentra = pendi
                            pendi = (cotasig - cota) * 100 / (pksig - pk)
                            pendi = Math.Round(pendi, 4)
                            pensale = pendi
                            ' For the example, the grades are 2% and -2%; a K of 2500 gives |2500
                            ' × -4| / 100 = 100, which matches the 100 to 200 span.
                            longit = Math.Abs(kvvert * (pensale - penentra)) / 100
                            ' K takes the same sign as the grade change, so 2500 with a change of
                            ' -4 is stored as -2500.
                            If kvvert < 0 And pensale - penentra < 0 Or kvvert > 0 And pensale - penentra > 0 Then
                                kv = kvvert
                            Else
                                kv = -kvvert
                            End If
                            nc = nc + 1
                            elementoalza2.apk = pk
                            elementoalza2.acota = cota
                            elementoalza2.akv = kv
                            elementoalza2.alongi = longit
                            elementoalza2.apenentra = penentra
                            elementoalza2.apensale = pensale
                            elementoalza2.apkinitram = pkini
                            elementoalza2.apkfintram = pkfin
                            FilePut(handlerintermedio, elementoalza2, nc)
                            ' Together with Next, this skips the curve-end row, which has already
                            ' been consumed.
                            j = j + 1
                        End If
                    End If
                Next
            End If

            ' Records 4 to nc are copied only when there are at least two of them. Each becomes an
            ' elementoalza entry appended to alistalza, and totejealza counts them.
            If nc > 4 Then
                totejealza = 0
                For i = 4 To nc
                    FileGet(handlerintermedio, elementoalza2, i)
                    totejealza = totejealza + 1
                    elementoalza.mapk = elementoalza2.apk
                    elementoalza.macota = elementoalza2.acota
                    elementoalza.makv = elementoalza2.akv
                    elementoalza.malongi = elementoalza2.alongi
                    elementoalza.mapenentra = elementoalza2.apenentra
                    elementoalza.mapensale = elementoalza2.apensale
                    elementoalza.mapkinitram = elementoalza2.apkinitram
                    elementoalza.mapkfintram = elementoalza2.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If

            Finally
                ' Both files are closed here even when parsing or file access throws.
                FileClose(handlerintermedio)
                FileClose(filehandler2)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Reads a file whose rows already carry station, elevation, K, curve length, entering grade,
    ''' leaving grade, segment start and segment end. The rows are stored through the scratch file
    ''' into alistalza.
    ''' </summary>
    Private Sub entra_alzado_DATACONVERT()
        Dim vector(20) As String
        Dim elementoalza2 As regismedioalza


        Dim car As Integer
        Dim car1 As String
        Dim tipolinea As Integer
        Dim datostr As String
        Dim cont1, cont11, filehandler2, handlerintermedio, canal1, canal2 As Integer
        Dim tamanho As Integer
        Dim noinale As Integer
        Dim nc As Integer
        Dim pk001, co001, archivo As String
        Dim r, u, v As Integer
        Dim ie As Integer
        Dim datos As String
        Dim nt, i, ie1, ie2, nt2 As Integer
        Dim km1, km2, cotaproyi, cotaproyf, cotaproyi2, cotaproyf2, altu, coeffo, coeffp, alat, long0, longf, all As Double
        Dim elementointer As regismedioalza
        Dim ii, pasa, impar As Integer
        Dim hi, hf, dhix, dhiy, dhgx, dhgy, hprimas(500) As Double

        If Checkalzado.Checked = True Then

            ' A blank file name shows frase10, sets finalizar and skips all reading.
            If Trim(nomalzatot) = "" Then
                mensaje(frase10, "A", frase0, respuesta)
                finalizar = True
                GoTo sali
            End If

            filehandler2 = FreeFile() ' archivo origen (de coordenadas)
            FileOpen(filehandler2, nomalzatot, OpenMode.Input)
            tamanho = Len(elementointer) 'longitud del bloque
            handlerintermedio = FreeFile() ' archivo con las secciones
            FileOpen(handlerintermedio, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tamanho)

            elementointer.apk = 9 'legunda línea vacía para recorrido del fichero
            FilePut(handlerintermedio, elementointer, 1)
            nc = 3
            car = 0
            ' The list is cleared first, so loading again replaces the earlier profile instead of
            ' adding to it.
            alistalza.Clear()

            Do
                car1 = LineInput(filehandler2)
                car = car + 1
                ' The first line (car = 1) is skipped as a header, as are empty lines. A line of
                ' only spaces passes this test and is stored as a record of zeros.
                If car < 2 Or Len(car1) = 0 Then GoTo siguiente

                ' tamanho is reused as the line length; the scratch file was already opened with
                ' the record length.
                tamanho = Len(car1)
                Dim posit, n1, n111, buenodato, ntc, i1, i2, ibu As Integer
                Dim car11, cadena, frase18 As String
                n1 = 1
                buenodato = 0
                cadena = ""

                ' Uses the same tokenizer as the SIERRASOFT reader, with slots up to 20.
                While True  ' El bucle siguiente lee todos los datos del fichero modelo
                    car11 = Mid(car1, n1, 1)
                    ibu = Asc(car11)
                    If car11 = " " Or car11 = "," Or ibu < 33 Then
                        n1 = n1 + 1
                        If n1 <= tamanho Then
                            Continue While
                        Else
                            Exit While
                        End If
                    End If
                    buenodato = buenodato + 1
Start:
                    car11 = Mid(car1, n1, 1)
                    ibu = Asc(car11)
                    If car11 = " " Or car11 = "," Or ibu < 33 Then
                        cadena = ""
                        Continue While
                    End If
                    cadena = cadena + car11
                    vector(buenodato) = cadena
                    n1 = n1 + 1
                    If n1 <= tamanho Then GoTo Start
                    Exit While
                End While

                ' rutina_punto works through the shared variable palabra, so each token is copied
                ' in and read back. Only the first ten tokens are processed.
                For i = 1 To 10
                    palabra = vector(i)
                    rutina_punto()
                    vector(i) = palabra
                Next

                ' Columns map one to one onto the record fields; nothing is recomputed. Extra
                ' columns are ignored and missing ones become 0 through Val.
                elementoalza2.apk = Val(vector(1))    'organiza los datos por variable DEFINITIVA
                elementoalza2.acota = Val(vector(2))
                elementoalza2.akv = Val(vector(3))
                elementoalza2.alongi = Val(vector(4))
                elementoalza2.apenentra = Val(vector(5))
                elementoalza2.apensale = Val(vector(6))
                elementoalza2.apkinitram = Val(vector(7))
                elementoalza2.apkfintram = Val(vector(8))
                nc = nc + 1
                FilePut(handlerintermedio, elementoalza2, nc)

                ' vector is not cleared anywhere else, so this reset stops a longer earlier line
                ' from filling the columns of a shorter one.
                For i = 1 To 10
                    vector(i) = ""
                Next

siguiente:
            Loop Until EOF(filehandler2)

            FileClose(filehandler2)


            ' Records 4 to nc are copied into alistalza only when there are at least two of them,
            ' and totejealza counts the entries.
            If nc > 4 Then
                totejealza = 0
                For i = 4 To nc
                    FileGet(handlerintermedio, elementoalza2, i)
                    totejealza = totejealza + 1
                    elementoalza.mapk = elementoalza2.apk
                    elementoalza.macota = elementoalza2.acota
                    elementoalza.makv = elementoalza2.akv
                    elementoalza.malongi = elementoalza2.alongi
                    elementoalza.mapenentra = elementoalza2.apenentra
                    elementoalza.mapensale = elementoalza2.apensale
                    elementoalza.mapkinitram = elementoalza2.apkinitram
                    elementoalza.mapkfintram = elementoalza2.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If


            FileClose(handlerintermedio)
            FileClose(filehandler2)

sali:

        End If


    End Sub


End Class
