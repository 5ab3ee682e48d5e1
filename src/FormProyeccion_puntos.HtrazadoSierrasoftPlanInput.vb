' Reads a horizontal alignment from a text file in one of two line layouts and turns it into a
' list of elements (straights, arcs and clothoids) in alist. Each reader writes one record per
' element, from record 4 onward, into the random-access scratch file intermedio.mpl under
' direccionbase. It then revisits those records to choose each clothoid's radius from its
' neighbouring elements, and finally copies records 4 through the last into elemento, adding each
' one to alist and counting them in toteje. Both readers act only when Checkplanta is checked and
' nomplantatot is not blank, and both close their two files in a Finally block. The SIERRASOFT
' reader also fills the form's pktraz, xtraz, ytraz, aztraz, longitraz, radiotraz, paramtraz,
' radioanttraz, paramanttraz and trazoant before calling analiza_recta, analiza_circulo or
' analiza_clotoide, and then copies azsal into the last record.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parses only lines whose first two characters read as a nonzero number, and skips the one
    ''' line that follows each of them. Token 2 gives the type, token 3 goes to ppk, 4 to plongi, 5
    ''' to pxx, 6 to pyy, 7 to paz, and token 8 to pradio and/or pparam depending on the type.
    ''' </summary>
    Private Sub entra_planta_HTRAZADO()

        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then


            Dim totplantafich, vartra, numelem, j, k, pos, lonid, cont, ncaract, signo, tipoelemant, tipoelempos, tipoelemsig As Integer
            Dim x1, y1, xant, yant, pktrazsig As Double
            Dim elemplantatra As regismedioplanta
            Dim tramoplanta(12), letra, elementraz, palabra As String
            Dim radioant, parantant, radiopos, parampos, radioelemant, paramelemant, pkelemant As Double


            totplantafich = FreeFile()
            FileOpen(totplantafich, nomplantatot, OpenMode.Input)
            ' The record length is the size of one regismedioplanta, so each FilePut/FileGet
            ' record number addresses one whole element.
            lonid = Len(elemplantatra)
            vartra = FreeFile()
            FileOpen(vartra, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonid)
            Try

            ' Record 1 only gets ppk = 9; records 2 and 3 are not written here, and numelem
            ' starting at 3 makes the first element record 4.
            elemplantatra.ppk = 9
            FilePut(vartra, elemplantatra, 1)
            numelem = 3
            j = 0

            Do

                elementraz = LineInput(totplantafich)
                elementraz = Trim(elementraz)
                ncaract = Len(elementraz)

                If ncaract = 0 Then
                ElseIf Val(Mid(elementraz, 1, 2)) <> 0 Then
                    rutpunto(elementraz)
                    pos = 1
                    cont = 0
                    palabra = ""

                    ' Splits the line into tramoplanta(1), (2), ... on spaces, commas and any
                    ' character with a code below 33; runs of separators are stepped over, so no
                    ' empty tokens are produced.
                    Do
                        letra = Mid(elementraz, pos, 1)
                        signo = Asc(letra)

                        If letra = " " Or letra = "," Or signo < 33 Then

                            pos = pos + 1


                            If pos <= ncaract Then
                            Else
                                Exit Do
                            End If
                        Else
                            ' cont numbers the tokens from 1. Each character is appended and the
                            ' partial word is stored at once, so tramoplanta(cont) holds the whole
                            ' word when a separator or the end of the line is reached.
                            cont = cont + 1
                            Do
                                letra = Mid(elementraz, pos, 1)
                                signo = Asc(letra)

                                If letra = " " Or letra = "," Or signo < 33 Then
                                    palabra = ""
                                    Exit Do
                                Else
                                    palabra = palabra & letra
                                    tramoplanta(cont) = palabra
                                End If
                                pos = pos + 1
                                If pos <= ncaract Then
                                Else
                                    Exit Do
                                End If
                            Loop

                            ' Ends the outer scan when the inner word loop has run past the end of
                            ' the line.
                            If pos > ncaract Then
                                Exit Do
                            End If
                        End If
                    Loop
                    'Asignación de variables coordenadas 

                    pkelemant = 0
                    ' Working values are reset so that an element type without a radius or
                    ' parameter stores 0 in those fields.
                    y1 = 0
                    xant = 0
                    yant = 0
                    radioant = 0
                    parantant = 0
                    tipoelemant = 0

                    For k = 1 To 6
                        rutpunto(tramoplanta(k))
                    Next

                    ' Type codes are RECTA 1, CIRC. 2 and CLOT. 3; any other word leaves 0. The
                    ' match is case-sensitive and includes the dot.
                    If Trim(tramoplanta(2)) = "RECTA" Then
                        tipoelemant = 1
                    End If

                    If Trim(tramoplanta(2)) = "CIRC." Then
                        tipoelemant = 2
                    End If

                    If Trim(tramoplanta(2)) = "CLOT." Then
                        tipoelemant = 3
                    End If

                    pkelemant = Val(tramoplanta(3))
                    x1 = Val(tramoplanta(4))
                    y1 = Val(tramoplanta(5))
                    xant = Val(tramoplanta(6))
                    yant = Val(tramoplanta(7))


                    ' An arc takes token 8 as its radius with parameter 0. A clothoid takes token
                    ' 8 as both values, and its radius is replaced in the second pass.
                    If tipoelemant = 2 Then
                        radioant = Val(tramoplanta(8))
                        parantant = 0
                    End If

                    If tipoelemant = 3 Then
                        parantant = Val(tramoplanta(8))
                        radioant = Val(tramoplanta(8))
                    End If

                    ' Only the parameter is made positive; the radius keeps its sign, which the
                    ' second pass compares between neighbours.
                    If parantant < 0 Then
                        parantant = parantant * (-1)
                    End If

                    numelem = numelem + 1

                    ' Values land in fields by token position, and the output loop below reads
                    ' them back with the same mapping.
                    elemplantatra.ppk = pkelemant
                    elemplantatra.plongi = x1
                    elemplantatra.pxx = y1
                    elemplantatra.pyy = xant
                    elemplantatra.paz = yant
                    elemplantatra.pradio = radioant
                    elemplantatra.pparam = parantant
                    elemplantatra.ptipo = tipoelemant

                    FilePut(vartra, elemplantatra, numelem)

                    ' Consumes the line that follows each data line without reading it. The EOF
                    ' guard stops a data line on the last line from failing.
                    If Not EOF(totplantafich) Then
                        LineInput(totplantafich)
                    End If
                End If
            Loop Until EOF(totplantafich)

            ' Second pass over every element except the last: it reads neighbours k-1 and k+1 and
            ' rewrites only pradio of record k. At k = 4 there is no earlier element, so the
            ' previous type is 0 and radiopos and parampos keep their initial 0.
            For k = 4 To numelem - 1

                Dim xno, yno As Double

                If k > 4 Then
                    FileGet(vartra, elemplantatra, k - 1)
                    tipoelempos = elemplantatra.ptipo
                    radiopos = elemplantatra.pradio
                    parampos = elemplantatra.pparam
                Else
                    tipoelempos = 0
                End If

                ' The next record is read before the current one, so elemplantatra ends up holding
                ' record k and is written back unchanged apart from pradio.
                FileGet(vartra, elemplantatra, k + 1)
                tipoelemsig = elemplantatra.ptipo
                radioelemant = elemplantatra.pradio
                paramelemant = elemplantatra.pparam

                FileGet(vartra, elemplantatra, k)
                tipoelemant = elemplantatra.ptipo
                radioant = elemplantatra.pradio
                parantant = elemplantatra.pparam
                x1 = elemplantatra.plongi

                ' cuando sin circunferencia longitud=pk(n+1)-pk(n)cuando con circun. m.donde radio(n-1)
                ' se midio en el medio m. el paso de pk(n) a ese punto con radio(n-1)

                If k = numelem - 1 And tipoelemant = 3 Then
                    ' When the element before the last is a clothoid, the next type is derived
                    ' from the previous one. After a straight it is treated as an arc keeping the
                    ' next record's radius; after an arc it is treated as a straight with radius
                    ' 0. This lets the rules below still match.
                    If tipoelempos = 1 Then
                        tipoelemsig = 2
                        radioelemant = radioelemant
                        paramelemant = 0
                    End If

                    If tipoelempos = 2 Then
                        tipoelemsig = 1
                        radioelemant = 0
                        paramelemant = 0
                    End If

                End If

                ' Straight→clothoid→arc takes the arc's radius; arc→clothoid→straight takes the
                ' previous arc's radius.
                If tipoelempos = 1 And tipoelemant = 3 And tipoelemsig = 2 Then
                    radioant = radioelemant
                End If

                If tipoelempos = 2 And tipoelemant = 3 And tipoelemsig = 1 Then
                    radioant = radiopos
                End If

                If tipoelempos = 2 And tipoelemant = 3 And tipoelemsig = 2 Then

                    ' When both arcs have the same sign, the clothoid takes the smaller absolute
                    ' radius; for example, 300 and 500 give 300.
                    If radiopos > 0 And radioelemant > 0 Or radiopos < 0 And radioelemant < 0 Then
                        If System.Math.Abs(radiopos) < System.Math.Abs(radioelemant) Then
                            radioant = radiopos
                        Else
                            radioant = radioelemant
                        End If

                    End If

                    'positivo(rechazar)

                    If radiopos > 0 And radioelemant < 0 Or radiopos < 0 And radioelemant > 0 Then

                        ' With opposite signs, the clothoid length that matches A²/R decides the
                        ' radius. For example, A = 100 and a previous R of 200 give xno = 50, and
                        ' a stored length of 50.005 lies within 0.01, so 200 is chosen. If both
                        ' lengths match, the next arc wins because it is tested last.
                        xno = Math.Abs(Math.Pow(parantant, 2) / radiopos)

                        yno = Math.Abs(Math.Pow(parantant, 2) / radioelemant)

                        If x1 > xno - 0.01 And x1 < xno + 0.01 Then
                            radioant = radiopos
                        End If

                        If x1 > yno - 0.01 And x1 < yno + 0.01 Then
                            radioant = radioelemant
                        End If

                    End If
                End If

                ' These two parameter rules run after the type rules and override them. A previous
                ' element with a radius but no parameter, followed by two elements with
                ' parameters, gives the previous radius. A previous element with a parameter,
                ' followed by a next element with a radius but no parameter, gives the next
                ' radius. Both rules need a nonzero parameter on record k, which only clothoids
                ' carry in this reader.
                If parampos = 0 And radiopos <> 0 And parantant <> 0 And paramelemant <> 0 Then
                    radioant = radiopos

                End If

                If parampos <> 0 And parantant <> 0 And paramelemant = 0 And radioelemant <> 0 Then
                    radioant = radioelemant
                End If


                elemplantatra.pradio = radioant

                FilePut(vartra, elemplantatra, k)

            Next

            ' alist is only filled when there are at least two element records; with a single
            ' element nothing is added.
            If numelem > 4 Then


                toteje = 0

                For k = 4 To numelem
                    FileGet(vartra, elemplantatra, k)

                    pkelemant = elemplantatra.ppk
                    y1 = elemplantatra.pxx
                    xant = elemplantatra.pyy
                    yant = elemplantatra.paz
                    radioant = elemplantatra.pradio
                    parantant = elemplantatra.pparam
                    x1 = elemplantatra.plongi
                    tipoelemant = elemplantatra.ptipo



                    ' A zero stored length is replaced by the station difference to the next
                    ' element; for example, ppk 120 followed by 185.5 gives 65.5. The last element
                    ' always gets length 0.
                    If k <> numelem And x1 = 0 Then

                        FileGet(vartra, elemplantatra, k + 1)
                        pktrazsig = elemplantatra.ppk
                        x1 = pktrazsig - pkelemant
                    End If

                    If k = numelem Then
                        x1 = 0
                    End If

                    toteje = toteje + 1

                    ' pxx, pyy and paz go to proX, proY and proAz; Z and the centre coordinates
                    ' are always 0.
                    elemento.protipo = tipoelemant
                    elemento.propk = pkelemant
                    elemento.proX = y1
                    elemento.proY = xant
                    elemento.proZ = 0
                    elemento.proAz = yant
                    elemento.prolongitud = x1
                    elemento.proradio = radioant
                    elemento.proparam = parantant
                    elemento.proxcentro = 0
                    elemento.proycentro = 0

                    alist.Add(elemento)


                Next


            End If


            Finally
                ' Both files are closed even when parsing or a record access throws.
                FileClose(totplantafich)
                FileClose(vartra)
            End Try




        Else

        End If

    End Sub


    ''' <summary>
    ''' Tokenises only the lines between HORIZONTAL_ALIGNMENT and END HORIZONTAL_ALIGNMENT. Each
    ''' line gives a 0-based type followed by the values for pxx, pyy, paz, plongi, pradio and
    ''' pparam. Stations are not read per line; they accumulate from START_STATION plus each
    ''' element's length.
    ''' </summary>
    Private Sub entra_planta_SIERRASOFT()

        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then

            Dim totplantafich, vartra, numelem, j, k, pos, lonid, cont, ncaract As Integer
            Dim partidas As Boolean
            Dim partida, pktrazsig As Double
            Dim elemplantatra As regismedioplanta
            Dim tramoplanta(9), letra, elementraz, palabra As String
            Dim x1, y1, azant, longitrazp, radiotrazp, paramtrazp As Double
            Dim tipoelem, tipoant, tiposig, signo As Integer

            totplantafich = FreeFile()
            FileOpen(totplantafich, nomplantatot, OpenMode.Input)
            lonid = Len(elemplantatra)
            vartra = FreeFile()
            FileOpen(vartra, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonid)
            Try

            elemplantatra.ppk = 9
            FilePut(vartra, elemplantatra, 1)
            numelem = 3
            j = 0
            partidas = False

            ' The token slots are cleared once here, not once per line.
            For k = 1 To 9
                tramoplanta(k) = ""
            Next

            Do
                elementraz = LineInput(totplantafich)
                elementraz = Trim(elementraz)
                ncaract = Len(elementraz)

                If ncaract = 0 Then
                Else
                    ' Matches either spelling and ignores case. Mid from position 14 skips the
                    ' 13-character keyword, so "START_STATION 1250.5" gives 1250.5.
                    If InStr(1, elementraz, "START_STATION", CompareMethod.Text) <> 0 Or InStr(1, elementraz, "START STATION", CompareMethod.Text) <> 0 Then
                        partida = Val(Mid(elementraz, 14, ncaract))
                    End If

                    ' The marker lines only switch parsing on or off and are not tokenised
                    ' themselves; both comparisons are exact and case-sensitive.
                    If Trim(elementraz) = "HORIZONTAL_ALIGNMENT" Then
                        partidas = True
                    Else
                        If Trim(elementraz) = "END HORIZONTAL_ALIGNMENT" Then

                            partidas = False
                        End If

                        If partidas Then

                            ' This tokeniser is the same one the other reader uses: it splits on
                            ' spaces, commas and codes below 33.
                            pos = 1
                            cont = 0
                            palabra = ""

                            Do
                                letra = Mid(elementraz, pos, 1)
                                signo = Asc(letra)

                                If letra = " " Or letra = "," Or signo < 33 Then

                                    pos = pos + 1


                                    If pos <= ncaract Then
                                    Else
                                        Exit Do
                                    End If

                                Else
                                    cont = cont + 1
                                    Do
                                        letra = Mid(elementraz, pos, 1)
                                        signo = Asc(letra)

                                        If letra = " " Or letra = "," Or signo < 33 Then
                                            palabra = ""
                                            Exit Do
                                        Else
                                            palabra = palabra & letra
                                            tramoplanta(cont) = palabra
                                        End If
                                        pos = pos + 1
                                        If pos <= ncaract Then
                                        Else
                                            Exit Do
                                        End If
                                    Loop

                                    If pos > ncaract Then
                                        Exit Do
                                    End If
                                End If
                            Loop

                            'Asignación de variables coordenadas 

                            x1 = 0
                            y1 = 0
                            azant = 0
                            radiotrazp = 0
                            paramtrazp = 0
                            tipoelem = 0

                            For k = 1 To 7
                                rutpunto(tramoplanta(k))
                            Next

                            ' Token 1 is a 0-based type; the +1 applied below turns it into the
                            ' 1–3 codes that the second pass tests (straight, arc, clothoid).
                            tipoelem = Val(tramoplanta(1))
                            x1 = Val(tramoplanta(2))
                            y1 = Val(tramoplanta(3))
                            azant = Val(tramoplanta(4))
                            longitrazp = Val(tramoplanta(5))
                            radiotrazp = Val(tramoplanta(6))
                            paramtrazp = Val(tramoplanta(7))


                            numelem = numelem + 1

                            ' The station is a running total: START_STATION 1000 followed by
                            ' lengths 120 and 80 gives ppk 1000 and 1120, and leaves partida at
                            ' 1200.
                            elemplantatra.ppk = partida
                            elemplantatra.pxx = x1
                            elemplantatra.pyy = y1
                            elemplantatra.paz = azant
                            elemplantatra.plongi = longitrazp
                            elemplantatra.pradio = radiotrazp
                            elemplantatra.pparam = paramtrazp
                            elemplantatra.ptipo = tipoelem + 1

                            FilePut(vartra, elemplantatra, numelem)
                            partida = partida + longitrazp

                        End If
                    End If
                End If

            Loop Until EOF(totplantafich)

            ' Only clothoids stored with radius 0 are resolved here; every other record keeps the
            ' radius read from the file. xcentro and ycentro hold the next element's radius and
            ' parameter, and paramarco holds the previous element's radius.
            For k = 4 To numelem - 1

                Dim paramarco, parama, xcentro, ycentro, x21, y21 As Double

                FileGet(vartra, elemplantatra, k - 1)
                tipoant = elemplantatra.ptipo
                paramarco = elemplantatra.pradio
                parama = elemplantatra.pparam
                FileGet(vartra, elemplantatra, k + 1)
                tiposig = elemplantatra.ptipo
                xcentro = elemplantatra.pradio
                ycentro = elemplantatra.pparam
                FileGet(vartra, elemplantatra, k)
                tipoelem = elemplantatra.ptipo
                longitrazp = elemplantatra.plongi
                radiotrazp = elemplantatra.pradio
                paramtrazp = elemplantatra.pparam

                If tipoelem = 3 And Math.Abs(radiotrazp) = 0 Then

                    ' Straight→clothoid→arc and clothoid→clothoid→arc take the next arc's radius;
                    ' arc→clothoid→straight matches no rule here and keeps 0.
                    If tipoant = 1 And tipoelem = 3 And tiposig = 2 Then
                        radiotrazp = xcentro

                    End If

                    If tipoant = 2 And tipoelem = 3 And tiposig = 2 Then

                        'Paso delta posiyivo a empezar

                        If paramarco > 0 And xcentro > 0 Or paramarco < 0 And xcentro < 0 Then
                            ' When both arcs have the same sign, the clothoid takes the smaller
                            ' absolute radius.
                            If System.Math.Abs(paramarco) < System.Math.Abs(xcentro) Then
                                radiotrazp = paramarco
                            Else
                                radiotrazp = xcentro
                            End If


                        End If

                        'paso de positivo a negativo rechazar
                        If paramarco > 0 And xcentro < 0 Or paramarco < 0 And xcentro > 0 Then

                            ' With opposite signs, a stored length within 0.01 of A²/|R| picks
                            ' that arc. For example, A = 60 and a next R of -120 give y21 = 30, so
                            ' a length of 30 picks -120.
                            x21 = Math.Abs((System.Math.Pow(paramtrazp, 2)) / paramarco)
                            y21 = Math.Abs((System.Math.Pow(paramtrazp, 2)) / xcentro)

                            If x21 - 0.01 < longitrazp And longitrazp < x21 + 0.01 Then
                                radiotrazp = paramarco
                            End If


                            If y21 - 0.01 < longitrazp And longitrazp < y21 + 0.01 Then
                                radiotrazp = xcentro
                            End If

                        End If

                    End If

                    If tipoant = 3 And tipoelem = 3 And tiposig = 2 Then
                        radiotrazp = xcentro
                    End If

                    ' The record is rewritten only when a zero-radius clothoid was processed.
                    elemplantatra.pradio = radiotrazp
                    FilePut(vartra, elemplantatra, k)

                End If

            Next


            ' Record numelem-1 is the element before the last record. Its values feed the
            ' form-level inputs of the analiza_ routine for its type, and the azsal left by that
            ' call replaces paz in record numelem.
            FileGet(vartra, elemplantatra, numelem - 1)
            partida = elemplantatra.ppk
            x1 = elemplantatra.pxx
            y1 = elemplantatra.pyy
            azant = elemplantatra.paz
            radiotrazp = elemplantatra.pradio
            paramtrazp = elemplantatra.pparam
            longitrazp = elemplantatra.plongi
            tipoelem = elemplantatra.ptipo

            If tipoelem = 1 Then
                pktraz = partida
                xtraz = x1
                ytraz = y1
                aztraz = azant
                longitraz = longitrazp

                analiza_recta()

                FileGet(vartra, elemplantatra, numelem)
                elemplantatra.paz = azsal
                FilePut(vartra, elemplantatra, numelem)
            End If

            If tipoelem = 2 Then
                pktraz = partida
                xtraz = x1
                ytraz = y1
                aztraz = azant
                longitraz = longitrazp
                radiotraz = radiotrazp

                analiza_circulo()

                FileGet(vartra, elemplantatra, numelem)
                elemplantatra.paz = azsal
                FilePut(vartra, elemplantatra, numelem)
            End If

            If tipoelem = 3 Then
                pktraz = partida
                xtraz = x1
                ytraz = y1
                aztraz = azant
                longitraz = longitrazp
                radiotraz = radiotrazp
                paramtraz = paramtrazp

                ' k still holds the value left by the For loop above, at least 4, so this branch
                ' reads record numelem-2 and sets radioanttraz, paramanttraz and trazoant from it.
                If k > 1 Then
                    FileGet(vartra, elemplantatra, numelem - 2)

                    radioanttraz = elemplantatra.pradio
                    paramanttraz = elemplantatra.pparam

                    If elemplantatra.ptipo = 1 Then
                        trazoant = "recta"
                    End If

                    If elemplantatra.ptipo = 2 Then
                        trazoant = "arco"
                    End If

                    If elemplantatra.ptipo = 3 Then
                        trazoant = "clotoide"
                    End If
                Else
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If

                analiza_clotoide()

                FileGet(vartra, elemplantatra, numelem)
                elemplantatra.paz = azsal
                FilePut(vartra, elemplantatra, numelem)
            End If

            ' alist is only filled when there are at least two element records.
            If numelem > 4 Then

                toteje = 0

                For k = 4 To numelem

                    FileGet(vartra, elemplantatra, k)

                    partida = elemplantatra.ppk
                    x1 = elemplantatra.pxx
                    y1 = elemplantatra.pyy
                    azant = elemplantatra.paz
                    radiotrazp = elemplantatra.pradio
                    paramtrazp = elemplantatra.pparam
                    longitrazp = elemplantatra.plongi
                    tipoelem = elemplantatra.ptipo


                    ' A nonzero stored length is kept; a zero length becomes the station
                    ' difference to the next record, and the last element always gets 0.
                    If k <> numelem And longitrazp = 0 Then


                        FileGet(vartra, elemplantatra, k + 1)
                        pktrazsig = elemplantatra.ppk
                        longitrazp = pktrazsig - partida
                    End If

                    If k = numelem Then
                        longitrazp = 0
                    End If

                    toteje = toteje + 1

                    ' Fields map one to one here; Z and the centre coordinates are always 0.
                    elemento.protipo = tipoelem
                    elemento.propk = partida
                    elemento.proX = x1
                    elemento.proY = y1
                    elemento.proZ = 0
                    elemento.proAz = azant
                    elemento.prolongitud = longitrazp
                    elemento.proradio = radiotrazp
                    elemento.proparam = paramtrazp
                    elemento.proxcentro = 0
                    elemento.proycentro = 0

                    alist.Add(elemento)


                Next


            End If




            Finally
                ' Both files are closed even when reading or a record access throws.
                FileClose(totplantafich)
                FileClose(vartra)
            End Try


        Else

        End If

    End Sub

End Class
