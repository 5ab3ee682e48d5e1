' Converts intermediate alignment data into fixed-column text files in four independent parts,
' each run only when enabled: horizontal alignment, vertical profile, cross sections and
' superelevation. Every part takes the same path. Each line of an intermedio2 text file in
' direccionbase is split into fields on spaces, commas and control characters, and the numbers are
' put as fixed-length records from record 4 of the matching intermedio random file, with a marker
' 9 in record 1. The records are then read back in order and written under a comment header. The
' file numbers numfichasc, numfichasc2 and numfichmedio are declared outside this method and
' reused by every part, so each part closes its files before the next opens new ones. The
' horizontal part reads each record with its neighbours to choose element codes, gets geometry
' from analiza_circulo and analiza_clotoide through shared form fields, and can run a second pass
' into a file with _2 in its name.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs up to four parts in fixed order: planta, alzado, seccion, peralte. An Exit Sub inside
    ''' any part also skips every part after it, and a part whose flag is off leaves its files
    ''' untouched.
    ''' </summary>
    Private Sub sale_ISPOL()

        Dim numero1 As Integer
        Dim dista0 As Double

        ' Len(reg0) below sets the random file's record length, so this record type must keep a
        ' fixed size for FilePut and FileGet to line up.
        Dim reg0 As regismedioplanta = Nothing

        '           *** PLANTA *** ............................................................................. 

        If (Checkplanta.Checked Or plantacheck) And Trim(nomplanta2.Text) <> "" Then
            Dim cadena78(12) As String
            Dim linf0fich As String
            Dim carac, cadena As String
            Dim posi1, mmm As Integer
            Dim lentotal, numlinf, numrecor3, numlinea As Integer
            Dim k As Integer
            Dim pk1, xc1, yc1, az1, radp1, param1, longi1 As Double
            Dim tipo1 As Integer
            ' iii counts passes. It is declared with its initializer above the lapla label, so
            ' jumping back to lapla does not reset it to 0, and that is what stops a third pass.
            Dim iii As Integer = 0
            ' Both the source text and the output are opened before the lapla label, so a second
            ' pass opens its own pair first and then jumps back.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            '================
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
            '================
lapla:
            Dim medida_reg As Integer = Len(reg0)
            numfichmedio = FreeFile()
            ' Random mode with ReadWrite does not empty an existing file; each run overwrites only
            ' the records it puts.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , medida_reg)
            ' Record 1 holds the marker 9 and records 2 and 3 are never written. Data records
            ' start at 4 because numrecor3 starts at 3 and is raised before each put.
            reg0.ppk = 9
            FilePut(numfichmedio, reg0, 1)

            numrecor3 = 3
            numlinea = 0

            Do
                linf0fich = LineInput(numfichasc)
                numlinea = numlinea + 1
                ' The first two lines are headers and blank lines carry no fields, so none of them
                ' makes a record. numlinea counts blank lines too, so the headers must be the
                ' first two physical lines.
                If numlinea = 1 Or numlinea = 2 Or Trim(linf0fich) = "" Then
                    GoTo NOgrab0
                End If
                '+++++++++++++++++++
                lentotal = Len(linf0fich)
                posi1 = 1
                numlinf = 0
                cadena = ""
saltomm0:
                carac = Mid(linf0fich, posi1, 1)
                mmm = Asc(carac)
                ' Spaces, commas and any character below code 33 (tabs, control characters)
                ' separate fields, and a run of them counts as one separator. Fields fill
                ' cadena78 from index 1, so a line can hold at most 12 fields. An empty line
                ' is skipped above, since Asc needs a character.
                If carac = " " Or carac = "," Or mmm < 33 Then
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo saltomm0
                    Else
                        GoTo salir0
                    End If
                End If
                ' A new field starts here, so numlinf counts fields; the second field of a line,
                ' for example, lands in cadena78(2).
                numlinf = numlinf + 1
saltomm:
                carac = Mid(linf0fich, posi1, 1)
                mmm = Asc(carac)
                If carac = " " Or carac = "," Or mmm < 33 Then
                    ' Ending a field: cadena restarts empty and control returns to the separator
                    ' loop, which steps past this separator and any that follow it.
                    cadena = ""
                    GoTo saltomm0
                Else
                    cadena = cadena + carac
                    ' Storing after every character means the slot always holds the field read so
                    ' far, so reaching the end of the line needs no extra store.
                    cadena78(numlinf) = cadena
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo saltomm
                    Else
                        GoTo salir0
                    End If
                End If
salir0:
                '+++++++++++++++++++
                pk1 = 0
                xc1 = 0
                yc1 = 0
                az1 = 0
                radp1 = 0
                param1 = 0

                ' rutpunto is applied to the first six fields before Val reads them. Val reads
                ' only a period as decimal point, stops at the first character it cannot parse and
                ' gives 0 for text.
                For k = 1 To 6
                    rutpunto(cadena78(k))
                Next

                ' The first field picks the element type: rec gives 1, cir gives 2, clo gives 3,
                ' and any other word or number gives 5.
                If Trim(cadena78(1)) = "rec" Then
                    tipo1 = 1
                Else
                    tipo1 = 5
                End If
                If Trim(cadena78(1)) = "cir" Then
                    tipo1 = 2
                End If
                If Trim(cadena78(1)) = "clo" Then
                    tipo1 = 3
                End If

                pk1 = Val(cadena78(2))
                xc1 = Val(cadena78(3))
                yc1 = Val(cadena78(4))
                az1 = Val(cadena78(5))
                longi1 = Val(cadena78(6))
                radp1 = Val(cadena78(7))
                param1 = Val(cadena78(8))
                ' Straights no longer than 0.001 are dropped without taking a record number, so
                ' the stored records stay consecutive.
                If tipo1 = 1 And longi1 <= 0.001 Then
                    GoTo NOgrab0
                End If
                ' numrecor3 ends as the number of the last stored record, which is the upper bound
                ' of every loop below.
                numrecor3 = numrecor3 + 1
                reg0.ppk = pk1
                reg0.pxx = xc1
                reg0.pyy = yc1
                reg0.paz = az1
                reg0.pradio = radp1
                reg0.pparam = param1
                reg0.plongi = longi1
                reg0.ptipo = tipo1
                FilePut(numfichmedio, reg0, numrecor3)
NOgrab0:
            Loop Until EOF(numfichasc)
            '+++++++++++++++++++
            Dim radant, radpos, radfinant, paramant, parampos, paramfinant As Double

            ' Each pass checks three consecutive records k, k+1 and k+2. The last start is
            ' numrecor3-3, so the final stored record is never part of a checked triple; with
            ' records 4 to 9, the triples start at 4, 5 and 6. With fewer than four records the
            ' loop does not run.
            For k = 4 To numrecor3 - 3
                '+++++++++++++
                radant = 0
                radpos = 0
                radfinant = 0
                paramant = 0
                parampos = 0
                paramfinant = 0
                FileGet(numfichmedio, reg0, k)
                radant = reg0.pradio
                paramant = reg0.pparam
                FileGet(numfichmedio, reg0, k + 1)
                radpos = reg0.pradio
                parampos = reg0.pparam
                FileGet(numfichmedio, reg0, k + 2)
                radfinant = reg0.pradio
                paramfinant = reg0.pparam
                ' Three neighbours that all have a nonzero parameter stop the conversion with
                ' frase89. The three files are closed first, because Exit Sub also ends every
                ' later part.
                If paramant <> 0 And parampos <> 0 And paramfinant <> 0 Then
                    mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' An element with neither radius nor parameter, followed by two elements with
                ' parameters, stops the conversion with frase90.
                If paramant = 0 And radant = 0 And parampos <> 0 And paramfinant <> 0 Then
                    mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' Two elements with parameters, followed by one with neither radius nor parameter,
                ' stop the conversion with frase91.
                If paramant <> 0 And parampos <> 0 And (paramfinant = 0 And radfinant = 0) Then
                    mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' A single element with a parameter between two elements with neither radius nor
                ' parameter stops the conversion with frase92.
                If paramant = 0 And radant = 0 And parampos <> 0 And (paramfinant = 0 And radfinant = 0) Then
                    mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
            Next
            '+++++++++++++++++++++++++
            progreso1.Minimum = 4
            ' Math.Max keeps Maximum at least equal to Minimum even when no record was stored and
            ' numrecor3 is still 3.
            progreso1.Maximum = Math.Max(numrecor3, 4)
            progreso1.Value = 4
            ' The PK origin line of the header is taken from the first stored record.
            FileGet(numfichmedio, reg0, 4)
            pk1 = reg0.ppk
            ' rutina_solo_nombre takes its input and returns its result through the shared palabra
            ' field, which is why palabra is set before the call and read after it.
            palabra = nomplanta2.Text
            rutina_solo_nombre()
            solonom = palabra
            Dim fechasal As Date
            Dim txtsal As String
            fechasal = Now
            txtsal = CStr(fechasal)
            ' Keeps characters 1 to 6 and 9 to 16 of the culture-dependent date text. With a
            ' day/month/four-digit-year then hh:mm:ss layout, this gives day/month/, the last two
            ' year digits, a space and hh:mm, followed by a trailing space.
            txtsal = Mid(txtsal, 1, 6) + Mid(txtsal, 9, 8) + " "
            linf0fich = "#----------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FIchero   : " & solonom & ".ALI"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FOrmato   : Istram x.xx " & txtsal
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# PRoyecto  : ------------------------------: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# EJe       : ---------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#--------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#PK.origen"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#-----------------"
            PrintLine(numfichasc2, linf0fich)
            ' Str always uses a period as decimal point and puts a leading space before a
            ' non-negative number.
            linf0fich = Str(pk1)
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#(Tipos  1:recta  2:circ.dcha  3:circ.izqu  4,5,6,7:clotoides 4:1->3  5:3->1 6:2->1 7:1->2)  0:Ultimo Punto"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# Tipo       LONGITUD   X tangencia     Y tangencia     X:tan/cen/inf   Y:tan/cen/inf        AZIMUT    RADIO/PARAMETRO      *"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#-----  --------------  --------------  --------------  -------------- ---------------  -------------- ---------------  --------------"
            PrintLine(numfichasc2, linf0fich)

            Dim pk3, xc2, yc2, xc3, yc3, radp2, radp3, radp4, param2, dato, dato2, xs1, ys1 As Double
            Dim tipo2, tipo3 As Integer
            Dim cx, cy, xref, yref, xref1, yref1, l, a1, k6, d1, m, n, xcal, ycal As Double
            Dim cadena1, cadena2, cadena3, cadena4, cadena5, cadena6, cadena7, cadena8, cadena9, cadena10, cadena11, cadena12, cadena13, cadena14 As String

            ' Each record is written with its neighbours in view. Record k-1 supplies the previous
            ' type and radius, and record k+1 supplies the next start point, type and radius.
            ' Progress runs from 4 to numrecor3.
            For k = 4 To numrecor3
                progreso1.Value = k
                ' At k = 4 this reads record 3, which this routine never writes.
                FileGet(numfichmedio, reg0, k - 1)
                xc2 = reg0.pxx
                yc2 = reg0.pyy
                radp2 = reg0.pradio
                param2 = reg0.pparam
                tipo2 = reg0.ptipo
                '+++++++++++++++++++
                FileGet(numfichmedio, reg0, k)
                pk1 = reg0.ppk
                xc1 = reg0.pxx
                yc1 = reg0.pyy
                az1 = reg0.paz
                radp1 = reg0.pradio
                param1 = reg0.pparam
                longi1 = reg0.plongi
                tipo1 = reg0.ptipo
                ' On the last record there is no next one, so pk3, xc3, yc3, tipo3 and radp4 keep
                ' the values read in the pass before.
                If k < numrecor3 Then
                    FileGet(numfichmedio, reg0, k + 1)
                    pk3 = reg0.ppk
                    xc3 = reg0.pxx
                    yc3 = reg0.pyy
                    tipo3 = reg0.ptipo
                    radp4 = reg0.pradio
                End If
                ' radp3 keeps the signed radius, which decides between codes 2 and 3 and is
                ' compared with the neighbours' radii. radp1 becomes its absolute value for
                ' printing and for the divisions below.
                radp3 = radp1
                If radp1 < 0 Then
                    radp1 = radp1 * -1
                End If
                ' Each value is formatted, passed to rutpunto, then padded on the left to a fixed
                ' width. The padding loops only add spaces, so a value wider than its column makes
                ' the line longer rather than being cut.
                cadena1 = Format(pk1, "####0.00000000")
                rutpunto(cadena1)

                cadena2 = Format(xc1, "######0.0000000")
                rutpunto(cadena2)

                cadena4 = Format(yc1, "######0.0000000")
                rutpunto(cadena4)
                cadena3 = Format(az1, "##0.0000000000")
                rutpunto(cadena3)
                cadena9 = Format(radp1, "#####0.0000000")
                rutpunto(cadena9)
                '--------+
                cadena7 = Format(param1, "####0.0000000")
                rutpunto(cadena7)
                '--------+
                cadena6 = Format(longi1, "###0.0000000")
                rutpunto(cadena6)
                '--------+
                Do Until Len(cadena1) >= 16
                    cadena1 = " " & cadena1
                Loop
                '*******+
                Do Until Len(cadena2) >= 15
                    cadena2 = " " & cadena2
                Loop
                '*******+
                Do Until Len(cadena4) >= 15
                    cadena4 = " " & cadena4
                Loop
                '*******+
                Do Until Len(cadena3) >= 15
                    cadena3 = " " & cadena3
                Loop
                '*******+
                Do Until Len(cadena9) >= 15
                    cadena9 = " " & cadena9
                Loop
                '*******+
                Do Until Len(cadena7) >= 15
                    cadena7 = " " & cadena7
                Loop
                '*******+
                Do Until Len(cadena6) >= 15
                    cadena6 = " " & cadena6
                Loop


                '*** RECTA ========================================================
                If tipo1 = 1 Then
                    ' A straight is written as code 1 with the length, the start point twice, the
                    ' azimuth, the absolute radius from the record and a closing zero.
                    linf0fich = "     1 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena2 & " " & cadena4 & " " & cadena3 & " " & cadena9 & "    0.0000000000"
                    PrintLine(numfichasc2, linf0fich)

                End If
                '*** ARCO =========================================================
                If tipo1 = 2 Then
                    ' analiza_circulo takes its inputs from these shared fields: the PK made
                    ' positive, the azimuth, half the arc length, the start point and the signed
                    ' radius.
                    pktraz = pk1
                    aztraz = az1
                    longitraz = longi1 / 2
                    xtraz = xc1
                    ytraz = yc1
                    radiotraz = radp3
                    If pktraz < 0 Then
                        pktraz = pktraz * -1
                    End If
                    analiza_circulo()
                    ' The point that analiza_circulo leaves in xp, yp is one of three points used
                    ' to find the arc centre. xref, yref is this element's start and xref1, yref1
                    ' is the next record's start.
                    cx = xp : cy = yp
                    xref = xc1 : yref = yc1
                    xref1 = xc3 : yref1 = yc3
                    ' l and a1 describe the points equidistant from (cx, cy) and the next start;
                    ' k6 and d1 describe those equidistant from this start and the next start.
                    ' Solving both gives the centre of the circle through the three points.
                    l = cx ^ 2 - xref1 ^ 2 + cy ^ 2 - yref1 ^ 2
                    a1 = 2 * cy - 2 * yref1
                    k6 = xref ^ 2 - xref1 ^ 2 + yref ^ 2 - yref1 ^ 2
                    d1 = 2 * yref - 2 * yref1
                    m = d1 * 2 * xref1 - d1 * 2 * cx : n = a1 * 2 * xref1 - a1 * 2 * xref
                    ' Eliminates y from the two linear equations. n - m is zero when the three
                    ' points lie on one line, and ycal divides by zero when cy equals the next
                    ' start's Y; both give infinite or NaN doubles rather than an error.
                    xcal = (l * d1 - a1 * k6) / (n - m)
                    ycal = (l + 2 * xcal * (xref1 - cx)) / (2 * cy - 2 * yref1)
                    ' dato is inversely proportional to the absolute radius: R = 100 gives 200 /
                    ' (π·100) ≈ 0.6366, and R = 50 gives ≈ 1.2732.
                    dato = 200 / (pi * radp1)
                    cadena5 = Format(xcal, "######0.0000000")
                    rutpunto(cadena5)
                    cadena14 = Format(ycal, "######0.0000000")
                    rutpunto(cadena14)
                    cadena11 = Format(dato, "###0.0000000000")
                    rutpunto(cadena11)
                    '*******+
                    Do Until Len(cadena5) >= 15
                        cadena5 = " " & cadena5
                    Loop
                    '*******+
                    Do Until Len(cadena14) >= 15
                        cadena14 = " " & cadena14
                    Loop
                    '*******+
                    Do Until Len(cadena11) >= 15
                        cadena11 = " " & cadena11
                    Loop

                    ' A positive signed radius writes code 2 and a negative or zero one writes
                    ' code 3. The fourth and fifth columns hold the computed centre, and the last
                    ' column holds dato.
                    If radp3 > 0 Then
                        linf0fich = "     2 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena5 & " " & cadena14 & " " & cadena3 & " " & cadena9 & " " & cadena11
                        PrintLine(numfichasc2, linf0fich)
                    Else
                        linf0fich = "     3 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena5 & " " & cadena14 & " " & cadena3 & " " & cadena9 & " " & cadena11
                        PrintLine(numfichasc2, linf0fich)
                    End If

                End If
                '    *** CLOTOIDE =====================================================
                If tipo1 = 3 Then
                    ' When the spiral is the second-to-last record, the next record's type and
                    ' radius are replaced. After a straight, the spiral is taken to run into
                    ' an arc of its own signed radius, which picks code 7 or 4.
                    ' After an arc, it is taken to run into a straight.
                    If k = numrecor3 - 1 Then
                        If tipo2 = 1 Then
                            tipo3 = 2
                            radp4 = radp3
                        End If
                        If tipo2 = 2 Then
                            tipo3 = 1
                            radp4 = 0
                        End If

                    End If
                    ' dato2 is A²/R using the absolute radius: A = 100 and R = 200 give 10000 /
                    ' 200 = 50. A zero radius gives an infinite value.
                    dato2 = (param1 ^ 2) / radp1
                    ' By default, the fourth and fifth columns of a spiral line hold the next
                    ' record's start point.
                    cadena8 = Format(xc3, "######0.0000000")
                    rutpunto(cadena8)
                    cadena12 = Format(yc3, "######0.0000000")
                    rutpunto(cadena12)
                    cadena11 = Format(dato2, "###0.0000000000")
                    rutpunto(cadena11)
                    Do Until Len(cadena8) >= 15
                        cadena8 = " " & cadena8
                    Loop
                    '*******+
                    Do Until Len(cadena12) >= 15
                        cadena12 = " " & cadena12
                    Loop
                    '*******+
                    Do Until Len(cadena11) >= 15
                        cadena11 = " " & cadena11
                    Loop
                    ' Arc before and straight after: code 6 when the previous arc's radius is
                    ' positive, 5 when it is negative, and the line ends with A²/R. A zero
                    ' previous radius writes nothing.
                    If tipo2 = 2 And tipo3 = 1 Then
                        If radp2 > 0 Then
                            linf0fich = "     6 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena8 & " " & cadena12 & " " & cadena3 & " " & cadena7 & " " & cadena11
                            PrintLine(numfichasc2, linf0fich)
                        End If
                        If radp2 < 0 Then
                            linf0fich = "     5 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena8 & " " & cadena12 & " " & cadena3 & " " & cadena7 & " " & cadena11
                            PrintLine(numfichasc2, linf0fich)
                        End If
                    End If
                    ' Straight before and arc after: the sign of the next radius picks code 7 or
                    ' 4, and the last column is zero.
                    If tipo2 = 1 And tipo3 = 2 Then
                        If radp4 > 0 Then
                            linf0fich = "     7 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena8 & " " & cadena12 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                            PrintLine(numfichasc2, linf0fich)
                        End If
                        If radp4 < 0 Then
                            linf0fich = "     4 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena8 & " " & cadena12 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                            PrintLine(numfichasc2, linf0fich)
                        End If
                    End If
                    ' Spiral between two arcs: the two tests below are independent, so when all
                    ' three radii are equal two lines are written, and when neither matches, none
                    ' is.
                    If tipo2 = 2 And tipo3 = 2 Then
                        If radp2 = radp3 Then
                            ' analiza_clotoide reads these shared fields. The length passed is
                            ' A²/R for this spiral's absolute radius, and trazoant and trazopos
                            ' are set as arc then straight.
                            trazoant = "arco"
                            trazopos = "recta"
                            pktraz = pk1
                            aztraz = az1
                            longitraz = (param1 ^ 2) / radp1
                            xtraz = xc1
                            ytraz = yc1
                            radiotraz = radp3
                            paramtraz = param1
                            If pktraz < 0 Then
                                pktraz = pktraz * -1
                            End If
                            ' The end point it leaves in xsal, ysal takes the place of the next
                            ' record's start in the fourth and fifth columns.
                            analiza_clotoide()
                            xs1 = xsal
                            ys1 = ysal
                            dato2 = (param1 ^ 2) / radp1
                            cadena10 = Format(xs1, "######0.0000000")
                            rutpunto(cadena10)
                            cadena13 = Format(ys1, "######0.0000000")
                            rutpunto(cadena13)
                            cadena11 = Format(dato2, "###0.0000000000")
                            rutpunto(cadena11)
                            Do Until Len(cadena10) >= 15
                                cadena10 = " " & cadena10
                            Loop
                            '*******+
                            Do Until Len(cadena13) >= 15
                                cadena13 = " " & cadena13
                            Loop
                            '*******+
                            Do Until Len(cadena11) >= 15
                                cadena11 = " " & cadena11
                            Loop
                            If radp2 > 0 Then
                                linf0fich = "     6 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena10 & " " & cadena13 & " " & cadena3 & " " & cadena7 & " " & cadena11
                                PrintLine(numfichasc2, linf0fich)
                            End If
                            If radp2 < 0 Then
                                linf0fich = "     5 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena10 & " " & cadena13 & " " & cadena3 & " " & cadena7 & " " & cadena11
                                PrintLine(numfichasc2, linf0fich)
                            End If
                        End If
                        ' When this spiral's signed radius equals the next arc's, the line uses
                        ' this start point in both point column pairs, and the sign of the next
                        ' radius picks code 7 or 4.
                        If radp3 = radp4 Then
                            If radp4 > 0 Then
                                linf0fich = "     7 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena2 & " " & cadena4 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                                PrintLine(numfichasc2, linf0fich)
                            End If
                            If radp4 < 0 Then
                                linf0fich = "     4 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena2 & " " & cadena4 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                                PrintLine(numfichasc2, linf0fich)
                            End If
                        End If

                    End If
                    ' Arc before and spiral after: written like the arc-to-straight case, using
                    ' the next record's start point and the sign of the previous radius.
                    If tipo2 = 2 And tipo3 = 3 Then
                        dato2 = (param1 ^ 2) / radp1
                        cadena10 = Format(xc3, "######0.0000000")
                        rutpunto(cadena10)
                        cadena13 = Format(yc3, "######0.0000000")
                        rutpunto(cadena13)
                        cadena11 = Format(dato2, "###0.0000000000")
                        rutpunto(cadena11)
                        Do Until Len(cadena10) >= 15
                            cadena10 = " " & cadena10
                        Loop
                        '*******+
                        Do Until Len(cadena13) >= 15
                            cadena13 = " " & cadena13
                        Loop
                        '*******+
                        Do Until Len(cadena11) >= 15
                            cadena11 = " " & cadena11
                        Loop
                        If radp2 > 0 Then
                            linf0fich = "     6 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena10 & " " & cadena13 & " " & cadena3 & " " & cadena7 & " " & cadena11
                            PrintLine(numfichasc2, linf0fich)
                        End If
                        If radp2 < 0 Then
                            linf0fich = "     5 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena10 & " " & cadena13 & " " & cadena3 & " " & cadena7 & " " & cadena11
                            PrintLine(numfichasc2, linf0fich)
                        End If
                    End If
                    ' Spiral before and arc after: the start point repeats and the sign of the
                    ' next radius picks code 7 or 4. Any type pair not handled above writes no
                    ' line for this spiral.
                    If tipo2 = 3 And tipo3 = 2 Then
                        If radp4 > 0 Then
                            linf0fich = "     7 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena2 & " " & cadena4 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                            PrintLine(numfichasc2, linf0fich)
                        End If
                        If radp4 < 0 Then
                            linf0fich = "     4 " & cadena6 & " " & cadena2 & " " & cadena4 & " " & cadena2 & " " & cadena4 & " " & cadena3 & " " & cadena7 & "    0.0000000000"
                            PrintLine(numfichasc2, linf0fich)
                        End If
                    End If
                End If
                '    *** PK INTERMEDIO ================================================
                If tipo1 = 5 Then
                    ' A type 5 record writes code 0 with its start point and azimuth, zeros for
                    ' the length and second point, and the previous record's signed radius instead
                    ' of its own.
                    cadena9 = Format(radp2, "#####0.0000000")
                    rutpunto(cadena9)
                    Do Until Len(cadena9) >= 15
                        cadena9 = " " & cadena9
                    Loop
                    linf0fich = "     0       0.0000000 " & cadena2 & " " & cadena4 & "       0.0000000       0.0000000 " & cadena3 & " " & cadena9 & "    0.0000000000"
                    PrintLine(numfichasc2, linf0fich)

                End If


            Next
            ' The closing comment line follows the last element; all three files are then closed
            ' before any second pass opens new ones.
            linf0fich = "# fin de fichero ----------------------------------"
            PrintLine(numfichasc2, linf0fich)
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            ' With doblesalida set, a second pass runs once, reading intermedio22 and writing a
            ' file named after the first output.
            If doblesalida = True And iii = 0 Then
                iii = iii + 1

                '================
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                '================
                numfichasc2 = FreeFile()
                ' Inserts _2 before the last four characters, which keeps a three-letter extension
                ' in place: eje.ali becomes eje_2.ali.
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) + "_2" + Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)
                '================

                If EOF(numfichasc) Then
                    mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                End If

                ' Returns to lapla with the new pair of files open. There the random file is
                ' reopened and numrecor3 reset, and the validation and output run again on the
                ' second source.
                GoTo lapla

            End If

            ' After a second pass, the form's name fields point to the second output; the code
            ' reads solonom right after halla_solo_nom2 to show the name.
            If doblesalida = True And iii <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom

            End If

        End If
        '           *** ALZADO *** ............................................................................. 
        If Checkalzado.Checked Or alzadocheck Then

            ' Same record scheme as the horizontal part with its own record type, whose Len sets
            ' the random file's record length.
            Dim reg As regismedioalza = Nothing

            Dim cadena76(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            '================
            Dim medida_reg As Integer = Len(reg)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , medida_reg)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            '================
            reg.apk = 9
            FilePut(numfichmedio, reg, 1)

            Dim lentotal, numlinf, numrecor3, numlinea As Integer
            Dim linf0fich, carac, cadena As String
            Dim posi1, mmm, k As Integer
            Dim pkal, xcot1, raval, longal, penal, penaln, pkini, pkfin As Double
            Dim dato, dato2, k6, pp1, pp2 As Double
            Dim tipo2, tipoalz, yinicio As String
            numrecor3 = 3
            numlinea = 0
            Do
                linf0fich = LineInput(numfichasc)
                numlinea = numlinea + 1
                ' Only the first line is a header here; blank lines are skipped as before.
                If numlinea = 1 Or Trim(linf0fich) = "" Then
                    GoTo NOgrab1
                End If
                '+++++++++++++++++++
                lentotal = Len(linf0fich)
                posi1 = 1
                numlinf = 0
                cadena = ""
saltomm1:
                carac = Mid(linf0fich, posi1, 1)
                mmm = Asc(carac)
                If carac = " " Or carac = "," Or mmm < 33 Then
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo saltomm1
                    Else
                        GoTo salir1
                    End If
                End If
                numlinf = numlinf + 1
saltomm2:
                carac = Mid(linf0fich, posi1, 1)
                mmm = Asc(carac)
                If carac = " " Or carac = "," Or mmm < 33 Then
                    cadena = ""
                    GoTo saltomm1
                Else
                    cadena = cadena + carac
                    cadena76(numlinf) = cadena
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo saltomm2
                    Else
                        GoTo salir1
                    End If
                End If
salir1:
                '+++++++++++++++++++
                pkal = 0
                dato = 0
                dato2 = 0
                k6 = 0
                pp1 = 0
                pp2 = 0
                For k = 1 To 10
                    rutpunto(cadena76(k))
                Next
                ' Fields by position: 1 vertex PK, 2 elevation, 3 KV, 4 length, 5 entry grade, 6
                ' exit grade. Fields 7 and 8 are the PKs printed under the entry and exit tangent
                ' headings.
                pkal = Val(cadena76(1))
                xcot1 = Val(cadena76(2))
                raval = Val(cadena76(3))
                longal = Val(cadena76(4))
                penal = Val(cadena76(5))
                penaln = Val(cadena76(6))
                pkini = Val(cadena76(7))
                pkfin = Val(cadena76(8))
                tipo2 = cadena76(9)
                tipoalz = cadena76(10)
                yinicio = cadena76(11)
                ' Every parsed line makes a record here; no value is filtered out.
                numrecor3 = numrecor3 + 1
                reg.apk = pkal
                reg.acota = xcot1
                reg.akv = raval
                reg.alongi = longal
                reg.apenentra = penal
                reg.apensale = penaln
                reg.apkinitram = pkini
                reg.apkfintram = pkfin
                FilePut(numfichmedio, reg, numrecor3)
NOgrab1:
            Loop Until EOF(numfichasc)
            '+++++++++++++++++++
            palabra = nomalzado2.Text
            rutina_solo_nombre()
            solonom = palabra
            Dim fechasal As Date
            Dim txtsal As String
            fechasal = Now
            txtsal = CStr(fechasal)
            txtsal = Mid(txtsal, 1, 6) + Mid(txtsal, 9, 8) + " "
            linf0fich = "#----------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FIchero   : " & solonom & ".RAS"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FOrmato   : Istram x.xx " & txtsal
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# PRoyecto  : ------------------------------: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# EJe       : ---------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#--------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#      V E R T I C E      |   TG.  E N T R A D A    |   TG.  S A L I D A      |"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#    Pk           Cota    |     Pk         Cota     |     Pk         Cota     | Pendiente (%)     K.V."
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#------------ ------------ ------------ ------------ ------------ ------------ --------------- ------------"
            PrintLine(numfichasc2, linf0fich)

            Dim val3, val4 As Double
            Dim px, cadena78, cadena79, cadena80, cadena81, cadena82, cadena83, cadena3 As String
            ' Records are read back in stored order, one output line per vertex.
            For k = 4 To numrecor3
                FileGet(numfichmedio, reg, k)
                pkal = reg.apk
                xcot1 = reg.acota
                longal = reg.alongi
                penal = reg.apenentra
                penaln = reg.apensale
                pkini = reg.apkinitram
                pkfin = reg.apkfintram
                raval = reg.akv

                ' KV is always printed as a positive value.
                If raval < 0 Then
                    raval = -raval
                End If

                ' Tangent elevations are projected from the vertex along each grade, given in
                ' percent. Elevation 100 at PK 500 with entry PK 450 and entry grade 2 gives 100 -
                ' 50·0.02 = 99; exit PK 560 with exit grade -1 gives 100 + 60·(-0.01) = 99.4.
                val3 = xcot1 - (pkal - pkini) * (penal / 100)
                val4 = xcot1 + (pkfin - pkal) * (penaln / 100)
                ' The first vertex has zero tangent columns, and its grade column is zero as well.
                If k = 4 Then
                    pkini = 0
                    val3 = 0
                    pkfin = 0
                    val4 = 0
                    penal = 0
                End If

                ' The last vertex also gets zero tangent columns but keeps its entry grade.
                If k = numrecor3 Then
                    pkini = 0
                    val3 = 0
                    pkfin = 0
                    val4 = 0

                End If
                px = Format(pkal, "####0.0000")
                rutpunto(px)
                cadena78 = Format(xcot1, "####0.0000")
                rutpunto(cadena78)
                cadena82 = Format(pkini, "####0.0000")
                rutpunto(cadena82)
                cadena80 = Format(val3, "####0.0000")
                rutpunto(cadena80)
                cadena81 = Format(pkfin, "####0.0000")
                rutpunto(cadena81)
                cadena79 = Format(val4, "####0.0000")
                rutpunto(cadena79)
                ' The grade column prints the entry grade with six decimals; the exit grade is
                ' used only for the exit tangent elevation.
                cadena3 = Format(penal, "####0.000000")
                rutpunto(cadena3)
                cadena83 = Format(raval, "####0.0000")
                rutpunto(cadena83)
                ' The PK is padded to 13 characters, the grade to 15 and the other columns to 12,
                ' matching the header's dashes.
                Do Until Len(px) >= 13
                    px = " " & px
                Loop
                Do Until Len(cadena78) >= 12
                    cadena78 = " " & cadena78
                Loop
                Do Until Len(cadena82) >= 12
                    cadena82 = " " & cadena82
                Loop
                Do Until Len(cadena80) >= 12
                    cadena80 = " " & cadena80
                Loop
                Do Until Len(cadena81) >= 12
                    cadena81 = " " & cadena81
                Loop
                Do Until Len(cadena79) >= 12
                    cadena79 = " " & cadena79
                Loop
                Do Until Len(cadena3) >= 15
                    cadena3 = " " & cadena3
                Loop
                Do Until Len(cadena83) >= 12
                    cadena83 = " " & cadena83
                Loop

                ' Column order: vertex PK and elevation, entry tangent PK and elevation, exit
                ' tangent PK and elevation, grade, KV.
                linf0fich = px & " " & cadena78 & " " & cadena82 & " " & cadena80 & " " & cadena81 & " " & cadena79 & " " & cadena3 & " " & cadena83
                PrintLine(numfichasc2, linf0fich)

            Next

            linf0fich = "# fin de fichero ----------------------------------"
            PrintLine(numfichasc2, linf0fich)
            ' Progress is reset to an empty 0 to 100 range once the profile is written.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
        '           *** SECCION *** . 
        If Checkseccion.Checked Or seccioncheck Then

            Dim reg2 As regismediosecc = Nothing

            Dim cadena78(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
            '================
            Dim medida_reg As Integer = Len(reg2)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , medida_reg)
            '================
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)
            '================

            reg2.sepk = 9
            FilePut(numfichmedio, reg2, 1)

            Dim lentotal, numrecor5 As Integer
            ' numrecor5 starts at 3 so that the first section lands in record 4, after the marker
            ' in record 1.
            numrecor5 = 3
            Dim iii As Integer = 0

            ' dp is the number of point lines still expected for the current section; 0 means the
            ' next line is a section line.
            Dim dp As Integer = 0

            Dim linf0fich, carac, cadena As String
            Dim posi1, ppp, k, k8 As Integer
            Dim pknn, cotan, dato, dato2, fff1, fff2, fff3 As Double

            ' No line is skipped here, so the source must start directly with a section line.
            Do
                '+++++++++++++++++++
                linf0fich = LineInput(numfichasc)
                lentotal = Len(linf0fich)
                posi1 = 1
                k8 = 0
                cadena = ""
saltomma:
                carac = Mid(linf0fich, posi1, 1)
                ppp = Asc(carac)
                If carac = " " Or carac = "," Or ppp < 33 Then
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo saltomma
                    Else
                        GoTo salir2
                    End If
                End If
                k8 = k8 + 1
saltommb:
                carac = Mid(linf0fich, posi1, 1)
                ppp = Asc(carac)
                If carac = " " Or carac = "," Or ppp < 33 Then
                    cadena = ""
                    GoTo saltomma
                Else
                    cadena = cadena + carac
                    cadena78(k8) = cadena
                    posi1 = posi1 + 1

                    If posi1 <= lentotal Then
                        GoTo saltommb
                    Else
                        GoTo salir2
                    End If
                End If
salir2:
                '******
                dato = 0
                dato2 = 0
                fff1 = 0
                fff2 = 0
                fff3 = 0
                For k = 1 To 10
                    rutpunto(cadena78(k))
                Next
                ' A section line stores its PK, elevation and point count, with offset 0 and an
                ' empty code. A count of 0 makes the next line a section line again.
                If dp = 0 Then
                    pknn = Val(cadena78(1))
                    cotan = Val(cadena78(2))
                    reg2.sepk = pknn
                    reg2.secota = cotan
                    reg2.senumpun = Val(cadena78(3))
                    reg2.sedista = 0
                    reg2.secodig = ""
                    numrecor5 = numrecor5 + 1
                    FilePut(numfichmedio, reg2, numrecor5)
                    dp = Val(cadena78(3))
                Else
                    ' A point line stores the current section's PK, its own elevation, the offset
                    ' from field 1 and fields 3 and 4 joined by a space as its code. Its count is
                    ' 0, which marks it as a point in the output loop.
                    If dp <> 0 Then
                        reg2.sepk = pknn
                        reg2.secota = Val(cadena78(2))
                        reg2.senumpun = 0
                        reg2.sedista = Val(cadena78(1))
                        reg2.secodig = cadena78(3) + " " + cadena78(4)
                        numrecor5 = numrecor5 + 1
                        FilePut(numfichmedio, reg2, numrecor5)
                        dp -= 1
                    End If
                End If
                ' Clearing fields 1 to 4 after every line, the section line too, keeps a short
                ' point line from inheriting offset, elevation or codes from the line before.
                cadena78(1) = ""
                cadena78(2) = ""
                cadena78(3) = ""
                cadena78(4) = ""
            Loop Until EOF(numfichasc)
            '+++++++++++++++++++
            palabra = nomseccion2.Text
            rutina_solo_nombre()
            solonom = palabra
            Dim fechasal As Date
            Dim txtsal As String
            fechasal = Now
            txtsal = CStr(fechasal)
            txtsal = Mid(txtsal, 1, 6) + Mid(txtsal, 9, 8) + " "
            linf0fich = "#----------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FIchero   : " & solonom & ".RAS"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# FOrmato   : Istram x.xx " & txtsal
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# PRoyecto  : ------------------------------: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# EJe       : ---------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# COmentario: "
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#------------------------------------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "# Perfil por la Subrasante"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#------------------------------------------------------------------------------"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#           | Puntos:  DespHrz->Respecto eje en planta  DespVet->Respecto a Rasante"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#    Pk     | DespHrz  DespVrt  Codigo"
            PrintLine(numfichasc2, linf0fich)
            linf0fich = "#----------- -------------------------"
            PrintLine(numfichasc2, linf0fich)

            Dim vpuntos As Double
            Dim cad99, cad999, ccc1, ccc2 As String
            ' Each section record starts an output line; point records have senumpun 0 and are
            ' passed over by the outer loop once their section has written them.
            For k = 4 To numrecor5
                FileGet(numfichmedio, reg2, k)
                pknn = reg2.sepk
                cotan = reg2.secota
                dista = reg2.sedista
                vpuntos = reg2.senumpun
                cad999 = reg2.secodig
                cad99 = Format(pknn, "0.000")
                rutpunto(cad99)
                If vpuntos <> 0 Then
                    dista0 = cotan
                    linf0fich = cad99
                    ' Points are written in reverse of their stored order, from the last back to
                    ' the first. The loop bounds are fixed when it starts, so vpuntos changing
                    ' inside does not affect it.
                    For numero1 = k + vpuntos To k + 1 Step -1
                        FileGet(numfichmedio, reg2, numero1)
                        pknn = reg2.sepk
                        cotan = reg2.secota
                        dista = reg2.sedista
                        vpuntos = reg2.senumpun
                        cad999 = reg2.secodig
                        ' Elevations are written relative to the section elevation: a point at
                        ' 49.8 in a section at 50 gives -0.200 before rutpunto.
                        cotan = cotan - dista0
                        ccc1 = Format(cotan, "0.000")
                        rutpunto(ccc1)
                        ccc2 = Format(dista, "0.000")
                        rutpunto(ccc2)
                        ' Each point appends two spaces, its offset, its relative elevation and
                        ' its code to the section's line.
                        linf0fich = Trim(linf0fich) & "  " & ccc2 & " " & ccc1 & " " & cad999
                    Next
                    PrintLine(numfichasc2, linf0fich)
                    ' When the inner loop finishes, numero1 is one below k+1, so k keeps its value
                    ' and the outer loop continues with the first point record.
                    k = numero1
                End If
            Next
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If
        '           *** PERALTE  *** .............................................................................. 
        If Checkperalte.Checked Then

            Dim reg3 As regismedioperal = Nothing

            Dim cadena78(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpr", OpenMode.Input)
            '================
            Dim medida_reg As Integer = Len(reg3)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , medida_reg)
            '================
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte2tot, OpenMode.Output)
            '================

            reg3.pepk = 9

            FilePut(numfichmedio, reg3, 1)

            Dim numlinea, numrecor6 As Integer
            numrecor6 = 3
            numlinea = 0

            Dim k As Integer

            Dim pepk, pizq, pder As Double
            '======

            If EOF(numfichasc) Then
                mensaje(frase140, "A", frase0, respuesta)
                FileClose()
                Kill(nomperalte2tot)
                finalizar = True
                Exit Sub
            End If
            Dim lentotal As Integer
            Dim linea3fich, carac, cadena As String
            Dim posi1, ppp, k8 As Integer
            Do
                linea3fich = LineInput(numfichasc)
                numlinea = numlinea + 1
                ' The first line is a header and makes no record.
                If numlinea = 1 Then
                    GoTo salir5
                End If
                lentotal = Len(linea3fich)
                posi1 = 1
                k8 = 0
                cadena = ""
reinicio:
                carac = Mid(linea3fich, posi1, 1)
                ppp = Asc(carac)
                If carac = " " Or carac = "," Or ppp < 33 Then
                    posi1 = posi1 + 1
                    If posi1 <= lentotal Then
                        GoTo reinicio
                    Else
                        GoTo finito
                    End If
                End If
                k8 = k8 + 1
reinicio2:
                carac = Mid(linea3fich, posi1, 1)
                ppp = Asc(carac)
                If carac = " " Or carac = "," Or ppp < 33 Then
                    cadena = ""
                    GoTo reinicio
                Else
                    cadena = cadena + carac
                    cadena78(k8) = cadena
                    posi1 = posi1 + 1

                    If posi1 <= lentotal Then
                        GoTo reinicio2
                    Else
                        GoTo finito
                    End If

                End If

finito:
                pepk = 0
                pizq = 0
                pder = 0

                For k = 1 To 10
                    rutpunto(cadena78(k))
                Next
                ' Field 1 is the PK, field 2 is the value stored as left and field 3 is the value
                ' stored as right.
                pepk = Val(cadena78(1))
                pizq = Val(cadena78(2))
                pder = Val(cadena78(3))
                numrecor6 = numrecor6 + 1
                reg3.pepk = pepk
                reg3.pepeiz = pizq
                reg3.pepede = pder
                FilePut(numfichmedio, reg3, numrecor6)
salir5:
            Loop Until EOF(numfichasc)
            ' The source is closed as soon as it has been read; the random and output files stay
            ' open for writing.
            FileClose(numfichasc)

            linea3fich = "# PERALTES DE LAS CALZADAS PRINCIPALES"
            PrintLine(numfichasc2, linea3fich)
            linea3fich = "# ------------------------------------"
            PrintLine(numfichasc2, linea3fich)
            linea3fich = "# cdg  Pk derecha    P derecha   PK izquierd  P izquierd"
            PrintLine(numfichasc2, linea3fich)

            linea3fich = "# --- ------------  -----------  -----------  -----------"
            PrintLine(numfichasc2, linea3fich)

            Dim cadena1, cadena2, cadena3 As String
            ' One output line is written per stored record, in stored order.
            For k = 4 To numrecor6

                FileGet(numfichmedio, reg3, k)
                pepk = reg3.pepk
                pizq = reg3.pepeiz
                pder = reg3.pepede
                cadena1 = Format(pepk, "####0.000")
                rutpunto(cadena1)
                cadena2 = Format(pizq, "##0.0000")
                rutpunto(cadena2)
                cadena3 = Format(pder, "##0.0000")
                rutpunto(cadena3)
                Do Until Len(cadena1) >= 11
                    cadena1 = " " & cadena1
                Loop
                Do Until Len(cadena2) >= 9
                    cadena2 = " " & cadena2
                Loop
                Do Until Len(cadena3) >= 9
                    cadena3 = " " & cadena3
                Loop

                ' Each line starts with code 1 and repeats the PK for both sides: PK, right value,
                ' PK, left value, in the header's order.
                linea3fich = "    1  " & cadena1 & "    " & cadena3 & "  " & cadena1 & "    " & cadena2
                PrintLine(numfichasc2, linea3fich)

            Next
            ' A closing line of 9 ends the list.
            linea3fich = " 9"
            PrintLine(numfichasc2, linea3fich)

            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
    End Sub
End Class
