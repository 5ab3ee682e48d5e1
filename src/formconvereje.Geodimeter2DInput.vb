' Converts an alignment text file of code=value lines, named by nomplantatot, into a fixed-width
' listing, working through the random-access file intermedio.mpl. entra_geodimeter2D first parses
' codes 80, 37 and 38 into station, Y and X. A following 64 (radius) or 81 (parameter) makes the
' element an arc or clothoid instead of a straight, and each point is written as one record from
' record 4 up, with azimuth 999 marking "not yet known". It then fills each record's length from
' the next station, patches clothoid radii from their neighbours, and derives missing azimuths.
' The azimuths come from analiza_circulo and analiza_clotoide, which receive their inputs through
' shared fields and return the result in azsal. Finally it writes intermedio2.mpl with a header, a
' p.i line and one line per record.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when Checkplanta is ticked and nomplantatot is not blank; otherwise nothing is
    ''' opened or written. numfichmedio, numfichasc2, posicio and the *traz fields are class state
    ''' shared with the rest of the form.
    ''' </summary>
    Private Sub entra_geodimeter2D()
        Dim j As Integer
        Dim ph1, ph2 As Double
        Dim anchocap As Integer
        Dim linea As String
        If Checkplanta.Checked And Trim(nomplantatot) <> "" Then

            'AQUI SE PRODUCE EL PROCESO DE LECTURA DEL GEODIMETER
            Dim infcoord(10) As String
            ' Column 0 holds each parsed line's numeric code and column 1 its value, from index 1
            ' upward; index 0 stays zero, so a scan that starts at 0 never matches code 80.
            Dim coord(2000, 1) As Double
            Dim n As Integer
            Dim i As Integer
            Dim numerocap As Integer
            Dim ppkprox, pxxprox, pyyprox, longiini As Double
            Dim ppklinea, ppklin, pkfinal As Double
            Dim azfinal, radio, radio1, radio2 As Double
            Dim param, parant, paz, azantiguo, longit As Double
            ' One intermediate record: station ppk, coordinates pxx/pyy, azimuth paz, radius
            ' pradio, parameter pparam, length plongi and element type ptipo (1 straight, 2 arc, 3
            ' clothoid).
            Dim regmedio As regismedioplanta
            Dim azimut As Double
            Dim rumbo As String
            Dim codlin, valorlin As String
            Dim pklinea, xxlinea, yylinea, azlinea, radlinea, paramlinea, longlinea As String
            Dim x01, x02, y01, y02 As Double
            Dim tipotraz, tipotrazant, tipotrazpos As Integer
            Dim numpuntos As Integer

            'abrir fichero Geodimeter
            numerocap = FreeFile()
            FileOpen(numerocap, nomplantatot, OpenMode.Input)

            'abrir fichero intermedio
            anchocap = Len(regmedio)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, ,
                     anchocap)
            'abriendo fichero Intermedio2.MPL
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
            proceso.Text = frase8
            proceso.BackColor = colorfase1

            'pasar del geodimeter al fichero intermedio
            i = 0
            Do
                linea = LineInput(numerocap)
                linea = Trim(linea)
                posicio = InStr(1, linea, "=", CompareMethod.Text)
                ' A line without "=" leaves posicio at 0 and is skipped, as Mid would get a
                ' negative length.
                If posicio = 0 Then Continue Do
                codlin = Mid(linea, 1, posicio - 1)
                valorlin = Mid(linea, posicio + 1, Len(linea) - posicio)
                ' Val stops at the first character it cannot read, so a code or value followed by
                ' text keeps only its leading number, and a non-numeric one becomes 0.
                rutpunto(valorlin)
                i = i + 1
                coord(i, 0) = Val(codlin)
                coord(i, 1) = Val(valorlin)
            Loop Until EOF(numerocap)
            FileClose(numerocap)
            ' n is the count of parsed lines; the valid entries are coord(1..n).
            n = i
            ' Record 1 gets ppk 9 and records 2 and 3 are left alone; because numpuntos starts at
            ' 3, the first point lands in record 4, which is why every later loop begins at 4.
            regmedio.ppk = 9
            FilePut(numfichmedio, regmedio, 1)
            numpuntos = 3
            ' With at least six entries, the first 80/37/38 triple is located. If another 80
            ' follows it and both stations agree to the hundredth (Truncate of value*100, e.g.
            ' 1250.004 and 1250.009 both give 125000), the first triple is a repeat and j skips to
            ' the second. If those two triples are all that remain (j+5 = n), no point is written.
            If n >= 6 Then
                j = 1
                ' Slides j one entry at a time until an 80, 37, 38 run starts at j; if too few
                ' entries remain, parsing ends at label 6.
                Do While coord(j, 0) <> 80 Or coord(j + 1, 0) <> 37 Or coord(j + 2, 0) <> 38
                    If (j + 3) <= n Then
                        j = j + 1
                        Continue Do
                    Else
                        GoTo 6
                    End If
                Loop
                If (j + 5) <= n Then
                    If coord(j, 0) = 80 And coord(j + 1, 0) = 37 And coord(j + 2, 0) = 38 And coord(j + 3, 0) = 80 Then
                        If coord(j, 0) = 80 Then
                            ppkprox = coord(j, 1)
                        End If
                        If coord(j + 3, 0) = 80 Then
                            ppklinea = coord(j + 3, 1)
                        End If
                        If (Math.Truncate(ppkprox * 100)) = (Math.Truncate(ppklinea * 100)) Then
                            If (j + 5) = n Then
                                GoTo 6
                            ElseIf (j + 3) < n Then
                                j = j + 3
                            End If
                        End If
                    End If
                End If
            End If

            ' Main parse: each point is an 80 (station), 37 (Y) and 38 (X) triple, and the entry
            ' after it decides the element that starts there. Another 80 means a straight, 64
            ' carries an arc radius and 81 a clothoid parameter; entries that do not match are
            ' skipped one at a time.
            Do While j + 2 <= n
                If coord(j, 0) <> 80 Or coord(j + 1, 0) <> 37 Or coord(j + 2, 0) <> 38 Then
                    If (j + 3) <= n Then
                        j = j + 1
                        Continue Do
                    Else
                        GoTo 6
                    End If
                End If
                If coord(j, 0) = 80 Then
                    ppkprox = coord(j, 1)
                End If
                ' Code 37 fills the Y value (pyy) and code 38 the X value (pxx).
                If coord(j + 1, 0) = 37 Then
                    pyyprox = coord(j + 1, 1)
                End If
                If coord(j + 2, 0) = 38 Then
                    pxxprox = coord(j + 2, 1)
                End If
                ' A triple ending exactly at n is the final point. It is stored with azimuth 0 and
                ' zero radius, parameter and length, and ptipo keeps whatever regmedio last held.
                If j + 2 = n Then
                    numpuntos = numpuntos + 1
                    regmedio.ppk = ppkprox
                    regmedio.pxx = pxxprox
                    regmedio.pyy = pyyprox
                    regmedio.paz = 0
                    regmedio.pradio = 0
                    regmedio.pparam = 0
                    regmedio.plongi = 0
                    FilePut(numfichmedio, regmedio, numpuntos)
                    GoTo 6
                End If
                If (j + 3) <= n Then
                    ' Azimuth 999 marks a start azimuth still to be derived. The 80 that ends a
                    ' straight is not consumed, because it begins the next triple, so j advances
                    ' by 3.
                    If coord(j + 3, 0) = 80 Then
                        numpuntos = numpuntos + 1
                        regmedio.ppk = ppkprox
                        regmedio.pxx = pxxprox
                        regmedio.pyy = pyyprox
                        regmedio.paz = 999
                        regmedio.pradio = 0
                        regmedio.pparam = 0
                        regmedio.plongi = 0
                        regmedio.ptipo = 1
                        FilePut(numfichmedio, regmedio, numpuntos)
                        If (j + 3) <= n Then
                            j = j + 3
                            Continue Do
                        Else
                            GoTo 6
                        End If
                    ElseIf coord(j + 3, 0) = 64 Then
                        radio = coord(j + 3, 1)
                        numpuntos = numpuntos + 1
                        regmedio.ppk = ppkprox
                        regmedio.pxx = pxxprox
                        regmedio.pyy = pyyprox
                        regmedio.paz = 999
                        regmedio.pradio = radio
                        regmedio.pparam = 0
                        regmedio.plongi = 0
                        regmedio.ptipo = 2
                        FilePut(numfichmedio, regmedio, numpuntos)
                        If (j + 4) <= n Then
                            j = j + 4
                            Continue Do
                        Else
                            GoTo 6
                        End If
                    ElseIf coord(j + 3, 0) = 81 Then
                        param = coord(j + 3, 1)

                        numpuntos = numpuntos + 1
                        regmedio.ppk = ppkprox
                        regmedio.pxx = pxxprox
                        regmedio.pyy = pyyprox
                        regmedio.paz = 999
                        regmedio.pradio = 0
                        regmedio.pparam = param
                        regmedio.plongi = 0
                        regmedio.ptipo = 3
                        FilePut(numfichmedio, regmedio, numpuntos)
                        If (j + 4) <= n Then
                            j = j + 4
                            Continue Do
                        Else
                            Exit Do
                        End If
                    Else
                        GoTo 6
                    End If
                Else
                    GoTo 6
                End If
            Loop

6:
            ' Each element's length is the station difference to the next record, e.g. stations
            ' 1200.00 and 1262.50 give 62.50; the last record gets 0.
            For j = 4 To numpuntos
                FileGet(numfichmedio, regmedio, j)
                ppkprox = regmedio.ppk
                If j <> numpuntos Then
                    FileGet(numfichmedio, regmedio, j + 1)
                    ppklin = regmedio.ppk
                    longiini = ppklin - ppkprox
                End If
                If j = numpuntos Then
                    longiini = 0
                End If

                FileGet(numfichmedio, regmedio, j)
                regmedio.plongi = longiini
                FilePut(numfichmedio, regmedio, j)
            Next
            '#####################################################
            'AQUI ELIMINO EL ERROR EN EL CAMPO RADIO
            '######################################################
            For j = 4 To numpuntos - 1
                ' Fills clothoid radii from the neighbouring records j-1 and j+1.
                ' Straight-clothoid-arc takes the following arc's radius, arc-clothoid-straight
                ' the preceding one, arc-clothoid-clothoid the preceding one, and
                ' clothoid-clothoid-arc the following one.
                FileGet(numfichmedio, regmedio, j - 1)
                radio1 = regmedio.pradio
                tipotrazant = regmedio.ptipo
                FileGet(numfichmedio, regmedio, j + 1)
                radio2 = regmedio.pradio
                tipotrazpos = regmedio.ptipo
                FileGet(numfichmedio, regmedio, j)
                longiini = regmedio.plongi
                radio = regmedio.pradio
                param = regmedio.pparam
                tipotraz = regmedio.ptipo
                ' A clothoid that is the last element gets R = A²/L with the sign of A: A = 100
                ' and L = 50 give 200, and A = -100 gives -200.
                If j = numpuntos - 1 And tipotraz = 3 Then
                    radio = param ^ 2 / longiini
                    If param < 0 Then
                        radio = -radio
                    End If
                End If
                If tipotrazant = 1 And tipotraz = 3 And tipotrazpos = 2 Then
                    radio = radio2
                End If
                If tipotrazant = 2 And tipotraz = 3 And tipotrazpos = 1 Then
                    radio = radio1
                End If
                ' Between two arcs, a clothoid without a radius takes the smaller-magnitude radius
                ' when both arcs share a sign, and otherwise r2. With opposite signs, each
                ' candidate is tested by A²/|R| against the clothoid length within 0.01. For
                ' example, A = 100, r1 = 200 and r2 = -400 give 50 and 25, so a length of 50 picks
                ' r1.
                If tipotrazant = 2 And tipotraz = 3 And tipotrazpos = 2 Then
                    If radio = 0 Then
                        If ((radio1 > 0 And radio2 > 0) Or (radio1 < 0 And radio2 < 0)) And (Math.Abs(radio1) < Math.Abs(radio2)) Then
                            radio = radio1
                        Else
                            radio = radio2
                        End If
                        If (radio1 > 0 And radio2 < 0) Or (radio1 < 0 And radio2 > 0) Then
                            ph1 = Math.Abs(param ^ 2 / radio1)
                            ph2 = Math.Abs(param ^ 2 / radio2)
                            If ph1 - 0.01 < longiini And longiini < ph1 + 0.01 Then radio = radio1
                            If ph2 - 0.01 < longiini And longiini < ph2 + 0.01 Then radio = radio2

                        End If
                    End If
                End If
                If tipotrazant = 2 And tipotraz = 3 And tipotrazpos = 3 Then
                    radio = radio1
                End If
                If tipotrazant = 3 And tipotraz = 3 And tipotrazpos = 2 Then
                    radio = radio2
                End If
                ' Every record in the range is rewritten, whether or not its radius changed.
                regmedio.pradio = radio
                FilePut(numfichmedio, regmedio, j)
            Next
            '##########################################################
            'acaba aqui los arreglos del campo radio
            '##########################################################

            '#####################################################
            'aqui empiezan los arreglos del campo acimut
            '#####################################################
            For j = 4 To numpuntos - 1
                ' Reads the previous, next and current records, then sets the start azimuth of j
                ' and, where possible, of j+1. Records go in order, so an azimuth written into j+1
                ' here is what that record reads as its own start on the next step.
                FileGet(numfichmedio, regmedio, j - 1)
                x01 = regmedio.pxx
                y01 = regmedio.pyy
                longit = regmedio.plongi
                azantiguo = regmedio.paz
                radio1 = regmedio.pradio
                parant = regmedio.pparam
                tipotrazant = regmedio.ptipo
                FileGet(numfichmedio, regmedio, j + 1)
                x02 = regmedio.pxx
                y02 = regmedio.pyy
                radio2 = regmedio.pradio
                tipotrazpos = regmedio.ptipo
                FileGet(numfichmedio, regmedio, j)

                pxxprox = regmedio.pxx
                pyyprox = regmedio.pyy
                longiini = regmedio.plongi
                paz = regmedio.paz
                radio = regmedio.pradio
                param = regmedio.pparam
                tipotraz = regmedio.ptipo
                If tipotraz = 1 Then
                    ' A straight's azimuth comes from its two end points through
                    ' halla_angulo_centesimal, but only when both X and Y differ. When either
                    ' coordinate is shared, the azimuth is carried from the end of the preceding
                    ' arc or clothoid.
                    If pxxprox <> x02 And pyyprox <> y02 Then
                        halla_angulo_centesimal(pxxprox, pyyprox, x02, y02, azimut)
                    Else
                        If tipotrazant = 2 Then
                            ' The shared fields describe the previous arc; analiza_circulo reads
                            ' them and leaves in azsal the azimuth where that arc meets this
                            ' straight.
                            pktraz = 0
                            xtraz = x01
                            ytraz = y01
                            aztraz = azantiguo
                            longitraz = longit
                            radiotraz = radio1
                            analiza_circulo()
                            azimut = azsal
                        End If
                        If tipotrazant = 3 Then
                            pktraz = 0
                            xtraz = x01
                            ytraz = y01
                            aztraz = azantiguo
                            longitraz = longit
                            radiotraz = radio1
                            paramtraz = parant
                            ' The element before the previous clothoid (record j-2) is classified
                            ' only for j > 5; otherwise trazoant keeps whatever it held from
                            ' earlier use.
                            If j > 5 Then
                                FileGet(numfichmedio, regmedio, j - 2)
                                radioanttraz = regmedio.pradio
                                paramanttraz = regmedio.pparam
                                If regmedio.ptipo = 1 Then

                                    trazoant = "recta"
                                End If
                                If regmedio.ptipo = 2 Then

                                    trazoant = "arco"
                                End If
                                If regmedio.ptipo = 3 Then

                                    trazoant = "clotoide"
                                End If
                            End If
                            ' Record j is a straight here, so trazopos becomes recta. A clothoid
                            ' two records back is then treated as an arc of the previous
                            ' clothoid's radius before analiza_clotoide computes the end azimuth.
                            FileGet(numfichmedio, regmedio, j)
                            radiopostraz = regmedio.pradio
                            parampostraz = regmedio.pparam
                            If regmedio.ptipo = 1 Then

                                trazopos = "recta"
                            End If
                            If regmedio.ptipo = 2 Then

                                trazopos = "arco"
                            End If
                            If regmedio.ptipo = 3 Then

                                trazopos = "clotoide"
                            End If

                            If trazoant = "recta" And trazopos = "clotoide" Then
                                trazopos = "arco"
                                radiopostraz = radiotraz
                                parampostraz = 0
                            End If
                            If trazoant = "clotoide" And trazopos = "recta" Then
                                trazoant = "arco"
                                radioanttraz = radiotraz
                                paramanttraz = 0
                            End If
                            analiza_clotoide()
                            azimut = azsal
                        End If
                    End If
                    ' The straight's azimuth is stored both as its own and as the next element's
                    ' start, since a straight keeps one direction throughout.
                    FileGet(numfichmedio, regmedio, j)
                    regmedio.paz = azimut
                    FilePut(numfichmedio, regmedio, j)
                    FileGet(numfichmedio, regmedio, j + 1)
                    regmedio.paz = azimut
                    FilePut(numfichmedio, regmedio, j + 1)
                End If
                If tipotraz = 2 Then
                    ' An arc still holding the 999 marker gets its start azimuth from its chord
                    ' end points, length and radius through halla_acimut_arco; an azimuth already
                    ' set by the previous element is kept.
                    If paz = 999 Then
                        halla_acimut_arco(pxxprox, pyyprox, x02, y02, longiini, radio, paz)
                        FileGet(numfichmedio, regmedio, j)
                        regmedio.paz = paz
                        FilePut(numfichmedio, regmedio, j)
                    End If

                    pktraz = 0
                    xtraz = pxxprox
                    ytraz = pyyprox
                    aztraz = paz
                    longitraz = longiini
                    radiotraz = radio
                    analiza_circulo()
                    azfinal = azsal
                    ' The arc's end azimuth is passed on only to a following clothoid; a following
                    ' straight works out its own from coordinates, and a following arc from its
                    ' own chord.
                    If tipotrazpos = 3 Then
                        FileGet(numfichmedio, regmedio, j + 1)
                        regmedio.paz = azfinal
                        FilePut(numfichmedio, regmedio, j + 1)
                    End If

                End If
                If tipotraz = 3 Then
                    ' Only the clothoid that is the last element has its end azimuth computed, for
                    ' the final point; earlier clothoids take their start from the element before
                    ' and hand nothing on. paramtraz is made positive before the call.
                    If j = numpuntos - 1 Then
                        pktraz = 0
                        xtraz = pxxprox
                        ytraz = pyyprox
                        aztraz = paz
                        longitraz = longiini
                        radiotraz = radio
                        paramtraz = param
                        If paramtraz < 0 Then
                            paramtraz = -paramtraz
                        End If
                        If j > 4 Then
                            FileGet(numfichmedio, regmedio, j - 1)
                            radioanttraz = regmedio.pradio
                            paramanttraz = regmedio.pparam
                            If regmedio.ptipo = 1 Then

                                trazoant = "recta"
                            End If
                            If regmedio.ptipo = 2 Then

                                trazoant = "arco"
                            End If
                            If regmedio.ptipo = 3 Then

                                trazoant = "clotoide"
                            End If
                        End If
                        FileGet(numfichmedio, regmedio, j + 1)
                        radiopostraz = regmedio.pradio
                        parampostraz = regmedio.pparam
                        ' The radius is recomputed as signed A²/L. After a straight, the clothoid
                        ' is taken as ending on an arc of that radius; after an arc, it is taken
                        ' as ending on a straight.
                        radio = param ^ 2 / longiini
                        If param < 0 Then
                            radio = -radio
                        End If
                        If trazoant = "recta" Then
                            trazopos = "arco"
                            radiopostraz = radio
                            parampostraz = 0
                        End If
                        If trazoant = "arco" Then
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                        If trazoant = "recta" And trazopos = "clotoide" Then
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If trazoant = "clotoide" And trazopos = "recta" Then
                            trazoant = "arco"
                            radioanttraz = radiotraz
                            paramanttraz = 0
                        End If
                        analiza_clotoide()
                        azfinal = azsal
                        ' The end azimuth goes into the final point's record.
                        FileGet(numfichmedio, regmedio, j + 1)
                        regmedio.paz = azfinal
                        FilePut(numfichmedio, regmedio, j + 1)
                    End If
                End If
            Next


            '#########################################################
            'acaba aquí el proceso de eliminación de error en el acimut
            '##########################################################

            If numpuntos <= 4 Then
                ' Four or fewer means at most one point was stored, so there is no element to
                ' list: the user is told through mensaje, finalizar is set and both intermediate
                ' files are closed before returning.
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichmedio)
                FileClose(numfichasc2)
                Exit Sub
            End If

            If numpuntos > 4 Then

                verplanta2.Enabled = True
                graficplan2.Enabled = True

                If numpuntos > 3 Then
                    ' The progress bar counts the record numbers themselves, from 4 to numpuntos.
                    progreso1.Minimum = 4
                    progreso1.Maximum = numpuntos
                    progreso1.Value = 4
                End If

                ' frase11 becomes the first line of intermedio2.mpl.
                linea = frase11
                PrintLine(numfichasc2, linea)
                proceso.Text = frase12
                proceso.BackColor = colorfase1

                For j = 4 To numpuntos
                    progreso1.Value = j
                    FileGet(numfichmedio, regmedio, j)
                    ppkprox = regmedio.ppk
                    pxxprox = regmedio.pxx
                    pyyprox = regmedio.pyy
                    paz = regmedio.paz
                    radio = regmedio.pradio
                    param = regmedio.pparam
                    longiini = regmedio.plongi
                    tipotraz = regmedio.ptipo
                    ' A zero length on any record but the last is recomputed from the next
                    ' station, in the same way as the first pass.
                    If j <> numpuntos And longiini = 0 Then
                        FileGet(numfichmedio, regmedio, j + 1)
                        pkfinal = regmedio.ppk
                        longiini = pkfinal - ppkprox
                    End If
                    ' The parameter is written unsigned, so any sign survives only in the radius
                    ' column.
                    If param < 0 Then
                        param = -param
                    End If
                    If j = numpuntos Then
                        longiini = 0
                    End If
                    ' Each value is formatted with fixed decimals and then passed through
                    ' rutpunto, as the input values were.
                    pklinea = Format(ppkprox, "0.000000")
                    rutpunto(pklinea)
                    xxlinea = Format(pxxprox, "0.000000")
                    rutpunto(xxlinea)
                    yylinea = Format(pyyprox, ".000000")
                    rutpunto(yylinea)
                    azlinea = Format(paz, "0.0000000000")
                    rutpunto(azlinea)
                    radlinea = Format(radio, "0.00000")
                    rutpunto(radlinea)
                    paramlinea = Format(param, "0.000000")
                    rutpunto(paramlinea)

                    longlinea = Format(longiini, "0.000000")
                    rutpunto(longlinea)
                    rumbo = ""
                    If tipotraz = 0 Then
                        rumbo = "   "
                    End If
                    If tipotraz = 1 Then
                        rumbo = "rec"
                    End If
                    If tipotraz = 2 Then
                        rumbo = "cir"
                    End If
                    If tipotraz = 3 Then
                        rumbo = "clo"
                    End If
                    ' The last record is tagged p.f whatever its type.
                    If j = numpuntos Then
                        rumbo = "p.f"
                    End If
                    ' Left-padding with spaces right-aligns each field to a fixed width (12, 14,
                    ' 14, 14, 11, 12, 12); a longer value is not cut, so it shifts every later
                    ' column.
                    Do While Len(pklinea) < 12
                        pklinea = " " + pklinea
                    Loop
                    Do While Len(xxlinea) < 14
                        xxlinea = " " + xxlinea
                    Loop
                    Do While Len(yylinea) < 14
                        yylinea = " " + yylinea
                    Loop
                    Do While Len(azlinea) < 14
                        azlinea = " " + azlinea
                    Loop
                    Do While Len(radlinea) < 11
                        radlinea = " " + radlinea
                    Loop
                    Do While Len(paramlinea) < 12
                        paramlinea = " " + paramlinea
                    Loop
                    Do While Len(longlinea) < 12
                        longlinea = " " + longlinea
                    Loop
                    ' Before the first element, an extra p.i line gives the start point with zero
                    ' length, radius and parameter.
                    If j = 4 Then
                        linea = "p.i " + pklinea + " " + xxlinea + " " + yylinea + " " + azlinea + "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, linea)
                    End If
                    ' After the type tag, the columns are station, X, Y, azimuth, length, radius
                    ' and parameter.
                    linea = rumbo + " " + pklinea + " " + xxlinea + " " + yylinea + " " + azlinea + " " + longlinea +
                            " " + radlinea + " " + paramlinea
                    PrintLine(numfichasc2, linea)
                Next
            End If

            ' Both intermediate files are closed here on the normal path; the input file was
            ' already closed right after parsing.
            FileClose(numfichmedio)

            FileClose(numfichasc2)
        End If

    End Sub
End Class
