' Converts road-design export files into the converter's intermediate files in four stages run in
' order by entra_inroads: horizontal alignment, vertical profile, cross sections and
' superelevation, each gated by its check box and file name. Every stage writes fixed-size records
' from record 4 of a random-access work file in direccionbase (record 1 holds 9, records 2 and 3
' stay unused, and total tracks the last record used), reworks them in several passes, then prints
' a fixed-width text file beside it. The profile stage leaves its record count in totmedioalza,
' and the section stage reads intermedio.maz with it to give each station an elevation, so the
' profile must be converted before the sections. File numbers, the strings filled by the procesa_
' routines and the inputs and outputs of the analiza_ routines are shared form fields, so the
' order of assignments and calls around them matters.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the stages one after another inside one error handler. A failed plan stage, or a failed
    ''' profile stage, leaves the whole method, so later stages do not run. A failed section stage
    ''' only jumps to the closing of its own files and lets the superelevation stage run.
    ''' </summary>
    Private Sub entra_inroads()
        ' limite, alz, cota and termino have no As clause and are Object. termino starts at 0 so
        ' that the warning for unknown plan elements is shown at most once per call.
        Dim limite, alz, cota, termino
        termino = 0
        Dim cotaprev As Double
        Dim indicelib As Double
        Dim pkfinaltram As Double
        Dim datoss, cierreunico As Boolean
        Dim datosmedidas As Boolean
        Dim tip, canvi, xavis As Boolean
        ' One record buffer per stage. Len of each buffer gives the record size of its
        ' random-access file, and every FileGet and FilePut goes through it. A field left unset
        ' before a FilePut therefore keeps the value of the last record read or written.
        Dim moviment As Modul_variables.regismedioplanta
        Dim mivalt As Modul_variables.regismedioalza
        Dim mivaltr As Modul_variables.regismediosecc
        Dim medioperal As Modul_variables.regismedioperal
        ' Words of the current input line go in palabr(1) to palabr(9). Index 0 is never used, and
        ' a tenth word on one line raises error 9.
        Dim palabr(9) As String
        ' Work tables for the XML section passes, all indexed from 1. listapk holds distinct
        ' stations. tdist, td, tcody, tcod and tnum hold one entry per record. tramos holds the
        ' first and last table index of each station's block.
        Dim listapk(15000) As Double
        Dim tdist(15000) As Double
        Dim tcody(15000) As Double
        Dim td(15000) As Double
        Dim tcod(15000) As String
        Dim tnum(15000) As Integer
        Dim tramos(1, 15000) As Integer
        Dim i, j, x, ind As Integer
        ' total is reused by every stage as the number of the last record written to that stage's
        ' work file. linea counts lines read, but nothing in this method reads it.
        Dim longitud, corre, linea, total, j1 As Integer
        Dim medioplantaTamano, medioalzadoTamano, medioseccionsasc, medioperalTamano As Integer
        Dim medioalzado, numfichmomento, Numfichxml As Integer
        Dim codinisec, codfinsec, codpos, longil, pknumfich, codilocali, codr, limsecord, aa, xx As Integer
        Dim tipant, tipoant, numerror, numpk, totlista, totord, codfin, varnum As Integer
        Dim totpt As Integer ' puntos de la seccion en curso
        ' Working values for the record being processed. Names ending in actu, ant and sig hold
        ' the current, previous and next record of a pass.
        Dim pkactu, ppkant, pkfin, xactu, yactu, azactu, distan, redondeo, param, longit As Double
        Dim tipo, tipoactu, tiposig As Double
        Dim distanant, distansig, distanactu, paramactu, longitactu As Double
        Dim xfin, yfin, azfin, xsig, ysig, xcalc, ycalc, azant, azpost, difant, difpost As Double
        Dim paramant, parampost, paramant1, paramant2, p2, p3, p4 As Double
        Dim longitant, azfinalrad, azimutfinalrad As Double
        Dim alzactu, cota1, separa As Double
        Dim pkant, cotant, cotactu, akvactu, akvant, akvactusig, pkactusig, cotasig, cotactusig As Double
        Dim pend, pends, pensalant, pentrada, pensalida, pksig, longsig, ftantram, longactu, it, ft, ansalv As Double
        Dim cotaact, longac, distacu, distiz, distde, izqt, dert, numseccion As Double
        Dim pkminalz, pkmaxalz, pkbuscaseccion, cotabuscaalzado As Double
        Dim pak, cotapak, longi, pensalid, itram, ftram, akvact, pakf, cota2pak, itramf, pendf As Double
        Dim pkact11, cotaact11, dista11, pkact12, cotaact22, dista12, varpk, varcot, vardis As Double
        Dim pkanter, codianter, codilocal, izqu, derec As Double
        ' pkprev, v1 and v2 carry the station text while its + is removed. palba collects one word
        ' while the line is split.
        Dim cadwhile, cadena, cara, palba, pkprev, tram, v1, v2, codigo, ca As String
        Dim pk1, x1, y1, az1, L1, r1, p1, z1, it1, ft1, t1, d1, izq1, der1 As String
        Dim tiposeccion, codisol, codis111, codis112, varcod, fichaux, zstr, estructstr As String
        Dim perfilizqstr, perfilderstr, escala, lineaxml As String
        ' Any run-time error jumps to errores at the end, which reports it and closes
        ' the open files. Error 9 comes, for example, from a line with more than nine words
        ' or from more than 15000 entries in the tables below.
        On Error GoTo errores

        ' Plan stage, entered only when the plan box is checked and a file name is set. nomantmenu
        ' is set before halla_terminacion, whose result in termin selects the whitespace-separated
        ' text reader for ASC, TXT and PLA names.
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            'Comprueba terminacion del fichero
            cadwhile = Trim(nomplantatot)
            nomantmenu = cadwhile
            halla_terminacion()
            If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "PLA" Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                ' Opens the input, then intermedio.mpl as a random file with records the size of
                ' moviment, then intermedio2.mpl for the final listing. The numbers go in form
                ' fields, so the error handler can close them.
                medioplantaTamano = Len(moviment)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mpl", OpenMode.Output)

                ' Record 1 only receives 9 in ppk. Data records start at 4, because total starts
                ' at 3 and is incremented before each FilePut.
                moviment.ppk = 9
                FilePut(numfichmedio, moviment, 1)
                total = 3
                linea = 0
                codigo = ""
                proceso.Text = frase8
                proceso.BackColor = colorfase1
                'lectura del fichero de entrada y determinacion del tipo de elemento, eje, geometria...
                Do
55:
                    ' Clears the word slots, so a line with fewer words leaves the missing fields
                    ' empty, and Val then gives 0 for them.
                    For i = 1 To 9
                        palabr(i) = ""
                    Next i
                    cadena = LineInput(numfichasc)
                    ' Lines starting with * or { are skipped. In a Do...Loop Until, Continue Do
                    ' still evaluates the EOF test, so a comment on the last line simply ends the
                    ' reading.
                    If Mid(cadena, 1, 1) = "*" Or Mid(cadena, 1, 1) = "{" Then Continue Do
                    linea = linea + 1
                    longitud = Len(cadena)
                    ' An empty line ends the reading even if more lines follow it.
                    If longitud = 0 Then Exit Do
                    ' Hand-written splitter. Label 1024 skips spaces and control characters (codes
                    ' below 33). Label 1030 appends characters to palba and copies the growing
                    ' word into palabr(j). For "LIN 0+000 0 100 200 50 0", j ends at 7 and
                    ' palabr(2) is "0+000".
                    i = 1
                    j = 0
                    palba = ""
1024:
                    cara = Mid(cadena, i, 1)
                    corre = Asc(cara)
                    If cara = " " Or corre < 33 Then
                        i = i + 1
                        If i <= longitud Then GoTo 1024
                    Else
                        j = j + 1
1030:
                        cara = Mid(cadena, i, 1)
                        corre = Asc(cara)
                        If cara = " " Or corre < 33 Then
                            ' palabr(j) already holds the finished word. Only the buffer is reset
                            ' before jumping back to skip the separator.
                            palba = ""
                            GoTo 1024
                        End If
                        palba = palba & cara
                        palabr(j) = palba
                        i = i + 1
                        If i <= longitud Then GoTo 1030
                    End If
1034:
                    pkprev = ""
                    xactu = 0
                    yactu = 0
                    azactu = 0
                    distan = 0
                    redondeo = 0
                    tram = ""
                    longit = 0
                    ' rutpunto is applied to each of the nine words before any Val below, so every
                    ' numeric column goes through it first.
                    For i = 1 To 9
                        Call rutpunto(palabr(i))
                    Next i
                    ' Column layout of a plan line: type code, station, radius, X, Y, azimuth, and
                    ' a seventh value. The seventh value is kept in pdesconocido, and the next
                    ' pass treats it as either the element length or the spiral parameter.
                    tram = palabr(1)
                    pkprev = palabr(2)
                    distan = Val(palabr(3))
                    xactu = Val(palabr(4))
                    yactu = Val(palabr(5))
                    azactu = Val(palabr(6))
                    redondeo = Val(palabr(7))
                    indicelib = 0
                    ' Removes a + from the station, so "1+250.5" becomes "1250.5" and Val gives
                    ' 1250.5. limite is taken before the loop, so once pkprev gets shorter, the
                    ' last Mid calls just return empty strings.
                    limite = Len(pkprev)
                    For i = 1 To limite
                        If Mid(pkprev, i, 1) = "+" Then
                            j1 = i
                            v1 = Mid(pkprev, 1, j1 - 1)
                            v2 = Mid(pkprev, j1 + 1, Len(pkprev) - j1)
                            pkprev = v1 & v2
                            pkactu = Val(pkprev)
                            indicelib = 1
                        End If
                    Next i
                    If indicelib = 0 Then pkactu = Val(pkprev)
                    ' LIN maps to 1, CIR to 2, and SPI or UNK to 3. Any other code leaves tipo as
                    ' it was on the previous line.
                    If tram = "LIN" Then tipo = 1
                    If tram = "CIR" Then tipo = 2
                    If tram = "SPI" Or tram = "UNK" Then tipo = 3
                    ' UNK elements are handled as spirals. frase30 is shown on the first one only,
                    ' because termino is then set to 1.
                    If tram = "UNK" And termino = 0 Then
                        termino = 1
                        Call mensaje(frase30, "A", frase0, respuesta)
                    End If
                    ' Each line becomes one record. Length and parameter are written as 0 here and
                    ' filled by the next pass, which needs the following record's station.
                    total = total + 1
                    moviment.ppk = pkactu
                    moviment.pxx = xactu
                    moviment.pyy = yactu
                    moviment.paz = azactu
                    moviment.pradio = distan
                    moviment.pparam = 0
                    moviment.plongi = 0
                    moviment.ptipo = tipo
                    moviment.pdesconocido = redondeo
                    FilePut(numfichmedio, moviment, total)
                    ppkant = pkactu
44:
                Loop Until EOF(numfichasc) = True
66:
                proceso.Text = frase10
                proceso.BackColor = colorfase1
                ' The bar range is set only if a record exists, so that Value = 4 stays within
                ' Minimum and Maximum.
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If

                ' Length pass: an element's length is the station of the next record minus its
                ' own. Example: stations 100 and 150.004 with seventh column 50 give round(50.004,
                ' 2) = 50.00 = round(50, 2), so longit becomes exactly 50.
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, moviment, i)
                    pkactu = moviment.ppk
                    xactu = moviment.pxx
                    yactu = moviment.pyy
                    azactu = moviment.paz
                    distan = moviment.pradio
                    param = moviment.pparam
                    tipo = moviment.ptipo
                    redondeo = moviment.pdesconocido
                    If i <> total Then
                        ' For every record but the last, the next record is read for its station.
                        ' The buffer then holds record i+1.
                        FileGet(numfichmedio, moviment, i + 1)
                        pkfin = moviment.ppk
                        longit = pkfin - pkactu
                        ' If the difference matches the seventh column to two decimals, the column
                        ' was a length and its exact value is kept. Otherwise a spiral takes the
                        ' column as its parameter, while a line or arc keeps parameter 0.
                        If (Math.Round(longit, 2) = Math.Round(redondeo, 2)) Then
                            longit = redondeo
                        Else
                            If tipo = 3 Then param = redondeo
                        End If
                    End If
                    ' The last record is the end point and always gets length 0.
                    If i = total Then longit = 0
                    ' Record i is read again because the buffer still holds record i+1. Writing
                    ' without this read would copy the next record into slot i.
                    FileGet(numfichmedio, moviment, i)
                    moviment.plongi = longit
                    moviment.pparam = param
                    FilePut(numfichmedio, moviment, i)
                Next i

                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If

                ' Spiral pass over each record with a record on both sides; records 4 and total
                ' are never the middle one. Spiral records (tipo 3) get their radius, and a
                ' missing parameter, from the neighbour types. Record i is read last so the buffer
                ' holds it when it is written back.
                For i = 5 To total - 1
                    progreso1.Value = i
                    FileGet(numfichmedio, moviment, i - 1)
                    distanant = moviment.pradio
                    tipoant = moviment.ptipo
                    FileGet(numfichmedio, moviment, i + 1)
                    pkfin = moviment.ppk
                    distansig = moviment.pradio
                    tiposig = moviment.ptipo
                    azfin = moviment.paz
                    xsig = moviment.pxx
                    ysig = moviment.pyy
                    FileGet(numfichmedio, moviment, i)
                    pkactu = moviment.ppk
                    distanactu = moviment.pradio
                    paramactu = moviment.pparam
                    tipoactu = moviment.ptipo
                    longitactu = moviment.plongi
                    xfin = moviment.pxx
                    yfin = moviment.pyy
                    azactu = moviment.paz
                    ' Line, spiral, circle: the spiral takes the circle's radius. If no parameter
                    ' was given, A = sqrt(L·|R|), so L = 60 and R = 400 give A = sqrt(24000),
                    ' about 154.92.
                    If tipoant = 1 And tipoactu = 3 And tiposig = 2 Then
                        moviment.pradio = distansig
                        If paramactu = 0 Then moviment.pparam = Math.Sqrt(longitactu * Math.Abs(distansig))
                    End If
                    ' Circle, spiral, line: the same rule, using the previous circle's radius.
                    If tipoant = 2 And tipoactu = 3 And tiposig = 1 Then
                        moviment.pradio = distanant
                        If paramactu = 0 Then moviment.pparam = Math.Sqrt(longitactu * Math.Abs(distanant))
                    End If
                    If tipoant = 2 And tipoactu = 3 And tiposig = 2 Then
                        ' Both arcs turn the same way. A = sqrt(L·R1·R2/|R2−R1|), and the radius
                        ' kept is the one with the smaller absolute value. R1 = 300, R2 = 600 and
                        ' L = 50 give 50·300·600/300 = 30000, so A is about 173.21 and the radius
                        ' is 300.
                        If (distanant > 0 And distansig > 0) Or (distanant < 0 And distansig < 0) Then
                            If paramactu = 0 Then paramactu = Math.Sqrt(longitactu * distanant * distansig / Math.Abs(distansig - distanant))
                            If Math.Abs(distanant) < Math.Abs(distansig) Then distanactu = distanant Else distanactu = distansig
                        End If
                        ' Opposite turning: the spiral may belong to either arc. It is evaluated
                        ' once as leaving the previous arc onto a straight, and once as leaving a
                        ' straight into the next arc. Each run uses this record's point, azimuth
                        ' and length. Each resulting azsal is compared with the azimuth stored in
                        ' the next record, and the closer reading decides radius and parameter.
                        If (distanant > 0 And distansig < 0) Or (distanant < 0 And distansig > 0) Then
                            paramant = Math.Sqrt(longitactu * Math.Abs(distanant))
                            paramant = Math.Round(paramant, 3)
                            ' analiza_clotoide reads its inputs from form fields. Each field is
                            ' set again before the second call, because that call reuses them.
                            trazoant = "arco"
                            radioanttraz = distanant
                            paramanttraz = 0
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                            pktraz = pkactu
                            xtraz = xfin
                            ytraz = yfin
                            aztraz = azactu
                            longitraz = longitactu
                            radiotraz = distanant
                            paramtraz = paramant
                            Call analiza_clotoide()
                            xcalc = xsal
                            ycalc = ysal
                            azant = azsal
                            parampost = Math.Sqrt(longitactu * Math.Abs(distansig))
                            parampost = Math.Round(parampost, 3)
                            trazoant = "recta"
                            radioanttraz = 0
                            paramanttraz = 0
                            trazopos = "arco"
                            radiopostraz = distansig
                            parampostraz = 0
                            pktraz = pkactu
                            xtraz = xfin
                            ytraz = yfin
                            aztraz = azactu
                            longitraz = longitactu
                            radiotraz = distansig
                            paramtraz = parampost
                            Call analiza_clotoide()
                            xcalc = xsal
                            ycalc = ysal
                            azpost = azsal
                            difant = Math.Abs(azfin - azant)
                            difpost = Math.Abs(azfin - azpost)
                            ' On equal differences the second reading, entry into the next arc, is
                            ' chosen.
                            If difant < difpost Then
                                distanactu = distanant
                                paramactu = Math.Round(paramant, 3)
                            Else
                                distanactu = distansig
                                paramactu = Math.Round(parampost, 3)
                            End If
                        End If
                        ' Both opposite-sign and same-sign cases store their radius and parameter
                        ' here. In any other sign case, such as a zero radius, the record's own
                        ' values are written back.
                        moviment.pradio = distanactu
                        moviment.pparam = paramactu
                    End If
                    ' Circle, spiral, spiral: the first spiral takes the previous circle's radius,
                    ' and its parameter from the same formula when missing.
                    If tipoant = 2 And tipoactu = 3 And tiposig = 3 Then
                        p3 = distanant * longitactu
                        If p3 < 0 Then p3 = p3 * -1
                        moviment.pradio = distanant
                        If paramactu = 0 Then moviment.pparam = Math.Sqrt(longitactu * Math.Abs(distanant))
                    End If
                    ' Spiral, spiral, circle: the second spiral takes the next circle's radius.
                    If tipoant = 3 And tipoactu = 3 And tiposig = 2 Then
                        p3 = distansig * longitactu
                        If p3 < 0 Then p3 = p3 * -1
                        moviment.pradio = distansig
                        If paramactu = 0 Then moviment.pparam = Math.Sqrt(longitactu * Math.Abs(distansig))
                    End If
                    ' Records matching no pattern are written back unchanged.
                    FilePut(numfichmedio, moviment, i)
                Next i
330:
                ' End azimuth: the last data record (total−1) is the final element. Its start
                ' point, azimuth and length are traced by analiza_recta, analiza_circulo or
                ' analiza_clotoide, and the resulting azsal becomes the azimuth of the end record.
                FileGet(numfichmedio, moviment, total - 1)
                pkactu = moviment.ppk
                xactu = moviment.pxx
                yactu = moviment.pyy
                azactu = moviment.paz
                distanactu = moviment.pradio
                paramactu = moviment.pparam
                longitactu = moviment.plongi
                tipoactu = moviment.ptipo

                ' A straight needs only point, azimuth and length.
                If tipoactu = 1 Then
                    pktraz = pkactu
                    xtraz = xactu
                    ytraz = yactu
                    aztraz = azactu
                    longitraz = longitactu
                    Call analiza_recta()
                    FileGet(numfichmedio, moviment, total)
                    moviment.paz = azsal
                    FilePut(numfichmedio, moviment, total)
                End If
                ' An arc needs its radius as well.
                If tipoactu = 2 Then
                    pktraz = pkactu
                    xtraz = xactu
                    ytraz = yactu
                    aztraz = azactu
                    longitraz = longitactu
                    radiotraz = distanactu
                    Call analiza_circulo()
                    FileGet(numfichmedio, moviment, total)
                    moviment.paz = azsal
                    FilePut(numfichmedio, moviment, total)
                End If
                If tipoactu = 3 Then
                    pktraz = pkactu
                    xtraz = xactu
                    ytraz = yactu
                    aztraz = azactu
                    longitraz = longitactu
                    radiotraz = distanactu
                    paramtraz = paramactu
                    ' i is left over from the loop above and is at least 5 here, so this block
                    ' always runs.
                    If i > 1 Then
                        ' For a final spiral, record total−2 supplies trazoant, radioanttraz and
                        ' paramanttraz, with ptipo 1, 2 and 3 mapped to recta, arco and clotoide.
                        FileGet(numfichmedio, moviment, total - 2)
                        radioanttraz = moviment.pradio
                        paramanttraz = moviment.pparam
                        If moviment.ptipo = 1 Then trazoant = "recta"
                        If moviment.ptipo = 2 Then trazoant = "arco"
                        If moviment.ptipo = 3 Then trazoant = "clotoide"
                    End If
                    Call analiza_clotoide()
                    FileGet(numfichmedio, moviment, total)
                    moviment.paz = azsal
                    FilePut(numfichmedio, moviment, total)
                End If
            End If

            ' XML plan reader, chosen when the last three characters of the trimmed name are XML.
            cadwhile = Trim(nomplantatot)
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "XML" Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                ' Scans the whole file for the tag named below before parsing. If the tag is
                ' absent, frase31 is shown, finalizar is set, and FileClose() with no arguments
                ' closes every open file before the method ends.
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<InRoads", CompareMethod.Text) <> 0 Then
                        FileClose(numfichasc)
                        GoTo 1050
                    End If
                Loop
                FileClose(numfichasc)
                Call mensaje(frase31, "A", frase0, respuesta)
                finalizar = True

                FileClose()

                Exit Sub
1050:
                ' Same setup as the text reader: record 1 holds 9 and data starts at record 4.
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                medioplantaTamano = Len(moviment)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mpl", OpenMode.Output)

                moviment.ppk = 9
                FilePut(numfichmedio, moviment, 1)
                total = 3
                linea = 0
                codigo = ""
                proceso.Text = frase10
                proceso.BackColor = colorfase1
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    ' Element reading starts only at a line that equals "
                    ' <HorizontalElements>" with exactly six leading spaces. A file indented any
                    ' other way yields no records.
                    If lineatxt = "      <HorizontalElements>" Then
                        datoss = True
                    End If
                    ' The inner loop reads until the closing tag sets datoss to False. Each
                    ' element kind calls its procesa_ routine, and the code then reads the shared
                    ' strings, which were emptied just before the call.
                    Do While datoss = True
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "HorizontalLine", CompareMethod.Text) <> 0 Then
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            Call procesa_linea()
                            Call rutpunto(pkstr)
                            Call rutpunto(xstr)
                            Call rutpunto(ystr)
                            Call rutpunto(azimutstr)
                            Call rutpunto(longitudstr)
                            total = total + 1
                            moviment.ppk = Val(pkstr)
                            moviment.pxx = Val(xstr)
                            moviment.pyy = Val(ystr)
                            ' The file azimuth is multiplied by 200/pi, the radians-to-gon factor,
                            ' so pi/2 gives 100. azfinalrad receives the same value, despite its
                            ' name.
                            moviment.paz = Val(azimutstr) * 200 / pi
                            ' A straight has radius and parameter 0. Its length comes from the
                            ' file instead of a station difference.
                            moviment.pradio = 0
                            moviment.pparam = 0
                            moviment.plongi = Val(longitudstr)
                            moviment.ptipo = 1
                            FilePut(numfichmedio, moviment, total)
                            ' These values remember the last element. At the closing tag, tipant
                            ' and azfinalrad choose the end azimuth.
                            ppkant = Val(pkstr)
                            longitant = Val(longitudstr)
                            tipant = 1
                            distanant = 0
                            azfinalrad = Val(azimutstr) * 200 / pi
                        End If

                        If InStr(1, lineatxt, "HorizontalSpiral", CompareMethod.Text) <> 0 Then
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            azimutsalidastr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            Call procesa_clotoide()
                            Call rutpunto(pkstr)
                            Call rutpunto(xstr)
                            Call rutpunto(ystr)
                            Call rutpunto(azimutstr)
                            Call rutpunto(longitudstr)
                            Call rutpunto(radioiniciostr)
                            Call rutpunto(radistr)
                            Call rutpunto(parametrestr)
                            ' When the first element is a spiral, an element of length 0.001 is
                            ' inserted before it at the same point. It is an arc with the spiral's
                            ' start radius if that radius is not zero, otherwise a straight. This
                            ' way a spiral is never record 4.
                            If total = 3 Then
                                If Math.Abs(Val(radioiniciostr)) > 0 Then
                                    total = total + 1
                                    moviment.ppk = Val(pkstr)
                                    moviment.pxx = Val(xstr)
                                    moviment.pyy = Val(ystr)
                                    moviment.paz = Val(azimutstr) * 200 / pi
                                    moviment.pradio = Val(radioiniciostr)
                                    moviment.pparam = 0
                                    moviment.plongi = 0.001
                                    moviment.ptipo = 2
                                    FilePut(numfichmedio, moviment, total)
                                Else
                                    total = total + 1
                                    moviment.ppk = Val(pkstr)
                                    moviment.pxx = Val(xstr)
                                    moviment.pyy = Val(ystr)
                                    moviment.paz = Val(azimutstr) * 200 / pi
                                    moviment.pradio = 0
                                    moviment.pparam = 0
                                    moviment.plongi = 0.001
                                    moviment.ptipo = 1
                                    FilePut(numfichmedio, moviment, total)
                                End If
                            End If

                            ' Spiral record: radius and parameter are taken straight from the
                            ' file, so the later pass only adjusts the radius.
                            total = total + 1
                            moviment.ppk = Val(pkstr)
                            moviment.pxx = Val(xstr)
                            moviment.pyy = Val(ystr)
                            moviment.paz = Val(azimutstr) * 200 / pi
                            moviment.pradio = Val(radistr)
                            moviment.pparam = Val(parametrestr)
                            moviment.plongi = Val(longitudstr)
                            moviment.ptipo = 3
                            FilePut(numfichmedio, moviment, total)
                            ppkant = Val(pkstr)
                            longitant = Val(longitudstr)
                            tipant = 3
                            distanant = Val(radistr)
                        End If

                        ' ARCH ENTRE DUES LINIES RECTES
                        If InStr(1, lineatxt, "HorizontalCircle", CompareMethod.Text) <> 0 Then
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            azimutsalidastr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            ' Arc record: radius and length come from the file. The arc's exit
                            ' azimuth is kept in azimutsalidastr for the end point.
                            Call procesa_arco()
                            Call rutpunto(pkstr)
                            Call rutpunto(xstr)
                            Call rutpunto(ystr)
                            Call rutpunto(azimutstr)
                            Call rutpunto(longitudstr)
                            Call rutpunto(radistr)
                            Call rutpunto(parametrestr)
                            Call rutpunto(azimutsalidastr)
                            total = total + 1
                            moviment.ppk = Val(pkstr)
                            moviment.pxx = Val(xstr)
                            moviment.pyy = Val(ystr)
                            moviment.paz = Val(azimutstr) * 200 / pi
                            moviment.pradio = Val(radistr)
                            moviment.pparam = 0
                            moviment.plongi = Val(longitudstr)
                            moviment.ptipo = 2
                            FilePut(numfichmedio, moviment, total)
                            ppkant = Val(pkstr)
                            longitant = Val(longitudstr)
                            tipant = 2
                            distanant = Val(radistr)
                        End If
                        ' Closing tag: an end record of type 0 is added at pkendstr, xendstr and
                        ' yendstr, the end point of the last element parsed. After a straight, the
                        ' end azimuth is its start azimuth. After a curve, it is azimutsalidastr
                        ' converted to gon.
                        If InStr(1, lineatxt, "</HorizontalElements", CompareMethod.Text) <> 0 Then

                            'Reinicia valors
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            If tipant = 1 Then
                                azimutfinalrad = azfinalrad
                            Else
                                azimutfinalrad = Val(azimutsalidastr) * 200 / pi
                            End If
                            total = total + 1
                            Call rutpunto(pkendstr)
                            Call rutpunto(xendstr)
                            Call rutpunto(yendstr)
                            moviment.ppk = Val(pkendstr)
                            moviment.pxx = Val(xendstr)
                            moviment.pyy = Val(yendstr)
                            moviment.paz = azimutfinalrad
                            moviment.pradio = 0
                            moviment.pparam = 0
                            moviment.plongi = 0
                            moviment.ptipo = 0
                            FilePut(numfichmedio, moviment, total)

                            ' This only ends the inner loop. The outer loop reads on to end of
                            ' file, so a second matching HorizontalElements line would append more
                            ' records.
                            datoss = False
                        End If
                    Loop
                Loop

                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If

                ' Radius pass for XML plans: the same neighbour patterns as the text reader, but
                ' parameters come from the file and only radii change.
                For i = 5 To total - 1
                    progreso1.Value = i
                    FileGet(numfichmedio, moviment, i - 1)
                    distanant = moviment.pradio
                    tipoant = moviment.ptipo
                    FileGet(numfichmedio, moviment, i + 1)
                    distansig = moviment.pradio
                    tiposig = moviment.ptipo
                    FileGet(numfichmedio, moviment, i)
                    distanactu = moviment.pradio
                    paramactu = moviment.pparam
                    tipoactu = moviment.ptipo
                    longitactu = moviment.plongi
                    If tipoant = 1 And tipoactu = 3 And tiposig = 2 Then
                        moviment.pradio = distansig
                    End If
                    If tipoant = 2 And tipoactu = 3 And tiposig = 1 Then
                        moviment.pradio = distanant
                    End If
                    If tipoant = 2 And tipoactu = 3 And tiposig = 2 Then
                        ' Same-sign arcs: the spiral takes the smaller radius in absolute value.
                        If (distanant > 0 And distansig > 0) Or (distanant < 0 And distansig < 0) Then
                            If Math.Abs(distanant) < Math.Abs(distansig) Then
                                distanactu = distanant
                            Else
                                distanactu = distansig
                            End If
                        End If
                        ' Opposite-sign arcs: the spiral length must equal A²/|R| of the arc it
                        ' belongs to. With A = 150, R1 = 450 and R2 = −300, A²/|R1| = 50 and
                        ' A²/|R2| = 75, so L = 75 picks −300. A match within 0.01 decides. If
                        ' neither matches, the record keeps its own radius, and if both match, the
                        ' next arc wins.
                        If (distanant > 0 And distansig < 0) Or (distanant < 0 And distansig > 0) Then
                            paramant1 = Math.Pow(paramactu, 2) / distanant
                            paramant1 = Math.Abs(paramant1)
                            paramant2 = Math.Pow(paramactu, 2) / distansig
                            paramant2 = Math.Abs(paramant2)
                            If paramant1 - 0.01 < longitactu And longitactu < paramant1 + 0.01 Then distanactu = distanant
                            If paramant2 - 0.01 < longitactu And longitactu < paramant2 + 0.01 Then distanactu = distansig
                        End If
                        moviment.pradio = distanactu
                    End If
                    If tipoant = 2 And tipoactu = 3 And tiposig = 3 Then

                        moviment.pradio = distanant
                    End If
                    If tipoant = 3 And tipoactu = 3 And tiposig = 2 Then

                        moviment.pradio = distansig
                    End If
                    ' Straight, spiral, spiral: the record's own radius is written back.
                    If tipoant = 1 And tipoactu = 3 And tiposig = 3 Then

                        moviment.pradio = distanactu
                    End If
                    ' The parameter is written back unchanged.
                    moviment.pparam = paramactu
                    FilePut(numfichmedio, moviment, i)
                Next i

            End If


            ' A plan needs at least records 4 and 5. Otherwise frase29 is shown with the file
            ' name, the plan selection is cleared, the files are closed and the method ends with
            ' finalizar set.
            If total > 4 Then
                verplanta2.Enabled = True
                graficplan2.Enabled = True
            Else
                cadwhile = frase29 & nomplanta.Text
                Call mensaje(cadwhile, "A", frase0, respuesta)
                Checkplanta.Checked = False
                nomplanta.Text = ""
                nomplanta2.Text = ""
                nomplantatot = ""
                Application.DoEvents()
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub

            End If
            If total > 4 Then
                'Reescritura de ficheros
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                ' Listing: first the header text frase11, then one line per printed element.
                cadena = frase11
                PrintLine(numfichasc2, cadena)
                proceso.Text = frase12
                proceso.BackColor = colorfase1
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, moviment, i)
                    pkactu = moviment.ppk
                    xactu = moviment.pxx
                    yactu = moviment.pyy
                    azactu = moviment.paz
                    distanactu = moviment.pradio
                    paramactu = moviment.pparam
                    longitactu = moviment.plongi
                    tipoactu = moviment.ptipo
                    ' Only records with a non-zero length are printed, plus the last record as the
                    ' end point. For that end point, length and type are forced to 0.
                    If i = total Or longitactu <> 0 Then
                        If i = total Then
                            longitactu = 0
                            tipoactu = 0
                        End If
                        ' Station, coordinates, length and parameter get six decimals, the radius
                        ' five and the azimuth ten. Each string then goes through rutpunto.
                        pk1 = Format(pkactu, "0.000000")
                        Call rutpunto(pk1)
                        x1 = Format(xactu, "0.000000")
                        Call rutpunto(x1)
                        y1 = Format(yactu, "0.000000")
                        Call rutpunto(y1)
                        az1 = Format(azactu, "0.0000000000")
                        Call rutpunto(az1)
                        L1 = Format(longitactu, "0.000000")
                        Call rutpunto(L1)
                        r1 = Format(distanactu, "0.00000")
                        Call rutpunto(r1)
                        p1 = Format(paramactu, "0.000000")
                        Call rutpunto(p1)
                        ' The code column is rec, cir or clo by type, p.f for the last record, and
                        ' three spaces otherwise.
                        codigo = "   "
                        If tipoactu = 0 Then codigo = "   "
                        If tipoactu = 1 Then codigo = "rec"
                        If tipoactu = 2 Then codigo = "cir"
                        If tipoactu = 3 Then codigo = "clo"
                        If i = total Then codigo = "p.f"
200:
                        ' Each field is left-padded with spaces until it reaches its width: 12 for
                        ' station, 14 for X, Y and azimuth, 11 for radius, 12 for parameter and
                        ' length. "1250.500000" (11 characters) gets one space. Longer values are
                        ' not cut, which shifts the later columns.
                        If Len(pk1) < 12 Then
                            pk1 = " " & pk1
                            GoTo 200
                        End If
202:
                        If Len(x1) < 14 Then
                            x1 = " " & x1
                            GoTo 202
                        End If
204:
                        If Len(y1) < 14 Then
                            y1 = " " & y1
                            GoTo 204
                        End If
206:
                        If Len(az1) < 14 Then
                            az1 = " " & az1
                            GoTo 206
                        End If
208:
                        If Len(r1) < 11 Then
                            r1 = " " & r1
                            GoTo 208
                        End If
210:
                        If Len(p1) < 12 Then
                            p1 = " " & p1
                            GoTo 210
                        End If
212:
                        If Len(L1) < 12 Then
                            L1 = " " & L1
                            GoTo 212
                        End If
                        ' Before the first element, a p.i line repeats its start point with
                        ' length, radius and parameter 0. After their separating space, the
                        ' literal zeros already have the padded widths 12, 11 and 12.
                        If i = 4 Then
                            cadena = "p.i " & pk1 & " " & x1 & " " & y1 & " " & az1 & "     0.000000     0.00000     0.000000"
                            PrintLine(numfichasc2, cadena)
                        End If
                        ' Column order in the listing is code, station, X, Y, azimuth, length,
                        ' radius, parameter, which differs from the record field order.
                        cadena = codigo & " " & pk1 & " " & x1 & " " & y1 & " " & az1 & " " & L1 & " " & r1 & " " & p1
                        PrintLine(numfichasc2, cadena)
                    End If
244:
                Next i

                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
            End If
        End If
        ' The status label is cleared between stages.
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Profile stage, gated like the plan stage. ASC, TXT and ALZ names use the text reader
        ' into intermedio.maz. Other names go to the Else branch, which handles XML.
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            cadwhile = Trim(nomalzadotot)
            nomantmenu = cadwhile
            halla_terminacion()
            If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "ALZ" Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                ' medioplantaTamano is reused here to hold the profile record size.
                medioplantaTamano = Len(mivalt)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.maz", OpenMode.Output)

                ' As in the plan stage, record 1 only receives 9, and data starts at record 4.
                mivalt.apk = 9
                FilePut(numfichmedio, mivalt, 1)
                total = 3
                linea = 0
                proceso.Text = frase13
                proceso.BackColor = colorfase1
                Do
3055:
                    ' Unlike the plan reader, an empty line ends reading before the comment check,
                    ' and comment lines also count in linea.
                    cadena = LineInput(numfichasc)
                    linea = linea + 1
                    longitud = Len(cadena)
                    If longitud = 0 Then Exit Do
                    If Mid(cadena, 1, 1) = "*" Or Mid(cadena, 1, 1) = "{" Then Continue Do
                    'lectura del fichero de entrada y determinacion del tipo de elemento, eje, geometria...
                    For i = 1 To 9
                        palabr(i) = ""
                    Next i
                    i = 1
                    j = 0
                    palba = ""
3024:
                    cara = Mid(cadena, i, 1)
                    corre = Asc(cara)
                    If cara = " " Or corre < 33 Then
                        i = i + 1
                        If i <= longitud Then GoTo 3024
                    Else
                        j = j + 1
3030:
                        cara = Mid(cadena, i, 1)
                        corre = Asc(cara)
                        If cara = " " Or corre < 33 Then
                            palba = ""
                            GoTo 3024
                        End If
                        palba = palba & cara
                        palabr(j) = palba
                        i = i + 1
                        If i <= longitud Then GoTo 3030
                    End If
3034:
                    ' A line made only of separators has no words and is skipped.
                    If j = 0 Then Continue Do
                    pkactu = 0
                    alzactu = 0
                    azactu = 0
                    distan = 0
                    redondeo = 0
                    cota1 = 0
                    separa = 0
                    ' Only the first five words pass through rutpunto.
                    For i = 1 To 5
                        Call rutpunto(palabr(i))
                    Next i
                    ' Word 2 is the station, with any + removed, so "0+480" gives 480.
                    pk1 = palabr(2)
                    indicelib = 0
                    limite = Len(pk1)
                    For i = 1 To limite
                        If Mid(pk1, i, 1) = "+" Then
                            j1 = i
                            v1 = Mid(pk1, 1, j1 - 1)
                            v2 = Mid(pk1, j1 + 1, Len(pk1) - j1)
                            pk1 = v1 & v2
                            pkactu = Val(pk1)
                            indicelib = 1
                        End If
                    Next i
                    If indicelib = 0 Then pkactu = Val(pk1)
                    total = total + 1
                    ' Text profile line: word 1 is kept as text in columna1, word 2 is the
                    ' station, word 3 the elevation, word 4 goes to apenentra and word 5 is the
                    ' curve length. akv is stored as 0, and later passes fill the exit grade and
                    ' the range.
                    mivalt.apk = pkactu
                    mivalt.acota = Val(palabr(3))
                    mivalt.akv = 0
                    mivalt.alongi = Val(palabr(5))
                    mivalt.apenentra = Val(palabr(4))
                    mivalt.apensale = 0
                    mivalt.apkinitram = 0
                    mivalt.apkfintram = 0
                    mivalt.columna1 = palabr(1)
                    mivalt.columna2 = ""
                    mivalt.columna3 = ""

                    FilePut(numfichmedio, mivalt, total)
3044:
                Loop Until EOF(numfichasc) = True
3066:
                ' Removes points that lie on one straight grade. Grades in percent before and
                ' after the point, rounded to two decimals, are compared. Points (0, 100), (100,
                ' 101) and (200, 102) give 1% on both sides, so the middle point goes. The akv
                ' test always holds here, because the reader stored 0.
                For i = 5 To total - 1
                    FileGet(numfichmedio, mivalt, i - 1)
                    pkant = mivalt.apk
                    cotant = mivalt.acota
                    FileGet(numfichmedio, mivalt, i)
                    pkactu = mivalt.apk
                    cotactu = mivalt.acota
                    akvactu = mivalt.akv
                    FileGet(numfichmedio, mivalt, i + 1)
                    pkactusig = mivalt.apk
                    cotasig = mivalt.acota
                    pend = ((cotactu - cotant) / (pkactu - pkant)) * 100
                    pends = ((cotasig - cotactu) / (pkactusig - pkactu)) * 100
                    If Math.Round(pend, 2) = Math.Round(pends, 2) And akvactu = 0 Then
                        ' Later records move up one slot and total drops by one. i is decremented
                        ' so the record that moved into slot i is tested next.
                        For j = i + 1 To total
                            FileGet(numfichmedio, mivalt, j)
                            FilePut(numfichmedio, mivalt, j - 1)
                        Next j
                        total = total - 1
                        i = i - 1
                    Else

                    End If
838:
                Next i
                ' Grade pass for the text profile: each record becomes a vertex with entry grade,
                ' exit grade and Kv, in percent and rounded to four decimals.
                proceso.Text = frase15
                proceso.BackColor = colorfase1
                For i = 4 To total - 1
                    FileGet(numfichmedio, mivalt, i - 1)
                    pkant = mivalt.apk
                    cotant = mivalt.acota
                    pensalant = mivalt.apenentra
                    FileGet(numfichmedio, mivalt, i)
                    pkactu = mivalt.apk
                    cotactu = mivalt.acota
                    pentrada = mivalt.apenentra
                    longitactu = mivalt.alongi
                    FileGet(numfichmedio, mivalt, i + 1)
                    pkactusig = mivalt.apk
                    cotactusig = mivalt.acota
                    pensalida = mivalt.apenentra
                    ' The first record is the start point, with no curve. Its exit grade is the
                    ' grade to the next point.
                    If i = 4 Then
                        p3 = ((cotactusig - cotactu) * 100) / (pkactusig - pkactu)
                        p3 = Math.Round(p3, 4)
                        pensalida = p3
                        FileGet(numfichmedio, mivalt, i)
                        mivalt.apk = pkactu
                        mivalt.acota = cotactu
                        mivalt.akv = 0
                        mivalt.alongi = 0
                        mivalt.apenentra = 0
                        mivalt.apensale = pensalida
                        mivalt.apkinitram = 0
                        mivalt.apkfintram = 0
                        FilePut(numfichmedio, mivalt, i)
                    End If
                    If i <> 4 Then
                        ' A point with a curve length is the curve start. It is moved half the
                        ' length along the entry grade to the vertex, and the exit grade and Kv =
                        ' L/((exit−entry)/100) are taken from there. Previous (0, 100), this (100,
                        ' 101), L = 40 and next (320, 99.2) give entry 1%, vertex (120, 101.2),
                        ' exit −1% and Kv = −2000.
                        If longitactu <> 0 Then
                            p3 = ((cotactu - cotant) * 100) / (pkactu - pkant)
                            p3 = Math.Round(p3, 4)
                            pentrada = p3
                            pkactu = pkactu + longitactu / 2
                            cotactu = cotactu + (longitactu / 2) * (pentrada / 100)
                            p3 = ((cotactusig - cotactu) * 100) / (pkactusig - pkactu)
                            p3 = Math.Round(p3, 4)
                            pensalida = p3
                            pensalida = pensalida
                            akvactu = longitactu / ((pensalida - pentrada) / 100)
                            ' The moved vertex is stored. The next iteration reads it back as its
                            ' previous point, so the next entry grade is measured from the vertex.
                            FileGet(numfichmedio, mivalt, i)
                            mivalt.apk = pkactu
                            mivalt.acota = cotactu
                            mivalt.akv = akvactu
                            mivalt.alongi = longitactu
                            mivalt.apenentra = pentrada
                            mivalt.apensale = pensalida
                            mivalt.apkinitram = 0
                            mivalt.apkfintram = 0
                            FilePut(numfichmedio, mivalt, i)
                        End If
                        ' A vertex without a curve gets only entry and exit grades. akv is not
                        ' written and keeps the 0 stored by the reader.
                        If longitactu = 0 Then
                            p3 = ((cotactu - cotant) * 100) / (pkactu - pkant)
                            p3 = Math.Round(p3, 4)
                            pentrada = p3
                            p3 = ((cotactusig - cotactu) * 100) / (pkactusig - pkactu)
                            p3 = Math.Round(p3, 4)
                            pensalida = p3
                            pensalida = pensalida
                            longitactu = 0
                            pensalida = pensalida
                            FileGet(numfichmedio, mivalt, i)
                            mivalt.apk = pkactu
                            mivalt.acota = cotactu
                            mivalt.alongi = longitactu
                            mivalt.apenentra = pentrada
                            mivalt.apensale = pensalida
                            mivalt.apkinitram = 0
                            mivalt.apkfintram = 0
                            FilePut(numfichmedio, mivalt, i)
                        End If
                    End If
                    ' On the last data record, the end record gets length 0 and the last exit
                    ' grade as its entry grade. Exit For ends the pass.
                    If i = total - 1 Then
                        FileGet(numfichmedio, mivalt, i + 1)
                        mivalt.alongi = 0
                        mivalt.apenentra = pensalida
                        mivalt.apensale = 0
                        mivalt.apkinitram = 0
                        mivalt.apkfintram = 0
                        FilePut(numfichmedio, mivalt, i + 1)
                        Exit For
                    End If
45:
                Next i
44448:
                If total = 0 Then
                    Call mensaje(frase33, "A", frase0, respuesta)
                    GoTo 1116
                End If

                proceso.Text = "calcula tramificaciones , en origen - Alzado - "
                proceso.BackColor = colorfase1
                ' Range pass: each record gets apkinitram and apkfintram, the stretch of stations
                ' it governs. A curve covers pk − L/2 to pk + L/2, so a vertex at 120 with L = 40
                ' covers 100 to 140.
                For i = 4 To total - 1
                    If i > 4 Then
                        FileGet(numfichmedio, mivalt, i - 1)
                        pkant = mivalt.apk
                        longit = mivalt.alongi
                        ftantram = mivalt.apkfintram
                    End If
                    FileGet(numfichmedio, mivalt, i + 1)
                    pksig = mivalt.apk
                    longsig = mivalt.alongi
                    FileGet(numfichmedio, mivalt, i - 1)
                    pkant = mivalt.apk
                    longit = mivalt.alongi
                    FileGet(numfichmedio, mivalt, i)
                    pkactu = mivalt.apk
                    cotactu = mivalt.acota
                    longactu = mivalt.alongi
                    ' The first record starts at its own station and ends at the next vertex, or
                    ' at the next curve's start when the next record has a length.
                    If i = 4 Then
                        it = pkactu
                        If longsig = 0 Then ft = pksig
                        If longsig <> 0 Then ft = pksig - longsig / 2
                    End If
                    If i <> 4 Then
                        ' A vertex without a curve starts at its own station, or at the end of the
                        ' previous curve if there is one. It ends at the next vertex, or at the
                        ' start of the next curve.
                        If longactu = 0 Then
                            If longit = 0 Then it = pkactu
                            If longit <> 0 Then it = pkant + longit / 2
                            If longsig = 0 Then ft = pksig
                            If longsig <> 0 Then ft = pksig - longsig / 2
                        End If
                        If longactu <> 0 Then
                            it = pkactu - longactu / 2
                            ft = pkactu + longactu / 2
                        End If
                    End If
                    FileGet(numfichmedio, mivalt, i)
                    mivalt.apkinitram = it
                    mivalt.apkfintram = ft
                    FilePut(numfichmedio, mivalt, i)
                Next i

                ' The end record's range starts where the last computed range ended and ends at
                ' its own station.
                FileGet(numfichmedio, mivalt, total)
                mivalt.apkinitram = ft
                mivalt.apkfintram = mivalt.apk
                FilePut(numfichmedio, mivalt, total)
            Else

                cadwhile = Trim(nomalzadotot)

                ' XML profile reader, used when the name does not have one of the text extensions.
                If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "XML" Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                    ' The same tag check as the plan reader. Without the tag, frase32 is shown,
                    ' finalizar is set, all files are closed and the method ends.
                    Do While EOF(numfichasc) = False
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<InRoads", CompareMethod.Text) <> 0 Then
                            FileClose(numfichasc)
                            GoTo 2050
                        End If
                    Loop
                    FileClose(numfichasc)
                    Call mensaje(frase32, "A", frase0, respuesta)
                    finalizar = True


                    FileClose()
                    Exit Sub
2050:
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                    medioplantaTamano = Len(mivalt)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.maz", OpenMode.Output)

                    ' Record 1 receives 9 and data starts at record 4. cotaprev starts at 0, the
                    ' entry grade an end record gets if no element was read.
                    mivalt.apk = 9
                    FilePut(numfichmedio, mivalt, 1)
                    total = 3
                    linea = 0
                    cotaprev = 0
                    proceso.Text = frase13
                    proceso.BackColor = colorfase1
                    lineaxml = ""
                    Do While EOF(numfichasc) = False
                        lineatxt = LineInput(numfichasc)
                        ' Parsing starts only at a line that equals "        <VerticalElements>"
                        ' with exactly eight leading spaces.
                        If lineatxt = "        <VerticalElements>" Then
                            datoss = True
                        End If
                        Do While datoss = True
                            lineatxt = LineInput(numfichasc)
                            ' VerticalLine: a grade element stored at its start point. The file
                            ' grade is multiplied by 100 to give percent, so 0.015 becomes 1.5.
                            ' End elevation and end station are kept as text in columna2 and
                            ' columna3, and tipoinistr and tipofinstr in columna4 and columna5.
                            If InStr(1, lineatxt, "VerticalLine", CompareMethod.Text) <> 0 Then
                                pkstr = ""
                                cotastr = ""
                                longitudstr = ""
                                pendentstr = ""
                                cotaendstr = ""
                                pkendstr = ""
                                tipoinistr = ""
                                tipofinstr = ""
                                Call procesa_pendent()
                                Call rutpunto(pkstr)
                                Call rutpunto(cotastr)
                                Call rutpunto(pendentstr)
                                Call rutpunto(pkendstr)
                                Call rutpunto(cotaendstr)
                                'Bloque para datos de la pendiente

                                mivalt.apk = Val(pkstr)
                                mivalt.acota = Val(cotastr)
                                mivalt.akv = 0
                                mivalt.alongi = 0
                                mivalt.apenentra = 0
                                mivalt.apensale = Val(pendentstr) * 100
                                mivalt.apkinitram = 0
                                mivalt.apkfintram = 0
                                mivalt.columna1 = "0"
                                mivalt.columna2 = cotaendstr
                                mivalt.columna3 = pkendstr
                                mivalt.columna4 = tipoinistr
                                mivalt.columna5 = tipofinstr

                                ' cotaprev keeps the exit grade of the last element read. It
                                ' becomes the entry grade of the end record when the file has a
                                ' single element.
                                cotaprev = mivalt.apensale

                                'Incrementa total registros
                                total = total + 1
                                FilePut(numfichmedio, mivalt, total)

                            End If

                            ' VerticalSymmetricalParabola: stored at its vertex pkv and cotavtx,
                            ' with length, and with entry and exit grades in percent. flechastr
                            ' goes to columna6. The end point is kept in columna2 and columna3, as
                            ' for a grade.
                            If InStr(1, lineatxt, "VerticalSymmetricalParabola", CompareMethod.Text) <> 0 Then
                                pkstr = ""
                                cotastr = ""
                                longitudstr = ""
                                pendentstr = ""
                                pendentfinalstr = ""
                                kvstr = ""
                                flechastr = ""
                                escala = ""
                                cotaendstr = ""
                                pkendstr = ""
                                cotavtx = ""
                                pkv = ""
                                tipoinistr = ""
                                tipofinstr = ""
                                Call procesa_acord()
                                Call rutpunto(pkv)
                                Call rutpunto(cotavtx)
                                Call rutpunto(longitudstr)
                                Call rutpunto(pendentstr)
                                Call rutpunto(pendentfinalstr)
                                Call rutpunto(pkendstr)
                                Call rutpunto(cotaendstr)
                                Call rutpunto(flechastr)
                                Call rutpunto(kvstr)
                                total = total + 1
                                mivalt.apk = Val(pkv)
                                mivalt.acota = Val(cotavtx)
                                mivalt.alongi = Val(longitudstr)
                                mivalt.apenentra = Val(pendentstr) * 100
                                mivalt.apensale = Val(pendentfinalstr) * 100
                                mivalt.apkinitram = 0
                                mivalt.apkfintram = 0
                                mivalt.columna1 = "0"
                                mivalt.columna2 = cotaendstr
                                mivalt.columna3 = pkendstr
                                mivalt.columna4 = tipoinistr
                                mivalt.columna5 = tipofinstr
                                mivalt.columna6 = Val(flechastr)
                                ' kvstr times 100 becomes akv, positive when the grade rises along
                                ' the curve and negative otherwise. Grades −0.01 to 0.02 give a
                                ' positive Kv.
                                If Val(pendentstr) < Val(pendentfinalstr) Then
                                    mivalt.akv = Val(kvstr) * 100
                                Else
                                    mivalt.akv = Val(kvstr) * 100 * -1
                                End If
                                cotaprev = mivalt.apensale
                                FilePut(numfichmedio, mivalt, total)

                            End If
                            ' At the closing tag with only one element, an end record is added at
                            ' pkendstr and cotaendstr, with entry grade cotaprev, and cierreunico
                            ' is set. With more elements, no end record is added here. The grade
                            ' pass appends one later if the last element is a grade.
                            If InStr(1, lineatxt, "</VerticalElements", CompareMethod.Text) <> 0 Then
                                If total = 4 Then
                                    cierreunico = True
                                    Call rutpunto(pkendstr)
                                    Call rutpunto(cotaendstr)
                                    total = total + 1
                                    mivalt.apk = Val(pkendstr)
                                    mivalt.acota = Val(cotaendstr)
                                    mivalt.akv = 0
                                    mivalt.alongi = 0
                                    mivalt.apenentra = cotaprev
                                    mivalt.apensale = 0
                                    mivalt.apkinitram = 0
                                    mivalt.apkfintram = 0
                                    mivalt.columna1 = 0
                                    mivalt.columna2 = 0
                                    mivalt.columna3 = 0
                                    mivalt.columna6 = 0
                                    FilePut(numfichmedio, mivalt, total)

                                End If
                                datoss = False
                            End If

                        Loop

                    Loop
4066:
                    ' With at most one data record, frase146 is shown, the profile selection is
                    ' cleared, the files are closed and the whole method ends, without setting
                    ' finalizar.
                    If total <= 4 Then
                        Call mensaje(frase146, "A", frase0, respuesta)

                        Checkalzado.Checked = False
                        alzadocheck = False
                        nomalzado.Text = ""
                        nomalzado2.Text = ""
                        nomalzado2tot = ""
                        Application.DoEvents()
                        FileClose(numfichasc)

                        FileClose(numfichasc2)

                        FileClose(numfichmedio)

                        Exit Sub
                    End If
                    ' A grade record between two records that both have a curve length is removed,
                    ' and later records shift up. After each removal the scan restarts from the
                    ' count check, so the For bound is computed again from the new total.
                    For i = 5 To total - 1
                        limite = total - 1
                        FileGet(numfichmedio, mivalt, i - 1)
                        pkant = mivalt.apk
                        longit = mivalt.alongi

                        FileGet(numfichmedio, mivalt, i + 1)
                        pksig = mivalt.apk
                        longsig = mivalt.alongi

                        FileGet(numfichmedio, mivalt, i)
                        pkactu = mivalt.apk
                        cotactu = mivalt.acota
                        longactu = mivalt.alongi
                        If longit <> 0 And longactu = 0 And longsig <> 0 Then
                            For distan = i To total - 1
                                FileGet(numfichmedio, mivalt, distan + 1)
                                FilePut(numfichmedio, mivalt, distan)
                            Next distan
                            total = total - 1
                            GoTo 4066
                        End If

                    Next i

4067:
                    ' Then every record whose columna4 trims to PVT is removed, restarting the
                    ' scan after each removal.
                    For i = 5 To total - 1

                        FileGet(numfichmedio, mivalt, i)
                        pkactu = mivalt.apk
                        If Trim(mivalt.columna4) = "PVT" Then

                            For distan = i To total - 1

                                FileGet(numfichmedio, mivalt, distan + 1)
                                FilePut(numfichmedio, mivalt, distan)
                            Next distan
                            total = total - 1
                            GoTo 4067
                        End If
                    Next i

4080:
                    If total = 0 Then
                        Call mensaje(frase33, "A", frase0, respuesta)
                        GoTo 1116
                    End If

                    ' Range pass, the same rules as for the text profile.
                    proceso.Text = frase16
                    proceso.BackColor = colorfase1
                    For i = 4 To total - 1
                        If i > 4 Then
                            FileGet(numfichmedio, mivalt, i - 1)
                            pkant = mivalt.apk
                            longit = mivalt.alongi
                            ftantram = mivalt.apkfintram
                        End If
                        FileGet(numfichmedio, mivalt, i + 1)
                        pksig = mivalt.apk
                        longsig = mivalt.alongi

                        FileGet(numfichmedio, mivalt, i - 1)
                        pkant = mivalt.apk
                        longit = mivalt.alongi


                        FileGet(numfichmedio, mivalt, i)
                        pkactu = mivalt.apk
                        cotactu = mivalt.acota
                        longactu = mivalt.alongi
                        If i = 4 Then
                            it = pkactu
                            If longsig = 0 Then ft = pksig
                            If longsig <> 0 Then ft = pksig - longsig / 2
                        End If
                        If i <> 4 Then
                            If longactu = 0 Then
                                If longit = 0 Then it = pkactu
                                If longit <> 0 Then it = pkant + longit / 2
                                If longsig = 0 Then ft = pksig
                                If longsig <> 0 Then ft = pksig - longsig / 2
                            End If
                            If longactu <> 0 Then
                                it = pkactu - longactu / 2
                                ft = pkactu + longactu / 2
                            End If
                        End If
                        FileGet(numfichmedio, mivalt, i)
                        mivalt.apkinitram = it
                        mivalt.apkfintram = ft
                        FilePut(numfichmedio, mivalt, i)
                    Next i

                    FileGet(numfichmedio, mivalt, total)
                    mivalt.apkinitram = ft
                    mivalt.apkfintram = mivalt.apk
                    FilePut(numfichmedio, mivalt, total)
                    proceso.Text = frase15
                    proceso.BackColor = colorfase1

                    ' Grade pass over every record, the end record included. Entry and exit grades
                    ' are recomputed vertex to vertex, rounded to four decimals, and replace the
                    ' file values.
                    For i = 4 To total
                        If i > 4 Then
                            FileGet(numfichmedio, mivalt, i - 1)
                            pkant = mivalt.apk
                            cotant = mivalt.acota
                            pensalant = mivalt.apenentra
                            akvant = mivalt.akv
                        End If
                        FileGet(numfichmedio, mivalt, i)
                        pkactu = mivalt.apk
                        cotactu = mivalt.acota
                        pentrada = mivalt.apenentra
                        akvactu = mivalt.akv
                        ' The end station and end elevation of each record are read from columna3
                        ' and columna2, but only the last record uses them.
                        pkend = Val(mivalt.columna3)
                        cotaend = Val(mivalt.columna2)
                        If i <> total Then
                            FileGet(numfichmedio, mivalt, i + 1)
                            pkactusig = mivalt.apk
                            cotactusig = mivalt.acota
                            pensalida = mivalt.apenentra
                            akvactusig = mivalt.akv
                        End If
                        ' First record: length and entry grade are set to 0. Its exit grade keeps
                        ' the value read from the file.
                        If i = 4 Then
                            FileGet(numfichmedio, mivalt, i)

                            mivalt.apk = pkactu
                            mivalt.acota = cotactu
                            mivalt.alongi = 0
                            mivalt.apenentra = 0

                            FilePut(numfichmedio, mivalt, i)
                        End If
                        If i <> 4 Then
                            p3 = ((cotactu - cotant) * 100) / (pkactu - pkant)
                            p3 = Math.Round(p3, 4)
                            pentrada = p3

                            ' The last record has no next record, so its own end station and
                            ' elevation serve as the next point. With cierreunico, that record is
                            ' the added end point, and its exit grade is set to 0.
                            If i = total Then

                                FileGet(numfichmedio, mivalt, i)
                                cotactusig = Val(mivalt.columna2)
                                pkactusig = Val(mivalt.columna3)
                            End If
                            p3 = ((cotactusig - cotactu) * 100) / (pkactusig - pkactu)
                            p3 = Math.Round(p3, 4)
                            pensalida = p3
                            If i = total And cierreunico Then pensalida = 0

                            FileGet(numfichmedio, mivalt, i)
                            mivalt.apenentra = pentrada
                            mivalt.apensale = pensalida
                            FilePut(numfichmedio, mivalt, i)

                        End If
                        ' Last element of a multi-element file: its range ends at its end station.
                        ' If it has no Kv, a final end record is appended at that end point with
                        ' the grade just stored as its entry grade, and Exit For stops because
                        ' total has grown.
                        If i = total And i <> 4 And Not cierreunico Then

                            FileGet(numfichmedio, mivalt, i)
                            pkactu = mivalt.apk
                            cotactu = mivalt.acota
                            pensalida = mivalt.apensale
                            pensalida = mivalt.apensale
                            akvactu = mivalt.akv
                            pkend = Val(mivalt.columna3)
                            cotaend = Val(mivalt.columna2)

                            FileGet(numfichmedio, mivalt, i)
                            mivalt.apkfintram = pkend
                            FilePut(numfichmedio, mivalt, i)
                            If akvactu = 0 Then
                                mivalt.apk = pkend
                                mivalt.acota = cotaend
                                mivalt.alongi = 0
                                mivalt.akv = 0
                                mivalt.apenentra = pensalida
                                mivalt.apensale = 0
                                mivalt.apkinitram = pkend
                                mivalt.apkfintram = pkend
                                total = total + 1
                                FilePut(numfichmedio, mivalt, total)
                                Exit For
                            End If
                        End If
445:
                    Next i
                End If
            End If
448:
            ' Runs after either reader. For each record with a curve length, Kv takes the sign of
            ' the grade change. And binds tighter than Or, so the test is (Kv < 0 and rising) or
            ' (Kv > 0 and falling). Entry 1%, exit −1% and Kv 2000 become −2000.
            For i = 4 To total
                FileGet(numfichmedio, mivalt, i)
                akvactu = mivalt.akv
                pensalant = mivalt.apenentra
                pensalida = mivalt.apensale
                longit = mivalt.alongi

                If longit <> 0 Then
                    If akvactu < 0 And (pensalida - pensalant) > 0 Or akvactu > 0 And (pensalida - pensalant) < 0 Then

                        mivalt.akv = -akvactu
                        FilePut(numfichmedio, mivalt, i)
                    End If
                End If
            Next i

            ' At most one data record left: frase29 is shown with the file name, the selection is
            ' cleared and the method ends with finalizar set. FileClose with three numbers closes
            ' them in one call.
            If total <= 4 Then
                cadwhile = frase29 & nomalzado.Text
                Call mensaje(cadwhile, "A", frase0, respuesta)
                If total > 0 Then FileClose(numfichasc, numfichasc2, numfichmedio)

                Checkalzado.Checked = False
                nomalzado.Text = ""
                nomalzado2.Text = ""
                nomalzado2tot = ""
                Application.DoEvents()
                finalizar = True
                Exit Sub
            End If
            If total > 4 Then
                'Creacion ficheros z
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                ' Listing: header frase17, then one line per record.
                cadena = frase17
                PrintLine(numfichasc2, cadena)

                proceso.Text = frase18
                proceso.BackColor = colorfase1
                ' ansalv holds the Kv of the previous printed record. A record without Kv whose
                ' previous and next records both have one is not printed, and ansalv takes its 0.
                ansalv = 0
                For i = 4 To total
                    progreso1.Value = i
                    If i <> total Then
                        FileGet(numfichmedio, mivalt, i + 1)
                        akvactusig = mivalt.akv
                    End If
                    FileGet(numfichmedio, mivalt, i)
                    pkactu = mivalt.apk
                    cotactu = mivalt.acota
                    longit = mivalt.alongi
                    pensalant = mivalt.apenentra
                    pensalida = mivalt.apensale
                    it = mivalt.apkinitram
                    ft = mivalt.apkfintram
                    akvactu = mivalt.akv
                    If ansalv <> 0 And akvactu = 0 And akvactusig <> 0 Then
                        ansalv = akvactu
                        GoTo 1114
                    Else
                        If i = total - 1 And ansalv <> 0 And akvactu = 0 And akvactusig = 0 Then
                            ansalv = akvactu
                        End If
                    End If
500:
                    ansalv = akvactu
                    ' Station with six decimals; elevation, Kv, length and range ends with four;
                    ' grades with six. Each value then passes through rutpunto.
                    pk1 = Format(pkactu, "0.000000")
                    Call rutpunto(pk1)
                    x1 = Format(cotactu, "0.0000")
                    Call rutpunto(x1)
                    z1 = Format(akvactu, "0.0000")
                    Call rutpunto(z1)
                    L1 = Format(longit, "0.0000")
                    Call rutpunto(L1)
                    r1 = Format(pensalant, "0.000000")
                    Call rutpunto(r1)
                    p1 = Format(pensalida, "0.000000")
                    Call rutpunto(p1)
                    it1 = Format(it, "0.0000")
                    Call rutpunto(it1)
                    ft1 = Format(ft, "0.0000")
                    Call rutpunto(ft1)
1100:
                    ' Left padding to widths: 14 for station, 11 for elevation, Kv, length and
                    ' both grades, 12 for range start and end.
                    If Len(pk1) < 14 Then
                        pk1 = " " & pk1
                        GoTo 1100
                    End If
1102:
                    If Len(x1) < 11 Then
                        x1 = " " & x1
                        GoTo 1102
                    End If
1103:
                    If Len(z1) < 11 Then
                        z1 = " " & z1
                        GoTo 1103
                    End If
1104:
                    If Len(L1) < 11 Then
                        L1 = " " & L1
                        GoTo 1104
                    End If
1106:
                    If Len(r1) < 11 Then
                        r1 = " " & r1
                        GoTo 1106
                    End If
1108:
                    If Len(p1) < 11 Then
                        p1 = " " & p1
                        GoTo 1108
                    End If
1110:
                    If Len(it1) < 12 Then
                        it1 = " " & it1
                        GoTo 1110
                    End If
1112:
                    If Len(ft1) < 12 Then
                        ft1 = " " & ft1
                        GoTo 1112
                    End If
                    ' Line layout: station, elevation, Kv, length, four spaces, entry grade, two
                    ' spaces, exit grade, range start, range end.
                    cadena = pk1 & " " & x1 & " " & z1 & " " & L1 & "    " & r1 & "  " & p1 & " " & it1 & " " & ft1
                    PrintLine(numfichasc2, cadena)
1114:
                Next i
                ' totmedioalza keeps the last used record of intermedio.maz. The section stage
                ' reads profile records 4 to totmedioalza, and writes 9999 when the count is 0.
                totmedioalza = total
            End If
1116:
            ' Closes the profile files after listing, or after the jump from the empty-profile
            ' guard.
            FileClose(numfichasc)

            FileClose(numfichasc2)

            FileClose(numfichmedio)
        End If
1120:
        proceso.Text = ""
        proceso.BackColor = colorfase0


        ' Section stage for every model except the tunnel one, which calls DataConvert_Tunel
        ' instead. The format comes from the end of nomseccion.Text: SOE, TXT, HTML or XML.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then
            cadwhile = Trim(nomseccion.Text)
            tiposeccion = ""
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "SOE" Then
                tiposeccion = "SOE"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "TXT" Then
                tiposeccion = "TXT"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 3, 4)) = "HTML" Then
                tiposeccion = "HTML"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "XML" Then
                tiposeccion = "XML"
            End If

            If tiposeccion = "XML" Then

                ' An XML file must contain the tag searched for. Otherwise frase34 is shown,
                ' finalizar is set, all files are closed and the method ends.
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<InRoads", CompareMethod.Text) <> 0 Then
                        FileClose(numfichasc)
                        GoTo 3050
                    End If
                Loop
                FileClose(numfichasc)
                Call mensaje(frase34, "A", frase0, respuesta)
                finalizar = True

                FileClose()

                Exit Sub

            End If

3050:
            ' Reached for any extension. With none of the four, no reader runs, total stays 3 and
            ' the empty-section message follows. Opens the input, intermedio.mse and moment.mse as
            ' random files of section records, intermedio2.mse for the listing, and intermedio.maz
            ' from the profile stage for elevations.
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            medioplantaTamano = Len(mivaltr)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
            medioseccionsasc = Len(mivaltr)
            numfichmomento = FreeFile()
            FileOpen(numfichmomento, direccionbase & "\" & "moment.mse", OpenMode.Random, OpenAccess.ReadWrite, , medioplantaTamano)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mse", OpenMode.Output)

            medioalzadoTamano = Len(mivalt)
            medioalzado = FreeFile()
            FileOpen(medioalzado, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , medioalzadoTamano)

            mivaltr.sepk = 9
            FilePut(numfichmedio, mivaltr, 1)
            total = 3
            linea = 0
            ' pkant = −999 means no station has been seen yet. pknumfich holds the record number
            ' of the current station's header.
            pkant = -999
            pknumfich = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase1
            cadwhile = Trim(nomseccion.Text)
            tiposeccion = ""
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "SOE" Then
                tiposeccion = "SOE"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "TXT" Then
                tiposeccion = "TXT"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 3, 4)) = "HTML" Then
                tiposeccion = "HTML"
            End If
            If UCase(Mid(cadwhile, Len(cadwhile) - 2, 3)) = "XML" Then
                tiposeccion = "XML"
            End If
            ' SOE and TXT sections take their station elevations from the profile. Without one,
            ' frase35 is shown, the five files are closed, the progress bar is reset, the profile
            ' box is checked again and the method ends.
            If (tiposeccion = "SOE" Or tiposeccion = "TXT") And (Checkalzado.Checked = False Or Trim(nomalzado.Text) = "") Then
                Call mensaje(frase35, "A", frase0, respuesta)

                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                FileClose(medioalzado)
                FileClose(numfichmomento)

                progreso1.Minimum = 0
                progreso1.Maximum = 10000
                progreso1.Value = 0
                Checkalzado.Checked = True
                finalizar = True
                Exit Sub
            End If

            If tiposeccion = "SOE" Or tiposeccion = "TXT" Then
                Do
4055:
                    For i = 1 To 8
                        palabr(i) = ""
                    Next i
                    cadena = LineInput(numfichasc)
                    linea = linea + 1
                    longitud = Len(cadena)
                    ' Skips blank lines, lines whose first five characters are blank, lines whose
                    ' first ten characters trim to PK, and lines starting with neither a space nor
                    ' a digit.
                    If Trim(cadena) = "" Then Continue Do
                    If Trim(Mid(cadena, 1, 5)) = "" Then GoTo 4044
                    If Trim(Mid(cadena, 1, 10)) = "PK" Then GoTo 4044
                    If Asc(Mid(cadena, 1, 1)) <> 32 And (Asc(Mid(cadena, 1, 1)) < 48 Or Asc(Mid(cadena, 1, 1)) > 57) Then GoTo 4044
                    If longitud = 0 Then GoTo 44066
                    'lectura del fichero de entrada y determinacion del tipo de elemento, eje, geometria...

                    i = 1
                    j = 0
                    palba = ""
4024:

                    cara = Mid(cadena, i, 1)
                    corre = Asc(cara)
                    ' Commas also separate words here, unlike in the plan and profile readers.
                    If cara = " " Or cara = "," Or corre < 33 Then
                        i = i + 1
                        If i <= longitud Then GoTo 4024
                    Else
                        j = j + 1
4030:
                        cara = Mid(cadena, i, 1)
                        corre = Asc(cara)
                        If cara = " " Or cara = "," Or corre < 33 Then
                            palba = ""
                            GoTo 4024
                        End If
                        palba = palba & cara
                        palabr(j) = palba
                        i = i + 1
                        If i <= longitud Then GoTo 4030
                    End If
4034:
                    pkactu = 0
                    cotaact = 0
                    longac = 0
                    distacu = 0
                    distiz = 0
                    distde = 0
                    izqt = 0
                    dert = 0
                    ' Word 1 must contain + to count as a station. The + is removed, so "1+250"
                    ' gives 1250, and lines whose first word has no + are skipped.
                    palabra = Trim(palabr(1))
                    pk1 = ""
                    ca = ""
                    tip = False
                    For i = 1 To Len(palabra)
                        ca = Mid(palabra, i, 1)
                        If ca <> "+" Then pk1 = pk1 & ca Else tip = True
                    Next i
                    If tip Then palabr(1) = pk1 Else GoTo 4044
                    For i = 1 To 8
                        Call rutpunto(palabr(i))
                    Next i
                    ' SOE columns: station, offset, elevation, code. A new station first stores
                    ' the point count totpt in the previous header, then writes a new header with
                    ' count 0 and this line as its first point. Each station thus becomes one
                    ' header with senumpun = n, followed by n points with senumpun 0.
                    If tiposeccion = "SOE" Then
                        pkactu = Val(palabr(1))
                        If pkactu <> pkant Then
                            If pkant <> -999 Then
                                FileGet(numfichmedio, mivaltr, pknumfich)
                                mivaltr.senumpun = totpt
                                mivaltr.sedista = 0
                                mivaltr.secodig = ""
                                FilePut(numfichmedio, mivaltr, pknumfich)
                            End If
                            mivaltr.sepk = pkactu
                            mivaltr.senumpun = 0
                            mivaltr.sedista = 0
                            mivaltr.secodig = ""
                            mivaltr.secota = 0
                            mivaltr.secodig = ""
                            total = total + 1
                            FilePut(numfichmedio, mivaltr, total)
                            pknumfich = total
                            totpt = 0
                            mivaltr.sepk = Val(palabr(1))
                            mivaltr.secota = Val(palabr(3))
                            mivaltr.senumpun = 0
                            mivaltr.sedista = Val(palabr(2))
                            mivaltr.secodig = palabr(4)
                            total = total + 1
                            FilePut(numfichmedio, mivaltr, total)
                            totpt = 1
                            pkant = pkactu
                        Else
                            mivaltr.sepk = Val(palabr(1))
                            mivaltr.secota = Val(palabr(3))
                            mivaltr.senumpun = 0
                            mivaltr.sedista = Val(palabr(2))
                            mivaltr.secodig = palabr(4)
                            total = total + 1
                            FilePut(numfichmedio, mivaltr, total)
                            totpt = totpt + 1
                        End If
                    End If
                    'Secció tipo TXT
                    If tiposeccion = "TXT" Then
                        ' TXT columns: station, code, offset, elevation. The line that starts a
                        ' new station only creates the header and is not stored as a point. Later
                        ' lines with the same station become the points.
                        pkactu = Val(palabr(1))
                        If pkactu <> pkant Then
                            If pkant <> -999 Then
                                FileGet(numfichmedio, mivaltr, pknumfich)
                                mivaltr.senumpun = totpt
                                mivaltr.sedista = 0
                                mivaltr.secodig = ""
                                FilePut(numfichmedio, mivaltr, pknumfich)
                            End If
                            mivaltr.sepk = pkactu
                            mivaltr.senumpun = 0
                            mivaltr.sedista = 0
                            mivaltr.secodig = ""
                            mivaltr.secota = 0
                            mivaltr.secodig = ""
                            total = total + 1
                            FilePut(numfichmedio, mivaltr, total)
                            pknumfich = total
                            totpt = 0
                            pkant = pkactu
                        Else
                            mivaltr.sepk = Val(palabr(1))
                            mivaltr.secota = Val(palabr(4))
                            mivaltr.senumpun = 0
                            mivaltr.sedista = Val(palabr(3))
                            mivaltr.secodig = palabr(2)
                            total = total + 1
                            FilePut(numfichmedio, mivaltr, total)
                            totpt = totpt + 1
                        End If
                    End If
4044:
                Loop Until EOF(numfichasc) = True
                ' Stores the count of the last station, which no station change has closed.
                If pkant <> -999 Then
                    FileGet(numfichmedio, mivaltr, pknumfich)
                    mivaltr.senumpun = totpt
                    mivaltr.sedista = 0
                    mivaltr.secodig = ""
                    FilePut(numfichmedio, mivaltr, pknumfich)
                End If
            End If
44066:
            If tiposeccion = "SOE" Then
4070:
                ' canvi is set True here and stays so, so stations outside the profile get 9999.
                ' xavis records whether any station fell outside.
                canvi = True
                xavis = False
                progreso1.Maximum = total
                ' pkminalz and pkmaxalz are the stations of the first and last profile records.
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, 4)
                    pkminalz = mivalt.apk
                End If
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, totmedioalza)
                    pkmaxalz = mivalt.apk
                End If
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    numseccion = mivaltr.senumpun
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig
                    pkbuscaseccion = pkactu
                    ' Only headers (senumpun ≠ 0) receive an elevation. Points keep their file
                    ' values.
                    If numseccion <> 0 Then
                        If totmedioalza = 0 Then
                            cotabuscaalzado = 9999
                        Else
                            If pkbuscaseccion < pkminalz Or pkbuscaseccion > pkmaxalz Then
                                xavis = True
                                If canvi = True Then
                                    cotabuscaalzado = 9999
                                Else
                                    cotabuscaalzado = 8888
                                End If
                            End If
                            ' Searches the profile records in order. akvact is 0 for records
                            ' without length and only separates grades from curves. The first
                            ' record whose range holds the station ends the search. If none does,
                            ' cotabuscaalzado keeps its earlier value.
                            For x = 4 To totmedioalza
                                FileGet(medioalzado, mivalt, x)
                                pak = mivalt.apk
                                cotapak = mivalt.acota
                                longi = mivalt.alongi
                                pensalant = mivalt.apenentra
                                pensalid = mivalt.apensale
                                itram = mivalt.apkinitram
                                ftram = mivalt.apkfintram
                                If longi = 0 Then
                                    akvact = 0
                                Else
                                    akvact = longi / (pensalid - pensalant)
                                End If
                                If itram <= pkbuscaseccion And pkbuscaseccion <= ftram Then
                                    If itram = pkbuscaseccion And ftram = pkbuscaseccion Then cotabuscaalzado = cotapak
                                    ' On a grade, the elevation follows the exit grade after the
                                    ' vertex and the entry grade up to it. Vertex 500 at elevation
                                    ' 100 with 2% in and −1% out gives, at station 520, 100 +
                                    ' 20·(−0.01) = 99.8.
                                    If akvact = 0 Then
                                        If pkbuscaseccion > pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalid / 100)
                                        If pkbuscaseccion <= pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalant / 100)
                                    End If
                                    ' On a parabola, the curve starts at itram with elevation p4 =
                                    ' vertex − entry·L/2, and the elevation is p4 + xp·entry +
                                    ' xp²/(2Kv), with xp the distance from the curve start. Vertex
                                    ' 500 at 100, L = 100 and grades 2% and −2% give Kv = −2500
                                    ' and a start at 450, 99. Station 500 then gives 99 + 1 − 0.5
                                    ' = 99.5.
                                    If akvact <> 0 Then
                                        xp = pkbuscaseccion - itram
                                        xp = Math.Round(xp, 4)
                                        p2 = xp * (pensalant / 100)
                                        akvactu = longi / ((pensalid - pensalant) / 100)
                                        p3 = (xp * xp) / (2 * akvactu)
                                        p4 = cotapak - (pensalant / 100) * (longi / 2)
                                        cotabuscaalzado = p4 + p2 + p3
                                    End If
                                    Exit For
                                End If
                                ' A station between this record's range end and the next record's
                                ' range start is interpolated on the straight line between the two
                                ' vertices.
                                If x < totmedioalza Then
                                    FileGet(medioalzado, mivalt, x + 1)
                                    pakf = mivalt.apk
                                    cota2pak = mivalt.acota
                                    itramf = mivalt.apkinitram
                                    If ftram <= pkbuscaseccion And pkbuscaseccion <= itramf Then
                                        pendf = (cota2pak - cotapak) / (pakf - pak)
                                        cotabuscaalzado = cotapak + pendf * (pkbuscaseccion - pak)
                                        Exit For
                                    End If
                                End If
                            Next x
                        End If
505:
                        ' The header's elevation is replaced by the profile value.
                        FileGet(numfichmedio, mivaltr, i)
                        mivaltr.secota = cotabuscaalzado
                        FilePut(numfichmedio, mivaltr, i)

                    End If
                Next i
                ' One warning after the pass if any station fell outside the profile.
                If xavis = True Then
                    Call mensaje(frase22, "A", frase0, respuesta)
                End If

            End If
            If tiposeccion = "TXT" Then
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                ' Sorts each station's points by offset, ascending, with adjacent swaps over
                ' records i+1 to i+numseccion. The sweep repeats until a full sweep swaps nothing,
                ' so offsets −5, 3, −10 end as −10, −5, 3. Only station, elevation, offset and
                ' code are swapped.
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    numseccion = mivaltr.senumpun
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig
                    If numseccion <> 0 Then

                        limsecord = i
                        aa = numseccion
                        xx = 0
2244:
                        For j = i + 1 To i + numseccion - 1
                            FileGet(numfichmedio, mivaltr, j)
                            pkact11 = mivaltr.sepk
                            cotaact11 = mivaltr.secota
                            dista11 = mivaltr.sedista
                            codis111 = mivaltr.secodig
                            FileGet(numfichmedio, mivaltr, j + 1)
                            pkact12 = mivaltr.sepk
                            cotaact22 = mivaltr.secota
                            dista12 = mivaltr.sedista
                            codis112 = mivaltr.secodig
                            If dista12 < dista11 Then
                                xx = 1
                                varpk = pkact11
                                varcot = cotaact11
                                vardis = dista11
                                varcod = codis111

                                pkact11 = pkact12
                                cotaact11 = cotaact22
                                dista11 = dista12
                                codis111 = codis112

                                pkact12 = varpk
                                cotaact22 = varcot
                                dista12 = vardis
                                codis112 = varcod

                                mivaltr.sepk = pkact11
                                mivaltr.secota = cotaact11
                                mivaltr.sedista = dista11
                                mivaltr.secodig = codis111
                                FilePut(numfichmedio, mivaltr, j)
                                mivaltr.sepk = pkact12
                                mivaltr.secota = cotaact22
                                mivaltr.sedista = dista12
                                mivaltr.secodig = codis112
                                FilePut(numfichmedio, mivaltr, j + 1)
                            End If
                        Next j
                        If xx <> 0 Then
                            xx = 0
                            GoTo 2244
                        End If
                    End If
                Next i

                ' Profile elevations for TXT headers, the same method as for SOE.
                xavis = False
                canvi = True
                proceso.Text = frase21
                proceso.BackColor = colorfase1
                progreso1.Maximum = total
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, 4)
                    pkminalz = mivalt.apk
                End If
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, totmedioalza)
                    pkmaxalz = mivalt.apk
                End If
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    numseccion = mivaltr.senumpun
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig
                    pkbuscaseccion = pkactu
                    If numseccion <> 0 Then
                        If totmedioalza = 0 Then
                            cotabuscaalzado = 9999
                        Else
                            If pkbuscaseccion < pkminalz Or pkbuscaseccion > pkmaxalz Then
                                xavis = True
                                If canvi = True Then
                                    cotabuscaalzado = 9999
                                Else
                                    cotabuscaalzado = 8888
                                End If
                            End If
                            For x = 4 To totmedioalza
                                FileGet(medioalzado, mivalt, x)
                                pak = mivalt.apk
                                cotapak = mivalt.acota
                                longi = mivalt.alongi
                                pensalant = mivalt.apenentra
                                pensalid = mivalt.apensale
                                itram = mivalt.apkinitram
                                ftram = mivalt.apkfintram
                                If longi = 0 Then
                                    akvact = 0
                                Else
                                    akvact = longi / (pensalid - pensalant)
                                End If
                                If itram <= pkbuscaseccion And pkbuscaseccion <= ftram Then
                                    If itram = pkbuscaseccion And ftram = pkbuscaseccion Then cotabuscaalzado = cotapak
                                    If akvact = 0 Then
                                        If pkbuscaseccion > pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalid / 100)
                                        If pkbuscaseccion <= pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalant / 100)
                                    End If
                                    If akvact <> 0 Then
                                        xp = pkbuscaseccion - itram
                                        p2 = xp * (pensalant / 100)
                                        akvactu = longi / ((pensalid - pensalant) / 100)
                                        p3 = (xp * xp) / (2 * akvactu)
                                        p4 = cotapak - (pensalant / 100) * (longi / 2)
                                        cotabuscaalzado = p4 + p2 + p3
                                    End If
                                    Exit For
                                End If
                                If x < totmedioalza Then
                                    FileGet(medioalzado, mivalt, x + 1)
                                    pakf = mivalt.apk
                                    cota2pak = mivalt.acota
                                    itramf = mivalt.apkinitram
                                    If ftram <= pkbuscaseccion And pkbuscaseccion <= itramf Then
                                        pendf = (cota2pak - cotapak) / (pakf - pak)
                                        cotabuscaalzado = cotapak + pendf * (pkbuscaseccion - pak)
                                        Exit For
                                    End If
                                End If
                            Next x

                        End If
6505:
                        FileGet(numfichmedio, mivaltr, i)
                        mivaltr.secota = cotabuscaalzado
                        FilePut(numfichmedio, mivaltr, i)

                    End If
                Next i
                If xavis = True Then
                    Call mensaje(frase22, "A", frase0, respuesta)
                End If

            End If
            ' HTML table reader: rows start after a </thead> line directly followed by a <tbody>
            ' line. Each <tr> must be followed by five <td lines: station, code, offset,
            ' elevation, and a fifth value read into estructstr.
            If tiposeccion = "HTML" Then
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    If Trim(lineatxt) = "</thead>" Then
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                            If Trim(lineatxt) = "<tbody>" Then
                                datoss = True
                            End If
                        End If
                    End If
                    Do While datoss = True
                        ' End of file inside the table jumps straight to the header insertion.
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                        Else
                            GoTo 54066
                        End If
                        If Trim(lineatxt) = "<tr>" Then
                            pkstr = ""
                            codicstr = ""
                            distastr = ""
                            cotastr = ""
                            estructstr = ""
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                                If Mid(lineatxt, 1, 3) = "<td" Then
                                    ' Cell values are cut at fixed positions: from character 43
                                    ' for the station cell and 36 for the others, dropping the
                                    ' last six characters. The markup of each cell must therefore
                                    ' have exactly that length.
                                    palba = Mid(lineatxt, 43, Len(lineatxt) - 42)
                                    pkstr = Mid(palba, 1, Len(palba) - 6)
                                Else
                                    ' A line that is not a cell abandons the row without storing
                                    ' it.
                                    GoTo 4060
                                End If
                            End If
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                                If Mid(lineatxt, 1, 3) = "<td" Then
                                    palba = Mid(lineatxt, 36, Len(lineatxt) - 35)
                                    codicstr = Mid(palba, 1, Len(palba) - 6)
                                Else
                                    GoTo 4060
                                End If
                            End If
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                                If Mid(lineatxt, 1, 3) = "<td" Then
                                    palba = Mid(lineatxt, 36, Len(lineatxt) - 35)
                                    distastr = Mid(palba, 1, Len(palba) - 6)
                                Else
                                    GoTo 4060
                                End If
                            End If
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                                If Mid(lineatxt, 1, 3) = "<td" Then
                                    palba = Mid(lineatxt, 36, Len(lineatxt) - 35)
                                    cotastr = Mid(palba, 1, Len(palba) - 6)
                                Else
                                    GoTo 4060
                                End If
                            End If
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                                If Mid(lineatxt, 1, 3) = "<td" Then
                                    palba = Mid(lineatxt, 36, Len(lineatxt) - 35)
                                    estructstr = Mid(palba, 1, Len(palba) - 6)
                                Else
                                    GoTo 4060
                                End If
                            End If
                            ' Removes every + from the station text.
                            longitud = Len(pkstr)
                            palba = ""
                            For i = 1 To longitud
                                If Mid(pkstr, i, 1) <> "+" Then palba = palba & Mid(pkstr, i, 1)
                            Next i
                            pkstr = palba
                            ' Each row becomes a point record with senumpun 0. Headers are
                            ' inserted afterwards.
                            total = total + 1
                            mivaltr.sepk = Val(pkstr)
                            mivaltr.secota = Val(cotastr)
                            mivaltr.senumpun = 0
                            mivaltr.sedista = Val(distastr)
                            mivaltr.secodig = codicstr
                            FilePut(numfichmedio, mivaltr, total)
                        End If
4060:
                    Loop
                Loop
54066:
                ' Header insertion. codianter is the station of the current run, codr counts its
                ' records (record 4 counts as 1), and codpos is where its header will go.
                pkanter = -1
                i = 4
                codianter = 0
                codr = 1
                codpos = 4
                FileGet(numfichmedio, mivaltr, 4)
                pkactu = mivaltr.sepk
                cotaact = mivaltr.secota
                numseccion = mivaltr.senumpun
                distacu = mivaltr.sedista
                codisol = mivaltr.secodig
                codianter = pkactu
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
4068:
                i = i + 1
                If i > total Then GoTo 4444
                progreso1.Value = i
                FileGet(numfichmedio, mivaltr, i)
                pkactu = mivaltr.sepk
                cotaact = mivaltr.secota
                numseccion = mivaltr.senumpun
                distacu = mivaltr.sedista
                codisol = mivaltr.secodig
                ' Same station as the run: one more point. At the last record, the header for the
                ' final run is inserted at codpos.
                If pkactu = codianter Then
                    codr = codr + 1
                    If i = total Then
                        ' The shift runs from the end downward, so no record is overwritten before
                        ' it has been copied one slot on.
                        For j = total To codpos Step -1
                            FileGet(numfichmedio, mivaltr, j)
                            FilePut(numfichmedio, mivaltr, j + 1)
                        Next j
                        FileGet(numfichmedio, mivaltr, codpos)
                        mivaltr.sepk = codianter
                        mivaltr.secota = 9999
                        mivaltr.senumpun = codr
                        mivaltr.sedista = 0
                        mivaltr.secodig = ""
                        FilePut(numfichmedio, mivaltr, codpos)
                        total = total + 1
                        GoTo 4444
                    End If
                Else
                    ' At a station change, records from codpos on shift down one slot, and the
                    ' finished run's header goes into codpos with elevation 9999 and count codr.
                    ' The new run's first record now sits at i+1, which the next step reads and
                    ' counts from codr = 0. Stations 100, 100, 120 end as header(100, 2), 100,
                    ' 100, header(120, 1), 120.
                    codilocal = pkactu
                    codilocali = i
                    For j = total To codpos Step -1
                        FileGet(numfichmedio, mivaltr, j)
                        FilePut(numfichmedio, mivaltr, j + 1)
                    Next j
                    FileGet(numfichmedio, mivaltr, codpos)
                    mivaltr.sepk = codianter
                    mivaltr.secota = 9999
                    mivaltr.senumpun = codr
                    mivaltr.sedista = 0
                    mivaltr.secodig = ""
                    FilePut(numfichmedio, mivaltr, codpos)
                    total = total + 1
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    i = codilocali
                    codpos = codilocali + 1
                    codianter = codilocal
                    codr = 0
                End If
                GoTo 4068
4444:
                ' Profile elevations for HTML headers, the same method as for SOE.
                xavis = False
                canvi = True
                proceso.Text = frase21
                proceso.BackColor = colorfase1
                progreso1.Maximum = total
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, 4)
                    pkminalz = mivalt.apk
                End If
                If totmedioalza <> 0 Then
                    FileGet(medioalzado, mivalt, totmedioalza)
                    pkmaxalz = mivalt.apk
                End If
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    numseccion = mivaltr.senumpun
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig
                    pkbuscaseccion = pkactu
                    If numseccion <> 0 Then
                        If totmedioalza = 0 Then
                            cotabuscaalzado = 9999
                        Else
                            If pkbuscaseccion < pkminalz Or pkbuscaseccion > pkmaxalz Then
                                xavis = True
                                If canvi = True Then
                                    cotabuscaalzado = 9999
                                Else
                                    cotabuscaalzado = 8888
                                End If
                            End If
                            For x = 4 To totmedioalza
                                FileGet(medioalzado, mivalt, x)
                                pak = mivalt.apk
                                cotapak = mivalt.acota
                                longi = mivalt.alongi
                                pensalant = mivalt.apenentra
                                pensalid = mivalt.apensale
                                itram = mivalt.apkinitram
                                ftram = mivalt.apkfintram
                                If longi = 0 Then
                                    akvact = 0
                                Else
                                    akvact = longi / (pensalid - pensalant)
                                End If
                                If itram <= pkbuscaseccion And pkbuscaseccion <= ftram Then
                                    If itram = pkbuscaseccion And ftram = pkbuscaseccion Then cotabuscaalzado = cotapak
                                    If akvact = 0 Then
                                        If pkbuscaseccion > pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalid / 100)
                                        If pkbuscaseccion <= pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalant / 100)
                                    End If
                                    If akvact <> 0 Then
                                        xp = pkbuscaseccion - itram
                                        p2 = xp * (pensalant / 100)
                                        akvactu = longi / ((pensalid - pensalant) / 100)
                                        p3 = (xp * xp) / (2 * akvactu)
                                        p4 = cotapak - (pensalant / 100) * (longi / 2)
                                        cotabuscaalzado = p4 + p2 + p3
                                    End If
                                    Exit For
                                End If
                                If x < totmedioalza Then
                                    FileGet(medioalzado, mivalt, x + 1)
                                    pakf = mivalt.apk
                                    cota2pak = mivalt.acota
                                    itramf = mivalt.apkinitram
                                    If ftram <= pkbuscaseccion And pkbuscaseccion <= itramf Then
                                        pendf = (cota2pak - cotapak) / (pakf - pak)
                                        cotabuscaalzado = cotapak + pendf * (pkbuscaseccion - pak)
                                        Exit For
                                    End If
                                End If
                            Next x

                        End If
46505:
                        FileGet(numfichmedio, mivaltr, i)
                        mivaltr.secota = cotabuscaalzado
                        FilePut(numfichmedio, mivaltr, i)

                    End If
                Next i
                If xavis = True Then
                    Call mensaje(frase22, "A", frase0, respuesta)
                End If

            End If
            ' Counts the file's lines. With at most two, the XML is first split into one tag per
            ' line in descompactado.xml, because the readers below work line by line.
            If tiposeccion = "XML" Then
                limsecord = 0
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    limsecord = limsecord + 1
                Loop
                FileClose(numfichasc)
                If limsecord <= 2 Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                    Numfichxml = FreeFile()
                    FileOpen(Numfichxml, direccionbase & "\" & "descompactado.xml", OpenMode.Output)
                    Do While EOF(numfichasc) = False
                        lineatxt = LineInput(numfichasc)
                        codinisec = 0
                        codfinsec = 0
                        codpos = 1
                        totpt = 0
                        longil = Len(lineatxt)
                        proceso.Text = leeretiqueta("descompactar", "frase2")
10:
                        ' Finds the next < from codpos, then the next >. The tag between them,
                        ' brackets included, is written as one line, and the search resumes after
                        ' it. Text between tags is not written.
                        For i = codpos To longil
                            If Val(Asc(Mid(lineatxt, i, 1))) = 60 Then
                                codinisec = i
                                Exit For
                            End If
                        Next i
                        ' No further "<" on the line: the rest is text after the last tag.
                        If codinisec < codpos Then Continue Do
20:
                        For i = codinisec + 1 To longil
                            If Val(Asc(Mid(lineatxt, i, 1))) = 62 Then
                                codfinsec = i
                                cadena = Mid(lineatxt, codinisec, codfinsec - codinisec + 1)
                                PrintLine(Numfichxml, cadena)
                                If codfinsec < longil Then
                                    codpos = codfinsec + 1
                                    GoTo 10
                                End If
                            End If
                        Next i
                    Loop
                    proceso.Text = leeretiqueta("descompactar", "frase3")
                    FileClose(numfichasc)
                    FileClose(Numfichxml)
                    fichaux = direccionbase & "\" & "descompactado.xml"
                Else
                    ' A file with more lines is read as it is.
                    fichaux = nomsecciontot
                End If
                numfichasc = FreeFile()
                FileOpen(numfichasc, fichaux, OpenMode.Input)
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    ' Point form: a line containing both "<StationOffsetPoint" and
                    ' "surfaceName". Each value starts after the attribute name plus two
                    ' characters for =" and runs to the next double quote or the end of the
                    ' line. offsetAlignmentName (19 + 2 = 21) gives the code and firstOffset
                    ' (11 + 2 = 13) the offset, so attributes must be written exactly as
                    ' name="value".
                    If InStr(1, lineatxt, "<StationOffsetPoint", CompareMethod.Text) <> 0 And InStr(1, lineatxt, "surfaceName", CompareMethod.Text) <> 0 Then
                        pkstr = ""
                        codicstr = ""
                        distastr = ""
                        cotastr = ""
                        posicio = InStr(1, lineatxt, "offsetAlignmentName", CompareMethod.Text)
                        posicio = posicio + 21
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                            codicstr = codicstr & Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        posicio = InStr(1, lineatxt, "firstOffset", CompareMethod.Text)
                        posicio = posicio + 13
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                            distastr = distastr & Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        ' The next line gives the elevation (elevation plus =" is 11 characters).
                        ' The two lines after it are skipped. The third gives the station from
                        ' internalStation (15 + 2 = 17).
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                            If InStr(1, lineatxt, "offsetPoint", CompareMethod.Text) <> 0 Then
                                posicio = InStr(1, lineatxt, "elevation", CompareMethod.Text)
                                posicio = posicio + 11
                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    cotastr = cotastr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                            End If
                        End If
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                        End If
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                        End If
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                            If InStr(1, lineatxt, "station", CompareMethod.Text) <> 0 Then
                                posicio = InStr(1, lineatxt, "internalStation", CompareMethod.Text)
                                posicio = posicio + 17
                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                            End If
                        End If
                        ' Each matching StationOffsetPoint line adds a point with senumpun 0.
                        ' Fields whose lines did not match stay empty, and Val gives 0 for them.
                        total = total + 1
                        mivaltr.sepk = Val(pkstr)
                        mivaltr.secota = Val(cotastr)
                        mivaltr.senumpun = 0
                        mivaltr.sedista = Val(distastr)
                        mivaltr.secodig = codicstr
                        FilePut(numfichmedio, mivaltr, total)
                    End If
                Loop
                ' No StationOffsetPoint lines: the file is read again in the CrossSectionStations
                ' form.
                If total = 3 Then
                    FileClose(numfichasc)
                    GoTo 17000
                End If
                ' listapk collects each distinct station once, in order of first appearance, using
                ' a linear search of the list.
                numpk = 0
                FileGet(numfichmedio, mivaltr, 4)
                pkactu = mivaltr.sepk
                numpk = numpk + 1
                listapk(numpk) = pkactu
                For i = 5 To total
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    For j = 1 To numpk
                        If pkactu = listapk(j) Then GoTo 100
                    Next j
                    numpk = numpk + 1
                    listapk(numpk) = pkactu
100:
                Next i
                ' Counts adjacent stations out of ascending order. If there are any, frase36 asks
                ' whether to sort, and answer 6 (Yes) sorts the list with repeated adjacent swaps.
                xx = 0
                For i = 1 To numpk - 1
                    If listapk(i) > listapk(i + 1) Then xx = xx + 1
                Next i
                If xx <> 0 Then
                    Call mensaje(frase36, "SN", frase0, respuesta)
                End If
                If respuesta = 6 Then
101:
                    xx = 0
                    For i = 1 To numpk - 1
                        If listapk(i) > listapk(i + 1) Then
                            xx = xx + 1
                            pkactu = listapk(i)
                            listapk(i) = listapk(i + 1)
                            listapk(i + 1) = pkactu
                        End If
                    Next i
                    If xx <> 0 Then GoTo 101
                End If
                ' Copies every record, records 1 to 3 included, into the tables: tdist gets the
                ' station, td the elevation, tcody the offset, tcod the code and tnum the count.
                For i = 1 To total
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig
                    numseccion = mivaltr.senumpun
                    tdist(i) = pkactu
                    td(i) = cotaact
                    tcody(i) = distacu
                    tcod(i) = codisol
                    tnum(i) = numseccion
                Next i
                ' Copies the data records of each station into moment.mse from record 4, stations
                ' in list order and records in file order within a station, then copies them
                ' back into intermediate.mse. This makes the points of one station
                ' consecutive.
                totord = 3
                For i = 1 To numpk
                    pkbuscaseccion = listapk(i)
                    For j = 4 To total
                        pkactu = tdist(j)
                        cotaact = td(j)
                        distacu = tcody(j)
                        codisol = tcod(j)
                        numseccion = tnum(j)
                        If pkactu = pkbuscaseccion Then
                            totord = totord + 1
                            mivaltr.sepk = pkactu
                            mivaltr.secota = cotaact
                            mivaltr.sedista = distacu
                            mivaltr.secodig = codisol
                            mivaltr.senumpun = numseccion
                            FilePut(numfichmomento, mivaltr, totord)
                        End If
                    Next j
                Next i
                ' Records 1 to totord go back over intermediate.mse, and total becomes totord.
                For i = 1 To totord
                    FileGet(numfichmomento, mivaltr, i)
                    FilePut(numfichmedio, mivaltr, i)
                Next i
                total = totord
8530:
                ' Builds the final list in the tables from index 1. Each run of equal stations
                ' becomes a header entry (station, 9999, count codr, offset 0, empty code)
                ' followed by copies of the run's records. At a change, i goes one back, so the
                ' next step rereads the new run's first record and counts it from codr = 0.
                pkanter = -1
                i = 4
                codianter = 0
                codr = 1
                codpos = 4
                totord = 3
                cotabuscaalzado = 0
                totlista = 0
                FileGet(numfichmedio, mivaltr, 4)
                pkactu = mivaltr.sepk
                cotaact = mivaltr.secota
                numseccion = mivaltr.senumpun
                distacu = mivaltr.sedista
                codisol = mivaltr.secodig
                If distacu = 0 Then cotabuscaalzado = cotaact
                codianter = pkactu
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
7068:
                i = i + 1
                If i > total Then GoTo 64050
                progreso1.Value = i
                FileGet(numfichmedio, mivaltr, i)
                pkactu = mivaltr.sepk
                cotaact = mivaltr.secota
                numseccion = mivaltr.senumpun
                distacu = mivaltr.sedista
                codisol = mivaltr.secodig
                If pkactu = codianter Then
                    codr = codr + 1
                    If i = total Then
                        totlista = totlista + 1
                        tdist(totlista) = codianter
                        td(totlista) = 9999
                        tnum(totlista) = codr
                        tcody(totlista) = 0
                        tcod(totlista) = ""
                        For j = codpos To total
                            FileGet(numfichmedio, mivaltr, j)
                            pkactu = mivaltr.sepk
                            cotaact = mivaltr.secota
                            numseccion = mivaltr.senumpun
                            distacu = mivaltr.sedista
                            codisol = mivaltr.secodig
                            totlista = totlista + 1
                            tdist(totlista) = pkactu
                            td(totlista) = cotaact
                            tnum(totlista) = numseccion
                            tcody(totlista) = distacu
                            tcod(totlista) = codisol
                        Next j
                        GoTo 64050
                    End If
                End If
                If pkactu <> codianter Then
                    codilocal = pkactu
                    codilocali = i
                    totlista = totlista + 1
                    tdist(totlista) = codianter
                    td(totlista) = 9999
                    tnum(totlista) = codr
                    tcody(totlista) = 0
                    tcod(totlista) = ""
                    For j = codpos To i - 1
                        FileGet(numfichmedio, mivaltr, j)
                        pkactu = mivaltr.sepk
                        cotaact = mivaltr.secota
                        numseccion = mivaltr.senumpun
                        distacu = mivaltr.sedista
                        codisol = mivaltr.secodig
                        totlista = totlista + 1
                        tdist(totlista) = pkactu
                        td(totlista) = cotaact
                        tnum(totlista) = numseccion
                        tcody(totlista) = distacu
                        tcod(totlista) = codisol
                    Next j
                    i = codilocali - 1
                    codpos = codilocali
                    codianter = codilocal
                    codr = 0
                    cotabuscaalzado = 0
                End If
                GoTo 7068
64050:
                ' Finds each station's block in the tables. A block starts at each entry with a
                ' non-zero count, and tramos(0, j) and tramos(1, j) keep its first and last index.
                ' The last block ends at totlista.
                i = 1
                j = 0
                If tnum(i) <> 0 Then codpos = i
64051:
                If i + 1 <> totlista Then
                    i = i + 1
                Else
                    j = j + 1
                    tramos(0, j) = codpos
                    tramos(1, j) = i + 1
                    GoTo 64052
                End If
                If tnum(i) = 0 Then GoTo 64051
                j = j + 1
                tramos(0, j) = codpos
                tramos(1, j) = i - 1
                codpos = i
                GoTo 64051
64052:
                ' Sorts the points of each block by offset, ascending, starting after the header.
                ' A block with its header at 1 and last point at 4 sorts entries 2 to 4.
                For i = 1 To j
                    codpos = tramos(0, i) + 1
                    codfin = tramos(1, i)
                    xx = 0
64053:
                    For ind = codpos To codfin - 1
                        If tcody(ind) > tcody(ind + 1) Then
                            varpk = tdist(ind)
                            varcot = td(ind)
                            vardis = tcody(ind)
                            varnum = tnum(ind)
                            varcod = tcod(ind)
                            tdist(ind) = tdist(ind + 1)
                            td(ind) = td(ind + 1)
                            tcody(ind) = tcody(ind + 1)
                            tnum(ind) = tnum(ind + 1)
                            tcod(ind) = tcod(ind + 1)
                            tdist(ind + 1) = varpk
                            td(ind + 1) = varcot
                            tcody(ind + 1) = vardis
                            tnum(ind + 1) = varnum
                            tcod(ind + 1) = varcod
                            xx = 1
                        End If
                    Next ind
                    If xx = 1 Then
                        xx = 0
                        GoTo 64053
                    End If
                Next i
                ' Writes the tables back from record 4, so total becomes totlista + 3.
                For i = 1 To totlista
                    mivaltr.sepk = tdist(i)
                    mivaltr.secota = td(i)
                    mivaltr.senumpun = tnum(i)
                    mivaltr.sedista = tcody(i)
                    mivaltr.secodig = tcod(i)
                    FilePut(numfichmedio, mivaltr, i + 3)
                Next i
                total = totlista + 3
                ' Profile elevations are applied only when a profile is selected. Otherwise
                ' headers keep 9999.
                If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
                    canvi = True
                    xavis = False
                    proceso.Text = frase21
                    proceso.BackColor = colorfase1
                    progreso1.Maximum = total
                    If totmedioalza <> 0 Then
                        FileGet(medioalzado, mivalt, 4)
                        pkminalz = mivalt.apk
                    End If
                    If totmedioalza <> 0 Then
                        FileGet(medioalzado, mivalt, totmedioalza)
                        pkmaxalz = mivalt.apk
                    End If
                    For i = 4 To total
                        progreso1.Value = i
                        FileGet(numfichmedio, mivaltr, i)
                        pkactu = mivaltr.sepk
                        cotaact = mivaltr.secota
                        numseccion = mivaltr.senumpun
                        distacu = mivaltr.sedista
                        codisol = mivaltr.secodig
                        pkbuscaseccion = pkactu
                        If numseccion <> 0 Then
                            If totmedioalza = 0 Then
                                cotabuscaalzado = 9999
                            Else
                                If pkbuscaseccion < pkminalz Or pkbuscaseccion > pkmaxalz Then
                                    xavis = True
                                    If canvi = True Then
                                        cotabuscaalzado = 9999
                                    Else
                                        cotabuscaalzado = 8888
                                    End If
                                End If
                                For x = 4 To totmedioalza
                                    FileGet(medioalzado, mivalt, x)
                                    pak = mivalt.apk
                                    cotapak = mivalt.acota
                                    longi = mivalt.alongi
                                    pensalant = mivalt.apenentra
                                    pensalid = mivalt.apensale
                                    itram = mivalt.apkinitram
                                    ftram = mivalt.apkfintram
                                    If longi = 0 Then
                                        akvact = 0
                                    Else
                                        akvact = longi / (pensalid - pensalant)
                                    End If
                                    If itram <= pkbuscaseccion And pkbuscaseccion <= ftram Then
                                        If itram = pkbuscaseccion And ftram = pkbuscaseccion Then cotabuscaalzado = cotapak
                                        If akvact = 0 Then
                                            If pkbuscaseccion > pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalid / 100)
                                            If pkbuscaseccion <= pak Then cotabuscaalzado = cotapak + (pkbuscaseccion - pak) * (pensalant / 100)
                                        End If
                                        If akvact <> 0 Then
                                            xp = pkbuscaseccion - itram
                                            p2 = xp * (pensalant / 100)
                                            akvactu = longi / ((pensalid - pensalant) / 100)
                                            p3 = (xp * xp) / (2 * akvactu)
                                            p4 = cotapak - (pensalant / 100) * (longi / 2)
                                            cotabuscaalzado = p4 + p2 + p3
                                        End If
                                        Exit For
                                    End If
                                    If x < totmedioalza Then
                                        FileGet(medioalzado, mivalt, x + 1)
                                        pakf = mivalt.apk
                                        cota2pak = mivalt.acota
                                        itramf = mivalt.apkinitram
                                        If ftram <= pkbuscaseccion And pkbuscaseccion <= itramf Then
                                            pendf = (cota2pak - cotapak) / (pakf - pak)
                                            cotabuscaalzado = cotapak + pendf * (pkbuscaseccion - pak)
                                            Exit For
                                        End If
                                    End If
                                Next x
                            End If
16505:
                            FileGet(numfichmedio, mivaltr, i)
                            mivaltr.secota = cotabuscaalzado
                            FilePut(numfichmedio, mivaltr, i)
                        End If
                    Next i
                    If xavis = True Then
                        Call mensaje(frase22, "A", frase0, respuesta)
                    End If
                End If
                GoTo 64070
17000:
                ' Second XML form. A <CrossSectionStation leftOffset line gives the station's
                ' elevation, and the next line its internalStation. Each <CrossSectionPoint type
                ' line gives offset and elevation, with the feature name two lines later as code.
                ' Each value starts one character after the attribute's = sign.
                numfichasc = FreeFile()
                FileOpen(numfichasc, fichaux, OpenMode.Input)
                proceso.Text = frase37
                proceso.BackColor = colorfase1
                Do While EOF(numfichasc) = False
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<CrossSectionStations>", CompareMethod.Text) <> 0 Then
17010:
                        If EOF(numfichasc) = False Then
                            lineatxt = LineInput(numfichasc)
                        End If
                        ' </InRoads> ends the reading. Lines that are not station lines are passed
                        ' over.
                        If InStr(1, lineatxt, "</InRoads>", CompareMethod.Text) <> 0 Then GoTo 17020
                        posicio = InStr(1, lineatxt, "<CrossSectionStation leftOffset", CompareMethod.Text)
                        If posicio = 0 Then GoTo 17010
                        If posicio <> 0 Then
                            pkstr = ""
                            zstr = ""
                            posicio = InStr(1, lineatxt, "elevation=", CompareMethod.Text)
                            If posicio <> 0 Then
                                posicio = posicio + 11
                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    zstr = zstr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                            End If
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                            End If
                            posicio = InStr(1, lineatxt, "<Station internalStation=", CompareMethod.Text)
                            If posicio <> 0 Then
                                posicio = posicio + 26
                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                            End If
17012:
                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                            End If
                            If InStr(1, lineatxt, "</InRoads>", CompareMethod.Text) <> 0 Then GoTo 17020
                            If InStr(1, lineatxt, "<CrossSectionPoints>", CompareMethod.Text) <> 0 Then
                                ' posi counts the points of the current station, stored from index
                                ' 1 of the tables.
                                posi = 0
                                If EOF(numfichasc) = False Then
                                    lineatxt = LineInput(numfichasc)
                                End If
17014:
                                If InStr(1, lineatxt, "<CrossSectionPoint type", CompareMethod.Text) <> 0 Then
                                    codicstr = ""
                                    distastr = ""
                                    cotastr = ""
                                    posicio = InStr(1, lineatxt, "offset=", CompareMethod.Text)
                                    If posicio <> 0 Then
                                        posicio = posicio + 8
                                        Do While posicio <= Len(lineatxt)
                                            If Mid(lineatxt, posicio, 1) = Chr(34) Then Exit Do
                                            distastr = distastr & Mid(lineatxt, posicio, 1)
                                            posicio = posicio + 1
                                        Loop
                                    End If
                                    posicio = InStr(1, lineatxt, "elevation=", CompareMethod.Text)
                                    If posicio <> 0 Then
                                        posicio = posicio + 11
                                        Do While posicio <= Len(lineatxt)
                                            If Mid(lineatxt, posicio, 1) = Chr(34) Then Exit Do
                                            cotastr = cotastr & Mid(lineatxt, posicio, 1)
                                            posicio = posicio + 1
                                        Loop
                                    End If
                                    If EOF(numfichasc) = False Then
                                        lineatxt = LineInput(numfichasc)
                                    End If
                                    If EOF(numfichasc) = False Then
                                        lineatxt = LineInput(numfichasc)
                                    End If
                                    posicio = InStr(1, lineatxt, "<CrossSectionFeature name=", CompareMethod.Text)
                                    If posicio <> 0 Then
                                        posicio = posicio + 27
                                        Do While posicio <= Len(lineatxt)
                                            If Mid(lineatxt, posicio, 1) = Chr(34) Then Exit Do
                                            codicstr = codicstr & Mid(lineatxt, posicio, 1)
                                            posicio = posicio + 1
                                        Loop
                                    End If

17016:
                                    ' Skips lines until </CrossSectionFeatures>, so a point may
                                    ' list several features, and only the first name is kept. A
                                    ' point is stored only if the next line is
                                    ' </CrossSectionPoint>.
                                    If EOF(numfichasc) = False Then
                                        lineatxt = LineInput(numfichasc)
                                    End If
                                    If InStr(1, lineatxt, "</CrossSectionFeatures>", CompareMethod.Text) = 0 Then

                                        GoTo 17016
                                    End If
                                    If EOF(numfichasc) = False Then
                                        lineatxt = LineInput(numfichasc)
                                    End If
                                    If InStr(1, lineatxt, "</CrossSectionPoint>", CompareMethod.Text) <> 0 Then
                                        posi = posi + 1
                                        tdist(posi) = Val(pkstr)
                                        tcody(posi) = Val(distastr)
                                        td(posi) = Val(cotastr)
                                        tcod(posi) = codicstr
                                    End If
                                End If
                                If EOF(numfichasc) = False Then
                                    lineatxt = LineInput(numfichasc)
                                End If
                                ' At </CrossSectionPoints> the station is written: a header with
                                ' the station's own elevation and count posi, then its points from
                                ' the tables. Reading then continues with the next station.
                                If InStr(1, lineatxt, "</CrossSectionPoints>", CompareMethod.Text) <> 0 Then
                                    total = total + 1
                                    mivaltr.sepk = Val(pkstr)
                                    mivaltr.secota = Val(zstr)
                                    mivaltr.senumpun = posi
                                    mivaltr.sedista = 0
                                    mivaltr.secodig = 0
                                    FilePut(numfichmedio, mivaltr, total)

                                    For i = 1 To posi
                                        total = total + 1
                                        mivaltr.sepk = Val(pkstr)
                                        mivaltr.secota = td(i)
                                        mivaltr.senumpun = 0
                                        mivaltr.sedista = tcody(i)
                                        mivaltr.secodig = tcod(i)
                                        FilePut(numfichmedio, mivaltr, total)
                                    Next i
                                    GoTo 17010
                                End If
                                GoTo 17014
                            End If
                            GoTo 17012
                        End If
                        GoTo 17010
                    End If
                Loop
17020:
                ' No station found: frase147 is shown, the section selection is cleared and the
                ' section files are closed.
                If total = 3 Then
                    Call mensaje(frase147, "A", frase0, respuesta)
                    proceso.Text = ""
                    proceso.BackColor = colorfase0

                    Checkseccion.Checked = False
                    seccioncheck = False
                    GoTo 4112
                End If

            End If
64070:
            ' At most one record: frase29 is shown with the file name, the selection is cleared,
            ' finalizar is set, and only the section files are closed, so the superelevation stage
            ' still runs.
            If total <= 4 Then
                cadwhile = frase29 & nomseccion.Text
                Call mensaje(cadwhile, "A", frase0, respuesta)
                Checkseccion.Checked = False
                nomseccion.Text = ""
                nomseccion2.Text = ""
                nomsecciontot = ""
                Application.DoEvents()
                finalizar = True

                GoTo 4112
            End If

            ' Enables the section view controls, then lists each header as station, elevation and
            ' count, and each point as offset, elevation and code.
            If total > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                proceso.Text = frase23
                proceso.BackColor = colorfase1
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, mivaltr, i)
                    pkactu = mivaltr.sepk
                    cotaact = mivaltr.secota
                    numseccion = mivaltr.senumpun
                    distacu = mivaltr.sedista
                    codisol = mivaltr.secodig

                    pk1 = Format(pkactu, "0.0000")
                    Call rutpunto(pk1)
                    ' Records with elevation 8888 are left out of the output: a station with its
                    ' points, a point also out of its station's count.
                    If cotaact = 8888 Then i = i + numseccion : Continue For
                    ' Headers still holding 9999 print ???? as elevation.
                    If cotaact = 9999 Then
                        x1 = "????"
                    Else
                        x1 = Format(cotaact, "0.0000")
                        Call rutpunto(x1)
                    End If
                    L1 = Format(longac, "0.0000")
                    Call rutpunto(L1)
                    ' The printed count is senumpun minus the value puntos_fuera returns for this
                    ' header.
                    t1 = Format(numseccion - puntos_fuera(numfichmedio, i, numseccion, total), "0")
                    Call rutpunto(t1)
                    d1 = Format(distacu, "0.0000")
                    Call rutpunto(d1)
4100:
                    ' Left padding to widths: 11 for station, elevation and length, 9 for count
                    ' and offset.
                    If Len(pk1) < 11 Then
                        pk1 = " " & pk1
                        GoTo 4100
                    End If
4102:
                    If Len(x1) < 11 Then
                        x1 = " " & x1
                        GoTo 4102
                    End If
4104:
                    If Len(L1) < 11 Then
                        L1 = " " & L1
                        GoTo 4104
                    End If
4106:
                    If Len(t1) < 9 Then
                        t1 = " " & t1
                        GoTo 4106
                    End If
4108:
                    If Len(d1) < 9 Then
                        d1 = " " & d1
                        GoTo 4108
                    End If
                    If numseccion <> 0 Then
                        cadena = pk1 & " " & x1 & " " & t1
                        PrintLine(numfichasc2, cadena)
                    End If
                    If numseccion = 0 Then
                        cadena = "   " & d1 & " " & x1 & " " & codisol
                        PrintLine(numfichasc2, cadena)
                    End If
4110:
                Next i
            End If

4112:
            ' Closes all five section files, on both the normal and the failure path.
            FileClose(numfichasc)

            FileClose(numfichasc2)

            FileClose(numfichmedio)


            FileClose(medioalzado)

            FileClose(numfichmomento)


        End If
        ' For the tunnel model, DataConvert_Tunel converts the sections and the superelevation box
        ' is enabled.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            Checkperalte.Enabled = True
            DataConvert_Tunel()
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Superelevation stage: SuperStations go into intermedio.mpr with station, left slope and
        ' right slope, then are listed in percent.
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)
            medioperalTamano = Len(medioperal)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\" & "intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , medioperalTamano)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\" & "intermedio2.mpr", OpenMode.Output)
            ' Record 1 receives 9 and data starts at record 4, as in the other stages.
            medioperal.pepk = 9
            FilePut(numfichmedio, medioperal, 1)
            total = 3
            linea = 0
            datoss = False
            datosmedidas = False
            codigo = ""
            proceso.Text = frase39
            proceso.BackColor = colorfase1
            Do While EOF(numfichasc) = False
                lineatxt = LineInput(numfichasc)
                If InStr(1, lineatxt, "<SuperStations>", CompareMethod.Text) <> 0 Then
                    datoss = True
                End If

                Do While datoss = True

                    If EOF(numfichasc) = False Then
                        lineatxt = LineInput(numfichasc)
                    Else
                        GoTo 12464
                    End If

                    If InStr(1, lineatxt, "</SuperStations>", CompareMethod.Text) <> 0 Then
                        datoss = False
                        GoTo 12464
                    End If

                    ' A station line must have <SuperStation at characters 7 to 19. Its station
                    ' follows internalStation plus =", 17 characters in all.
                    If Mid(lineatxt, 7, 13) = "<SuperStation" Then
                        pkstr = ""
                        perfilizqstr = ""
                        perfilderstr = ""
                        posicio = InStr(1, lineatxt, "internalStation", CompareMethod.Text)
                        posicio = posicio + 17

                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                            pkstr = pkstr & Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop

                        ' The next line is read without an EOF test. Only a <SuperControlValues>
                        ' line there opens the value loop.
                        lineatxt = LineInput(numfichasc)


                        If InStr(1, lineatxt, "<SuperControlValues>", CompareMethod.Text) <> 0 Then
                            datosmedidas = True
                        End If

                        Do While datosmedidas = True

                            If EOF(numfichasc) = False Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                GoTo 12464
                            End If

                            ' At the closing tag one record is written with the gathered slope
                            ' texts: the first control-value line gives the left slope and the
                            ' line after it the right.
                            If InStr(1, lineatxt, "</SuperControlValues>", CompareMethod.Text) <> 0 Then
                                total = total + 1
                                medioperal.pepk = Val(pkstr)
                                medioperal.pepeiz = Val(perfilizqstr)
                                medioperal.pepede = Val(perfilderstr)
                                FilePut(numfichmedio, medioperal, total)
                                datosmedidas = False

                            Else

                                ' crossSlope plus =" is 12 characters. The strings are reset only
                                ' per station, so a second pair of lines appends to the same
                                ' texts.
                                posicio = InStr(1, lineatxt, "crossSlope", CompareMethod.Text)
                                posicio = posicio + 12

                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    perfilizqstr = perfilizqstr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop


                                If EOF(numfichasc) = False Then
                                    lineatxt = LineInput(numfichasc)
                                Else
                                    GoTo 12464
                                End If

                                posicio = InStr(1, lineatxt, "crossSlope", CompareMethod.Text)
                                posicio = posicio + 12

                                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                    perfilderstr = perfilderstr & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop

                            End If
11464:
                        Loop

                    End If

                Loop
            Loop
12464:
            ' At most one record: frase148 is shown and the box is cleared. The files are still
            ' closed below.
            If total <= 4 Then
                Call mensaje(frase148, "A", frase0, respuesta)

                proceso.Text = ""
                proceso.BackColor = colorfase0

                Checkperalte.Checked = False

            End If
            If total > 4 Then
                verperalte2.Enabled = True
                'Reescritura de ficheros
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                ' Column header of the superelevation listing.
                cadena = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, cadena)
                proceso.Text = frase40
                proceso.BackColor = colorfase1
                If total > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = total
                    progreso1.Value = 4
                End If
                For i = 4 To total
                    progreso1.Value = i
                    FileGet(numfichmedio, medioperal, i)
                    pkactu = medioperal.pepk
                    ' Slopes are stored as fractions and printed in percent: −0.025 gives −2.500.
                    izqu = medioperal.pepeiz * 100
                    derec = medioperal.pepede * 100
                    pk1 = Format(pkactu, "0.000")
                    Call rutpunto(pk1)
                    izq1 = Format(izqu, "0.000")
                    Call rutpunto(izq1)
                    der1 = Format(derec, "0.000")
                    Call rutpunto(der1)
12474:
                    ' Left padding to widths: 11 for station and 9 for each slope.
                    If Len(pk1) < 11 Then
                        pk1 = " " & pk1
                        GoTo 12474
                    End If
12476:
                    If Len(izq1) < 9 Then
                        izq1 = " " & izq1
                        GoTo 12476
                    End If
12478:
                    If Len(der1) < 9 Then
                        der1 = " " & der1
                        GoTo 12478
                    End If


                    cadena = "   " & pk1 & " " & izq1 & "   " & der1
                    PrintLine(numfichasc2, cadena)
                Next i
            End If
12480:
            FileClose(numfichasc)

            FileClose(numfichasc2)

            FileClose(numfichmedio)
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' The normal end leaves before the error handler.
        Exit Sub

' Only error 9 (subscript out of range) gets message frase24. Any other error is reported with its
' description and sets finalizar. Either way the open converter files are closed.
errores:        'Control d'errors
14464:
        ' The handler has no Resume, so the method returns once the files are closed.
        numerror = Err.Number

        If numerror = 9 Then
            Call mensaje(frase24, "A", frase0, respuesta)
        Else
            Call mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        ' A file number of 0 means that file was not opened in this call. medioalzado,
        ' numfichmomento and Numfichxml are locals starting at 0. The other three are not declared
        ' in this method and can hold numbers from an earlier stage.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If medioalzado <> 0 Then FileClose(medioalzado)
        If numfichmomento <> 0 Then FileClose(numfichmomento)
        If Numfichxml <> 0 Then FileClose(Numfichxml)
    End Sub

End Class
