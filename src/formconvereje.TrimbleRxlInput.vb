' Converts a road design file in RXL form (an XML text file whose lines are matched by tag text
' with InStr rather than parsed as XML) into working files for three passes: horizontal alignment,
' vertical profile and cross sections. Each pass streams the file line by line and hands each
' recognised element to a helper that reads further lines and fills shared module-level strings
' (pkstr, xstr, radistr and others). The values are stored as fixed-length records in a
' random-access file whose data records start at number 4, are adjusted using their neighbours,
' and are then written as a column-aligned text listing. The profile pass must run first because
' it sets totmedioalza and fills intermediate.maz, which the section pass reads to get a
' grade-line elevation for each template station. On any exception, cierra_rxl closes whatever
' handles are open.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs up to three independent passes, each gated by its checkbox or flag and a non-blank file
    ''' name; a pass that fails a check shows a message, sets finalizar and leaves the whole Sub, so
    ''' later passes do not run.
    ''' </summary>
    Private Sub entra_rxl()

        Dim pxx As Double, pyy As Double, paz As Double
        Dim reg As regismedioplanta
        Dim tipoant As Integer, tiposig As Integer
        Dim nummedirxl As Integer
        Dim irenglon As Integer
        Dim azimsal As Double, azimutsal As Double
        Dim radio, radio1, radio2, aux, Ap1 As Double
        Dim aperafinal, grados As Double
        Dim nnpk, ibus, lp, lpalz, lpsec As Integer
        Dim pkinitram As Double, pkfintram As Double
        Dim pkio As Double, pkfo As Double
        Dim regmedioa As Modul_variables.regismedioalza
        Dim pkpk, pkdesp, pksig, pkfintra, cota0 As Double
        Dim longcuad, longcuad0, longdesp As Double
        Dim av10new, av1pen, av2pen, pendentra, pendsale As Double
        Dim nupu As Integer
        ' flag1, flagalza and flag16 keep the inner loops going while inside the horizontal,
        ' vertical and template blocks; flag records whether a template positioning block was
        ' found at all.
        Dim flag1, flag, flag16, flagalza As Boolean
        Dim nomplan, nomalza, nomsecc As String
        Dim sea, codigo, lin, tstr, dcodps As String
        Dim ddd1, ddd2, ddd3, ddd4, ddd5, ddd6, ddd7, ddd8 As String
        Dim ddd9, ddd10, ddd11, ddd12, ddd13, ddd14, ddd15 As String

        Try

            'pasada PLANTAS
            '--------------
            If (Checkplanta.Checked Or plantacheck) And Trim(nomplantatot) <> "" Then
                ' The plan pass runs when its checkbox or plantacheck is set and the full path is
                ' not blank.
                nomplan = Trim(nomplantatot)
                ' Only the last three characters are compared, case-insensitively. For any other
                ' extension nothing is read, but the steps from the progress bar on still run with
                ' irenglon at its default 0, which ends in the frase29 message.
                If UCase(Mid(nomplan, Len(nomplan) - 2, 3)) = "RXL" Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                    ' Pre-scan: the file is accepted only if some line contains "<TrimbleRoad" in
                    ' any letter case. If none does, frase55 is shown and the run stops; if one
                    ' does, the handle is closed and reopened at flog so the main scan starts
                    ' again from the first line.
                    Do While Not EOF(numfichasc)
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<TrimbleRoad", vbTextCompare) <> 0 Then
                            FileClose(numfichasc)
                            GoTo flog
                        End If
                    Loop
                    FileClose(numfichasc)
                    Call mensaje(frase55, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
flog:
1050:               numfichasc = FreeFile()
                    FileOpen(numfichasc, nomplantatot, OpenMode.Input)

                    ' Len of the structure gives the fixed record length of the random-access
                    ' file, so every FilePut and FileGet on this handle must use the same
                    ' regismedioplanta layout.
                    lp = Len(reg)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lp)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)

                    ' Record 1 holds ppk 9 as a marker. Records 2 and 3 are not written here, and
                    ' irenglon starts at 3 and is raised before each put, so the first alignment
                    ' element always lands in record 4.
                    reg.ppk = 9
                    FilePut(numfichmedio, reg, 1)

                    irenglon = 3
                    nummedirxl = 0

                    sea = ""
                    codigo = ""

                    'inicio de recorrido por el archivo REPLANteo
                    proceso.Text = frase10
                    proceso.BackColor = colorfase1

                    ' The outer loop reads until the opening HorizontalAlignment tag; the inner
                    ' loop then reads one line at a time and checks it against each element tag
                    ' until the closing tag or end of file.
                    Do While Not EOF(numfichasc)

                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<HorizontalAlignment>", vbTextCompare) <> 0 Then
                            flag1 = True
                        End If
                        Do While flag1

                            ' Reaching end of file inside the block ends both the inner loop and,
                            ' through salhori, the element scan without writing a closing record.
                            If Not EOF(numfichasc) Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                flag1 = False
                                GoTo salhori
                            End If

                            If InStr(1, lineatxt, "<Straight>", vbTextCompare) <> 0 Then

                                ' Every shared field is blanked before the helper runs, so an
                                ' attribute the element lacks becomes Val("") = 0 rather than a
                                ' value left over from the previous element.
                                pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = ""
                                azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = ""
                                Call procesa_linea_rxl()

                                irenglon = irenglon + 1

                                reg.ppk = Val(pkstr)
                                reg.pxx = Val(xstr)
                                reg.pyy = Val(ystr)
                                ' Dividing by 0.9 converts degrees to gon (90 becomes 100); the
                                ' same scale is applied to every azimuth stored in this pass.
                                reg.paz = Val(azimutstr) / 0.9
                                reg.pradio = 0
                                reg.pparam = 0
                                reg.plongi = Val(longitudstr)
                                reg.ptipo = 1
                                FilePut(numfichmedio, reg, irenglon)

                                pkdesp = Val(pkstr)
                                longcuad = Val(longitudstr)
                                tipoant = 1
                                radio1 = 0
                                grados = Val(azimutstr) * 200 / pi
                            End If

                            ' Entry and exit spirals are stored the same way, as type 3 with a
                            ' signed radius and a parameter of 0. The parameter is filled in
                            ' later, once the neighbouring elements are known.
                            If InStr(1, lineatxt, "<EntrySpiral", vbTextCompare) <> 0 Then

                                pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = ""
                                azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = "" : direccionstr = ""
                                Call procesa_clotoide_entra_rxl()

                                irenglon = irenglon + 1

                                ' A curve turning left gets a negative radius (300 becomes -300).
                                ' This string test is case-sensitive, unlike the tag matches.
                                If direccionstr = "Left" Then radistr = "-" & radistr
                                radio = Val(radistr)
                                longcuad0 = Val(longitudstr)
                                Ap1 = radio * longcuad0
                                If radio < 0 Then Ap1 = Ap1 * (-1)
                                ' The parameter stays 0 here; the second loop below computes it
                                ' from the lengths and the radii of the neighbours.
                                aperafinal = 0

                                reg.ppk = Val(pkstr)
                                reg.pxx = Val(xstr)
                                reg.pyy = Val(ystr)
                                reg.paz = Val(azimutstr) / 0.9
                                reg.pradio = radio
                                reg.pparam = aperafinal
                                reg.plongi = longcuad0
                                reg.ptipo = 3
                                FilePut(numfichmedio, reg, irenglon)

                                pkdesp = Val(pkstr)
                                longcuad = Val(longitudstr)
                                tipoant = 3
                                radio1 = Val(radistr)

                            End If

                            If InStr(1, lineatxt, "<ExitSpiral", vbTextCompare) <> 0 Then

                                pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = ""
                                azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = "" : direccionstr = ""
                                Call procesa_clotoide_sal_rxl()

                                irenglon = irenglon + 1
                                If direccionstr = "Left" Then radistr = "-" & radistr
                                radio = Val(radistr)
                                longcuad0 = Val(longitudstr)
                                Ap1 = radio * longcuad0
                                If radio < 0 Then Ap1 = Ap1 * (-1)
                                aperafinal = 0

                                reg.ppk = Val(pkstr)
                                reg.pxx = Val(xstr)
                                reg.pyy = Val(ystr)
                                reg.paz = Val(azimutstr) / 0.9
                                reg.pradio = radio
                                reg.pparam = aperafinal
                                reg.plongi = longcuad0
                                reg.ptipo = 3
                                FilePut(numfichmedio, reg, irenglon)

                                pkdesp = Val(pkstr)
                                longcuad = Val(longitudstr)
                                tipoant = 3
                                radio1 = Val(radistr)
                            End If

                            ' The match is on the text "<Arc" alone, so any tag beginning with
                            ' those characters is also treated as a circular arc of type 2.
                            If InStr(1, lineatxt, "<Arc", vbTextCompare) <> 0 Then

                                pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = ""
                                azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = "" : direccionstr = ""

                                Call procesa_arco_rxl()

                                irenglon = irenglon + 1
                                ' Arcs keep the sign convention of the spirals, so a left-turning
                                ' arc of radius 250 is stored as -250.
                                If direccionstr = "Left" Then radistr = "-" & radistr

                                reg.ppk = Val(pkstr)
                                reg.pxx = Val(xstr)
                                reg.pyy = Val(ystr)
                                reg.paz = Val(azimutstr) / 0.9
                                reg.pradio = Val(radistr)
                                reg.pparam = 0
                                reg.plongi = Val(longitudstr)
                                reg.ptipo = 2
                                FilePut(numfichmedio, reg, irenglon)

                                pkdesp = Val(pkstr)
                                longcuad = Val(longitudstr)
                                tipoant = 1
                                radio1 = Val(radistr)
                            End If

                            ' The closing tag writes a type 0 end record. Its station, coordinates
                            ' and exit azimuth come from pkendstr, xendstr, yendstr and
                            ' azimutsalidastr, which are not cleared in this branch, so they are
                            ' the end values left by the last element's helper.
                            If InStr(1, lineatxt, "</HorizontalAlignment>", vbTextCompare) <> 0 Then

                                pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = ""
                                azimsal = Val(azimutsalidastr)

                                irenglon = irenglon + 1

                                reg.ppk = Val(pkendstr)
                                reg.pxx = Val(xendstr)
                                reg.pyy = Val(yendstr)
                                reg.paz = azimsal / 0.9
                                reg.pradio = 0
                                reg.pparam = 0
                                reg.plongi = 0
                                reg.ptipo = 0
                                FilePut(numfichmedio, reg, irenglon)
                                flag1 = False

                            End If

                        Loop
salhori:
111:
                    Loop
                End If

                ' The progress bar counts record numbers from 4 up to the last record written.
                If irenglon > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = irenglon
                    progreso1.Value = 4
                End If
                ' Computes each spiral's parameter A from its length and the radii of the records
                ' before and after it. The loop starts at 5 so that nnpk - 1 is always a data
                ' record, and stops before the end record, which therefore always has a successor.
                For nnpk = 5 To irenglon - 1
                    progreso1.Value = nnpk
                    FileGet(numfichmedio, reg, nnpk - 1)
                    radio1 = reg.pradio
                    tipoant = reg.ptipo
                    FileGet(numfichmedio, reg, nnpk + 1)
                    radio2 = reg.pradio
                    tiposig = reg.ptipo
                    FileGet(numfichmedio, reg, nnpk)
                    radio = reg.pradio
                    aperafinal = reg.pparam
                    tipo = reg.ptipo
                    longcuad0 = reg.plongi
                    ' The last element before the end record has only the type 0 end record after
                    ' it. A spiral there is treated as leading into an arc of its own radius when
                    ' a straight precedes it, and as leading out to a straight when an arc
                    ' precedes it.
                    If nnpk = irenglon - 1 And tipo = 3 Then
                        If tipoant = 1 Then
                            tiposig = 2
                            radio2 = radio
                        End If
                        If tipoant = 2 Then
                            tiposig = 1
                            radio2 = 0
                        End If
                    End If
                    ' Straight, spiral, arc: A = sqrt(|R2 * L|). For example R2 = 500 and L = 80
                    ' give sqrt(40000) = 200.
                    If tipoant = 1 And tipo = 3 And tiposig = 2 Then
                        aux = radio2 * longcuad0
                        If aux < 0 Then aux = aux * (-1)
                        aperafinal = Math.Sqrt(aux)
                    End If
                    ' Arc, spiral, straight: the same formula, using the radius of the arc before
                    ' the spiral.
                    If tipoant = 2 And tipo = 3 And tiposig = 1 Then
                        aux = radio1 * longcuad0
                        If aux < 0 Then aux = aux * (-1)
                        aperafinal = Math.Sqrt(aux)
                    End If
                    If tipoant = 2 And tipo = 3 And tiposig = 2 Then
                        ' Arc, spiral, arc with radii of the same sign: A = sqrt(L * R1 * R2 / |R2
                        ' - R1|). For example L = 50, R1 = 400 and R2 = 200 give sqrt(20000),
                        ' about 141.42. Equal radii would divide by zero.
                        If radio1 > 0 And radio2 > 0 Or radio1 < 0 And radio2 < 0 Then aperafinal = Math.Sqrt(longcuad0 * radio1 * radio2 / Math.Abs(radio2 - radio1))
                        ' With arcs turning opposite ways, the spiral's own stored radius is used
                        ' instead: A = sqrt(L * |R|).
                        If radio1 > 0 And radio2 < 0 Or radio1 < 0 And radio2 > 0 Then aperafinal = Math.Sqrt(longcuad0 * Math.Abs(radio))
                    End If
                    ' Arc followed by a spiral and then another spiral: only the arc before is
                    ' used, A = sqrt(|R1 * L|).
                    If tipoant = 2 And tipo = 3 And tiposig = 3 Then
                        aux = radio1 * longcuad0
                        If aux < 0 Then aux = aux * (-1)
                        aperafinal = Math.Sqrt(aux)
                    End If
                    ' Spiral followed by a spiral and then an arc: only the arc after is used, A =
                    ' sqrt(|R2 * L|). Any other combination keeps the parameter already stored.
                    If tipoant = 3 And tipo = 3 And tiposig = 2 Then
                        aux = radio2 * longcuad0
                        If aux < 0 Then aux = aux * (-1)
                        aperafinal = Math.Sqrt(aux)
                    End If
                    ' Every record in the range is written back, whether or not its parameter
                    ' changed.
                    reg.pparam = aperafinal
                    FilePut(numfichmedio, reg, nnpk)
                Next nnpk

                ' If irenglon is 4 or less, at most one record was written, which is too few for
                ' an alignment, so frase29 is shown and the run stops.
                If irenglon <= 4 Then
                    ' Files are closed only when irenglon reached 3, which happens only once the
                    ' RXL branch has opened them; with an unread file, irenglon is still 0.
                    If irenglon >= 3 Then FileClose(numfichasc, numfichasc2, numfichmedio)
                    Call mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If

                ' Enables the plan view and plan graphic controls only after a usable alignment
                ' has been stored.
                If irenglon > 4 Then
                    verplanta2.Enabled = True
                    graficplan2.Enabled = True
                    If irenglon > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = irenglon
                        progreso1.Value = 4
                    End If

                    lin = frase11
                    PrintLine(numfichasc2, lin)

                    proceso.Text = frase12
                    proceso.BackColor = colorfase1

                    ' Writes the listing of the stored records from first to last, each with a
                    ' three-letter type code.
                    For nnpk = 4 To irenglon
                        progreso1.Value = nnpk
                        FileGet(numfichmedio, reg, nnpk)
                        pkpk = reg.ppk
                        pxx = reg.pxx
                        pyy = reg.pyy
                        paz = reg.paz
                        radio = reg.pradio
                        aperafinal = reg.pparam
                        longcuad0 = reg.plongi
                        tipo = reg.ptipo
                        ' Intermediate records with zero length are not listed; the first and last
                        ' records are always listed.
                        If nnpk <> 4 And nnpk <> irenglon And longcuad0 = 0 Then
                            GoTo lis1
                        End If
                        ' The last record is forced to zero length and type 0, and is labelled
                        ' "p.f" below.
                        If nnpk = irenglon Then
                            longcuad0 = 0
                            tipo = 0
                        End If
                        ddd1 = Format(pkpk, "0.000000") : Call rutpunto(ddd1)
                        ddd3 = Format(pxx, "0.000000") : Call rutpunto(ddd3)
                        ddd4 = Format(pyy, "0.000000") : Call rutpunto(ddd4)
                        ddd5 = Format(paz, "0.0000000000") : Call rutpunto(ddd5)
                        ddd6 = Format(radio, "0.00000") : Call rutpunto(ddd6)
                        ddd7 = Format(aperafinal, "0.000000") : Call rutpunto(ddd7)
                        ddd8 = Format(longcuad0, "0.000000") : Call rutpunto(ddd8)

                        ' Type codes: 1 straight "rec", 2 arc "cir", 3 spiral "clo", 0 or anything
                        ' else blank.
                        sea = "   "
                        If tipo = 0 Then sea = "   "
                        If tipo = 1 Then sea = "rec"
                        If tipo = 2 Then sea = "cir"
                        If tipo = 3 Then sea = "clo"
                        If nnpk = irenglon Then sea = "p.f"

200:                    Do While Len(ddd1) < 12
                            ' Each field is left-padded with spaces to a fixed width (station 12,
                            ' coordinates and azimuth 14, radius 11, parameter and length 12) so
                            ' the columns line up. A value that is already longer is left as it
                            ' is.
                            ddd1 = " " & ddd1
                        Loop
202:                    Do While Len(ddd3) < 14
                            ddd3 = " " & ddd3
                        Loop
204:                    Do While Len(ddd4) < 14
                            ddd4 = " " & ddd4
                        Loop
206:                    Do While Len(ddd5) < 14
                            ddd5 = " " & ddd5
                        Loop
208:                    Do While Len(ddd6) < 11
                            ddd6 = " " & ddd6
                        Loop
210:                    Do While Len(ddd7) < 12
                            ddd7 = " " & ddd7
                        Loop
212:                    Do While Len(ddd8) < 12
                            ddd8 = " " & ddd8
                        Loop

                        ' The first record also produces a "p.i" start line that carries its
                        ' position and azimuth, with zero length, radius and parameter.
                        If nnpk = 4 Then
                            lin = "p.i " & ddd1 & " " & ddd3 & " " & ddd4 & " " & ddd5 & "     " & "0.000000" & "     " & "0.00000" & "     " & "0.000000"
                            PrintLine(numfichasc2, lin)
                        End If

                        ' If the first element has zero length, only the p.i line is written for
                        ' it.
                        If nnpk = 4 And longcuad0 = 0 Then
                        Else
                            ' The element line order is type, station, X, Y, azimuth, length,
                            ' radius, parameter. This differs from the order of the record fields.
                            lin = sea & " " & ddd1 & " " & ddd3 & " " & ddd4 & " " & ddd5 & " " & ddd8 & " " & ddd6 & " " & ddd7
                            PrintLine(numfichasc2, lin)
                        End If
lis1:
244:
                    Next nnpk

                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                End If
            End If

            ' Clears the status label whether or not the plan pass ran.
            proceso.Text = ""
            proceso.BackColor = colorfase0

            'pasada ALZADOS
            '--------------
            If (Checkalzado.Checked Or alzadocheck) And Trim(nomalzadotot) <> "" Then
                ' The profile pass repeats the plan pass's gating, extension check and TrimbleRoad
                ' pre-scan, using frase56 as its failure message.
                nomalza = Trim(nomalzadotot)
                If UCase(Mid(nomalza, Len(nomalza) - 2, 3)) = "RXL" Then

                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                    Do While Not EOF(numfichasc)
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<TrimbleRoad", vbTextCompare) <> 0 Then
                            FileClose(numfichasc)
                            GoTo flog1
                        End If
                    Loop
                    FileClose(numfichasc)
                    Call mensaje(frase56, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
flog1:
1060:               numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)

                    ' The profile records use regismedioalza and are written to intermediate.maz,
                    ' the same file the section pass later reads back.
                    lp = Len(regmedioa)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , lp)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)

                    ' As in the plan pass, record 1 is a marker and data records start at 4.
                    regmedioa.apk = 9
                    FilePut(numfichmedio, regmedioa, 1)

                    irenglon = 3
                    nummedirxl = 0
                    azimutsal = 0
                    proceso.Text = frase13
                    proceso.BackColor = colorfase1

                    Do While Not EOF(numfichasc)

                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<VerticalAlignment>", vbTextCompare) <> 0 Then
                            flagalza = True
                        End If
                        Do While flagalza

                            If Not EOF(numfichasc) Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                flagalza = False
                                GoTo salalza
                            End If

                            ' A vertical point is a grade break without a curve, so its K value
                            ' and length are stored as 0.
                            If InStr(1, lineatxt, "<VerticalPoint>", vbTextCompare) <> 0 Then

                                pkstr = "" : cotastr = "" : longitudstr = "" : pendentstr = "" : pendentfinalstr = ""
                                kvstr = "" : flechastr = "" : tstr = ""
                                cotaendstr = "" : pkendstr = "" : cotavtx = "" : pkv = ""
                                Call procesa_verticeRXL()

                                irenglon = irenglon + 1

                                regmedioa.apk = Val(pkstr)
                                regmedioa.acota = Val(cotastr)
                                regmedioa.akv = 0
                                regmedioa.alongi = 0
                                regmedioa.apenentra = Val(pendentstr)
                                regmedioa.apensale = Val(pendentfinalstr)
                                regmedioa.apkinitram = 0
                                regmedioa.apkfintram = 0
                                regmedioa.columna1 = ""
                                regmedioa.columna2 = ""
                                regmedioa.columna3 = ""
                                regmedioa.columna6 = ""
                                FilePut(numfichmedio, regmedioa, irenglon)

                            End If

                            ' A parabolic vertical curve stores K multiplied by 100 and its
                            ' length; its entry and exit grades come from the helper.
                            If InStr(1, lineatxt, "<VerticalParabola>", vbTextCompare) <> 0 Then

                                pkstr = "" : cotastr = "" : longitudstr = "" : pendentstr = "" : pendentfinalstr = ""
                                kvstr = "" : flechastr = "" : tstr = ""
                                cotaendstr = "" : pkendstr = "" : cotavtx = "" : pkv = ""
                                Call procesa_acuerdoRXL()

                                irenglon = irenglon + 1

                                regmedioa.apk = Val(pkstr)
                                regmedioa.acota = Val(cotastr)
                                regmedioa.akv = Val(kvstr) * 100
                                regmedioa.alongi = Val(longitudstr)
                                regmedioa.apenentra = Val(pendentstr)
                                regmedioa.apensale = Val(pendentfinalstr)
                                regmedioa.apkinitram = 0
                                regmedioa.apkfintram = 0
                                regmedioa.columna1 = ""
                                regmedioa.columna2 = ""
                                regmedioa.columna3 = ""
                                regmedioa.columna6 = ""
                                FilePut(numfichmedio, regmedioa, irenglon)

                            End If

                            If InStr(1, lineatxt, "</VerticalAlignment>", vbTextCompare) <> 0 Then

                                flagalza = False
                            End If
salalza:
112:
                        Loop
                    Loop
446:                FileGet(numfichmedio, regmedioa, 5)
                    pendentra = regmedioa.apenentra
                    FileGet(numfichmedio, regmedioa, 4)
                    regmedioa.apensale = pendentra
                    FilePut(numfichmedio, regmedioa, 4)
                    FileGet(numfichmedio, regmedioa, irenglon - 1)
                    pendsale = regmedioa.apensale
                    FileGet(numfichmedio, regmedioa, irenglon)
                    regmedioa.apenentra = pendsale
                    FilePut(numfichmedio, regmedioa, irenglon)
448:                proceso.Text = frase16
                    proceso.BackColor = colorfase1

                    ' Works out for each vertical record the station range (tramo) it governs:
                    ' from the end of the previous curve to the start of the next one, or across
                    ' its own curve.
                    For nnpk = 4 To irenglon - 1

                        If nnpk > 4 Then
                            FileGet(numfichmedio, regmedioa, nnpk - 1)
                            pkdesp = regmedioa.apk
                            longcuad = regmedioa.alongi
                            pkfintra = regmedioa.apkfintram
                        End If
                        ' For the last iteration, the next record is the final record of the
                        ' profile.
                        FileGet(numfichmedio, regmedioa, nnpk + 1)
                        pksig = regmedioa.apk
                        longdesp = regmedioa.alongi

                        ' For nnpk = 4 this reads record 3, which this pass never writes; those
                        ' values are used only by the branch for nnpk other than 4.
                        FileGet(numfichmedio, regmedioa, nnpk - 1)
                        pkdesp = regmedioa.apk
                        longcuad = regmedioa.alongi
                        FileGet(numfichmedio, regmedioa, nnpk)
                        pkpk = regmedioa.apk
                        cota0 = regmedioa.acota
                        longcuad0 = regmedioa.alongi

                        ' The first point's range starts at its own station and ends at the next
                        ' station, or half a curve length before it if the next record is a curve.
                        If nnpk = 4 Then
                            pkinitram = pkpk
                            If longdesp = 0 Then
                                pkfintram = pksig
                            End If
                            If longdesp <> 0 Then
                                pkfintram = pksig - (longdesp / 2)
                            End If
                        End If

                        If nnpk <> 4 Then
                            ' A point without a curve spans from the previous station, or the end
                            ' of the previous curve (pk + L/2), to the next station, or the start
                            ' of the next curve (pk - L/2).
                            If longcuad0 = 0 Then
                                If longcuad = 0 Then
                                    pkinitram = pkpk
                                End If
                                If longcuad <> 0 Then
                                    pkinitram = pkdesp + (longcuad / 2)
                                End If
                                If longdesp = 0 Then
                                    pkfintram = pksig
                                End If
                                If longdesp <> 0 Then
                                    pkfintram = pksig - (longdesp / 2)
                                End If
                            End If
                            ' A curve spans half its length on each side: station 1000 with length
                            ' 200 covers 900 to 1100.
                            If longcuad0 <> 0 Then
                                pkinitram = pkpk - (longcuad0 / 2)
                                pkfintram = pkpk + (longcuad0 / 2)
                            End If
                        End If

                        FileGet(numfichmedio, regmedioa, nnpk)
                        regmedioa.apkinitram = pkinitram
                        regmedioa.apkfintram = pkfintram
                        FilePut(numfichmedio, regmedioa, nnpk)

                    Next nnpk

                    ' The last record's range runs from the end of the previous range, still held
                    ' in pkfintram, to its own station.
                    FileGet(numfichmedio, regmedioa, irenglon)
                    regmedioa.apkinitram = pkfintram
                    regmedioa.apkfintram = regmedioa.apk
                    FilePut(numfichmedio, regmedioa, irenglon)

                    ' Makes the sign of each curve's K agree with its change of grade. For
                    ' example, grades -0.02 then 0.03 give a positive change, so a stored K of
                    ' -5000 becomes 5000. Points with zero length are left alone.
                    For nnpk = 4 To irenglon
                        FileGet(numfichmedio, regmedioa, nnpk)
                        av10new = regmedioa.akv
                        av1pen = regmedioa.apenentra
                        av2pen = regmedioa.apensale
                        longcuad0 = regmedioa.alongi
                        If longcuad0 <> 0 Then
                            If av10new < 0 And av2pen - av1pen > 0 Or av10new > 0 And av2pen - av1pen < 0 Then
                                regmedioa.akv = -av10new
                                FilePut(numfichmedio, regmedioa, nnpk)
                            End If
                        End If
                    Next

                    ' Fewer than two vertical records: frase29 is shown, the files are closed and
                    ' the run stops.
                    If irenglon <= 4 Then
                        FileClose(numfichasc, numfichasc2, numfichmedio)
                        Call mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                        finalizar = True
                        Exit Sub
                    End If

                    If irenglon > 4 Then

                        If irenglon > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = irenglon
                            progreso1.Value = 4
                        End If

                        lin = frase17
                        PrintLine(numfichasc2, lin)

                        proceso.Text = frase18
                        proceso.BackColor = colorfase1

                        For nnpk = 4 To irenglon
                            progreso1.Value = nnpk

                            FileGet(numfichmedio, regmedioa, nnpk)
                            pkpk = regmedioa.apk
                            cota0 = regmedioa.acota
                            longcuad0 = regmedioa.alongi
                            av1pen = regmedioa.apenentra
                            av2pen = regmedioa.apensale
                            pkio = regmedioa.apkinitram
                            pkfo = regmedioa.apkfintram
                            av10new = regmedioa.akv

                            ' The listing line order is station, elevation, K, length, entry
                            ' grade, exit grade, range start and range end, each padded to its
                            ' column width.
                            ddd1 = Format(pkpk, "0.000000") : Call rutpunto(ddd1)
                            ddd2 = Format(cota0, "0.0000") : Call rutpunto(ddd2)
                            ddd9 = Format(av10new, "0.0000") : Call rutpunto(ddd9)
                            ddd8 = Format(longcuad0, "0.0000") : Call rutpunto(ddd8)
                            ddd10 = Format(av1pen, "0.000000") : Call rutpunto(ddd10)
                            ddd11 = Format(av2pen, "0.000000") : Call rutpunto(ddd11)
                            ddd12 = Format(pkio, "0.0000") : Call rutpunto(ddd12)
                            ddd13 = Format(pkfo, "0.0000") : Call rutpunto(ddd13)

1100:                       Do While Len(ddd1) < 14
                                ddd1 = " " & ddd1
                            Loop
1102:                       Do While Len(ddd2) < 11
                                ddd2 = " " & ddd2
                            Loop
1103:                       Do While Len(ddd9) < 11
                                ddd9 = " " & ddd9
                            Loop
1104:                       Do While Len(ddd8) < 11
                                ddd8 = " " & ddd8
                            Loop
1106:                       Do While Len(ddd10) < 11
                                ddd10 = " " & ddd10
                            Loop
1108:                       Do While Len(ddd11) < 11
                                ddd11 = " " & ddd11
                            Loop
1110:                       Do While Len(ddd12) < 12
                                ddd12 = " " & ddd12
                            Loop
1112:                       Do While Len(ddd13) < 12
                                ddd13 = " " & ddd13
                            Loop

                            lin = ddd1 & " " & ddd2 & " " & ddd9 & " " & ddd8 & "    " & ddd10 & "  " & ddd11 & " " & ddd12 & " " & ddd13
                            PrintLine(numfichasc2, lin)

                        Next nnpk
                    End If

                    ' totmedioalza keeps the last profile record number; the section pass refuses
                    ' to run unless it is above 3.
                    totmedioalza = irenglon

                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                End If
                proceso.Text = ""
                proceso.BackColor = colorfase0
            End If

            'pasada SECCIONES
            '----------------
            If (Checkseccion.Checked Or seccioncheck) And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then
                ' Sections are read here only when the output model is not the TXL tunnel type;
                ' that case is handled by DataConvert_Tunel below.
                nomsecc = Trim(nomsecciontot)
                If UCase(Mid(nomsecc, Len(nomsecc) - 2, 3)) = "RXL" Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                    ' Opens the profile random file for reading grade-line elevations, alongside
                    ' the section random file and the section listing.
                    lpalz = Len(regmedioa)
                    numfichmedioalza = FreeFile()
                    FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , lpalz)
                    lpsec = Len(regmediosecc)
                    numfichmediosecc = FreeFile()
                    FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , lpsec)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)
                    nlistpk = 0
                    ' A profile of at least one record (totmedioalza of 4 or more) must already
                    ' exist in this session, since each station's elevation comes from it.
                    If totmedioalza > 3 Then
                        flag = True
                    Else
                        flag = False
                    End If

2114:               If flag = False Then
                        ' With no profile, all four handles are closed, the status labels on both
                        ' forms are cleared, frase48 is shown and the salir button is clicked.
                        FileClose(numfichasc)
                        FileClose(numfichasc2)
                        FileClose(numfichmedioalza)
                        FileClose(numfichmediosecc)
                        convereje.proceso.Text = " "
                        convereje.proceso.BackColor = colorfase0
                        repregraf.proceso.Text = " "
                        repregraf.proceso.BackColor = colorfase0
                        Call mensaje(frase48, "A", frase0, respuesta)
                        salir.PerformClick()
                        Exit Sub
                    End If
120:                convereje.proceso.Text = frase49
                    convereje.proceso.BackColor = colorfase1
                    repregraf.proceso.Text = frase49
                    repregraf.proceso.BackColor = colorfase1
                    ' flag is reused here and becomes True only once a TemplatePositioning block
                    ' has been entered.
                    flag = False
                    Do While Not EOF(numfichasc)

                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<TemplatePositioning>", vbTextCompare) <> 0 Then
                            flag16 = True
                        End If
                        Do While flag16

                            flag = True
                            If Not EOF(numfichasc) Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                flag16 = False
                                GoTo salvupgis
                            End If

                            ' Each ApplyTemplates entry is kept only if its station and both
                            ' template names were found; the kept entries fill matlistpkstr rows 1
                            ' to nlistpk, columns 0 to 2.
                            If InStr(1, lineatxt, "<ApplyTemplates>", vbTextCompare) <> 0 Then
                                pkstr = ""
                                nombreIstr = ""
                                nombreDstr = ""
                                Call procesa_listpkseccion()
                                If pkstr <> "" And nombreIstr <> "" And nombreDstr <> "" Then
                                    nlistpk = nlistpk + 1
                                    matlistpkstr(nlistpk, 0) = pkstr
                                    matlistpkstr(nlistpk, 1) = nombreIstr
                                    matlistpkstr(nlistpk, 2) = nombreDstr

                                End If
                            End If

                            ' The closing tag jumps straight to salfin. The frase51 status is then
                            ' not set, and the read position stays just after the block.
                            If InStr(1, lineatxt, "</TemplatePositioning>", vbTextCompare) <> 0 Then
                                flag16 = False
                                GoTo salfin
                            End If

salvupgis:
114:
                        Loop

                    Loop

                    ' If end of file is reached without any TemplatePositioning block, frase50 is
                    ' shown and the same cleanup as for a missing profile runs.
                    If flag = False Then
                        FileClose(numfichasc)
                        FileClose(numfichasc2)
                        FileClose(numfichmedioalza)
                        FileClose(numfichmediosecc)
                        convereje.proceso.Text = " "
                        convereje.proceso.BackColor = colorfase0
                        repregraf.proceso.Text = " "
                        repregraf.proceso.BackColor = colorfase0
                        Call mensaje(frase50, "A", frase0, respuesta)
                        salir.PerformClick()
                        Exit Sub
                    End If
                    convereje.proceso.Text = frase51
                    convereje.proceso.BackColor = colorfase1
                    repregraf.proceso.Text = frase51
                    repregraf.proceso.BackColor = colorfase1

salfin:
116:                For ibus = 1 To nlistpk
                        ' For each listed station, calcula_cota_rasante is given pkbus and leaves
                        ' cotaseccion, which is stored as text in column 3. Str puts a leading
                        ' space before non-negative numbers.
                        pkbus = Val(matlistpkstr(ibus, 0))
                        Call calcula_cota_rasante()
                        matlistpkstr(ibus, 3) = Str(cotaseccion)
                    Next ibus

                    ' The profile file is no longer needed after the elevations are looked up.
                    FileClose(numfichmedioalza)
                    convereje.proceso.Text = frase53
                    convereje.proceso.BackColor = colorfase1
                    repregraf.proceso.Text = frase53
                    repregraf.proceso.BackColor = colorfase1
                    flag16 = False

                    ' cuenta becomes irenglon below, so the section listing reads records 4
                    ' through whatever final value the section helpers leave in it.
                    cuenta = 3

220:
                    ' Reading continues on the same handle from where the positioning scan
                    ' stopped, so only TemplateRecord tags that appear after that block are seen.
                    Do While Not EOF(numfichasc)
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<TemplateRecord>", vbTextCompare) <> 0 Then
                            flag16 = True
                        Else
                            flag16 = False
                        End If
                        Do While flag16
                            If Not EOF(numfichasc) Then
                                ' procesa_seccion reads the record's lines, then GoTo 220 restarts
                                ' the outer scan, so the inner loop body runs at most once per
                                ' tag.
                                Call procesa_seccion()
                                GoTo 220
                            End If
                            flag16 = False
214:
                        Loop
                    Loop

                    Call ordena_guarda_sec()
                    ' numfichmedio is pointed at the section file so that the listing and
                    ' puntos_fuera read section records through it.
                    numfichmedio = numfichmediosecc
                    irenglon = cuenta

                    If irenglon <= 4 Then
                        FileClose(numfichasc, numfichasc2, numfichmediosecc)
                        Call mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                        finalizar = True
                        Exit Sub
                    End If

                    If irenglon > 4 Then
                        verseccion2.Enabled = True
                        graficsec2.Enabled = True
                        If irenglon > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = irenglon
                            progreso1.Value = 4
                        End If

                        proceso.Text = frase23
                        proceso.BackColor = colorfase1

                        ' A station record (point count above 0) prints station, elevation and the
                        ' count of points not excluded by puntos_fuera. A point record (count 0)
                        ' prints its offset, elevation and code.
                        For nnpk = 4 To irenglon
                            progreso1.Value = nnpk

                            FileGet(numfichmedio, regmediosecc, nnpk)
                            pkpk = regmediosecc.sepk
                            cota0 = regmediosecc.secota
                            nupu = regmediosecc.senumpun
                            dista = regmediosecc.sedista
                            dcodps = regmediosecc.secodig

                            ddd1 = Format(pkpk, "0.000") : Call rutpunto(ddd1)
                            ' A record with elevation 8888 writes no line (a station with its
                            ' points, a point also out of its station's count), and 9999 is printed
                            ' as "????".
                            If cota0 = 8888 Then
                                ' Adding the station's point count to the loop variable skips its
                                ' point records, so none of them are listed.
                                nnpk = nnpk + nupu
                                GoTo siguest0
                            End If
                            If cota0 = 9999 Then
                                ddd2 = "????"
                            Else
                                ddd2 = Format(cota0, "0.0000") : Call rutpunto(ddd2)
                            End If
                            ddd8 = Format(longcuad0, "0.000") : Call rutpunto(ddd8)
                            ' The printed count is the station's point count minus the number
                            ' puntos_fuera returns for the following records.
                            ddd14 = Format(nupu - puntos_fuera(numfichmedio, nnpk, nupu, irenglon), "0") : Call rutpunto(ddd14)
                            ddd15 = Format(dista, "0.000") : Call rutpunto(ddd15)
4100:                       Do While Len(ddd1) < 11
                                ddd1 = " " & ddd1
                            Loop
4102:                       Do While Len(ddd2) < 11
                                ddd2 = " " & ddd2
                            Loop
4104:                       Do While Len(ddd8) < 11
                                ddd8 = " " & ddd8
                            Loop
4106:                       Do While Len(ddd14) < 9
                                ddd14 = " " & ddd14
                            Loop
4108:                       Do While Len(ddd15) < 9
                                ddd15 = " " & ddd15
                            Loop
                            If nupu <> 0 Then
                                lin = ddd1 & " " & ddd2 & " " & ddd14
                                PrintLine(numfichasc2, lin)
                            End If
                            If nupu = 0 Then
                                lin = "   " & ddd15 & " " & ddd2 & " " & dcodps
                                PrintLine(numfichasc2, lin)
                            End If
siguest0:
4110:
                        Next nnpk
                    End If

                    ' Both random files are closed here; the profile file was already closed after
                    ' the elevation lookup.
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmediosecc)
                    FileClose(numfichmedioalza)

                    proceso.Text = ""
                    proceso.BackColor = colorfase0
                End If
            End If
            ' The tunnel branch depends only on the section checkbox, not on seccioncheck.
            If Checkseccion.Checked And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
                Call DataConvert_Tunel()
            End If
            proceso.Text = ""
            proceso.BackColor = colorfase0


        Catch ex As Exception
            ' Closes every handle still numbered before reporting. Error 9, Visual Basic's
            ' subscript-out-of-range code, shows frase24 and returns without setting finalizar;
            ' any other error shows the exception text and sets finalizar.
            Call cierra_rxl(numfichasc, numfichasc2, numfichmedio, numfichmedioalza, numfichmediosecc)
14464:      If Err.Number = 9 Then
                Call mensaje(frase24, "A", frase0, respuesta)
                Exit Try
            End If
            Call mensaje(ex.Message, "A", frase0, respuesta)
            finalizar = True
        End Try


    End Sub

    ''' <summary>
    ''' Closes each file number it is given. Handles still at 0 were never assigned by FreeFile,
    ''' which starts numbering at 1, so they are skipped.
    ''' </summary>
    Private Sub cierra_rxl(ByVal ParamArray nums() As Integer)
        For Each n As Integer In nums
            If n > 0 Then FileClose(n)
        Next
    End Sub

End Class
