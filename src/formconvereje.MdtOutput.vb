' Converts intermediate text files for a road alignment into fixed-width output files, with one
' independent section each for the plan, the vertical profile, cross sections and superelevation,
' each run only when its checkbox or flag is set. Every section takes the same path: it tokenizes
' each line of an input text file under direccionbase and stores the parsed numbers as
' fixed-length records in a random-access file, from record 4 on. It then reads those records
' back, formats each number to a fixed count of decimals, left-pads it to a column width and
' prints one line per record. All sections share the class-level file numbers numfichasc,
' numfichasc2 and numfichmedio, so each one closes all three before the next one opens its own.
' Only the plan section validates and adjusts its records between parsing and output, and it can
' run a second time to produce a second output file.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the sections in a fixed order: plan, profile, cross sections, superelevation. An Exit
    ''' Sub in the plan or superelevation section therefore also skips every section after it.
    ''' </summary>
    Private Sub sale_MDT()
        ' The plan section also needs a non-blank name in nomplanta2, while the file actually
        ' opened for output is nomplanta2tot.
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplanta2.Text) <> "" Then
            Dim med0 As regismedioplanta
            Dim frases() As String
            ' Tokens are numbered from 1, so index 0 stays unused. Slots the current line does not
            ' reach keep the tokens of the previous line.
            ReDim frases(12)


            Dim numpk As Integer
            Dim pk As Double
            Dim longi As Double
            Dim linsc As String
            Dim car As String
            Dim longsc As Integer
            Dim linsc2 As String
            Dim paso As Integer
            Dim valor As Double
            Dim numest As Integer
            Dim i As Integer
            Dim j As Integer
            Dim posi As Integer
            Dim pxx As Double
            Dim pyy As Double
            Dim paz As Double
            Dim radio As Double
            Dim param As Double
            Dim radio1 As Double
            Dim radio2 As Double
            Dim radio3 As Double
            Dim parm1 As Double
            Dim parm2 As Double
            Dim parm3 As Double
            Dim radioant As Double
            Dim parmant As Double
            Dim radiosig As Double
            Dim parmsig As Double
            Dim paron As Boolean
            Dim numestado1 As Integer
            Dim tiposig As Integer
            Dim pkmed As Double
            Dim pyymed As Double
            Dim pxxmed As Double
            Dim azimed As Double
            Dim pkbase As Double
            Dim pxxbase As Double
            Dim pyybase As Double
            Dim azibase As Double
            Dim radiobase As Double
            Dim paramedio As Double
            Dim longinormo As Double
            Dim expk As String
            Dim exx As String
            Dim eyy As String
            Dim eaz As String
            Dim eradio As String
            Dim eparam As String
            Dim tipo As Integer
            ' Counts extra passes, so the second-output pass can run only once.
            Dim numpun As Integer = 0
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
            Dim lonreg As Integer
            Dim kppre As String
            Dim kppost As String
            Dim sinnume As String
            Dim nume As Integer
' The second pass jumps back here, so the record file is reopened and rebuilt from record 1 for
' each input file.
linea:
            ' The record length is the byte size of the structure, so record n sits at a fixed
            ' offset and can be read back by its number.
            lonreg = Len(med0)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            ' Record 1 gets a marker value in ppk, and records 2 and 3 are not written. numest
            ' starts at 3 and is raised before each write, so the first data record lands in slot
            ' 4.
            med0.ppk = 9
            FilePut(numfichmedio, med0, 1)
            numest = 3
            i = 0
            Do
                linsc = LineInput(numfichasc)
                i = i + 1
                ' The first two lines of the file are headers and produce no record, nor does a
                ' blank line.
                paron = i = 1 Or i = 2 Or Trim(linsc) = ""
                If paron = False Then
                    longsc = Len(linsc)
                    posi = 1
                    paso = 0
                    kppre = ""
                    ' Splits the line on spaces, commas and control characters. Each token is
                    ' built one character at a time in kppre and copied into frases(paso) as it
                    ' grows. For example, "cir 120.5,300" gives frases(1) "cir", frases(2) "120.5"
                    ' and frases(3) "300". Reaching the end of the line ends the loop, whether it
                    ' is inside a token or inside separators.
                    Do
                        car = Mid(linsc, posi, 1)
                        nume = Asc(car)
                        If car = " " Or car = "," Or nume < 33 Then
                            posi = posi + 1
                            If posi <= longsc Then
                                Continue Do
                            End If
                        Else
                            paso = paso + 1
linea3:
                            car = Mid(linsc, posi, 1)
                            nume = Asc(car)
                            If car = " " Or car = "," Or nume < 33 Then
                                kppre = ""
                                ' Continue Do goes back to the outer loop, which skips this
                                ' separator and any that follow it before the next token is
                                ' counted.
                                Continue Do
                            End If
                            kppre = kppre & car
                            frases(paso) = kppre
                            posi = posi + 1
                            If posi <= longsc Then
                                GoTo linea3
                            End If
                        End If
                        Exit Do
                    Loop
                    pk = 0
                    pxx = 0
                    pyy = 0
                    paz = 0
                    radio = 0
                    param = 0
                    ' Tokens 1 to 6 go through rutpunto before Val reads them.
                    For j = 1 To 6
                        rutpunto(frases(j))
                    Next
                    ' Sets the element type: "rec" gives 1, "cir" gives 2, "clo" gives 3, and any
                    ' other first token gives 5. The Else on the first test sets 5 before the next
                    ' two tests can override it.
                    If Trim(frases(1)) = "rec" Then tipo = 1 Else tipo = 5
                    If Trim(frases(1)) = "cir" Then tipo = 2
                    If Trim(frases(1)) = "clo" Then tipo = 3
                    ' Token layout: 2 station, 3 X, 4 Y, 5 azimuth, 6 length, 7 radius, 8
                    ' parameter. Val stops at the first character it cannot read, so a malformed
                    ' token gives a partial number or 0 instead of an error.
                    pk = Val(frases(2))
                    pxx = Val(frases(3))
                    pyy = Val(frases(4))
                    paz = Val(frases(5))
                    longi = Val(frases(6))
                    radio = Val(frases(7))
                    param = Val(frases(8))
                    ' When the loop ends, numest holds the number of the last data record, so the
                    ' data occupy records 4 to numest.
                    numest = numest + 1
                    med0.ppk = pk
                    med0.pxx = pxx
                    med0.pyy = pyy
                    med0.paz = paz
                    med0.pradio = radio
                    med0.pparam = param
                    med0.plongi = longi
                    med0.ptipo = tipo
                    FilePut(numfichmedio, med0, numest)
                End If
            Loop While EOF(numfichasc) = False
            ' Checks each run of three consecutive records j, j+1, j+2, where the last one is at
            ' most numest-1. The first rule that matches shows its message, closes all three files
            ' and leaves the procedure. The plan output then stays as opened, and no later section
            ' runs.
            For j = 4 To numest - 3
                radio2 = 0
                radio3 = 0
                radio1 = 0
                parm2 = 0
                parm3 = 0
                parm1 = 0
                ' The suffixes 2, 3 and 1 hold records j, j+1 and j+2, in that order.
                FileGet(numfichmedio, med0, j)
                radio2 = med0.pradio
                parm2 = med0.pparam
                FileGet(numfichmedio, med0, j + 1)
                radio3 = med0.pradio
                parm3 = med0.pparam
                FileGet(numfichmedio, med0, j + 2)
                radio1 = med0.pradio
                parm1 = med0.pparam
                ' Rule one: all three records have a nonzero parameter.
                If parm2 <> 0 And parm3 <> 0 And parm1 <> 0 Then
                    mensaje(frase89, "A", frase0, respuesta)
                    FileClose({numfichasc})
                    FileClose({numfichasc2})
                    FileClose({numfichmedio})
                    Exit Sub
                End If
                ' The next three rules test a middle record with a nonzero parameter. They fire
                ' when the first record is empty (radius and parameter both 0) and the last has a
                ' parameter, when the last is empty and the first has a parameter, or when both
                ' neighbours are empty.
                If parm2 = 0 And radio2 = 0 And parm3 <> 0 And parm1 <> 0 Then
                    mensaje(frase90, "A", frase0, respuesta)
                    FileClose({numfichasc})
                    FileClose({numfichasc2})
                    FileClose({numfichmedio})
                    Exit Sub
                End If
                If parm2 <> 0 And parm3 <> 0 And (parm1 = 0 And radio1 = 0) Then
                    mensaje(frase91, "A", frase0, respuesta)
                    FileClose({numfichasc})
                    FileClose({numfichasc2})
                    FileClose({numfichmedio})
                    Exit Sub
                End If
                If parm2 = 0 And radio2 = 0 And parm3 <> 0 And (parm1 = 0 And radio1 = 0) Then
                    mensaje(frase92, "A", frase0, respuesta)
                    FileClose({numfichasc})
                    FileClose({numfichasc2})
                    FileClose({numfichmedio})
                    Exit Sub
                End If
            Next
            ' The bar follows the adjustment loop, from 1 up to the last record number.
            progreso1.Minimum = 1
            progreso1.Maximum = numest
            progreso1.Value = 1
            ' Adjusts the radius of clo records from their neighbours, for records 4 to numest-1.
            ' Record 4 reads slot 3 as its predecessor, and the last record is never adjusted
            ' here.
            For j = 4 To numest - 1
                progreso1.Value = j
                FileGet(numfichmedio, med0, j - 1)
                radioant = med0.pradio
                parmant = med0.pparam
                numestado1 = med0.ptipo
                FileGet(numfichmedio, med0, j + 1)
                radiosig = med0.pradio
                parmsig = med0.pparam
                tiposig = med0.ptipo
                ' Record j is read last, so med0 still holds its own fields when it is written
                ' back with only pradio changed.
                FileGet(numfichmedio, med0, j)
                radio = med0.pradio
                param = med0.pparam
                tipo = med0.ptipo
                ' Rules by previous, current and next type: 1-3-2 takes the next radius; 2-3-1
                ' gives 0; 2-3-2 depends on the neighbours' signs; 2-3-3 gives 0; 3-3-2 takes the
                ' next radius. Every other combination keeps the stored radius.
                If numestado1 = 1 And tipo = 3 And tiposig = 2 Then
                    radio = radiosig
                ElseIf numestado1 = 2 And tipo = 3 And tiposig = 1 Then
                    radio = 0
                Else
                    If numestado1 = 2 And tipo = 3 And tiposig = 2 Then
                        ' And binds tighter than Or, so each test pairs two sign checks. Neighbour
                        ' radii 200 and 350 give 350, and 200 and -150 give 0. If either neighbour
                        ' radius is 0, neither test fires and the radius is kept.
                        If radioant > 0 And radiosig > 0 Or radioant < 0 And radiosig < 0 Then radio = radiosig
                        If radioant > 0 And radiosig < 0 Or radioant < 0 And radiosig > 0 Then radio = 0
                    End If
                    If numestado1 = 2 And tipo = 3 And tiposig = 3 Then
                        radio = 0
                    ElseIf numestado1 = 3 And tipo = 3 And tiposig = 2 Then
                        radio = radiosig
                    End If
                End If
                med0.pradio = radio
                FilePut(numfichmedio, med0, j)
            Next
            ' Maximum is held at 4 or more, so it never falls below Minimum when no data record
            ' was written.
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(numest, 4)
            progreso1.Value = 4
            ' Two header lines come before the data: a marker line, then a line of four spaces.
            linsc = "* ES-"
            PrintLine(numfichasc2, linsc)
            linsc = "    "
            PrintLine(numfichasc2, linsc)
            For j = 4 To numest
                progreso1.Value = j
                FileGet(numfichmedio, med0, j)
                pk = med0.ppk
                pxx = med0.pxx
                pyy = med0.pyy
                paz = med0.paz
                radio = med0.pradio
                param = med0.pparam
                longi = med0.plongi
                tipo = med0.ptipo
                ' A straight no longer than 0.001 is skipped entirely. It also leaves numestado1
                ' and radioant unchanged, so the next record still sees the last record that was
                ' written.
                If tipo = 1 And longi <= 0.001 Then GoTo siguiente
                ' Straights are always written with radius and parameter 0, whatever the input
                ' held.
                If tipo = 1 Then
                    radio = 0
                    param = 0
                End If
                ' numestado1 holds the type of the last record written, which is set at the end of
                ' each pass through this loop. A final record that follows a cir record is
                ' therefore written with radius 0.
                If j = numest And numestado1 = 2 Then radio = 0
                ' Each value gets exactly eight decimals and then goes through rutpunto.
                expk = Format(pk, "0.00000000")
                rutpunto(expk)
                exx = Format(pxx, "0.00000000")
                rutpunto(exx)
                eyy = Format(pyy, "0.00000000")
                rutpunto(eyy)
                eaz = Format(paz, "0.00000000")
                rutpunto(eaz)
                eradio = Format(radio, "0.00000000")
                rutpunto(eradio)
                eparam = Format(param, "0.00000000")
                rutpunto(eparam)
                ' Left-pads the columns to fixed widths: station, X and Y to 16, azimuth and
                ' radius to 13, parameter to 14. A 13-character value such as 1234.50000000 gets
                ' three leading spaces in a 16-wide column. A value that is already longer is kept
                ' whole and shifts every later column.
                Do
                    If Len(expk) >= 16 Then Exit Do
                    expk = " " & expk
                Loop
                Do
                    If Len(exx) >= 16 Then Exit Do
                    exx = " " & exx
                Loop
                Do
                    If Len(eyy) >= 16 Then Exit Do
                    eyy = " " & eyy
                Loop
                Do
                    If Len(eaz) >= 13 Then Exit Do
                    eaz = " " & eaz
                Loop
                Do
                    If Len(eradio) >= 13 Then Exit Do
                    eradio = " " & eradio
                Loop
                Do
                    If Len(eparam) >= 14 Then Exit Do
                    eparam = " " & eparam
                Loop
                ' Joins the columns with three spaces each, and the parameter comes before the
                ' radius.
                linsc = expk & "   " & exx & "   " & eyy & "   " & eaz & "   " & eparam & "   " & eradio
                PrintLine(numfichasc2, linsc)
                numestado1 = tipo
                radioant = radio
siguiente:
            Next
            FileClose({numfichasc})
            FileClose({numfichasc2})
            FileClose({numfichmedio})
            ' When doblesalida is set, the same parse, check and write steps run once more on
            ' intermedio22.mpl.
            If doblesalida = True And numpun = 0 Then
                numpun = numpun + 1
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                numfichasc2 = FreeFile()
                ' Inserts "_2" before the last four characters of the name, so "eje.txt" becomes
                ' "eje_2.txt".
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) + "_2" + Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)
                ' An empty second input ends the run: FileClose with no arguments closes every
                ' open file, and finalizar is set before leaving.
                If EOF(numfichasc) Then
                    mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                Else
                    ' Jumping to linea reuses the two file numbers just opened and skips the opens
                    ' at the top of the section.
                    GoTo linea

                End If
            End If
            ' After the second pass, the plan name switches to the second output. solonom, read
            ' after halla_solo_nom2 runs, is shown in nomplanta2.
            If doblesalida = True And numpun <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom
            End If
        End If
        ' The profile section parses intermedio2.maz into records in intermedio.maz, then writes
        ' one line per record to nomalzado2tot.
        If Checkalzado.Checked = True Or alzadocheck = True Then
            Dim medio_alzado As New regismedioalza
            Dim frases() As String
            ReDim frases(20)
            Dim pk As Double
            Dim cota As Double
            Dim kvel As Double
            Dim fging As Double
            Dim longi As Double
            Dim paron As Boolean
            Dim radio As Double
            Dim param As Double
            Dim jota As Double
            Dim pksalida As Double
            Dim pkentrada As Double
            Dim numpk As Double
            Dim number As Double
            Dim z1 As Double
            Dim z2 As Double
            Dim pkameseta As Double
            Dim x1 As Double
            Dim x2 As Double
            Dim pendiente1, pendiente2 As Double
            Dim cotasal As Double
            Dim cotaent As Double
            Dim x As Double
            Dim i As Integer
            Dim j As Integer
            Dim linsc As String
            Dim car As String
            Dim longsc As Integer
            Dim puntas1, puntas2 As String
            Dim pkkm As Double
            Dim pkming As Double
            Dim pkminent As Double
            Dim pkminsal As Double
            Dim eparam As Double
            Dim longinormo As Double
            Dim expk As String
            Dim enum1 As String
            Dim ecota As String
            Dim ekv As String
            Dim elongi As String
            Dim epenentra As String
            Dim epensale As String
            Dim ekinit As String
            Dim ekfinit As String
            Dim eradio As String
            Dim eyy As String
            Dim min1 As String
            Dim min2 As String
            Dim numero As Integer
            Dim numes As Integer
            Dim paso As Integer
            Dim puntas As String
            Dim solcar1, solcar2 As String
            Dim i1 As Integer
            Dim solchar As Char
            Dim car1 As String
            Dim longalza As Integer
            Dim valde As Double
            Dim lon As Integer
            Dim pkpixel As Double
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            Dim lonreg As Integer
            lonreg = Len(medio_alzado)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            ' Uses the same layout as the plan records: record 1 is stamped, and data start at
            ' record 4 because numes starts at 3.
            medio_alzado.apk = 9
            FilePut(numfichmedio, medio_alzado, 1)
            numes = 3
            j = 0
            Do
                linsc = LineInput(numfichasc)
                j = j + 1
                ' Only the first line of this file is a header. A blank line is skipped too.
                paron = j = 1 Or Trim(linsc) = ""
                If paron = True Then GoTo linea1
                longsc = Len(linsc)
                paso = 1
                i1 = 0
                puntas = ""
' The same tokenizer, written with labels: sigo1 skips separators, and sigo builds a token into
' frases(i1). After the last character, control falls through to the conversion below.
sigo1:
                car = Mid(linsc, paso, 1)
                numero = Asc(car)
                If car = " " Or car = "," Or numero < 33 Then
                    paso = paso + 1
                    If paso <= longsc Then GoTo sigo1
                Else
                    i1 = i1 + 1
sigo:
                    car = Mid(linsc, paso, 1)
                    numero = Asc(car)
                    If car = " " Or car = "," Or numero < 33 Then
                        puntas = ""
                        GoTo sigo1
                    End If
                    puntas = puntas & car
                    frases(i1) = puntas
                    paso = paso + 1
                    If paso <= longsc Then
                        GoTo sigo
                    End If
                End If
                pk = 0
                radio = 0
                pksalida = 0
                pkentrada = 0
                param = 0
                jota = 0
                For i = 1 To 10
                    rutpunto(frases(i))
                Next
                ' Token layout: 1 station, 2 elevation, 3 kvel, 4 fging, 5 and 6 the two grades, 7
                ' and 8 stored as apkinitram and apkfintram.
                pk = Val(frases(1))
                cota = Val(frases(2))
                kvel = Val(frases(3))
                fging = Val(frases(4))
                pendiente1 = Val(frases(5))
                pendiente2 = Val(frases(6))
                number = Val(frases(7))
                longi = Val(frases(8))
                min1 = frases(9)
                min2 = frases(10)
                solcar1 = frases(11)
                numes = numes + 1
                medio_alzado.apk = pk
                medio_alzado.acota = cota
                medio_alzado.akv = kvel
                ' alongi receives the fourth token, fging, and not longi.
                medio_alzado.alongi = fging
                medio_alzado.apenentra = pendiente1
                medio_alzado.apensale = pendiente2
                medio_alzado.apkinitram = number
                medio_alzado.apkfintram = longi
                FilePut(numfichmedio, medio_alzado, numes)
linea1:
            Loop While EOF(numfichasc) = False
            For i = 4 To numes
                FileGet(numfichmedio, medio_alzado, i)
                pk = medio_alzado.apk
                cota = medio_alzado.acota
                fging = medio_alzado.alongi
                pendiente1 = medio_alzado.apenentra
                pendiente2 = medio_alzado.apensale
                kvel = medio_alzado.akv
                ' Making kvel positive keeps the derived value from ever being negative.
                If kvel < 0 Then kvel = -kvel
                ' x is half of fging, and eparam = x^2 / (2*kvel). With fging 100 and kvel 2500, x
                ' = 50 and eparam = 2500 / 5000 = 0.5. A zero fging skips the division and gives
                ' 0.
                x = fging / 2
                If x = 0 Then
                    eparam = 0
                Else
                    eparam = (x ^ 2) / ((2) * kvel)
                End If
                ' The string names do not match their contents: eradio holds the station, eyy the
                ' elevation, elongi kvel, ekinit x and expk eparam.
                eradio = Format(pk, "0.000")
                rutpunto(eradio)
                eyy = Format(cota, "0.000")
                rutpunto(eyy)
                ekfinit = Format(fging, "0.000")
                rutpunto(ekfinit)
                elongi = Format(kvel, "0.000")
                rutpunto(elongi)
                ekinit = Format(x, "0.000")
                rutpunto(ekinit)
                expk = Format(eparam, "0.000")
                rutpunto(expk)
                ' Each column is padded to 14 characters, and the columns are joined with no
                ' separator. A value of 14 characters or more therefore touches its neighbour.
                Do
                    If Len(eradio) >= 14 Then Exit Do
                    eradio = " " & eradio
                Loop
                Do
                    If Len(ekfinit) >= 14 Then Exit Do
                    ekfinit = " " & ekfinit
                Loop
                Do
                    If Len(eyy) >= 14 Then Exit Do
                    eyy = " " & eyy
                Loop
                Do
                    If Len(elongi) >= 14 Then Exit Do
                    elongi = " " & elongi
                Loop
                Do
                    If Len(ekinit) >= 14 Then Exit Do
                    ekinit = " " & ekinit
                Loop
                Do
                    If Len(expk) >= 14 Then Exit Do
                    expk = " " & expk
                Loop
                ' Line order: station, elevation, kvel, half length, derived value.
                linsc = eradio & eyy & elongi & ekinit & expk
                PrintLine(numfichasc2, linsc)
            Next
            ' Resets the progress bar, which this section does not otherwise move.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0
            FileClose({numfichasc})
            FileClose({numfichasc2})
            FileClose({numfichmedio})
        End If
        ' Each cross-section input line is either a section header or one of its points. Headers
        ' and points both go to intermedio.mse, and only points reach nomseccion2tot.
        If Checkseccion.Checked = True Or seccioncheck = True Then
            Dim medio_seccion As New regismediosecc
            Dim frases() As String
            ReDim frases(20)
            Dim z1 As Double
            Dim z2 As Double
            Dim x1 As Double
            Dim x2 As Double
            Dim x As Double
            Dim i As Integer
            Dim cota As Double
            Dim numpun As Integer
            Dim numpuntos As Double
            Dim codig As String
            Dim solcar1 As String
            Dim solchar As Char
            Dim lonalza As Integer
            Dim con As Integer
            Dim j As Integer
            Dim lon As Integer
            Dim paso As Integer
            Dim sumdist As Double
            Dim lonprev As Double
            Dim numdista As Integer
            Dim numpunsec1 As Integer
            Dim dista0 As Double
            Dim dista1 As String
            Dim pk As Double
            Dim cota0 As Double
            Dim cota1 As String
            Dim pk1 As String
            Dim ececo As String
            Dim ecota As String
            Dim codi As String
            Dim epk As String
            Dim linsc As String
            Dim car As String
            Dim longsc As Integer
            Dim linsc2 As String
            Dim cont As Integer
            Dim longi As Double
            Dim pxx As Double
            Dim pyy As Double
            Dim paz As Double
            Dim pparam As Double
            Dim radio As Double
            Dim diferenc As Double
            Dim difer As Double
            Dim distparcial As Double
            Dim valor As Double
            Dim numero As Integer
            Dim puntas As String
            Dim comas As Integer
            Dim cuantos As Integer
            Dim zona12 As Boolean
            Dim zona22 As Boolean
            Dim posini As Integer
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

            Dim lonreg As Integer
            lonreg = Len(medio_seccion)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)
            medio_seccion.sepk = 9
            FilePut(numfichmedio, medio_seccion, 1)
            ' numpun holds the last written record number. It starts at 3, so data begin at record
            ' 4 after the stamped record 1.
            numpun = 3

            j = 0
            ' numpunsec1 counts the points still expected for the current section. A value of 0
            ' means the next line is a header.
            numpunsec1 = 0
            ' Unlike the other sections, no line is skipped here as a header or as blank.
            Do
                linsc = LineInput(numfichasc)
                longsc = Len(linsc)
                cont = 1
                paso = 0
                puntas = ""
sigosec1:
                car = Mid(linsc, cont, 1)
                numero = Asc(car)
                If car = " " Or car = "," Or numero < 33 Then
                    cont = cont + 1
                    If cont <= longsc Then GoTo sigosec1
                Else
                    paso = paso + 1
sigosec:
                    car = Mid(linsc, cont, 1)
                    numero = Asc(car)
                    If car = " " Or car = "," Or numero < 33 Then
                        puntas = ""
                        GoTo sigosec1
                    End If
                    puntas = puntas & car
                    frases(paso) = puntas
                    cont = cont + 1
                    If cont <= longsc Then
                        GoTo sigosec
                    End If
                End If
                sumdist = 0
                diferenc = 0
                difer = 0
                distparcial = 0
                valor = 0
                For i = 1 To 10
                    rutpunto(frases(i))
                Next
                ' A header line has token 1 station, 2 elevation, 3 point count. pk keeps the
                ' station for the points that follow. For example, "1200 85.3 3" makes the next
                ' three lines points at station 1200, and the fourth line is read as a new header.
                If numpunsec1 = 0 Then
                    pk = Val(frases(1))
                    cota = Val(frases(2))
                    medio_seccion.sepk = pk
                    medio_seccion.secota = cota
                    medio_seccion.senumpun = Val(frases(3))
                    medio_seccion.sedista = 0
                    medio_seccion.secodig = ""
                    numpun = numpun + 1
                    FilePut(numfichmedio, medio_seccion, numpun)
                    ' A header with count 0 leaves numpunsec1 at 0, so the next line is read as
                    ' another header.
                    numpunsec1 = CInt(Val(frases(3)))
                Else
                    If numpunsec1 <> 0 Then
                        ' A point line has token 1 offset distance and token 2 elevation. Tokens 3
                        ' and 4, joined by a space, form the code, and the station comes from the
                        ' last header.
                        medio_seccion.sepk = pk
                        medio_seccion.secota = Val(frases(2))
                        medio_seccion.senumpun = 0
                        medio_seccion.sedista = Val(frases(1))
                        medio_seccion.secodig = frases(3) + " " + frases(4)
                        numpun = numpun + 1
                        FilePut(numfichmedio, medio_seccion, numpun)
                        numpunsec1 = numpunsec1 - 1
                    End If
                End If
                ' Clearing the first four tokens after every line, the header too, keeps a shorter
                ' next line from reusing them, such as a point without a code the point count.
                frases(1) = ""
                frases(2) = ""
                frases(3) = ""
                frases(4) = ""
            Loop While EOF(numfichasc) = False
            ' Header records carry a nonzero point count and are skipped. A header with count 0 is
            ' stored with senumpun 0, so it is written like a point, with distance 0 and an empty
            ' code.
            For i = 4 To numpun
                FileGet(numfichmedio, medio_seccion, i)
                pk = medio_seccion.sepk
                cota = medio_seccion.secota
                dista = medio_seccion.sedista
                numpuntos = medio_seccion.senumpun
                codig = medio_seccion.secodig
                If numpuntos <> 0 Then GoTo sigu

                ' cota1 holds the station and pk1 the elevation. Each output line is station,
                ' distance and elevation, each padded to 14, then two spaces and the code.
                cota1 = Format(pk, "0.000")
                rutpunto(cota1)
                pk1 = Format(cota, "0.000")
                rutpunto(pk1)
                dista1 = Format(dista, "0.000")
                rutpunto(dista1)
                Do
                    If Len(cota1) >= 14 Then Exit Do
                    cota1 = " " & cota1
                Loop
                Do
                    If Len(dista1) >= 14 Then Exit Do
                    dista1 = " " & dista1
                Loop

                Do
                    If Len(pk1) >= 14 Then Exit Do
                    pk1 = " " & pk1
                Loop

                linsc = cota1 & dista1 & pk1 & "  " & codig
                PrintLine(numfichasc2, linsc)
sigu:
            Next
            FileClose({numfichasc})
            FileClose({numfichasc2})
            FileClose({numfichmedio})
        End If

        ' Superelevation depends only on its checkbox, with no companion flag as the other
        ' sections have.
        If Checkperalte.Checked = True Then
            Dim med_peralte As New regismedioperal
            Dim frases() As String
            ReDim frases(20)
            Dim pk As Double
            Dim entra As Double
            Dim sale As Double
            Dim longi As Double
            Dim paron As Boolean
            Dim solcar1 As String
            Dim cadena As String
            Dim diuno As Double
            Dim dos As Double
            Dim min1 As String
            Dim min2 As String
            Dim numero As Integer
            Dim puntas As String
            Dim solcar2 As String
            Dim longalza As Integer
            Dim complong As Boolean
            Dim con As Integer
            Dim nume1 As String
            Dim pktotal As String
            Dim eentra As String
            Dim esale As String
            Dim lonreg As Integer
            Dim numest As Integer
            Dim paso As Integer
            Dim paso2 As Integer
            Dim i As Integer
            Dim linsc As String
            Dim car As String
            Dim longsc As Integer

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpr", OpenMode.Input)


            lonreg = Len(med_peralte)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , lonreg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte2tot, OpenMode.Output)
            med_peralte.pepk = 9
            FilePut(numfichmedio, med_peralte, 1)
            numest = 3
            i = 0
            ' An empty input stops the run: every open file is closed, the output file just
            ' created is deleted and finalizar is set.
            If EOF(numfichasc) Then
                mensaje(frase140, "A", frase0, respuesta)
                FileClose()
                Kill(nomperalte2tot)
                finalizar = True
                Exit Sub
            End If
            Do
                linsc = LineInput(numfichasc)
                i = i + 1
                ' Only the first input line is treated as a header; blank lines are not filtered
                ' here.
                paron = i = 1
                If paron = True Then GoTo linea4
                longsc = Len(linsc)
                paso = 1
                paso2 = 0
                puntas = ""
sigoper1:
                car = Mid(linsc, paso, 1)
                numero = Asc(car)
                If car = " " Or car = "," Or numero < 33 Then
                    paso = paso + 1
                    If paso <= longsc Then GoTo sigoper1
                Else
                    paso2 = paso2 + 1
sigoper:
                    car = Mid(linsc, paso, 1)
                    numero = Asc(car)
                    If car = " " Or car = "," Or numero < 33 Then
                        puntas = ""
                        GoTo sigoper1
                    End If
                    puntas = puntas & car
                    frases(paso2) = puntas
                    paso = paso + 1
                    If paso <= longsc Then
                        GoTo sigoper
                    End If
                End If
                pk = 0
                entra = 0
                sale = 0
                For con = 1 To 10
                    rutpunto(frases(con))
                Next
                ' Token layout: 1 station, 2 stored as pepeiz, 3 stored as pepede.
                pk = Val(frases(1))
                entra = Val(frases(2))
                sale = Val(frases(3))
                numest = numest + 1
                med_peralte.pepk = pk
                med_peralte.pepeiz = entra
                med_peralte.pepede = sale
                FilePut(numfichmedio, med_peralte, numest)
linea4:
            Loop While EOF(numfichasc) = False
            For con = 4 To numest
                FileGet(numfichmedio, med_peralte, con)
                pk = med_peralte.pepk
                entra = med_peralte.pepeiz
                sale = med_peralte.pepede
                pktotal = Format(pk, "0.000")
                rutpunto(pktotal)
                eentra = Format(entra, "0.000")
                rutpunto(eentra)
                esale = Format(sale, "0.000")
                rutpunto(esale)

                ' Three decimals; the station is padded to 14 and the two values to 9 each, joined
                ' with no separator.
                Do
                    If Len(pktotal) >= 14 Then Exit Do
                    pktotal = " " & pktotal
                Loop

                Do
                    If Len(eentra) >= 9 Then Exit Do
                    eentra = " " & eentra
                Loop

                Do
                    If Len(esale) >= 9 Then Exit Do
                    esale = " " & esale
                Loop
                linsc = pktotal & eentra & esale
                PrintLine(numfichasc2, linsc)
            Next
            FileClose({numfichasc})
            FileClose({numfichasc2})
            FileClose({numfichmedio})
        End If
    End Sub

End Class
