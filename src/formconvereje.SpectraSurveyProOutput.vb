' Converts a horizontal alignment listing into a text job file made of fixed section lines, one
' output line per alignment element. sale_Spectra tokenises the intermediate text file into
' fixed-length records of a random-access file, then reads the records back three at a time
' (previous, current, next). Geometry is passed to analiza_recta, analiza_circulo and
' analiza_clotoide through form-level fields such as pktraz, xtraz, aztraz, longitraz and
' radiotraz. Those routines return the element's end state in xsal, ysal and azsal. The records
' must all be written before the second pass, and each analysis field must be set before its
' routine is called.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the job file only when plan output is requested and a job name is present. Every
    ''' element from record 4 to accedat - 1 becomes an HL (straight), HC (arc) or HS (clothoid)
    ''' line, and the file ends with the fixed VR, XR, XL, SR and SL header lines.
    ''' </summary>
    Private Sub sale_Spectra()

        'Obre fitxer spectra i en fa horizontal en el ficher 
        Dim frame As Integer
        Dim textolinea As String, inicio As Integer, numcaract As Integer, letra As String, codletra As Integer
        Dim columna As Integer, pk1 As Double, x1 As Double, y1 As Double, azi1 As Double
        ' accedat holds the number of the last record written to the random file. Records 1 to 3
        ' come before the data, so the first element lands in record 4.
        Dim car As String, accedat As Integer
        Dim pkxo As Double, xxxo As Double, yyyo As Double, aziacco As Double
        Dim longirec As Double, praradio As Double
        Dim paramsp As Double
        Dim sent As String
        Dim radioxo As Double, paramxo As Double, longixo As Double

        Dim xant As Double, yant As Double, azant As Double
        Dim classtr As Integer, classpre As Integer, classsig As Integer
        Dim pkpre As Double, xpre As Double, ypre As Double, azpre As Double
        Dim paramdt As Double, longipre As Double
        ' vk is the azimuth tolerance used to judge whether an element's computed end azimuth
        ' matches the next element's start azimuth.
        Dim vk As Double
        Dim radpre As Double
        Dim paramante As String, radin As Double, radiofe As String
        Dim longiclo As Double, longiant As Double, longipos As Double


        If (Checkplanta.Checked Or plantacheck) And Trim(nomjob4.Text) <> "" Then
            'Obre fitxer intermedi per anar escrivint planta

            Dim regmedpl2 As New regismedioplanta
            Dim regmedioalz As New regismedioalza
            Dim columnas(12) As String
            Dim zantcot(4, 4) As Double

            Dim nomjobtotc As String
            nomjobtotc = Trim(nomjobtot)
            ' Each FreeFile call comes right before its FileOpen, so the three open files get
            ' different numbers.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            Dim lonnnn As Integer = Len(regmedpl2)
            numfichmedio = FreeFile()
            ' The record length is the size of regismedioplanta, so record n sits at a fixed
            ' offset and FileGet and FilePut can jump to any element by number.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonnnn)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomjobtot, OpenMode.Output)
            Dim numlinea As Integer


            With regmedpl2
                ' Record 1 only gets ppk set to 9.0, and accedat = 3 makes the first element go to
                ' record 4.
                .ppk = 9.0#
                FilePut(numfichmedio, regmedpl2, 1)
                accedat = 3
            End With
            numlinea = 0
            vk = 0.02
            sent = ""
            proceso.Text = frase93
            proceso.BackColor = colorfase2
            Do
                textolinea = LineInput(numfichasc)
                numlinea = numlinea + 1
                ' The first two lines are headers and are skipped, along with blank lines, so they
                ' never produce records.
                If numlinea = 1 Or numlinea = 2 Or Trim(textolinea) = "" Then
                Else
                    ' The tokeniser splits on spaces, commas and any character below code 33. For
                    ' example, "cir,120.5 ..." gives columnas(1) = "cir" and columnas(2) =
                    ' "120.5". Runs of several delimiters produce no empty columns.
                    numcaract = Len(textolinea)
                    inicio = 1
                    columna = 0
                    car = ""
                    Do
                        letra = Mid(textolinea, inicio, 1)
                        codletra = Asc(letra)
                        If letra = " " Or letra = "," Or codletra < 33 Then
                            inicio = inicio + 1
                            ' Inside a delimiter run the scan moves on one character. If the line
                            ' ends there, the outer Exit Do stops the line.
                            If inicio <= numcaract Then GoTo sigue0
                        Else
                            columna = columna + 1
                            Do
                                letra = Mid(textolinea, inicio, 1)
                                codletra = Asc(letra)
                                ' When a delimiter is found, inicio is not advanced. Control
                                ' returns to the outer loop, which sees the same delimiter and
                                ' steps past it.
                                If letra = " " Or letra = "," Or codletra < 33 Then
                                    car = ""
                                    GoTo sigue0
                                Else
                                    car = car & letra
                                    ' The column is stored again after every character, so the
                                    ' token is complete even when the line ends inside it.
                                    columnas(columna) = car
                                    inicio = inicio + 1
                                    If inicio <= numcaract Then GoTo sigue2
                                End If
                                ' Reached only when the token runs to the end of the line. The
                                ' Exit Do here and the one below leave both loops.
                                Exit Do

sigue2:
                            Loop

                        End If
                        Exit Do
sigue0:
                    Loop
                    pk1 = 0
                    x1 = 0
                    y1 = 0
                    azi1 = 0
                    praradio = 0
                    paramsp = 0
                    ' Each of the first six tokens goes through rutpunto before the Val
                    ' conversions below read them.
                    For frame = 1 To 6
                        Call rutpunto(columnas(frame))
                    Next frame
                    ' Any type word other than rec, cir or clo is treated as a straight (class 1).
                    classtr = 1
                    If Trim(columnas(1)) = "rec" Then classtr = 1
                    If Trim(columnas(1)) = "cir" Then classtr = 2
                    If Trim(columnas(1)) = "clo" Then classtr = 3
                    ' Column order is type, PK, X, Y, azimuth, length, radius, parameter. Val
                    ' reads a period as the decimal separator whatever the machine culture.
                    pk1 = Val(columnas(2))
                    x1 = Val(columnas(3))
                    y1 = Val(columnas(4))
                    azi1 = Val(columnas(5))
                    longirec = Val(columnas(6))
                    praradio = Val(columnas(7))
                    paramsp = Val(columnas(8))

                    ' Each data line gets the next record number, so records keep the order of the
                    ' input lines.
                    accedat = accedat + 1
                    With regmedpl2
                        .ppk = pk1
                        .pxx = x1
                        .pyy = y1
                        .paz = azi1
                        .pradio = praradio
                        .pparam = paramsp
                        .plongi = longirec
                        .ptipo = classtr
                        FilePut(numfichmedio, regmedpl2, accedat)
                    End With
                End If
                ' EOF is tested after the line is processed, so the last line of the file is still
                ' stored.
                If EOF(numfichasc) Then Exit Do
            Loop
            proceso.Text = frase80
            proceso.BackColor = colorfase2
            ' The progress bar only goes up to accedat, because the loop below sets it to frame
            ' values no higher than accedat - 1.
            If accedat > 3 Then
                progreso1.Minimum = 0
                progreso1.Maximum = accedat
                progreso1.Value = 0
            End If
            proceso.Text = frase94
            proceso.BackColor = colorfase2
            verplanta4.Enabled = True
            '--------PREPARA FITXER PER JOB ---------------------------------
            ' escribimos la cabecera fija del trazado
            textolinea = "HR++++++++++++++++++++++++++++++++++++++++++++++++++"
            PrintLine(numfichasc2, textolinea)

            'en las clotoides que vamos a analizar siempre va a haber un punto anterior a las mismas, luego en el primer trazo solo escribemos el trozo posterior a él.

            FileGet(numfichmedio, regmedpl2, 4)

            ' Record 4 is the first element. It has no predecessor to check against, so its real
            ' azimuth is always written. A clothoid here writes no line at all.
            pk1 = regmedpl2.ppk
            x1 = regmedpl2.pxx
            y1 = regmedpl2.pyy
            azi1 = regmedpl2.paz

            praradio = regmedpl2.pradio
            paramsp = regmedpl2.pparam
            longirec = regmedpl2.plongi
            classtr = regmedpl2.ptipo

            If classtr = 1 Then
                ' Str puts a leading space before non-negative numbers and always uses a period,
                ' so Trim leaves a compact field such as "45.5".
                textolinea = "HL," & Trim(Str(azi1)) & "," & Trim(Str(longirec))
                PrintLine(numfichasc2, textolinea)
            End If
            If classtr = 2 Then
                ' The radius sign gives the turning side. For example, -350 is written as 350 with
                ' "L", and 350 or 0 is written with "R".
                If praradio >= 0 Then
                    radin = praradio
                    radiofe = "R"
                Else
                    radin = praradio * -1
                    radiofe = "L"
                End If
                textolinea = "HC," & Trim(Str(azi1)) & "," & Trim(Str(radin)) & "," & Trim(Str(longirec)) & "," & radiofe
                PrintLine(numfichasc2, textolinea)
            End If

            ' frame + 1 goes up to accedat, so all three reads stay within the records written
            ' above.
            For frame = 5 To accedat - 1

                progreso1.Value = frame

                ' The previous element (frame - 1) is analysed to find where it really ends. The
                ' current element (frame) is the one written out. The next element (frame + 1) is
                ' used to choose the clothoid's sense letter.
                FileGet(numfichmedio, regmedpl2, frame - 1)

                pkxo = regmedpl2.ppk
                xxxo = regmedpl2.pxx
                yyyo = regmedpl2.pyy
                aziacco = regmedpl2.paz
                radioxo = regmedpl2.pradio
                paramxo = regmedpl2.pparam
                longixo = regmedpl2.plongi
                classpre = regmedpl2.ptipo

                FileGet(numfichmedio, regmedpl2, frame)

                pk1 = regmedpl2.ppk
                x1 = regmedpl2.pxx
                y1 = regmedpl2.pyy
                azi1 = regmedpl2.paz

                praradio = regmedpl2.pradio
                paramsp = regmedpl2.pparam
                longirec = regmedpl2.plongi
                classtr = regmedpl2.ptipo

                FileGet(numfichmedio, regmedpl2, frame + 1)

                pkpre = regmedpl2.ppk
                xpre = regmedpl2.pxx
                ypre = regmedpl2.pyy
                azpre = regmedpl2.paz
                radpre = regmedpl2.pradio
                paramdt = regmedpl2.pparam
                longipre = regmedpl2.plongi
                classsig = regmedpl2.ptipo

                If classpre = 1 Then
                    pktraz = pkxo
                    xtraz = xxxo
                    ytraz = yyyo
                    aztraz = aziacco
                    longitraz = longixo
                    ' analiza_recta works from the fields set just above and leaves the end point
                    ' and azimuth in xsal, ysal and azsal.
                    Call analiza_recta()

                    xant = xsal
                    yant = ysal
                    azant = azsal

                    ' The check is strict in both directions. With azi1 = 100.000, an end azimuth
                    ' of 100.015 sets azbueno, while 100.02 or 99.97 clears it.
                    If azi1 - vk < azant And azant < azi1 + vk Then
                        azbueno = True
                    Else
                        azbueno = False
                    End If

                    trazoant = "recta"
                End If

                ' Arcs follow the same pattern as straights, and also pass their radius through
                ' radiotraz.
                If classpre = 2 Then
                    pktraz = pkxo
                    xtraz = xxxo
                    ytraz = yyyo
                    aztraz = aziacco
                    longitraz = longixo
                    radiotraz = radioxo
                    Call analiza_circulo()

                    xant = xsal
                    yant = ysal
                    azant = azsal

                    If azi1 - vk < azant And azant < azi1 + vk Then
                        azbueno = True
                    Else
                        azbueno = False
                    End If

                    trazoant = "arco"
                End If

                'en este caso sí se ve necesario los datos siguientes, pues hay que definirla de evolucion. los datos anteriores se pierden
                If classpre = 3 Then
                    ' For a clothoid, the elements on both sides are read as well, so the clothoid
                    ' length can be checked against A^2/R before it is analysed.
                    pktraz = pkxo
                    xtraz = xxxo
                    ytraz = yyyo
                    aztraz = aziacco
                    longitraz = longixo
                    radiotraz = radioxo
                    paramtraz = paramxo

                    ' Record frame - 2 is a data record only when frame > 5. At frame 5, trazoant
                    ' and the previous-radius fields keep whatever values they already had.
                    If frame > 5 Then
                        FileGet(numfichmedio, regmedpl2, frame - 2)
                        radioanttraz = regmedpl2.pradio
                        paramanttraz = regmedpl2.pparam
                        If regmedpl2.ptipo = 1 Then trazoant = "recta"
                        If regmedpl2.ptipo = 2 Then trazoant = "arco"
                        If regmedpl2.ptipo = 3 Then trazoant = "clotoide"
                    End If

                    ' The current record (frame) is the element that follows the clothoid being
                    ' checked.
                    FileGet(numfichmedio, regmedpl2, frame)
                    radiopostraz = regmedpl2.pradio
                    parampostraz = regmedpl2.pparam
                    If regmedpl2.ptipo = 1 Then trazopos = "recta"
                    If regmedpl2.ptipo = 2 Then trazopos = "arco"
                    If regmedpl2.ptipo = 3 Then trazopos = "clotoide"

                    ' With an arc on exactly one side, the expected length is A^2/R using the
                    ' clothoid's own radius. For example, A = 100 and R = 200 give 50. A stored
                    ' length of 50.005 passes, but 50.02 raises the PK warning.
                    If (trazoant <> "arco" And trazopos = "arco") Or (trazoant = "arco" And trazopos <> "arco") Then
                        longiclo = paramtraz ^ 2 / radiotraz
                        If longiclo < 0 Then longiclo = longiclo * -1
                        If longiclo - 0.01 > longitraz Or longiclo + 0.01 < longitraz Then
                            Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                        End If
                    End If

                    If trazoant = "arco" And trazopos = "arco" Then
                        If (radioanttraz > 0 And radiopostraz > 0) Or (radioanttraz < 0 And radiopostraz < 0) Then
                            ' Between two arcs turning the same way, the clothoid covers the
                            ' difference of the two full-spiral lengths. For example, A = 100,
                            ' Rant = 200 and Rpos = 500 give Lant = 50 and Lpos = 20, so 20 plus
                            ' the clothoid length must be within 0.01 of 50. Equal radii are not
                            ' checked.
                            If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                                longiant = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                longipos = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longiclo = longipos + longitraz
                                If longiclo - 0.01 > longiant Or longiclo + 0.01 < longiant Then
                                    Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                            ' This is the mirror case, where the following arc is tighter, so Lant
                            ' plus the length must match Lpos.
                            If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                                longiant = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                longipos = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longiclo = longiant + longitraz
                                If longiclo - 0.01 > longipos Or longiclo + 0.01 < longipos Then
                                    Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                        End If
                        ' When the arcs turn in opposite directions, the check falls back to the
                        ' single-arc formula using the clothoid's own radius.
                        If (radioanttraz > 0 And radiopostraz < 0) Or (radioanttraz < 0 And radiopostraz > 0) Then
                            longiclo = paramtraz ^ 2 / Math.Abs(radiotraz)
                            If longiclo - 0.01 > longitraz Or longiclo + 0.01 < longitraz Then
                                Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                            End If
                        End If
                    End If

                    ' A clothoid next to a straight is handed to analiza_clotoide as if that
                    ' neighbour were an arc with the clothoid's radius and parameter 0.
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

                    Call analiza_clotoide()


                    xant = xsal
                    yant = ysal
                    azant = azsal

                    If azi1 - vk < azant And azant < azi1 + vk Then
                        azbueno = True
                    Else
                        azbueno = False
                    End If

                    ' After the analysis, trazoant is reset so later iterations see this element
                    ' as a clothoid.
                    trazoant = "clotoide"
                End If


                If classtr = 1 Then
                    ' When the previous element ends within tolerance of this element's start
                    ' azimuth, the literal "-1.0" is written in place of the azimuth.
                    If azbueno Then
                        paramante = "-1.0"
                    Else
                        paramante = Trim(Str(azi1))
                    End If
                    textolinea = "HL," & paramante & "," & Trim(Str(longirec))
                    PrintLine(numfichasc2, textolinea)
                End If
                If classtr = 2 Then
                    If azbueno Then
                        paramante = "-1.0"
                    Else
                        paramante = Trim(Str(azi1))
                    End If
                    If praradio >= 0 Then
                        radin = praradio
                        radiofe = "R"
                    Else
                        radin = praradio * -1
                        radiofe = "L"
                    End If
                    textolinea = "HC," & paramante & "," & Trim(Str(radin)) & "," & Trim(Str(longirec)) & "," & radiofe
                    PrintLine(numfichasc2, textolinea)
                End If
                If classtr = 3 Then
                    ' The sense letter depends on the types of the neighbouring elements. Between
                    ' two arcs, C is chosen if the clothoid's radius equals the previous arc's
                    ' radius and T if it equals the next arc's radius. When both are equal, the
                    ' later test gives T. Any other combination keeps the letter from the previous
                    ' clothoid.
                    If classpre = 1 And classsig = 2 Then sent = "T"
                    If classpre = 2 And classsig = 1 Then sent = "C"
                    If classpre = 2 And classsig = 2 And radioxo = praradio Then sent = "C"
                    If classpre = 2 And classsig = 2 And praradio = radpre Then sent = "T"
                    If classpre = 2 And classsig = 3 Then sent = "C"
                    If classpre = 3 And classsig = 2 Then sent = "T"

                    If azbueno Then
                        paramante = "-1.0"
                    Else
                        paramante = Trim(Str(azi1))
                    End If
                    If praradio >= 0 Then
                        radin = praradio
                        radiofe = "R"
                    Else
                        radin = praradio * -1
                        radiofe = "L"
                    End If
                    textolinea = "HS," & paramante & "," & Trim(Str(radin)) & "," & Trim(Str(longirec)) & "," & radiofe & "," & sent
                    PrintLine(numfichasc2, textolinea)
                End If
            Next frame
            proceso.Text = ""
            proceso.BackColor = colorfase0

            ' Only the two plan files are closed here. The job file stays open for the closing
            ' header lines.
            FileClose(numfichasc)
            FileClose(numfichmedio)

        '-------------------------------------------------
        ' VR
        textolinea = "VR++++++++++++++++++++++++++++++++++++++++++++++++++"
        ' The alzado and seccion blocks below write nothing, so these header lines are emitted
        ' with no content between them.
        PrintLine(numfichasc2, textolinea)

        If Checkalzado.Checked And Trim(nomjob4.Text) <> "" Then

        End If
        'XR
        textolinea = "XR++++++++++++++++++++++++++++++++++++++++++++++++++"
        PrintLine(numfichasc2, textolinea)

        If Checkseccion.Checked And Trim(nomjob4.Text) <> "" Then

        End If

        'XL
        textolinea = "XL++++++++++++++++++++++++++++++++++++++++++++++++++"
        PrintLine(numfichasc2, textolinea)
        'SR
        textolinea = "SR++++++++++++++++++++++++++++++++++++++++++++++++++"
        PrintLine(numfichasc2, textolinea)
        'SL
        textolinea = "SL++++++++++++++++++++++++++++++++++++++++++++++++++"
        PrintLine(numfichasc2, textolinea)

        ' The job file is closed inside the plan condition, matching the place where it was
        ' opened.
        FileClose(numfichasc2)

        End If

        ' This message is shown whenever the cant checkbox is ticked, whether or not a job file
        ' was produced.
        If Checkperalte.Checked Then
            Call mensaje(frase141, "A", frase0, respuesta)
        End If

    End Sub

End Class
