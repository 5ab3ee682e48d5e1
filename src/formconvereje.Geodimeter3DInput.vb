' Turns up to four checked inputs of "code=value" text lines, named planta, alzado, seccion and
' peralte after their checkboxes, into intermediate files under direccionbase and a fixed-width
' listing for each. Each section first copies its lines into a two-column array of code and value,
' then walks that array by fixed code sequences. Planta, alzado and seccion write numbered records
' to a random-access file whose data starts at record 4, and later passes in ascending record
' order fill in values that depend on neighbouring records. Form-level fields carry inputs to and
' results from helper routines, such as xtraz, aztraz and radiotraz in and azsal out, or pkbus in
' and cotaseccion out. File numbers such as numfichmedio and numfichasc2 are form-level and
' reused, so each section closes its files before the next opens its own. Every early exit sets
' finalizar and skips all sections after it.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the sections in the fixed order planta, alzado, seccion, peralte, each only when its
    ''' checkbox is ticked and its file name is not blank. The seccion part does not reuse the
    ''' alzado section's file; when a profile is present it rebuilds intermedio.maz itself with the
    ''' same parsing and slope pass.
    ''' </summary>
    Private Sub entra_geodimeter3D()

        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then

            Dim variable(10) As String

            Dim regismedioplanta As regismedioplanta

            Dim ne As Double, ea As Double
            Dim cotainicio As Double, agradim As Double
            Dim radio As Double, param As Double, longitud As Double

            Dim kp As Double, rad1 As Double, tan1 As Double, tan2 As Double

            Dim favo0 As Double, azap As Double

            ' One row per parsed line from row 1, with room for 2000 lines: column 0 is the number
            ' left of "=", column 1 the number right of it. Row 0 is never written and stays 0.
            Dim asc(2000, 1) As Double
            Dim inst As String

            Dim numfich As Integer

            Dim i As Integer

            numfich = FreeFile()
            FileOpen(numfich, nomplantatot, OpenMode.Input)

            Dim tamreg As Integer
            ' Len of the record variable is the record length of the random file, so FilePut and
            ' FileGet below address whole regismedioplanta records by number.
            tamreg = Len(regismedioplanta)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)

            numfichasc2 = FreeFile()
            ' intermedio2.mpl receives the printable listing; Output mode starts it empty.
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)

            ' proceso shows each phase's text in colorfase1; it is cleared and reset to colorfase0
            ' between the alzado and seccion parts.
            proceso.Text = frase8

            proceso.BackColor = colorfase1


            Dim paso As String

            i = 0
            Do

                paso = LineInput(numfich)

                paso = Trim(paso)
                ' A line without "=", such as a blank one, gives posicio 0 and is skipped, as Mid
                ' would get a negative length.
                posicio = InStr(1, paso, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do
                ' The text before the first "=" is the code and everything after it is the value;
                ' rutpunto is applied to the value text before Val reads it.
                inst = Mid(paso, 1, posicio - 1)
                paso = Mid(paso, posicio + 1, Len(paso) - posicio)
                rutpunto(paso)

                i = i + 1
                ' Val reads as far as it can and yields 0 for text it cannot read, so a code such
                ' as "80" becomes 80 and an unreadable value becomes 0.
                asc(i, 0) = Val(inst)
                asc(i, 1) = Val(paso)

            Loop Until EOF(numfich)

            FileClose(numfich)


            'analisis planta
            'leer planta hasta encontrar un cambio de directriz
            Dim contador As Integer
            Dim ipicota As Integer, v1x As Double

            ' contador is the number of parsed lines; the walks below check j + n against it
            ' before looking further ahead.
            contador = i
            regismedioplanta.ppk = 9
            ' Record 1 carries ppk 9, and records 2 and 3 are not written here. contareg starts at
            ' 3 and is incremented before each FilePut, so the first data record is 4.
            FilePut(numfichmedio, regismedioplanta, 1)

            Dim contareg As Integer

            contareg = 3
            Dim j As Integer, contapicota As Integer

            j = 0
            ipicota = 0
            contapicota = 0

            Dim k As Integer

            k = 0

            ' j moves forward until positions j, j + 1 and j + 2 carry their codes (80, 37, 38).
            ' With fewer than six lines this step is skipped and parsing starts at j = 0.
            If contador >= 6 Then
                j = 1
                Do
                    If asc(j, 0) <> 80 Or asc(j + 1, 0) <> 37 Or asc(j + 2, 0) <> 38 Then
                        If j + 3 <= contador Then
                            j = j + 1
                        Else
                            ' With no code-80, 37, 38 triplet anywhere, control jumps past the
                            ' parser, contareg stays 3 and no data record is written.
                            GoTo 300
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                If j + 5 <= contador Then
                    ' If the first triplet is followed by another code-80 line whose value agrees
                    ' to two decimals, as Fix(value * 100), the first triplet is dropped by moving
                    ' j to that line. For example 1000.004 and 1000.009 both give 100000.
                    If asc(j, 0) = 80 And asc(j + 1, 0) = 37 And asc(j + 2, 0) = 38 And asc(j + 3, 0) = 80 Then
                        If asc(j, 0) = 80 Then ne = asc(j, 1)
                        If asc(j + 3, 0) = 80 Then v1x = asc(j + 3, 1)
                        If Fix(ne * 100) = Fix(v1x * 100) Then
                            ' When that repeated triplet is exactly the last one (j + 5 =
                            ' contador), parsing is skipped entirely and no data record is
                            ' written.
                            If j + 5 = contador Then GoTo 300
                            If j + 3 < contador Then j = j + 3
                        End If
                    End If
                End If
            End If

            ' Each pass reads one triplet at j: the code-80 value into ne, the code-37 value into
            ' tan1 and the code-38 value into tan2. The line after the triplet decides what kind
            ' of record is written and how far j moves.
            Do While j + 2 <= contador
                If asc(j, 0) <> 80 Or asc(j + 1, 0) <> 37 Or asc(j + 2, 0) <> 38 Then
                    ' Lines that do not open a triplet are stepped over one at a time while at
                    ' least three lines remain from j.
                    If j + 3 <= contador Then
                        j = j + 1
                    Else
                        Exit Do
                    End If
                Else
                    If asc(j, 0) = 80 Then ne = asc(j, 1)
                    If asc(j + 1, 0) = 37 Then tan1 = asc(j + 1, 1)
                    If asc(j + 2, 0) = 38 Then tan2 = asc(j + 2, 1)
                    ' A triplet that ends the input becomes the closing record with paz 0. ptipo
                    ' is not assigned here, so it keeps the previous record's value, and the
                    ' listing labels the last record "p.f" regardless.
                    If j + 2 = contador Then
                        contareg = contareg + 1
                        regismedioplanta.ppk = ne
                        regismedioplanta.pxx = tan2
                        regismedioplanta.pyy = tan1
                        regismedioplanta.paz = 0
                        regismedioplanta.pradio = 0
                        regismedioplanta.pparam = 0
                        regismedioplanta.plongi = 0
                        FilePut(numfichmedio, regismedioplanta, contareg)
                        Exit Do
                    End If
                    If j + 3 <= contador Then
                        ' Code 80 next gives ptipo 1, and j moves 3 to that code-80 line, which
                        ' opens the next triplet. paz 999 is a placeholder: the azimuth pass
                        ' overwrites it for ptipo 1 and replaces it for ptipo 2 only while it is
                        ' still 999.
                        If asc(j + 3, 0) = 80 Then
                            contareg = contareg + 1
                            regismedioplanta.ppk = ne
                            regismedioplanta.pxx = tan2
                            regismedioplanta.pyy = tan1
                            regismedioplanta.paz = 999
                            regismedioplanta.pradio = 0
                            regismedioplanta.pparam = 0
                            regismedioplanta.plongi = 0
                            regismedioplanta.ptipo = 1
                            FilePut(numfichmedio, regismedioplanta, contareg)
                            If j + 3 <= contador Then
                                j = j + 3
                            Else
                                Exit Do
                            End If
                        ElseIf asc(j + 3, 0) = 64 Then
                            radio = asc(j + 3, 1)
                            contareg = contareg + 1
                            regismedioplanta.ppk = ne
                            regismedioplanta.pxx = tan2
                            regismedioplanta.pyy = tan1
                            regismedioplanta.paz = 999
                            regismedioplanta.pradio = radio
                            regismedioplanta.pparam = 0
                            regismedioplanta.plongi = 0
                            regismedioplanta.ptipo = 2
                            FilePut(numfichmedio, regismedioplanta, contareg)
                            If j + 4 <= contador Then
                                j = j + 4
                            Else
                                Exit Do
                            End If
                        ElseIf asc(j + 3, 0) = 81 Then
                            param = asc(j + 3, 1)
                            contareg = contareg + 1
                            regismedioplanta.ppk = ne
                            regismedioplanta.pxx = tan2
                            regismedioplanta.pyy = tan1
                            regismedioplanta.paz = 999
                            regismedioplanta.pradio = 0
                            regismedioplanta.pparam = param
                            regismedioplanta.plongi = 0
                            regismedioplanta.ptipo = 3
                            FilePut(numfichmedio, regismedioplanta, contareg)
                            If j + 4 <= contador Then
                                j = j + 4
                            Else
                                Exit Do
                            End If
                        Else
                            ' Any other code after a triplet stops parsing, and lines after it are
                            ' not read.
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                End If
            Loop
300:
            Dim radioprovis As Double
            Dim nex As Double, ney As Double, longip As Double
            Dim nexpost As Double, neypost As Double, azant As Double, paramant As Double
            Dim tipotraz As Integer

            'calcular la longitud de cada tramo
            For j = 4 To contareg
                FileGet(numfichmedio, regismedioplanta, j)
                ne = regismedioplanta.ppk
                If j <> contareg Then
                    FileGet(numfichmedio, regismedioplanta, j + 1)
                    cotainicio = regismedioplanta.ppk
                    longitud = cotainicio - ne

                End If
                If j = contareg Then longitud = 0
                FileGet(numfichmedio, regismedioplanta, j)
                regismedioplanta.plongi = longitud
                FilePut(numfichmedio, regismedioplanta, j)


            Next j

            'calcular el radio de circulares
            Dim rad2 As Double, radiopre As Integer, radiopost As Integer

            ' Only ptipo 3 records change here; their radius is chosen from the neighbours' pradio
            ' (kp before, rad1 after) and ptipo (radiopre, radiopost). Records of other types are
            ' written back with the radius they already had.
            For j = 4 To contareg - 1
                FileGet(numfichmedio, regismedioplanta, j - 1)
                kp = regismedioplanta.pradio
                radiopre = regismedioplanta.ptipo
                FileGet(numfichmedio, regismedioplanta, j + 1)
                rad1 = regismedioplanta.pradio
                radiopost = regismedioplanta.ptipo
                FileGet(numfichmedio, regismedioplanta, j)
                longitud = regismedioplanta.plongi
                radio = regismedioplanta.pradio
                param = regismedioplanta.pparam
                tipotraz = regismedioplanta.ptipo
                ' A ptipo 3 record just before the closing record gets param squared over its
                ' length, signed like param: param -60 and length 40 give 3600 / 40 = 90, stored
                ' as -90.
                If j = contareg - 1 And tipotraz = 3 Then
                    radio = param ^ 2 / longitud
                    If param < 0 Then radio = -radio
                End If
                ' Between a ptipo 1 and a ptipo 2 record, in either order, the ptipo 2 neighbour's
                ' radius is taken.
                If radiopre = 1 And tipotraz = 3 And radiopost = 2 Then radio = rad1
                If radiopre = 2 And tipotraz = 3 And radiopost = 1 Then radio = kp
                ' Between two ptipo 2 records, and only while no radius is set yet: when both
                ' neighbour radii have the same sign the smaller magnitude wins, otherwise rad1 is
                ' the default.
                If radiopre = 2 And tipotraz = 3 And radiopost = 2 Then
                    If radio = 0 Then
                        If (kp > 0 And rad1 > 0 Or kp < 0 And rad1 < 0) And Math.Abs(kp) < Math.Abs(rad1) Then
                            radio = kp
                        Else
                            radio = rad1
                        End If
                        ' With opposite signs, each neighbour is tested by whether param squared
                        ' over its radius magnitude is within 0.01 of the length, and rad1 is
                        ' tested last so it wins when both match. For example param 100, kp 500,
                        ' rad1 -250 and length 40 give 20 (no match) and 40 (match), so radio =
                        ' -250.
                        If kp > 0 And rad1 < 0 Or kp < 0 And rad1 > 0 Then
                            rad2 = Math.Abs(param ^ 2 / kp)
                            radioprovis = Math.Abs(param ^ 2 / rad1)
                            If rad2 - 0.01 < longitud And longitud < rad2 + 0.01 Then radio = kp
                            If radioprovis - 0.01 < longitud And longitud < radioprovis + 0.01 Then radio = rad1
                        End If
                    End If
                End If
                ' A ptipo 3 record next to another ptipo 3 record takes the radius of its ptipo 2
                ' neighbour, on whichever side that neighbour is.
                If radiopre = 2 And tipotraz = 3 And radiopost = 3 Then
                    radio = kp
                End If
                If radiopre = 3 And tipotraz = 3 And radiopost = 2 Then
                    radio = rad1
                End If
                regismedioplanta.pradio = radio
                FilePut(numfichmedio, regismedioplanta, j)

            Next j

            'calcular el acimut de tramosrectos
            For j = 4 To contareg - 1
                FileGet(numfichmedio, regismedioplanta, j - 1)
                nex = regismedioplanta.pxx
                ney = regismedioplanta.pyy
                longip = regismedioplanta.plongi
                azant = regismedioplanta.paz
                kp = regismedioplanta.pradio
                paramant = regismedioplanta.pparam
                radiopre = regismedioplanta.ptipo
                FileGet(numfichmedio, regismedioplanta, j + 1)
                nexpost = regismedioplanta.pxx
                neypost = regismedioplanta.pyy
                rad1 = regismedioplanta.pradio
                radiopost = regismedioplanta.ptipo
                FileGet(numfichmedio, regismedioplanta, j)
                ' pxx and pyy of record j form the start point handed to the helpers, and the next
                ' record's pxx and pyy form the end point.
                tan2 = regismedioplanta.pxx
                tan1 = regismedioplanta.pyy
                longitud = regismedioplanta.plongi
                agradim = regismedioplanta.paz
                radio = regismedioplanta.pradio
                param = regismedioplanta.pparam
                tipotraz = regismedioplanta.ptipo
                If tipotraz = 1 Then
                    ' When both coordinates differ from the next record's, halla_angulo_centesimal
                    ' computes favo0 from this point and the next. When x or y is shared, favo0 is
                    ' taken from the end of the previous element instead.
                    If tan2 <> nexpost And tan1 <> neypost Then
                        halla_angulo_centesimal(tan2, tan1, nexpost, neypost, favo0)
                    Else
                        ' Previous element ptipo 2: analiza_circulo runs over the whole previous
                        ' element (pktraz 0, its start point, paz, length and radius), and the
                        ' value it leaves in azsal becomes favo0.
                        If radiopre = 2 Then
                            pktraz = 0
                            xtraz = nex
                            ytraz = ney
                            aztraz = azant
                            longitraz = longip
                            radiotraz = kp
                            analiza_circulo()
                            favo0 = azsal

                        End If
                        ' Previous element ptipo 3 also needs the element before it. For j > 5
                        ' record j - 2 supplies radioanttraz, paramanttraz and trazoant; for
                        ' smaller j those form-level fields keep whatever they last held.
                        If radiopre = 3 Then
                            pktraz = 0
                            xtraz = nex
                            ytraz = ney
                            aztraz = azant
                            longitraz = longip
                            radiotraz = kp
                            paramtraz = paramant
                            If j > 5 Then
                                FileGet(numfichmedio, regismedioplanta, j - 2)
                                radioanttraz = regismedioplanta.pradio
                                paramanttraz = regismedioplanta.pparam
                                If regismedioplanta.ptipo = 1 Then trazoant = "recta"
                                If regismedioplanta.ptipo = 2 Then trazoant = "arco"
                                If regismedioplanta.ptipo = 3 Then trazoant = "clotoide"
                            End If
                            ' Record j is this ptipo 1 record, so trazopos is set to "recta" here.
                            FileGet(numfichmedio, regismedioplanta, j)
                            radiopostraz = regismedioplanta.pradio
                            parampostraz = regismedioplanta.pparam
                            If regismedioplanta.ptipo = 1 Then trazopos = "recta"
                            If regismedioplanta.ptipo = 2 Then trazopos = "arco"
                            If regismedioplanta.ptipo = 3 Then trazopos = "clotoide"
                            If trazoant = "recta" And trazopos = "clotoide" Then
                                trazopos = "arco"
                                radiopostraz = radiotraz
                                parampostraz = 0
                            End If

                            ' When record j - 2 is "clotoide", analiza_clotoide is told "arco"
                            ' instead, with record j - 1's radius and zero param.
                            If trazoant = "clotoide" And trazopos = "recta" Then
                                trazoant = "arco"
                                radioanttraz = radiotraz
                                paramanttraz = 0
                            End If
                            analiza_clotoide()
                            favo0 = azsal
                        End If
                    End If

                    FileGet(numfichmedio, regismedioplanta, j)
                    ' The same favo0 is stored as paz of this record and of the next, so the
                    ' element after this one starts with it.
                    regismedioplanta.paz = favo0

                    FilePut(numfichmedio, regismedioplanta, j)
                    FileGet(numfichmedio, regismedioplanta, j + 1)
                    regismedioplanta.paz = favo0
                    FilePut(numfichmedio, regismedioplanta, j + 1)


                End If

                'calcular el acimut de tramos circulares
                If tipotraz = 2 Then
                    ' A ptipo 2 record whose paz is still the 999 placeholder gets one from
                    ' halla_acimut_arco, using its start point, the next record's point, its
                    ' length and its radius. A paz already written while record j - 1 was handled
                    ' is kept.
                    If agradim = 999 Then
                        halla_acimut_arco(tan2, tan1, nexpost, neypost, longitud, radio, agradim)
                        FileGet(numfichmedio, regismedioplanta, j)
                        regismedioplanta.paz = agradim
                        FilePut(numfichmedio, regismedioplanta, j)
                    End If

                    ' analiza_circulo then runs from this record's start over its full length. Its
                    ' azsal is handed to the next record only when that record is ptipo 3, because
                    ' a following ptipo 1 record computes its own paz.
                    pktraz = 0
                    xtraz = tan2
                    ytraz = tan1

                    aztraz = agradim
                    longitraz = longitud
                    radiotraz = radio
                    analiza_circulo()

                    azap = azsal

                    If radiopost = 3 Then
                        FileGet(numfichmedio, regismedioplanta, j + 1)
                        regismedioplanta.paz = azap
                        FilePut(numfichmedio, regismedioplanta, j + 1)
                    End If


                End If

                'Calcular acimut clotoide
                If tipotraz = 3 Then
                    ' Only the ptipo 3 record just before the closing record is handled here, and
                    ' its result goes into the closing record's paz. Earlier ptipo 3 records keep
                    ' the paz their predecessor wrote.
                    If j = contareg - 1 Then

                        pktraz = 0
                        xtraz = tan2
                        ytraz = tan1

                        aztraz = agradim
                        longitraz = longitud
                        radiotraz = radio
                        paramtraz = param
                        ' paramtraz is passed as a magnitude, while radio below keeps param's
                        ' sign.
                        If paramtraz < 0 Then paramtraz = -paramtraz
                        If j > 5 Then
                            FileGet(numfichmedio, regismedioplanta, j - 1)
                            radioanttraz = regismedioplanta.pradio
                            paramanttraz = regismedioplanta.pparam
                            If regismedioplanta.ptipo = 1 Then trazoant = "recta"
                            If regismedioplanta.ptipo = 2 Then trazoant = "arco"
                            If regismedioplanta.ptipo = 3 Then trazoant = "clotoide"
                        End If
                        FileGet(numfichmedio, regismedioplanta, j + 1)
                        radiopostraz = regismedioplanta.pradio
                        parampostraz = regismedioplanta.pparam
                        ' The radius is recomputed as param squared over the length with param's
                        ' sign, overriding the radius pass: param 80 and length 64 give 6400 / 64
                        ' = 100.
                        radio = param ^ 2 / longitud
                        If param < 0 Then radio = -radio
                        ' trazopos follows trazoant. After "recta" the next element is given as
                        ' "arco" with this radius; after "arco" it is given as "recta" with zero
                        ' radius and param.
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
                        azap = azsal

                        FileGet(numfichmedio, regismedioplanta, j + 1)
                        regismedioplanta.paz = azap
                        FilePut(numfichmedio, regismedioplanta, j + 1)


                    End If

                End If

            Next j



            Dim frase151 As String

            ' Fewer than two data records (contareg 4 or less) is reported with frase29 and ends
            ' the whole method here with finalizar set. Alzado, seccion and peralte are then not
            ' run even when checked.
            If contareg <= 4 Then

                frase151 = frase29 & nomplanta.Text
                mensaje(frase151, "A", frase0, respuesta)
                FileClose(numfichmedio)
                FileClose(numfichasc2)
                finalizar = True
                Exit Sub
            End If


            If contareg > 4 Then
                ' The planta viewing controls are enabled only when a listing is produced.
                verplanta2.Enabled = True
                graficplan2.Enabled = True

                If contareg > 3 Then
                    ' progreso1 runs over record numbers 4 to contareg, matching the listing loop
                    ' below.
                    progreso1.Minimum = 4
                    progreso1.Maximum = contareg
                    progreso1.Value = 4
                End If


                Dim frase152 As String

                frase152 = frase11

                PrintLine(numfichasc2, frase152)

                proceso.Text = frase12
                proceso.BackColor = colorfase1


                ' Each record becomes one fixed-width line. Every number is formatted, passed
                ' through rutpunto and left-padded with spaces to its column width; a value wider
                ' than its column is printed in full and shifts the columns after it.
                For j = 4 To contareg
                    progreso1.Value = j
                    FileGet(numfichmedio, regismedioplanta, j)
                    ne = regismedioplanta.ppk
                    tan2 = regismedioplanta.pxx
                    tan1 = regismedioplanta.pyy
                    agradim = regismedioplanta.paz
                    radio = regismedioplanta.pradio
                    param = regismedioplanta.pparam
                    longitud = regismedioplanta.plongi
                    ipicota = regismedioplanta.ptipo

                    ' A record whose plongi is still 0 before the end gets its length from the
                    ' next record's ppk, as in the length pass.
                    If j <> contareg And longitud = 0 Then
                        FileGet(numfichmedio, regismedioplanta, j + 1)
                        ea = regismedioplanta.ppk
                        longitud = ea - ne
                    End If
                    ' pparam is printed without its sign.
                    If param < 0 Then param = -param
                    If j = contareg Then longitud = 0

                    Dim cota1 As String

                    cota1 = Format(ne, "0.000000")
                    rutpunto(cota1)
                    Dim nex2 As String
                    nex2 = Format(tan2, "0.000000")
                    rutpunto(nex2)
                    Dim ney2 As String
                    ney2 = Format(tan1, ".000000")
                    rutpunto(ney2)

                    Dim azimut2 As String

                    azimut2 = Format(agradim, "0.0000000000")
                    rutpunto(azimut2)

                    Dim radio2 As String

                    radio2 = Format(radio, "0.00000")
                    rutpunto(radio2)

                    Dim param2 As String

                    param2 = Format(param, "0.000000")
                    rutpunto(param2)

                    Dim longi1 As String

                    longi1 = Format(longitud, "0.000000")
                    rutpunto(longi1)

                    Dim tipo2 As String
                    tipo2 = ""
                    ' ptipo 0 to 3 print as a blank, "rec", "cir" and "clo"; the last record
                    ' always prints "p.f".
                    If ipicota = 0 Then tipo2 = "   "
                    If ipicota = 1 Then tipo2 = "rec"
                    If ipicota = 2 Then tipo2 = "cir"
                    If ipicota = 3 Then tipo2 = "clo"
                    If j = contareg Then tipo2 = "p.f"

                    Do While Len(cota1) < 12
                        cota1 = " " & cota1
                    Loop
                    Do While Len(nex2) < 14
                        nex2 = " " & nex2
                    Loop
                    Do While Len(ney2) < 14
                        ney2 = " " & ney2
                    Loop
                    Do While Len(azimut2) < 14
                        azimut2 = " " & azimut2
                    Loop
                    Do While Len(radio2) < 11
                        radio2 = " " & radio2
                    Loop
                    Do While Len(param2) < 12
                        param2 = " " & param2
                    Loop
                    Do While Len(longi1) < 12
                        longi1 = " " & longi1
                    Loop

                    ' Before the first record, an extra "p.i" line repeats its ppk, pxx, pyy and
                    ' paz with zero length, radius and param.
                    If j = 4 Then
                        frase152 = "p.i " & cota1 & " " & nex2 & " " & ney2 & " " & azimut2 & "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, frase152)
                    End If
                    frase152 = tipo2 & " " & cota1 & " " & nex2 & " " & ney2 & " " & azimut2 & " " & longi1 & " " & radio2 & " " & param2
                    PrintLine(numfichasc2, frase152)


                Next


            End If

            FileClose(numfichmedio)

            FileClose(numfichasc2)
        End If

        'entrada de alzados
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            ' Alzado: codes are read into asc exactly as for planta, then turned into
            ' intermedio.maz records of two kinds, point records and curve records, before a
            ' second pass fills in each record's values on both sides.
            Dim variable(10) As String
            Dim cotainiciotram As Double
            Dim cotafintram As Double, cotale As Double, longilocal As Double
            Dim cotas As Double
            Dim penentra As Double, pensale As Double


            Dim asc(2000, 1) As Double

            Dim paso As String

            Dim numfich As Integer
            Dim i As Integer

            Dim conttotal As Integer

            Dim var1 As Double
            Dim penentraant As Double, pensaleant As Double
            Dim cotfinant As Double
            Dim cotaexfin1 As Double
            Dim pendiente1 As Double, pendienteant As Double
            Dim cota1 As Double, cota2 As Double
            Dim cotal0 As Double, cotalp0 As Double, pendienteal0 As Double, cotaexfin11 As Double
            Dim k As Integer, J As Integer
            Dim frase153 As String

            Dim contareg As Integer

            numfich = FreeFile()
            FileOpen(numfich, nomalzadotot, OpenMode.Input)

            ' The one record variable is reused for every FilePut, so a field a branch did not
            ' assign would carry the previous record's value; each branch below assigns every
            ' field.
            Dim regismedioalza As New regismedioalza

            Dim tamreg As Integer
            tamreg = Len(regismedioalza)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)

            regismedioalza.apk = 9
            ' As in planta, record 1 carries apk 9 and data records start at 4.
            FilePut(numfichmedio, regismedioalza, 1)


            contareg = 3


            Dim singra1 As Integer
            Dim quedapicota As Integer

            i = 0
            singra1 = 0
            quedapicota = 0

            proceso.Text = frase13
            proceso.BackColor = colorfase1

            Do

                paso = LineInput(numfich)
                paso = Trim(paso)
                posicio = InStr(1, paso, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do
                Dim inst As String
                inst = Mid(paso, 1, posicio - 1)
                paso = Mid(paso, posicio + 1, Len(paso) - posicio)
                rutpunto(paso)

                i = i + 1
                asc(i, 0) = Val(inst)
                asc(i, 1) = Val(paso)

            Loop Until EOF(numfich)

            FileClose(numfich)

            conttotal = i
            k = 1
            ' Each pass expects a code-80, code-39 pair at k: cotale takes the code-80 value and
            ' cotas the code-39 value. Any other line is skipped one at a time.
            Do While k + 1 <= conttotal
                If asc(k, 0) <> 80 Or asc(k + 1, 0) <> 39 Then
                    If k + 2 <= conttotal Then
                        k = k + 1
                        Continue Do
                    Else
                        Exit Do
                    End If
                Else

                    If asc(k, 0) = 80 Then cotale = asc(k, 1)
                    If asc(k + 1, 0) = 39 Then cotas = asc(k + 1, 1)
                End If
                ' A pair that ends the input becomes the closing point record.
                If k + 1 = conttotal Then
                    contareg = contareg + 1
                    regismedioalza.apk = cotale
                    regismedioalza.acota = cotas
                    regismedioalza.akv = 0
                    regismedioalza.alongi = 0
                    regismedioalza.apenentra = 0
                    regismedioalza.apensale = 0
                    regismedioalza.apkinitram = 0
                    regismedioalza.apkfintram = 0
                    regismedioalza.columna1 = ""
                    regismedioalza.columna2 = ""
                    regismedioalza.columna3 = ""


                    FilePut(numfichmedio, regismedioalza, contareg)
                    Exit Do
                End If
                ' A point needs the next pair after its pair, and a curve four more lines, since
                ' the last record must be a point; otherwise the loop stops.
                If k + 3 <= conttotal Then
                    ' A pair followed by code 80 is a point record, with apk = cotale and acota =
                    ' cotas; k moves 2 to that next pair.
                    If asc(k + 2, 0) = 80 Then
                        contareg = contareg + 1
                        regismedioalza.apk = cotale
                        regismedioalza.acota = cotas
                        regismedioalza.akv = 0
                        regismedioalza.alongi = 0

                        regismedioalza.apenentra = 0
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        regismedioalza.columna1 = ""
                        regismedioalza.columna2 = ""
                        regismedioalza.columna3 = ""

                        FilePut(numfichmedio, regismedioalza, contareg)
                        k = k + 2
                    Else
                        If k + 4 < conttotal Then
                            ' A pair followed by codes 84, 80, 39 becomes one curve record
                            ' spanning both pairs. akv is 1 / value / 2 of the code-84 line, so
                            ' 4000 gives 0.000125. apkinitram and apkfintram take the two code-80
                            ' values, columna1 and columna2 keep the two code-39 values as Str
                            ' text for Val later, and apk and acota stay 0 until the next pass. k
                            ' moves 5, past the second pair.
                            If asc(k + 2, 0) = 84 And asc(k + 3, 0) = 80 And asc(k + 4, 0) = 39 Then
                                pendiente1 = 1 / asc(k + 2, 1) / 2
                                cota1 = asc(k + 3, 1)
                                var1 = asc(k + 4, 1)
                                contareg = contareg + 1
                                regismedioalza.apk = 0
                                regismedioalza.acota = 0
                                regismedioalza.akv = pendiente1
                                regismedioalza.alongi = 0
                                regismedioalza.apenentra = 0
                                regismedioalza.apensale = 0
                                regismedioalza.apkinitram = cotale
                                regismedioalza.apkfintram = cota1

                                regismedioalza.columna1 = Str(cotas)
                                regismedioalza.columna2 = Str(var1)
                                regismedioalza.columna3 = ""
                                FilePut(numfichmedio, regismedioalza, contareg)
                                k = k + 5
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop
            ' cotaexini1 and longipon start at 0 and then carry over between iterations, as do the
            ' other next-record values; the last record reads no next record.
            Dim cotaexini1 As Double, longipon As Double

            cotaexini1 = 0
            longipon = 0
            ' Fills apenentra, apensale, apkinitram and apkfintram in ascending order, because
            ' each record takes apensale and apkfintram from its predecessor as already rewritten
            ' in this same loop.
            For J = 4 To contareg

                If J <> 4 Then
                    FileGet(numfichmedio, regismedioalza, J - 1)
                    cotale = regismedioalza.apk
                    cotas = regismedioalza.acota
                    pendienteant = regismedioalza.akv
                    penentraant = regismedioalza.apenentra
                    cotfinant = regismedioalza.apkfintram
                    pensaleant = regismedioalza.apensale

                End If
                FileGet(numfichmedio, regismedioalza, J)
                cota1 = regismedioalza.apk
                cota2 = regismedioalza.acota
                pendiente1 = regismedioalza.akv
                cotainiciotram = regismedioalza.apkinitram
                cotafintram = regismedioalza.apkfintram
                cotaexfin1 = Val(regismedioalza.columna1)
                penentra = regismedioalza.apenentra
                pensale = regismedioalza.apensale
                var1 = Val(regismedioalza.columna2)

                ' The next record's start is its apk and acota when it is a point record (akv 0).
                ' When it is a curve record, the start is its apkinitram and columna1, because its
                ' apk and acota are still 0.
                If J + 1 <= contareg Then

                    FileGet(numfichmedio, regismedioalza, J + 1)
                    cotal0 = regismedioalza.apk
                    cotalp0 = regismedioalza.acota
                    pendienteal0 = regismedioalza.akv
                    cotaexini1 = regismedioalza.apkinitram
                    cotaexfin11 = regismedioalza.apkfintram
                    longipon = Val(regismedioalza.columna1)
                End If

                ' The first record enters with 0 and leaves with 100 times the acota rise over the
                ' apk run to the next start. For example apk 0 and acota 100, with the next point
                ' at apk 200 and acota 104, give apensale 2 and a span of 0 to 200.
                If J = 4 Then
                    penentra = 0

                    If pendienteal0 = 0 Then pensale = ((cotalp0 - cota2) / (cotal0 - cota1)) * 100 Else pensale = ((longipon - cota2) / (cotaexini1 - cota1)) * 100
                    cotainiciotram = cota1
                    If pendienteal0 = 0 Then
                        cotafintram = cotal0
                    Else
                        cotafintram = cotaexini1
                    End If


                    FileGet(numfichmedio, regismedioalza, J)
                    regismedioalza.apenentra = penentra
                    regismedioalza.apensale = pensale
                    regismedioalza.apkinitram = cotainiciotram
                    regismedioalza.apkfintram = cotafintram
                    FilePut(numfichmedio, regismedioalza, J)
                End If

                ' A middle point record enters with its predecessor's apensale, starts where its
                ' predecessor's span ended, ends at the next record's start and leaves from its
                ' own apk and acota.
                If J <> 4 And J <> contareg Then 'variante
                    If pendiente1 = 0 Then

                        cotainiciotram = cotfinant
                        If pendienteal0 = 0 Then
                            cotafintram = cotal0
                        Else
                            cotafintram = cotaexini1
                        End If

                        penentra = pensaleant
                        If pendienteal0 = 0 Then
                            pensale = ((cotalp0 - cota2) / (cotal0 - cota1)) * 100
                        Else
                            pensale = ((longipon - cota2) / (cotaexini1 - cota1)) * 100
                        End If
                        FileGet(numfichmedio, regismedioalza, J)
                        regismedioalza.apenentra = penentra
                        regismedioalza.apensale = pensale
                        regismedioalza.apkinitram = cotainiciotram
                        regismedioalza.apkfintram = cotafintram
                        FilePut(numfichmedio, regismedioalza, J)


                    End If

                    ' A middle curve record enters with its predecessor's apensale and leaves from
                    ' its end pair (apkfintram, columna2) to the next start. apk becomes the
                    ' middle of its span, and acota is columna1 raised by the entering value over
                    ' half the span: span 200 to 300, columna1 60 and entering 2 give apk 250 and
                    ' acota 61.
                    If pendiente1 <> 0 Then
                        penentra = pensaleant
                        If pendienteal0 = 0 Then
                            pensale = ((cotalp0 - var1) / (cotal0 - cotafintram)) * 100
                        Else
                            pensale = ((longipon - var1) / (cotaexini1 - cotafintram)) * 100
                        End If
                        longilocal = cotafintram - cotainiciotram
                        cota1 = cotainiciotram + longilocal / 2
                        cota2 = cotaexfin1 + (penentra / 100) * (cota1 - cotainiciotram)
                        FileGet(numfichmedio, regismedioalza, J)
                        regismedioalza.apk = cota1
                        regismedioalza.acota = cota2
                        regismedioalza.alongi = longilocal
                        regismedioalza.apenentra = penentra
                        regismedioalza.apensale = pensale
                        regismedioalza.apkinitram = cotainiciotram
                        regismedioalza.apkfintram = cotafintram
                        FilePut(numfichmedio, regismedioalza, J)

                    End If


                End If

                ' The closing record enters with its predecessor's apensale, leaves with 0 and
                ' spans from its predecessor's end to its own apk.
                If J = contareg Then
                    penentra = pensaleant
                    pensale = 0
                    cotainiciotram = cotfinant
                    cotafintram = cota1
                    FileGet(numfichmedio, regismedioalza, J)
                    regismedioalza.apenentra = penentra
                    regismedioalza.apensale = pensale
                    regismedioalza.apkinitram = cotainiciotram
                    regismedioalza.apkfintram = cotafintram
                    FilePut(numfichmedio, regismedioalza, J)

                End If
            Next J

            ' With a single record nothing is listed, and unlike planta no message is shown.
            If contareg > 4 Then
                If contareg > 3 Then

                    progreso1.Minimum = 4
                    progreso1.Maximum = contareg
                    progreso1.Value = 4

                End If


                frase153 = frase17

                PrintLine(numfichasc2, frase153)

                proceso.Text = frase18
                proceso.BackColor = colorfase1

                For J = 4 To contareg
                    progreso1.Value = J
                    FileGet(numfichmedio, regismedioalza, J)
                    cota1 = regismedioalza.apk
                    cota2 = regismedioalza.acota
                    longilocal = regismedioalza.alongi
                    penentra = regismedioalza.apenentra
                    pensale = regismedioalza.apensale
                    cotainiciotram = regismedioalza.apkinitram
                    cotafintram = regismedioalza.apkfintram

                    ' pendiente1 is recovered as the span over the change in value per unit: span
                    ' 100, entering 2 and leaving -3 give 100 / -0.05 = -2000. Point records have
                    ' span 0 and print 0.
                    If longilocal = 0 Then
                        pendiente1 = 0
                    Else
                        pendiente1 = longilocal / ((pensale - penentra) / 100)
                    End If

                    Dim cota12 As String

                    cota12 = Format(cota1, "0.000000")
                    rutpunto(cota12)

                    Dim cotal2 As String

                    cotal2 = Format(cota2, "0.0000")
                    rutpunto(cotal2)

                    Dim cotaal2 As String

                    cotaal2 = Format(pendiente1, "0.0000")
                    rutpunto(cotaal2)

                    Dim longitud1 As String


                    longitud1 = Format(longilocal, "0.0000")
                    rutpunto(longitud1)

                    Dim ptoentra As String

                    ptoentra = Format(penentra, "0.000000")
                    rutpunto(ptoentra)

                    Dim ptosale As String

                    ptosale = Format(pensale, "0.000000")
                    rutpunto(ptosale)

                    Dim cotainic As String

                    cotainic = Format(cotainiciotram, "0.0000")
                    rutpunto(cotainic)

                    Dim cotafinal As String

                    cotafinal = Format(cotafintram, "0.0000")
                    rutpunto(cotafinal)


                    Do While Len(cota12) < 14
                        cota12 = " " & cota12
                    Loop

                    Do While Len(cotal2) < 11
                        cotal2 = " " & cotal2
                    Loop
                    Do While Len(cotaal2) < 11
                        cotaal2 = " " & cotaal2
                    Loop
                    Do While Len(longitud1) < 11
                        longitud1 = " " & longitud1
                    Loop
                    Do While Len(ptoentra) < 11
                        ptoentra = " " & ptoentra
                    Loop
                    Do While Len(ptosale) < 11
                        ptosale = " " & ptosale
                    Loop
                    Do While Len(cotainic) < 12
                        cotainic = " " & cotainic
                    Loop
                    Do While Len(cotafinal) < 12
                        cotafinal = " " & cotafinal
                    Loop

                    frase153 = cota12 & " " & cotal2 & " " & cotaal2 & " " & longitud1 & "    " & ptoentra & "  " & ptosale & " " & cotainic & " " & cotafinal
                    PrintLine(numfichasc2, frase153)

                Next J

            End If
            ' totmedioalza publishes the last record number to code outside this section.
            totmedioalza = contareg
            FileClose(numfichasc2)

            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Seccion: files #3, #4 and #5 named after nomsecciontot are merged into intermedio.sem as
        ' one station record per distinct code-80 value, each followed by its point records, and
        ' listed in intermedio2.mse. With a profile present, each station's secota comes from the
        ' profile rebuilt here.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then

            Dim i As Integer


            ' asc is a String array here. The profile parse stores Val results as text that the
            ' code comparisons convert back to numbers, while the #3 parse keeps the raw trimmed
            ' text.
            Dim asc(40000, 1) As String
            Dim copia(4000, 1) As Double, copia2(4000, 1) As Double
            Dim tramosalza(3000, 1) As Double


            Dim np As Integer, np1 As Integer, np2 As Integer
            ' One row per station. Column 0 holds the code-80 value, 1 the value of the line
            ' before it in #4 and 2 the same in #5, and 3 secota. Columns 4 and 5 hold the first
            ' and last #3 line of the column-1 block, and 6 and 7 the same for column 2.
            Dim compl(2000, 7) As Double

            Dim regismedioalza As New regismedioalza

            Dim Cota1 As Double, kve1 As Double, Cota3 As Double, Cota4 As Double
            Dim Cota8 As Double
            Dim paso As String
            Dim contador As Integer
            Dim columna4 As Double, columna5 As Double
            Dim queescompleta As Boolean
            Dim kp1 As Integer, kp As Integer, contador2 As Integer
            Dim cotaini As Double
            Dim cotakp As Double
            Dim numfich2 As Integer, numfich3 As Integer
            Dim pk As Double, cota9 As String

            Dim cota2 As Double, pendiente1 As Double, penentra As Double, pensale As Double
            Dim cotainiciotram As Double, cotafintram As Double, cotaexfin1 As Double, var1 As Double
            Dim penentraant As Double, pensaleant As Double, cotfinant As Double
            Dim cotal0 As Double, cotalp0 As Double, pendienteal0 As Double
            Dim cotaexini1 As Double, cotaexfin11 As Double, longipon As Double, longilocal As Double

            Dim contareg As Integer


            ' queescompleta is set when nomalzado2tot is not blank. The profile is then rebuilt
            ' from nomalzadotot with the same parsing and slope pass as the alzado section.
            If Trim(nomalzado2tot) <> "" Then queescompleta = True Else queescompleta = False

            If queescompleta Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                i = 0
                Do
                    paso = LineInput(numfichasc)
                    paso = Trim(paso)
                    posicio = InStr(1, paso, "=", CompareMethod.Text)
                    If posicio = 0 Then Continue Do
                    Dim inst As String
                    inst = Mid(paso, 1, posicio - 1)
                    paso = Mid(paso, posicio + 1, Len(paso) - posicio)
                    rutpunto(paso)

                    i = i + 1
                    asc(i, 0) = Val(inst)
                    asc(i, 1) = Val(paso)

                Loop Until EOF(numfichasc)

                FileClose(numfichasc)

                np = i

                Dim tamreg As Integer

                tamreg = Len(regismedioalza)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)

                regismedioalza.apk = 9
                FilePut(numfichmedio, regismedioalza, 1)


                contareg = 3


                kp = 0
                kp1 = 0
                contador = 0
                contador2 = 0

                i = 1
                Do While i + 1 <= np
                    If asc(i, 0) <> 80 Or asc(i + 1, 0) <> 39 Then
                        If i + 2 <= np Then
                            i = i + 1
                            Continue Do
                        Else
                            Exit Do
                        End If
                    Else

                        If asc(i, 0) = 80 Then Cota1 = asc(i, 1)
                        If asc(i + 1, 0) = 39 Then Cota3 = asc(i + 1, 1)
                    End If
                    If i + 1 = np Then
                        contareg = contareg + 1
                        regismedioalza.apk = Cota1
                        regismedioalza.acota = Cota3
                        regismedioalza.akv = 0
                        regismedioalza.alongi = 0
                        regismedioalza.apenentra = 0
                        regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0
                        regismedioalza.apkfintram = 0
                        regismedioalza.columna1 = ""
                        regismedioalza.columna2 = ""
                        regismedioalza.columna3 = ""
                        FilePut(numfichmedio, regismedioalza, contareg)
                        Exit Do
                    End If
                    If i + 3 <= np Then
                        If asc(i + 2, 0) = 80 Then
                            contareg = contareg + 1
                            regismedioalza.apk = Cota1
                            regismedioalza.acota = Cota3
                            regismedioalza.akv = 0
                            regismedioalza.alongi = 0
                            regismedioalza.apenentra = 0
                            regismedioalza.apensale = 0
                            regismedioalza.apkinitram = 0
                            regismedioalza.apkfintram = 0
                            regismedioalza.columna1 = ""
                            regismedioalza.columna2 = ""
                            regismedioalza.columna3 = ""
                            FilePut(numfichmedio, regismedioalza, contareg)
                            i = i + 2
                        Else

                            If i + 4 < np Then
                                ' Same curve record layout as in the alzado section: akv = 1 /
                                ' value / 2, with the two pairs kept in apkinitram with columna1
                                ' and apkfintram with columna2.
                                If asc(i + 2, 0) = 84 And asc(i + 3, 0) = 80 And asc(i + 4, 0) = 39 Then
                                    kve1 = 1 / asc(i + 2, 1) / 2
                                    Cota4 = asc(i + 3, 1)
                                    Cota8 = asc(i + 4, 1)
                                    contareg = contareg + 1
                                    regismedioalza.apk = 0
                                    regismedioalza.acota = 0
                                    regismedioalza.akv = kve1
                                    regismedioalza.alongi = 0
                                    regismedioalza.apenentra = 0
                                    regismedioalza.apensale = 0
                                    regismedioalza.apkinitram = Cota1
                                    regismedioalza.apkfintram = Cota4
                                    regismedioalza.columna1 = Str(Cota3)
                                    regismedioalza.columna2 = Str(Cota8)
                                    regismedioalza.columna3 = ""

                                    FilePut(numfichmedio, regismedioalza, contareg)
                                    i = i + 5


                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If


            Dim pktra1 As Double, pktra As Double

            If queescompleta Then
                cotaexini1 = 0
                longipon = 0
                i = 4
                ' Same slope pass as for alzado, written as a Do While over i. It must finish
                ' before the station lookups, which read apkinitram and apkfintram.
                Do While i <= contareg
                    If i <> 4 Then
                        FileGet(numfichmedio, regismedioalza, i - 1)
                        Cota1 = regismedioalza.apk
                        Cota3 = regismedioalza.acota
                        kve1 = regismedioalza.akv
                        penentraant = regismedioalza.apenentra
                        cotfinant = regismedioalza.apkfintram
                        pensaleant = regismedioalza.apensale

                    End If
                    FileGet(numfichmedio, regismedioalza, i)
                    cota1 = regismedioalza.apk
                    cota2 = regismedioalza.acota
                    pendiente1 = regismedioalza.akv
                    penentra = regismedioalza.apenentra
                    pensale = regismedioalza.apensale
                    cotainiciotram = regismedioalza.apkinitram
                    cotafintram = regismedioalza.apkfintram
                    cotaexfin1 = Val(regismedioalza.columna1)
                    var1 = Val(regismedioalza.columna2)
                    If i + 1 <= contareg Then

                        FileGet(numfichmedio, regismedioalza, i + 1)
                        cotal0 = regismedioalza.apk
                        cotalp0 = regismedioalza.acota
                        pendienteal0 = regismedioalza.akv
                        cotaexini1 = regismedioalza.apkinitram
                        cotaexfin11 = regismedioalza.apkfintram
                        longipon = Val(regismedioalza.columna1)
                    End If
                    If i = 4 Then
                        penentra = 0

                        If pendienteal0 = 0 Then
                            pensale = ((cotalp0 - cota2) / (cotal0 - cota1)) * 100
                        Else
                            pensale = ((longipon - cota2) / (cotaexini1 - cota1)) * 100
                        End If
                        cotainiciotram = cota1
                        If pendienteal0 = 0 Then
                            cotafintram = cotal0
                        Else
                            cotafintram = cotaexini1
                        End If
                        FileGet(numfichmedio, regismedioalza, i)
                        regismedioalza.apenentra = penentra
                        regismedioalza.apensale = pensale
                        regismedioalza.apkinitram = cotainiciotram
                        regismedioalza.apkfintram = cotafintram
                        FilePut(numfichmedio, regismedioalza, i)
                    End If
                    If i <> 4 And i <> contareg Then
                        If pendiente1 = 0 Then

                            cotainiciotram = cotfinant
                            If pendienteal0 = 0 Then
                                cotafintram = cotal0
                            Else
                                cotafintram = cotaexini1
                            End If

                            penentra = pensaleant
                            If pendienteal0 = 0 Then
                                pensale = ((cotalp0 - cota2) / (cotal0 - cota1)) * 100
                            Else
                                pensale = ((longipon - cota2) / (cotaexini1 - cota1)) * 100
                            End If
                            FileGet(numfichmedio, regismedioalza, i)
                            regismedioalza.apenentra = penentra
                            regismedioalza.apensale = pensale
                            regismedioalza.apkinitram = cotainiciotram
                            regismedioalza.apkfintram = cotafintram
                            FilePut(numfichmedio, regismedioalza, i)


                        End If

                        If pendiente1 <> 0 Then
                            penentra = pensaleant
                            If pendienteal0 = 0 Then
                                pensale = ((cotalp0 - var1) / (cotal0 - cotafintram)) * 100
                            Else
                                pensale = ((longipon - var1) / (cotaexini1 - cotafintram)) * 100
                            End If
                            longilocal = cotafintram - cotainiciotram
                            cota1 = cotainiciotram + longilocal / 2
                            cota2 = cotaexfin1 + (penentra / 100) * (cota1 - cotainiciotram)
                            FileGet(numfichmedio, regismedioalza, i)
                            regismedioalza.apk = cota1
                            regismedioalza.acota = cota2
                            regismedioalza.alongi = longilocal
                            regismedioalza.apenentra = penentra
                            regismedioalza.apensale = pensale
                            regismedioalza.apkinitram = cotainiciotram
                            regismedioalza.apkfintram = cotafintram
                            FilePut(numfichmedio, regismedioalza, i)

                        End If


                    End If
                    If i = contareg Then
                        penentra = pensaleant
                        pensale = 0
                        cotainiciotram = cotfinant
                        cotafintram = cota1
                        FileGet(numfichmedio, regismedioalza, i)
                        regismedioalza.apenentra = penentra
                        regismedioalza.apensale = pensale
                        regismedioalza.apkinitram = cotainiciotram
                        regismedioalza.apkfintram = cotafintram
                        FilePut(numfichmedio, regismedioalza, i)

                    End If
                    i = i + 1
                Loop
                totmedioalza = contareg
                ' The maz file stays open under numfichmedioalza until the station heights have
                ' been looked up, and is closed right after that loop.
                numfichmedioalza = numfichmedio

            End If


            Dim paso2 As String
            Dim inst2 As String
            Dim frase154 As String


            Dim nombre As String
            ' #3, #4 and #5 are named by replacing the last two characters of nomsecciontot. If
            ' any one is missing, frase149 is shown with its name and the method ends with
            ' finalizar set, skipping peralte.
            nombre = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2)
            nombre = nombre & "#3"

            If (Dir(nombre, vbNormal)) = "" Then

                frase154 = frase149 & nombre

                mensaje(frase154, "A", frase0, respuesta)

                FileClose(numfichmedio)
                finalizar = True
                Exit Sub


            End If
            nombre = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2)
            nombre = nombre & "#4"

            If (Dir(nombre, vbNormal)) = "" Then

                frase154 = frase149 & nombre
                mensaje(frase154, "A", frase0, respuesta)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If
            nombre = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2)
            nombre = nombre & "#5"

            If (Dir(nombre, vbNormal)) = "" Then

                frase154 = frase149 & nombre
                mensaje(frase154, "A", frase0, respuesta)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If
            ' When nomseccion2tot carries "#4" or "#5" at the position of nomsecciontot's last two
            ' characters, nomsecciontot is switched to its #3 name, which is the file opened next.
            If Mid(nomseccion2tot, Len(nomsecciontot) - 1, 2) = "#4" Then nomsecciontot = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2) & "#3"

            If Mid(nomseccion2tot, Len(nomsecciontot) - 1, 2) = "#5" Then nomsecciontot = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2) & "#3"


            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)


            '#3
            i = 0
            ' #3 lines are kept as trimmed text with no Val, so the value later copied into
            ' secodig keeps its text form. Because the test comes first, an empty #3 file just
            ' gives np 0.
            Do While Not EOF(numfichasc)

                paso2 = LineInput(numfichasc)
                paso2 = Trim(paso2)
                posicio = InStr(1, paso2, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do
                inst2 = Mid(paso2, 1, posicio - 1)
                paso2 = Mid(paso2, posicio + 1, Len(paso2) - posicio)
                rutpunto(paso2)
                i = i + 1
                asc(i, 0) = Trim(inst2)

                asc(i, 1) = Trim(paso2)
            Loop

            FileClose(numfichasc)

            np = i


            'lee archivo seccion #4
            Dim nomfichseccimax As String

            ' #4 and #5 go into the numeric arrays copia and copia2, and np2 and np1 count their
            ' lines.
            nomfichseccimax = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2) & "#4"

            numfich2 = FreeFile()
            FileOpen(numfich2, nomfichseccimax, OpenMode.Input)

            i = 0
            Do
                paso2 = LineInput(numfich2)
                paso2 = Trim(paso2)
                posicio = InStr(1, paso2, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do

                inst2 = Mid(paso2, 1, posicio - 1)
                paso2 = Mid(paso2, posicio + 1, Len(paso2) - posicio)
                rutpunto(paso2)
                i = i + 1
                copia(i, 0) = Val(inst2)
                copia(i, 1) = Val(paso2)
            Loop Until EOF(numfich2)

            FileClose(numfich2)
            np2 = i

            Dim nomfichseccimin As String

            nomfichseccimin = Mid(nomsecciontot, 1, Len(nomsecciontot) - 2) & "#5"

            numfich3 = FreeFile()
            FileOpen(numfich3, nomfichseccimin, OpenMode.Input)

            i = 0
            Do
                paso2 = LineInput(numfich3)
                paso2 = Trim(paso2)
                posicio = InStr(1, paso2, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do
                inst2 = Mid(paso2, 1, posicio - 1)
                paso2 = Mid(paso2, posicio + 1, Len(paso2) - posicio)
                rutpunto(paso2)
                i = i + 1
                copia2(i, 0) = Val(inst2)
                copia2(i, 1) = Val(paso2)
            Loop Until EOF(numfich3)

            FileClose(numfich3)
            np1 = i

            Dim kpant As Integer
            Dim kpost As Integer
            Dim kpcontador As Integer

            kpcontador = 0

            ' Each code-80 line of #4 opens a row with its value and the value of the line before
            ' it, rounded through the Integer kpant. For a code-80 first line the earlier row is
            ' row 0, which is never written and reads 0.
            For i = 1 To np2
                If copia(i, 0) = 80 Then
                    cota1 = copia(i, 1)
                    kpant = copia(i - 1, 1)
                    kpcontador = kpcontador + 1
                    compl(kpcontador, 0) = cota1
                    compl(kpcontador, 1) = kpant
                End If
            Next i
            contador = kpcontador

            ' Each code-80 line of #5 fills column 2 of the row with an equal value, found by
            ' exact Double comparison. An unmatched value appends a row whose column 1 is 0.
            For i = 1 To np1
                If copia2(i, 0) = 80 Then
                    cota1 = copia2(i, 1)
                    kpost = copia2(i - 1, 1)
                    For kp = 1 To contador
                        If compl(kp, 0) = cota1 Then
                            compl(kp, 2) = kpost
                            GoTo 400
                        End If
                    Next kp
                    contador = contador + 1
                    compl(contador, 0) = cota1
                    compl(contador, 1) = 0
                    compl(contador, 2) = kpost
                End If
400:        Next i

            Dim contador5 As Boolean
            Dim kpinicio As Integer, kpfin As Integer, kpinicio1 As Integer, kpfin1 As Integer

500:        contador5 = False
            ' Bubble sort of rows by column 0, repeated through label 500 until a pass makes no
            ' swap. Only columns 0 to 2 are swapped, because columns 3 to 7 are filled after
            ' sorting.
            For i = 1 To contador - 1
                pktra = compl(i, 0)
                kpinicio = compl(i, 1)
                kpfin = compl(i, 2)
                pktra1 = compl(i + 1, 0)
                kpinicio1 = compl(i + 1, 1)
                kpfin1 = compl(i + 1, 2)
                If pktra1 < pktra Then
                    compl(i, 0) = pktra1
                    compl(i, 1) = kpinicio1
                    compl(i, 2) = kpfin1
                    compl(i + 1, 0) = pktra
                    compl(i + 1, 1) = kpinicio
                    compl(i + 1, 2) = kpfin
                    contador5 = True
                End If
            Next i

            If contador5 Then GoTo 500

            ' For each sorted row, #3 is scanned from kp1 for a code-88 line whose value equals
            ' column 1. kp1 then moves to the end of the block found, so the blocks must appear in
            ' #3 in the same order as the rows; a value not found leaves columns 4 and 5 at 0.
            kp1 = 1
            For i = 1 To contador

                ' kpinicio1 is an Integer, so the Double in column 1 is rounded before the
                ' comparison.
                kpinicio1 = compl(i, 1)
                For kp = kp1 To np

                    If Val(asc(kp, 0)) = 88 And Val(asc(kp, 1)) = kpinicio1 Then
                        kpinicio = kp
                        Do While kp + 1 < np
                            kp = kp + 1
                            If Val(asc(kp, 0)) = 88 Then
                                ' A block runs from its code-88 line to the line before the next
                                ' code-88 line, or to the last line. For example code-88 lines at
                                ' 10 and 20 give the block 10 to 19: the code-88 line plus three
                                ' lines per point for three points.
                                kpfin = kp - 1
                                compl(i, 4) = kpinicio
                                compl(i, 5) = kpfin
                                kp1 = kpfin
                                GoTo 100
                            End If
                        Loop
                        If kp + 1 = np Then
                            kpfin = kp + 1
                            compl(i, 4) = kpinicio
                            compl(i, 5) = kpfin
                            kp1 = kpfin
                            GoTo 100
                        End If
                    End If
                Next kp
100:            kpinicio1 = compl(i, 2)
                ' The same search, starting where the column-1 block ended, finds the block for
                ' column 2 and stores it in columns 6 and 7.
                For kp = kp1 To np
                    If Val(asc(kp, 0)) = 88 And Val(asc(kp, 1)) = kpinicio1 Then
                        kpinicio = kp
                        Do While kp + 1 < np
                            kp = kp + 1
                            If Val(asc(kp, 0)) = 88 Then
                                kpfin = kp - 1
                                compl(i, 6) = kpinicio
                                compl(i, 7) = kpfin
                                kp1 = kpfin
                                GoTo 200
                            End If
                        Loop
                        If kp + 1 = np Then
                            kpfin = kp + 1
                            compl(i, 6) = kpinicio
                            compl(i, 7) = kpfin
                            kp1 = kpfin
                            GoTo 200
                        End If
                    End If
                Next kp
200:        Next i

            If queescompleta Then

                For i = 4 To totmedioalza

                    FileGet(numfichmedioalza, regismedioalza, i)
                    columna4 = regismedioalza.apkinitram
                    columna5 = regismedioalza.apkfintram
                    tramosalza(i, 0) = columna4
                    tramosalza(i, 1) = columna5
                Next i

            End If

            For i = 1 To contador
                ' pkbus is the input and cotaseccion the output of calcula_cota_rasante; without a
                ' profile every row gets 9999.
                pkbus = compl(i, 0)
                If queescompleta Then
                    calcula_cota_rasante()

                    compl(i, 3) = cotaseccion
                Else

                    compl(i, 3) = 9999

                End If

            Next i

            If queescompleta Then FileClose(numfichmedioalza)

            Dim tamregsecc As Double

            tamregsecc = Len(regmediosecc)
            numfichmediosecc = FreeFile()
            ' intermedio.sem holds the form-level regmediosecc records. contareg restarts at 3, so
            ' stations and their points fill records from 4.
            FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , tamregsecc)

            contareg = 3

            Dim tipoproyeccion As Integer

            For i = 1 To contador
                pk = compl(i, 0)
                cotakp = compl(i, 3)
                ' senumpun is the number of points in both blocks, three lines per point after
                ' each code-88 line: blocks 10 to 19 and 30 to 36 give 3 + 2 = 5. Assigning the
                ' Double to the Integer rounds it.
                tipoproyeccion = (compl(i, 5) - compl(i, 4)) / 3 + (compl(i, 7) - compl(i, 6)) / 3
                contareg = contareg + 1


                regmediosecc.sepk = pk
                regmediosecc.secota = cotakp
                regmediosecc.senumpun = tipoproyeccion
                regmediosecc.sedista = 0
                regmediosecc.secodig = ""
                FilePut(numfichmediosecc, regmediosecc, contareg)

                ' The column 6/7 block is written from its last point back to its first, each
                ' point read as code text, distance and value. The distance is stored negated and
                ' secota is the station value minus the value.
                For kp1 = compl(i, 7) To compl(i, 6) + 1 Step -3
                    cota9 = asc(kp1 - 2, 1)
                    dista = Val(asc(kp1 - 1, 1))
                    dista = -dista
                    cota1 = Val(asc(kp1, 1))
                    contareg = contareg + 1

                    regmediosecc.sepk = pk
                    regmediosecc.secota = cotakp - cota1
                    regmediosecc.senumpun = 0
                    regmediosecc.sedista = dista
                    regmediosecc.secodig = cota9
                    FilePut(numfichmediosecc, regmediosecc, contareg)
                Next kp1
                ' The column 4/5 block is written in file order, starting after its code-88 line,
                ' with the distance as read and secota the station value plus the value.
                For kp1 = compl(i, 4) + 1 To compl(i, 5) - 2 Step 3
                    cota9 = asc(kp1, 1)
                    dista = Val(asc(kp1 + 1, 1))
                    cota1 = Val(asc(kp1 + 2, 1))
                    contareg = contareg + 1

                    regmediosecc.sepk = pk
                    regmediosecc.secota = cotakp + cota1
                    regmediosecc.senumpun = 0
                    regmediosecc.sedista = dista
                    regmediosecc.secodig = cota9
                    FilePut(numfichmediosecc, regmediosecc, contareg)
                Next kp1
            Next i

            ' From here numfichmedio refers to intermedio.sem, which the listing loop reads and
            ' the FileClose after it closes.
            numfichmedio = numfichmediosecc

            numfichasc2 = FreeFile()
            ' intermedio2.mse is created even when nothing is listed into it.
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)

            If contareg > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                If contareg > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contareg
                    progreso1.Value = 4
                End If

                proceso.Text = frase23
                proceso.BackColor = colorfase1

                Dim cota12 As String, cotal2 As String, cotaal2 As String
                Dim varial1 As String, varial2 As String

                For i = 4 To contareg
                    progreso1.Value = i

                    'leer el medio
                    FileGet(numfichmedio, regmediosecc, i)
                    pk = regmediosecc.sepk
                    cotaini = regmediosecc.secota
                    ' np now holds senumpun, which is nonzero on station records and 0 on point
                    ' records and picks the line format. A station whose blocks are both empty has
                    ' senumpun 0 and prints in the point format.
                    np = regmediosecc.senumpun
                    dista = regmediosecc.sedista
                    cota9 = regmediosecc.secodig

                    cota12 = Format(pk, "0.0000")
                    rutpunto(cota12)
                    ' 8888 prints nothing: a station with its points, a point also out of its
                    ' station's count. 9999 prints "????". Point records of such a station hold
                    ' 9999 plus or minus their value and are printed as numbers.
                    If cotaini = 8888 Then
                        i = i + np
                    Else
                        If cotaini = 9999 Then
                            cotal2 = "????"
                        Else
                            cotal2 = Format(cotaini, "0.0000")
                            rutpunto(cotal2)
                        End If


                        cotaal2 = Format(longilocal, "0.0000")
                        rutpunto(cotaal2)

                        ' The count printed for a station is np minus what puntos_fuera returns
                        ' for this record number.
                        varial1 = Format(np - puntos_fuera(numfichmedio, i, np, contareg), "0")
                        rutpunto(varial1)
                        varial2 = Format(dista, "0.0000")
                        rutpunto(varial2)

                        Do While Len(cota12) < 11
                            cota12 = " " & cota12
                        Loop
                        Do While Len(cotal2) < 11
                            cotal2 = " " & cotal2
                        Loop
                        Do While Len(cotaal2) < 11
                            cotaal2 = " " & cotaal2
                        Loop
                        Do While Len(varial1) < 9
                            varial1 = " " & varial1
                        Loop
                        Do While Len(varial2) < 9
                            varial2 = " " & varial2
                        Loop
                        If np <> 0 Then frase154 = cota12 & " " & cotal2 & " " & varial1
                        If np <> 0 Then PrintLine(numfichasc2, frase154)
                        If np = 0 Then frase154 = "   " & varial2 & " " & cotal2 & " " & cota9
                        If np = 0 Then PrintLine(numfichasc2, frase154)
                    End If


                Next i


            End If

            FileClose(numfichasc2)

            FileClose(numfichmedio)

        End If


        ' Peralte: side files #6 and #7 named after nomperaltetot are read into value pairs,
        ' merged by their code-80 value, sorted and listed in intermedio2.mpr; no random-access
        ' file is used.
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            Dim kilo(2000, 1) As Double
            Dim peralte(2000, 1) As Double
            Dim compl(2000, 2) As Double

            Dim axis As String

            axis = ""
            Dim variamplia As String

            variamplia = ""

            Dim nombre As String

            nombre = Mid(nomperaltetot, 1, Len(nomperaltetot) - 2)
            nombre = nombre & "#6"
            Dim izq As Boolean, der As Boolean

            Dim nombre1 As String

            nombre1 = nombre
            ' A missing side file asks a two-choice question through mensaje. respuesta 7 ends the
            ' method with finalizar set, any other answer goes on without that side, and izq or
            ' der stays False.
            If (Dir(nombre, vbNormal)) = "" Then

                Dim frase154 As String

                frase154 = frase149 & nombre & frase150
                mensaje(frase154, "SN", frase0, respuesta)
                If respuesta = 7 Then

                    finalizar = True
                    Exit Sub


                End If
            Else
                izq = True
            End If


            nombre = Mid(nomperaltetot, 1, Len(nomperaltetot) - 2)
            nombre = nombre & "#7"

            Dim nombre2 As String

            nombre2 = nombre

            Dim frase155 As String

            If (Dir(nombre, vbNormal)) = "" Then

                frase155 = frase149 & nombre & frase150

                mensaje(frase155, "SN", frase0, respuesta)
                If respuesta = 7 Then

                    finalizar = True
                    Exit Sub
                End If
            Else
                der = True
            End If

            ' With neither file present the method ends, even when both questions were answered so
            ' as to continue.
            If Not izq And Not der Then
                finalizar = True
                Exit Sub
            End If

            Dim i As Integer
            Dim indicealza As Integer, indicepera As Integer

            If izq Then

                numfichasc = FreeFile()
                FileOpen(numfichasc, nombre1, OpenMode.Input)

                Dim paso As String
                Dim inst As String
                Dim valor As String

                ' cuenta is form-level and is reset before each side file.
                cuenta = 0
                Do While Not EOF(numfichasc)

                    paso = LineInput(numfichasc)
                    paso = Trim(paso)
                    posicio = InStr(1, paso, "=", CompareMethod.Text)
                    If posicio = 0 Then Continue Do
                    inst = Mid(paso, 1, posicio - 1)
                    valor = Mid(paso, posicio + 1, Len(paso) - posicio)
                    rutpunto(valor)
                    ' inst is compared as text, so only exactly "80" before the "=" matches. A
                    ' code-80 line consumes the line right after it with an extra LineInput, whose
                    ' code goes into variamplia and value into axis, and that consumed line is not
                    ' examined again by the loop.
                    If inst = "80" Then
                        paso = LineInput(numfichasc)
                        paso = Trim(paso)
                        posicio = InStr(1, paso, "=", CompareMethod.Text)
                        variamplia = Mid(paso, 1, posicio - 1)

                        axis = Mid(paso, posicio + 1, Len(paso) - posicio)
                        rutpunto(axis)

                    End If
                    ' A pair is kept only when the line after the code-80 line has code "44": kilo
                    ' holds the code-80 value and that following value.
                    If inst = "80" And variamplia = "44" Then
                        cuenta = cuenta + 1
                        kilo(cuenta, 0) = Val(valor)
                        kilo(cuenta, 1) = Val(axis)
                    End If


                Loop

                FileClose(numfichasc)
                indicealza = cuenta
            End If


            If der Then

                numfichasc = FreeFile()
                FileOpen(numfichasc, nombre2, OpenMode.Input)

                Dim paso As String
                Dim inst As String
                Dim valor As String

                cuenta = 0
                Do While Not EOF(numfichasc)

                    paso = LineInput(numfichasc)
                    paso = Trim(paso)
                    posicio = InStr(1, paso, "=", CompareMethod.Text)
                    If posicio = 0 Then Continue Do
                    inst = Mid(paso, 1, posicio - 1)
                    valor = Mid(paso, posicio + 1, Len(paso) - posicio)
                    rutpunto(valor)
                    If inst = "80" Then
                        paso = LineInput(numfichasc)
                        paso = Trim(paso)
                        posicio = InStr(1, paso, "=", CompareMethod.Text)
                        variamplia = Mid(paso, 1, posicio - 1)
                        axis = Mid(paso, posicio + 1, Len(paso) - posicio)
                        rutpunto(axis)
                    End If
                    If inst = "80" And variamplia = "44" Then
                        cuenta = cuenta + 1
                        peralte(cuenta, 0) = Val(valor)
                        peralte(cuenta, 1) = Val(axis)
                    End If


                Loop

                FileClose(numfichasc)
                indicepera = cuenta
            End If

            Dim j As Integer
            Dim kilo1 As Double, peralte1 As Double
            Dim kp As Integer


            ' Column 0 holds the code-80 value, column 1 the #6 value and column 2 the #7 value. A
            ' value only in #7 gets a new row with column 1 left at 0, and a value only in #6
            ' keeps column 2 at 0.
            For i = 1 To indicealza

                kilo1 = kilo(i, 0)
                peralte1 = kilo(i, 1)
                compl(i, 0) = kilo1
                compl(i, 1) = peralte1
            Next i
            kp = indicealza

            For i = 1 To indicepera
                kilo1 = peralte(i, 0)
                peralte1 = peralte(i, 1)
                For j = 1 To kp
                    If kilo1 = compl(j, 0) Then
                        compl(j, 2) = peralte1

                        GoTo 600

                    End If
                Next j
                kp = kp + 1
                compl(kp, 0) = kilo1

                compl(kp, 2) = peralte1
600:        Next i

            Dim contador3 As Boolean

700:        contador3 = False
            ' Bubble sort by column 0, repeated through label 700 until no swap, using row kp + 1
            ' just past the data as the swap slot.
            For i = 1 To kp - 1
                If compl(i, 0) > compl(i + 1, 0) Then
                    compl(kp + 1, 0) = compl(i, 0)
                    compl(kp + 1, 1) = compl(i, 1)
                    compl(kp + 1, 2) = compl(i, 2)
                    compl(i, 0) = compl(i + 1, 0)
                    compl(i, 1) = compl(i + 1, 1)
                    compl(i, 2) = compl(i + 1, 2)
                    compl(i + 1, 0) = compl(kp + 1, 0)
                    compl(i + 1, 1) = compl(kp + 1, 1)
                    compl(i + 1, 2) = compl(kp + 1, 2)
                    contador3 = True
                End If
            Next i
            If contador3 Then GoTo 700

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpr", OpenMode.Output)
            ' A single merged row, or none, is reported with frase29 and ends the method; the
            ' listing needs at least two rows.
            If kp <= 1 Then
                Dim frase154 As String

                frase154 = frase29 & nomperalte.Text

                mensaje(frase154, "A", frase0, respuesta)
                FileClose(numfichasc2)
                finalizar = True
                Exit Sub
            End If
            If kp > 0 Then
                verperalte2.Enabled = True
                If kp > 1 Then
                    progreso1.Minimum = 1
                    progreso1.Maximum = kp
                    progreso1.Value = 1
                End If
                Dim frase156 As String
                Dim contar As Integer
                Dim cota1 As Double, cota2 As Double
                Dim peralte2 As String, cot2 As String, cot1 As String

                frase156 = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, frase156)

                proceso.Text = frase40
                proceso.BackColor = colorfase1
                If contar > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contar
                    progreso1.Value = 4
                End If
                ' Each row prints its code-80 value, then column 2, then column 1, all to three
                ' decimals and left-padded to 11, 9 and 9 characters.
                For i = 1 To kp
                    progreso1.Value = i

                    kilo1 = compl(i, 0)
                    cota2 = compl(i, 2)
                    cota1 = compl(i, 1)
                    peralte2 = Format(kilo1, "0.000")
                    rutpunto(peralte2)
                    cot2 = Format(cota2, "0.000")
                    rutpunto(cot2)
                    cot1 = Format(cota1, "0.000")
                    rutpunto(cot1)

                    Do While Len(peralte2) < 11
                        peralte2 = " " & peralte2
                    Loop
                    Do While Len(cot2) < 9
                        cot2 = " " & cot2
                    Loop
                    Do While Len(cot1) < 9
                        cot1 = " " & cot1
                    Loop

                    ' #7 holds the left side and #6 the right, as sale_cu writes them.
                    frase156 = "   " & peralte2 & " " & cot2 & "   " & cot1
                    PrintLine(numfichasc2, frase156)


                Next i
            End If

            FileClose(numfichasc2)
        End If
    End Sub

End Class
