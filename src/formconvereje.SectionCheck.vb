Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs four checks on intermedio2.mse in turn: offsets going backwards, points on one side
    ''' only, sections crossing offset 0, and repeated chainages. Each check parses the file into
    ''' intermedio.mse and may rewrite it, so each later check reads what the earlier one left. All
    ''' checks are skipped for "mtu" files.
    ''' </summary>
    Private Sub comprobacion_seccion()

        'COMPROBACIÓN SECCIÓN
        Dim vcota1, vlongp, vlongplast, vdista, vcota2 As Double
        ' vnumpat receives senumpun, which is the declared point count on a header and 0 on a
        ' point, so the tests below compare it with zero to tell headers from points.
        Dim vnumpat As Double
        ' vdistaprim keeps the chainage of the header being examined while vcota1 is overwritten
        ' by each point read. vdistaant holds the previous offset for the ordering test, and
        ' distsuperpuesto remembers the last chainage added to the list.
        Dim vdistaprim, vcota1sgtep, vcota1sgte, vdistaant, distsuperpuesto As Double
        ' In the one-side and crossing checks, vdistacaro and vdistazamora hold two offsets of the
        ' same section: either its first and last point, or two neighbouring points. vcota2caro
        ' and vcota2zamora hold the elevations paired with them.
        Dim vdistacaro, vdistazamora, vcota2caro, vcota2zamora As Double
        ' In the crossing check, vzamora, vzamora2 and vzamora1 carry the offset span, the
        ' elevation rise and the interpolated elevation at offset 0. vcota1ant holds a chainage
        ' being compared in the duplicate check.
        Dim vzamora, vzamora1, vzamora2, vcota1ant As Double
        ' Several of these counters are For variables that the writers advance by hand to jump
        ' over a section's points. Their value after a loop ends also matters, as with contador5
        ' in the crossing check.
        Dim contador1, contador2, contador5, contador6, contador8, contador15, contador16 As Integer
        ' tamreg is the random-file record length taken from Len(trsm). tamlin and apuntalinea
        ' drive the character scan of one text line, and numcampos counts the fields found on it.
        Dim tamreg, tamlin, apuntalinea, numcampos, numasc, ultreg, numeli As Integer
        ' puntero is the last record written to intermedio.mse and puntero2 the last one written
        ' to intermediosal.mse. While reading, totregs, totregspreruta and totpknumpat count the
        ' point lines still due after a header, and afterwards they are reused as list counters.
        Dim puntero, puntero2, totnegatvas, totregs, totpreruta, totregspreruta As Integer
        ' numfichsalida is the file number of intermediosal.mse in the one-side and crossing
        ' checks. totregsmiarr is the number of chainages gathered for the duplicate test, and
        ' numeliminados flags whether the kept copy of a repeated chainage has been seen.
        Dim numfichsalida, numpk, totpknumpat, totregsmiarr, numeliminados As Integer
        ' lineametido holds each line read and also each line written. letrab1 is the character
        ' under test and vcampo the field being built.
        Dim lineametido, letrab1, vcampo, vcodigo As String
        ' These hold the formatted, right-aligned text of the chainage or offset, the elevation
        ' and the count before they are joined into an output line.
        Dim vcota1sup, vcota2sup, vparadasup, vdistasup As String
        ' miarrayx gets its size only in the duplicate check, through ReDim.
        Dim miarrayx() As Double
        'Matriz
        Dim mrcampo(20) As String
        ' trsm is the single record buffer for every FileGet and FilePut on the random files, and
        ' Len(trsm) sets their record length. All of them therefore share one layout: sepk
        ' chainage, secota elevation, senumpun point count (0 on points), sedista offset and
        ' secodig code.
        Dim trsm As New regismediosecc()
        ' fase0 only keeps the error number inside the handler.
        Dim fase0 As Integer
        ' From here on, every runtime error lands at fin_verificar, which closes all files and
        ' sets finalizar. This covers an unreadable line, a Mid or Asc failure and an index past
        ' an array.
        On Error GoTo fin_verificar
        'Comprobación sección
        If Checkseccion.Checked = True Or seccioncheck = True Then
            ' Mid throws when nomsecciontot is shorter than three characters, since the start
            ' position falls below 1.
            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) <> "mtu" Then

                ' FreeFile returns a number not in use, so each number must be taken after the
                ' previous file has been opened, as here. Two FreeFile calls with no open between
                ' them return the same number.
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
                ' tamreg is the record length passed to the Random open below, and every record of
                ' intermedio.mse has this size.
                tamreg = Len(trsm)
                numfichmedio = FreeFile()
                ' The random file is reopened without truncation. Records past puntero from an
                ' earlier pass stay in it, and every loop stops at puntero.
                FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)

                ' Record 1 gets sepk 9 on an otherwise new buffer, so its senumpun is 0. This
                ' method never writes records 2 and 3, and the writers start at record 4.
                trsm.sepk = 9
                FilePut(numfichmedio, trsm, 1)

                ' Section data starts at record 4, so puntero starts at 3, is raised before each
                ' FilePut, and every scan starts at 4.
                puntero = 3
                ' totregs starts at 0, so the first line read is taken as a header.
                totnegatvas = 0
                totregs = 0
                ' The status label and its colour show that this check is running until the reset
                ' at its end.
                proceso.Text = frase120
                proceso.BackColor = colorfase2
                ' Fields 1 to 10 start as empty strings rather than Nothing, because the first
                ' lines reach rutpunto and Val before every field has been set. Fields 11 to 20
                ' are not reset.
                For contador1 = 1 To 10
                    mrcampo(contador1) = ""
                Next
                ' Each pass reads one text line, splits it into mrcampo and writes one record,
                ' either a header or a point.
                Do
13055:
                    ' The loop body runs once before EOF is tested, so an empty file makes
                    ' LineInput fail and sends control to fin_verificar.
                    lineametido$ = LineInput(numfichasc)
                    ' tamlin bounds the scan, so the pointer never runs past the line's last
                    ' character.
                    tamlin = Len(lineametido$)
                    ' apuntalinea starts at column 1, the first character Mid can return.
                    apuntalinea = 1
                    numcampos = 0
                    ' vcampo is rebuilt from empty for each field.
                    vcampo = ""
13024:
                    ' Fields are split on spaces, commas and any character below code 33, such as
                    ' tabs, and a run of separators counts as one. On an empty line Asc fails,
                    ' which also ends in fin_verificar.
                    letrab1$ = Mid(lineametido$, apuntalinea, 1)
                    ' Asc gives the character code, so any control character counts as a
                    ' separator. Example: "100.000, 52.30  3" splits into the fields "100.000",
                    ' "52.30" and "3".
                    numasc = Asc(letrab1$)
                    If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                        apuntalinea = apuntalinea + 1
                        ' Leading and repeated separators are stepped over here. When the line
                        ' ends on a separator, the scan falls through to the record code.
                        If apuntalinea <= tamlin Then
                            GoTo 13024
                        End If
                    Else
                        ' A line with more than 20 fields indexes past mrcampo and raises error 9.
                        numcampos = numcampos + 1
13030:
                        ' Each non-separator is appended, and mrcampo(numcampos) is updated on
                        ' every character, so the field is complete as soon as the line or the
                        ' field ends.
                        letrab1$ = Mid(lineametido$, apuntalinea, 1)
                        numasc = Asc(letrab1$)
                        If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                            vcampo = ""
                            ' The separator is not consumed here. The skip loop at 13024 steps
                            ' over it.
                            GoTo 13024
                        Else
                            vcampo = vcampo & letrab1$
                            mrcampo(numcampos) = vcampo
                            apuntalinea = apuntalinea + 1
                            If apuntalinea <= tamlin Then
                                GoTo 13030
                            End If
                        End If
                    End If
13034:
                    ' These locals are reset on every line. vcota2 is set again on header lines,
                    ' and point lines leave vcota1, the section's chainage, untouched.
                    vlongp = 0
                    vlongplast = 0
                    vdista = 0
                    vnumpat = 0
                    vcota2 = 0
                    ' Fields 1 to 10 each pass through rutpunto before Val reads them.
                    For contador1 = 1 To 10
                        Call rutpunto(mrcampo(contador1))
                    Next
                    ' totregs counts the point lines still due for the current section. At 0 the
                    ' next line is read as a section header holding chainage, elevation and number
                    ' of points. A header that declares 0 points makes the next line a header too.
                    If totregs = 0 Then
                        ' Val reads the leading number of a field and gives 0 for an empty one.
                        vcota1 = Val(mrcampo(1))
                        vcota2 = Val(mrcampo(2))
                        trsm.sepk = vcota1
                        trsm.secota = vcota2
                        ' senumpun keeps the declared point count. The later scans use it both to
                        ' tell headers from points and to find the section's last point at the
                        ' header record plus the count.
                        trsm.senumpun = Val(mrcampo(3))
                        trsm.sedista = 0
                        trsm.secodig = ""
                        ' puntero is raised before the write, so the first header lands on record
                        ' 4.
                        puntero = puntero + 1
                        FilePut(numfichmedio, trsm, puntero)
                        ' totregs is an Integer, so a count written with decimals is rounded when
                        ' Val's Double result is converted. Halves go to the even value, so "2.5"
                        ' gives 2 and "3.5" gives 4.
                        totregs = Val(mrcampo(3))
                        ' Only fields 1 to 4 are cleared, so a following line with fewer fields
                        ' reads blanks there, which Val turns into 0.
                        mrcampo(1) = ""
                        mrcampo(2) = ""
                        mrcampo(3) = ""
                        mrcampo(4) = ""
                    Else
                        If totregs <> 0 Then
                            ' Point records keep their section's chainage in sepk, since vcota1 is
                            ' set only on header lines. The offset goes into sedista.
                            trsm.sepk = vcota1
                            ' On a point line, field 1 is the offset and field 2 the elevation.
                            ' Example: the line "-3.5 102.1 BOR" gives sedista -3.5, secota 102.1
                            ' and secodig "BOR " with a trailing space, because field 4 is empty.
                            trsm.secota = Val(mrcampo(2))
                            trsm.senumpun = 0
                            trsm.sedista = Val(mrcampo(1))
                            trsm.secodig = mrcampo(3) & " " & mrcampo(4)
                            puntero = puntero + 1
                            FilePut(numfichmedio, trsm, puntero)
                            ' When totregs returns to 0 the section is complete, and the next line
                            ' is read as a header.
                            totregs = totregs - 1
                            mrcampo(1) = ""
                            mrcampo(2) = ""
                            mrcampo(3) = ""
                            mrcampo(4) = ""
                        End If
                    End If
13244:
                Loop Until EOF(numfichasc) = True
                ' From here on the sections exist only in intermedio.mse. The text file is opened
                ' again only for output.
                FileClose(numfichasc)
                totregs = 0
                distsuperpuesto = 99999
                progreso1.Minimum = 1
                progreso1.Maximum = puntero
                ' Starting the bar at 4 matches the first data record.
                progreso1.Value = 4
                ' Point records are visited here too, but their senumpun of 0 fails the header
                ' test, so each section is examined once, from its header.
                For contador1 = 4 To puntero
                    progreso1.Value = contador1
                    FileGet(numfichmedio, trsm, contador1)
                    With trsm
                        vcota1 = .sepk
                        vcota2 = .secota
                        ' dista is declared outside this method and is shared with the rest of the
                        ' class.
                        dista = .sedista
                        vnumpat = .senumpun
                        vcodigo$ = .secodig
                    End With

                    ' Headers are told from points only by a nonzero senumpun, so a section that
                    ' declares no points reads as a point record.
                    If vnumpat > 0 Then
                        ' vdistaprim keeps the header's chainage for the list, since the point
                        ' reads below overwrite vcota1.
                        vdistaprim = vcota1
                        vcota1sgtep = vcota2
                        ultreg = vnumpat

                        ' ultreg keeps the section size, because vnumpat is overwritten by every
                        ' point read below.
                        For contador5 = 1 To ultreg
                            ' A section's points sit at the header's record number plus 1 up to
                            ' plus the count. Example: a header at record 4 that declares 3 points
                            ' has them at records 5, 6 and 7.
                            FileGet(numfichmedio, trsm, contador1 + contador5)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            If contador5 = 1 Then
                                ' The first point has no predecessor, so it only sets the
                                ' reference offset.
                                vdistaant = dista
                            Else
                                ' distsuperpuesto holds the last chainage listed, so a section
                                ' with several backward steps is listed once. Its start value
                                ' 99999 keeps the first section from matching unless that chainage
                                ' is 99999. A section whose chainage equals the one listed just
                                ' before is not listed again.
                                If dista < vdistaant And vdistaprim <> distsuperpuesto Then
                                    totregs = totregs + 1
                                    ' A list longer than listadistnega raises error 9, which is
                                    ' handled at fin_verificar.
                                    listadistnega(totregs) = vdistaprim
                                    distsuperpuesto = vdistaprim
                                End If
                                ' Here the reference moves on at every point, so each offset is
                                ' compared with the one just before it.
                                vdistaant = dista
                            End If
6103:
                        Next

                    End If
6101:
                Next
                ' sumat1 is declared outside this method and holds how many entries of
                ' listadistnega are filled. The rewrite loops below use it as their bound.
                sumat1 = totregs

                If sumat1 <> 0 Then
                    vcadena2 = "negativas"
                    ' vcadena2 names the check for Formerrores_sec. The branches below read the
                    ' user's choice back from ssrespuesta, with vcadena2 as "1", "2" or "3".
                    Formerrores_sec.ShowDialog()

                    ' "salir" sets finalizar and returns before anything is rewritten.
                    If ssrespuesta = "salir" Then
                        ' finalizar is set for the caller, and the method returns at once, so none
                        ' of the later checks run.
                        finalizar = True
                        Exit Sub
                    End If

                    ' Option 3 leaves the file as it is. The jump to 2040 also skips the progress
                    ' bar reset below.
                    If ssrespuesta = "continuar" And Trim(vcadena2) = "3" Then
                        ' The jump passes over the close of the work file at the end of this
                        ' check, so both files are closed here.
                        FileClose(numfichasc)
                        FileClose(numfichmedio)
                        GoTo 2040
                    End If

                    ' Option 1 drops every listed section, header and points together.
                    If ssrespuesta = "continuar" And Trim(vcadena2) = "1" Then
                        numfichasc = FreeFile()
                        ' Opening for Output empties intermedio2.mse, so from here its content
                        ' comes only from the records in intermedio.mse.
                        FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Output)
                        ' This marking pass starts at record 1. The marker record there was
                        ' written with a count of 0, so Continue For passes over it.
                        For contador1 = 1 To puntero
                            FileGet(numfichmedio, trsm, contador1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            If vnumpat = 0 Then
                                Continue For
                            End If
                            ' Each header is compared with every listed chainage and is marked at
                            ' the first match.
                            For contador2 = 1 To sumat1
                                ' Sections are matched by chainage alone, so every section sharing
                                ' a listed chainage is dropped, not only the one with the backward
                                ' offset.
                                If vcota1 = listadistnega(contador2) Then
                                    FileGet(numfichmedio, trsm, contador1)
                                    ' sepk -9999 is the drop mark that the writer below looks for.
                                    ' In this option only headers carry it.
                                    trsm.sepk = -9999
                                    FilePut(numfichmedio, trsm, contador1)
                                    Exit For
                                End If
                            Next
6110:
                        Next
                        ' The writer starts at record 4, past the marker record.
                        For contador1 = 4 To puntero
6112:
                            ' progreso1 keeps the range set for the scan above.
                            progreso1.Value = contador1
                            FileGet(numfichmedio, trsm, contador1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                vnumpat = .senumpun
                                dista = .sedista
                                vcodigo$ = .secodig
                            End With
                            ' A dropped section is left out whole. Only its header carries -9999,
                            ' so the loop jumps over the header's vnumpat point records, and Next
                            ' then lands on the following header.
                            If vnumpat <> 0 And vcota1 = -9999 Then
                                ' Example: a marked header at record 10 with 3 points moves
                                ' contador1 to 13, and Next goes on to record 14.
                                contador1 = contador1 + vnumpat
                                Continue For
                            Else
                                ' Header lines hold the chainage and elevation right-aligned in 11
                                ' characters and the count in 9. Point lines hold three spaces,
                                ' the offset in 9 characters, the elevation in 11 and the code.
                                ' Example: 123.4 formats as "123.4000" and gets three leading
                                ' spaces. Longer values are not cut.
                                vcota1sup = Format(vcota1, "####0.0000")
                                Call rutpunto(vcota1sup)
                                ' An elevation of 8888 leaves the record out of the file (a station
                                ' with its points, a point also out of its station's count), and 9999
                                ' is written as "????".
                                If vcota2 = 8888 Then
                                    If vnumpat > 0 Then contador1 = contador1 + vnumpat
                                    Continue For
                                Else
                                    If vcota2 = 9999 Then
                                        vcota2sup = "????"
                                    Else
                                        vcota2sup = Format(vcota2, "####0.0000")
                                        Call rutpunto(vcota2sup)
                                    End If
                                    ' Example: a header that declares 5 points, one of them at
                                    ' elevation 8888, is written with count 4. That matches the
                                    ' four point lines actually written.
                                    vparadasup = Format(vnumpat - puntos_fuera(numfichmedio, contador1, vnumpat, puntero), "####0")
                                    Call rutpunto(vparadasup)
                                    ' Offsets use "##0.0000", so -3.5 becomes "-3.5000" and is
                                    ' padded to 9 characters with two spaces.
                                    vdistasup = Format(dista, "##0.0000")
                                    Call rutpunto(vdistasup)

6114:
                                    Do While Len(vcota1sup) < 11
                                        vcota1sup = " " & vcota1sup
                                    Loop
6116:
                                    Do While Len(vcota2sup) < 11
                                        vcota2sup = " " & vcota2sup
                                    Loop
6118:
                                    Do While Len(vparadasup) < 9
                                        vparadasup = " " & vparadasup
                                    Loop
6120:
                                    Do While Len(vdistasup) < 9
                                        vdistasup = " " & vdistasup
                                    Loop

                                    ' A header line holds the chainage, the elevation and the
                                    ' count. The offset is formatted but not written on it.
                                    If vnumpat <> 0 Then
                                        lineametido = vcota1sup &
                                        " " & vcota2sup & " " & vparadasup
                                        PrintLine(numfichasc, lineametido)
                                    End If
                                    ' A point line starts with the offset, then the elevation,
                                    ' then the code text as stored, so a code can carry trailing
                                    ' spaces.
                                    If vnumpat = 0 Then
                                        lineametido = "   " & vdistasup &
                                        " " & vcota2sup & " " & vcodigo$
                                        PrintLine(numfichasc, lineametido)
                                    End If
                                End If
                            End If
6122:
                        Next
                        ' The work file stays open until the close after this check.
                        FileClose(numfichasc)
                    End If

                    ' Option 2 keeps the sections and drops only the points that step backwards.
                    If ssrespuesta = "continuar" And Trim(vcadena2) = "2" Then
                        ' As in option 1, the text file is emptied and rebuilt from the records.
                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Output)
                        ' Headers are found from record 1 on, and for each listed chainage the
                        ' section's points are walked in order.
                        For contador1 = 1 To puntero
                            FileGet(numfichmedio, trsm, contador1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            If vnumpat = 0 Then
                                Continue For
                            End If
                            ' Matching is by chainage here too, so every section with a listed
                            ' chainage has its backward points removed.
                            For contador2 = 1 To sumat1
                                If vcota1 = listadistnega(contador2) Then
                                    numeli = 0
                                    ' The For bound is taken once, and this loop reads only sepk
                                    ' and sedista, so vnumpat still holds the header count when it
                                    ' is reduced below.
                                    For contador6 = 1 To vnumpat
                                        ' Points are at the header record plus 1 up to plus the
                                        ' count, as in the scan above.
                                        FileGet(numfichmedio, trsm, contador1 + contador6)
                                        With trsm
                                            vcota1 = .sepk
                                            dista = .sedista
                                        End With
                                        If contador6 = 1 Then
                                            vdistaant = dista
                                        Else
                                            ' vdistaant moves on only for a kept point, so each
                                            ' offset is compared with the last kept one. Example:
                                            ' offsets 0, 3, 2, 1, 5 drop 2 and 1, keep 0, 3 and 5,
                                            ' and the header count goes from 5 to 3.
                                            If dista < vdistaant Then
                                                numeli = numeli + 1
                                                ' The point record is read again, given sepk -9999
                                                ' as its drop mark and written back in place. Its
                                                ' offset, elevation and code stay as they were.
                                                FileGet(numfichmedio, trsm, contador1 + contador6)
                                                trsm.sepk = -9999

                                                FilePut(numfichmedio, trsm, contador1 + contador6)
                                            Else
                                                vdistaant = dista
                                            End If
                                        End If
9103:
                                    Next
                                    ' The header count must match the points left, because the
                                    ' writer below skips each -9999 record on its own instead of
                                    ' jumping by the count.
                                    If numeli <> 0 Then
                                        ' Only the count changes, and the header keeps its
                                        ' chainage and elevation, so the writer prints it
                                        ' normally.
                                        FileGet(numfichmedio, trsm, contador1)
                                        trsm.senumpun = vnumpat - numeli
                                        FilePut(numfichmedio, trsm, contador1)
                                    End If
                                End If
                            Next
9110:
                        Next
                        ' The writer starts at record 4, as in option 1.
                        For contador1 = 4 To puntero
9112:
                            progreso1.Value = contador1
                            FileGet(numfichmedio, trsm, contador1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                vnumpat = .senumpun
                                dista = .sedista
                                vcodigo$ = .secodig
                            End With
                            ' Marked points are skipped here one record at a time. Unmarked
                            ' headers already carry the reduced count.
                            If vcota1 = -9999 Then
                                Continue For
                            Else
                                vcota1sup = Format(vcota1, "####0.0000")
                                Call rutpunto(vcota1sup)
                                ' numeli is reused here to count the kept points of this section
                                ' whose elevation is 8888, which the written count must leave out.
                                numeli = 0
                                contador6 = contador1 + 1
                                ' puntos_fuera is not used in this pass, because the header count
                                ' is already reduced and the header plus the count no longer
                                ' reaches the section's last record. This walk instead runs to the
                                ' next header or to puntero, and counts only points without the
                                ' -9999 mark.
                                Do While vnumpat <> 0 And contador6 <= puntero
                                    FileGet(numfichmedio, trsm, contador6)
                                    If trsm.senumpun <> 0 Then Exit Do
                                    If trsm.secota = 8888 And trsm.sepk <> -9999 Then numeli = numeli + 1
                                    contador6 = contador6 + 1
                                Loop
                                If vcota2 = 8888 Then
                                    ' contador6 stops at the next header or one past puntero, so
                                    ' contador6 - 1 is the section's last record, and Next lands
                                    ' on the following header.
                                    If vnumpat <> 0 Then contador1 = contador6 - 1
                                    Continue For
                                Else
                                    If vcota2 = 9999 Then
                                        vcota2sup = "????"
                                    Else
                                        vcota2sup = Format(vcota2, "####0.0000")
                                        Call rutpunto(vcota2sup)
                                    End If
                                    ' Example: a reduced count of 3 with one kept point at 8888 is
                                    ' written as 2.
                                    vparadasup = Format(vnumpat - numeli, "####0")
                                    Call rutpunto(vparadasup)
                                    vdistasup = Format(dista, "##0.0000")
                                    Call rutpunto(vdistasup)

9114:
                                    Do While Len(vcota1sup) < 11
                                        vcota1sup = " " & vcota1sup
                                    Loop
9116:
                                    Do While Len(vcota2sup) < 11
                                        vcota2sup = " " & vcota2sup
                                    Loop
9118:
                                    Do While Len(vparadasup) < 9
                                        vparadasup = " " & vparadasup
                                    Loop
9120:
                                    Do While Len(vdistasup) < 9
                                        vdistasup = " " & vdistasup
                                    Loop

                                    If vnumpat <> 0 Then
                                        lineametido = vcota1sup &
                                        " " & vcota2sup & " " & vparadasup
                                        PrintLine(numfichasc, lineametido)
                                    End If
                                    If vnumpat = 0 Then
                                        lineametido = "   " & vdistasup &
                                        " " & vcota2sup & " " & vcodigo$
                                        PrintLine(numfichasc, lineametido)
                                    End If
                                End If
                            End If
9122:

                        Next
                        ' The rebuilt intermedio2.mse is complete once it is closed here.
                        FileClose(numfichasc)
                    End If
                End If

            End If
        End If
        ' The work file is closed before the one-side check opens it again under a new number.
        FileClose(numfichmedio)

        ' The bar and the status label go back to their idle state between checks.
        progreso1.Minimum = 0
        progreso1.Maximum = 100
        progreso1.Value = 0
        proceso.Text = ""
        proceso.BackColor = colorfase0

2040:
        'Comprobación sección
        If Checkseccion.Checked = True Or seccioncheck = True Then
            ' This is tested before the Mid below, but a name of one or two characters still makes
            ' Mid throw.
            If Trim(nomsecciontot) = "" Then
                ' With no section name the method ends here. The remaining checks and the final
                ' reset of the bar are skipped.
                Exit Sub

            End If

            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) <> "mtu" Then

                ' ReDim without Preserve clears the list. It is cut back to 400 only when this
                ' pass reaches its end. The jumps to 2112 skip that, so the duplicate check later
                ' gets 10000 or 400 slots depending on the path taken.
                ReDim listadistnega(10000)

                ' The one-side check reads the current intermedio2.mse, so it sees any rewrite the
                ' first check made.
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

                tamreg = Len(trsm)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)
                tamreg = Len(trsm)
                numfichsalida = FreeFile()
                ' intermediosal.mse is a second random file that takes the rewritten sections
                ' while the records in intermedio.mse are read unchanged. It is also opened
                ' without truncation, and the writer reads it only up to puntero2.
                FileOpen(numfichsalida, direccionbase & "\intermediosal.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)

                ' Both random files get the sepk 9 marker at record 1 and start their data at
                ' record 4, which is why puntero and puntero2 start at 3.
                trsm.sepk = 9
                FilePut(numfichmedio, trsm, 1)

                puntero = 3
                totpreruta = 0
                totregspreruta = 0
                trsm.sepk = 9
                FilePut(numfichsalida, trsm, 1)
                puntero2 = 3


                Do
2055:
                    lineametido$ = LineInput(numfichasc)
                    tamlin = Len(lineametido$)
                    apuntalinea = 1
                    numcampos = 0
                    vcampo = ""
2024:
                    letrab1$ = Mid(lineametido$, apuntalinea, 1)
                    numasc = Asc(letrab1$)
                    If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                        apuntalinea = apuntalinea + 1
                        If apuntalinea <= tamlin Then
                            GoTo 2024
                        End If
                    Else
                        numcampos = numcampos + 1
2030:
                        letrab1$ = Mid(lineametido$, apuntalinea, 1)
                        numasc = Asc(letrab1$)
                        If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                            vcampo = ""
                            GoTo 2024
                        Else
                            vcampo = vcampo & letrab1$
                            mrcampo(numcampos) = vcampo
                            apuntalinea = apuntalinea + 1
                            If apuntalinea <= tamlin Then
                                GoTo 2030
                            End If
                        End If
                    End If
2034:
                    vlongp = 0
                    vlongplast = 0
                    vdista = 0
                    vnumpat = 0
                    vcota2 = 0

                    For contador1 = 1 To 10
                        Call rutpunto(mrcampo(contador1))
                    Next
                    ' The header test works as in the first check: at 0 points due, the line is a
                    ' header.
                    If totregspreruta = 0 Then

                        vcota1 = Val(mrcampo(1))

                        vcota2 = Val(mrcampo(2))
                        trsm.sepk = vcota1
                        trsm.secota = vcota2
                        trsm.senumpun = Val(mrcampo(3))
                        trsm.sedista = 0
                        trsm.secodig = ""
                        puntero = puntero + 1
                        FilePut(numfichmedio, trsm, puntero)


                        totregspreruta = Val(mrcampo(3))

                        ' Fields 1 to 6 are cleared here, because point codes in this check use up
                        ' to field 6.
                        mrcampo(1) = ""
                        mrcampo(2) = ""
                        mrcampo(3) = ""
                        mrcampo(4) = ""
                        mrcampo(5) = ""
                        mrcampo(6) = ""
                    Else
                        If totregspreruta <> 0 Then
                            trsm.sepk = vcota1
                            ' A point takes the offset from field 1 and the elevation from field
                            ' 2, as in the first check.
                            trsm.secota = Val(mrcampo(2))
                            trsm.senumpun = 0
                            trsm.sedista = Val(mrcampo(1))
                            ' Codes here join up to four fields; the first and last checks keep
                            ' two.
                            trsm.secodig = mrcampo(3) & " " & mrcampo(4) & " " & mrcampo(5) & " " & mrcampo(6)
                            puntero = puntero + 1

                            FilePut(numfichmedio, trsm, puntero)

                            totregspreruta = totregspreruta - 1
                            mrcampo(1) = ""
                            mrcampo(2) = ""
                            mrcampo(3) = ""
                            mrcampo(4) = ""
                            mrcampo(5) = ""
                            mrcampo(6) = ""
                        End If
                    End If

2044:
                Loop Until EOF(numfichasc) = True

                FileClose(numfichasc)

                ' totregspreruta is reset so it can serve as the list counter.
                totregspreruta = 0

                For contador1 = 4 To puntero
                    FileGet(numfichmedio, trsm, contador1)
                    With trsm
                        vcota1 = .sepk
                        vcota2 = .secota
                        dista = .sedista
                        vnumpat = .senumpun
                        vcodigo$ = .secodig
                    End With

                    ' Only headers are examined, and the first and last point of each are read
                    ' directly by record number.
                    If vnumpat <> 0 Then
                        vdistaprim = vcota1
                        ultreg = vnumpat
                        FileGet(numfichmedio, trsm, contador1 + 1)
                        With trsm
                            vdistacaro = .sedista
                        End With
                        ' Example: a header at record 20 with 4 points reads its first offset from
                        ' record 21 and its last from record 24.
                        FileGet(numfichmedio, trsm, contador1 + ultreg)
                        With trsm
                            vdistazamora = .sedista
                        End With
                        ' Only the first and last points are tested, which takes the offsets to be
                        ' in increasing order, as the first check looks for. A section that ends
                        ' exactly at offset 0 is not listed.
                        If (vdistacaro < 0 And vdistazamora < 0) Or (vdistacaro > 0 And vdistazamora > 0) Then
                            ' Each one-sided section adds its chainage to listadistnega, which the
                            ' ReDim above cleared.
                            totregspreruta = totregspreruta + 1
                            listadistnega(totregspreruta) = vdistaprim

                        End If
                    End If
2050:
                Next
                ' With no one-sided sections nothing is rewritten, and control goes straight to
                ' the crossing check.
                If totregspreruta = 0 Then
                    ' The jump passes over the closes at the end of this check, so all three files
                    ' are closed here.
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichsalida)

                    GoTo 2112
                End If

                ' sumat1 gives the number of filled entries of listadistnega.
                sumat1 = totregspreruta

                If sumat1 <> 0 Then
                    ' vcadena2 "solounlado" names this check for Formerrores_sec. Answer "2"
                    ' leaves the file unchanged, and "salir" stops.
                    vcadena2 = "solounlado"
                    Formerrores_sec.ShowDialog()

                    If ssrespuesta = "continuar" And Trim(vcadena2) = "2" Then
                        ' As on the path above, the jump passes over this check's closes, so the
                        ' three files are closed first.
                        FileClose(numfichasc)
                        FileClose(numfichmedio)
                        FileClose(numfichsalida)
                        GoTo 2112
                    End If
                    ' finalizar is set, and the method returns before anything is rewritten.
                    If ssrespuesta = "salir" Then
                        finalizar = True
                        Exit Sub
                    End If

                End If


                ' Every header is copied to intermediosal.mse with its points, in file order. A
                ' centre point is added where the branches below call for one.
                For contador1 = 4 To puntero
                    FileGet(numfichmedio, trsm, contador1)

                    With trsm
                        vcota1 = .sepk
                        vcota2 = .secota
                        dista = .sedista
                        vnumpat = .senumpun
                        vcodigo$ = .secodig

                    End With
                    If vnumpat <> 0 Then

                        vdistaprim = vcota1
                        ' vcota1sgte keeps the header's elevation, which also becomes the
                        ' elevation of any centre point added below.
                        vcota1sgte = vcota2
                        ultreg = vnumpat
                        FileGet(numfichmedio, trsm, contador1 + 1)
                        With trsm
                            vdistacaro = .sedista
                        End With
                        FileGet(numfichmedio, trsm, contador1 + ultreg)
                        With trsm
                            vdistazamora = .sedista
                        End With


                        ' This rewrite covers every section, not only the listed ones;
                        ' listadistnega only feeds the dialog. A section already spanning offset
                        ' 0, including one ending at 0, is copied unchanged with its header.
                        If vdistacaro <= 0 And vdistazamora >= 0 Then
                            ' The range runs from the header itself to its last point, so the
                            ' header and all of its points are copied. Example: a header at record
                            ' 20 with 4 points copies records 20 to 24.
                            For contador15 = contador1 To contador1 + ultreg

                                FileGet(numfichmedio, trsm, contador15)
                                puntero2 = puntero2 + 1
                                FilePut(numfichsalida, trsm, puntero2)
                            Next

                        Else
                            ' The first point is read again so that dista holds its offset for the
                            ' branch test.
                            FileGet(numfichmedio, trsm, contador1 + 1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            ' All points lie right of the centreline: a point at offset 0 with the
                            ' header's elevation goes before them. Example: a header at chainage
                            ' 100 with elevation 50.2 and points at 2, 5 and 9 becomes a count of
                            ' 4 with points 0 (50.2), 2, 5, 9.
                            If dista > 0 Then
                                trsm.sepk = vdistaprim
                                trsm.secota = vcota1sgte
                                trsm.sedista = 0
                                ' The new header declares one more point than the original, to
                                ' count the added centre point.
                                trsm.senumpun = ultreg + 1
                                trsm.secodig = "  "
                                puntero2 = puntero2 + 1
                                FilePut(numfichsalida, trsm, puntero2)
                                trsm.sepk = vdistaprim
                                trsm.secota = vcota1sgte
                                trsm.sedista = 0
                                trsm.senumpun = 0
                                trsm.secodig = "  "
                                puntero2 = puntero2 + 1
                                FilePut(numfichsalida, trsm, puntero2)
                                ' The original points follow the centre point unchanged, so
                                ' offsets still run upward from 0.
                                For contador16 = contador1 + 1 To contador1 + ultreg
                                    FileGet(numfichmedio, trsm, contador16)
                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)
                                Next
                            Else

                                ' The last point decides whether a centre point is appended.
                                FileGet(numfichmedio, trsm, contador1 + ultreg)
                                With trsm
                                    vcota1 = .sepk
                                    vcota2 = .secota
                                    dista = .sedista
                                    vnumpat = .senumpun
                                    vcodigo$ = .secodig
                                End With
                                ' Reached when the first offset is at most 0 and the last is below
                                ' 0. The centre point goes after the original points.
                                If dista < 0 Then
                                    trsm.sepk = vdistaprim
                                    trsm.secota = vcota1sgte
                                    trsm.sedista = 0
                                    trsm.senumpun = ultreg + 1
                                    trsm.secodig = "  "
                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)

                                    For contador16 = contador1 + 1 To contador1 + ultreg
                                        FileGet(numfichmedio, trsm, contador16)
                                        puntero2 = puntero2 + 1
                                        FilePut(numfichsalida, trsm, puntero2)
                                    Next
                                    ' The centre point at offset 0 follows the original points,
                                    ' which all lie left of the centreline. Example: points at -9,
                                    ' -5, -2 become -9, -5, -2 and 0, and the header declares 4.
                                    trsm.sepk = vdistaprim
                                    trsm.secota = vcota1sgte
                                    trsm.sedista = 0
                                    trsm.senumpun = 0
                                    trsm.secodig = "  "
                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)
                                End If
                            End If
                        End If
                    End If
2080:
                Next


                ' The rewrite needs at least two records after record 3. Otherwise intermedio2.mse
                ' keeps its current content.
                If puntero2 > 4 Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Output)
                    ' Once puntero2 is above 4, this inner test always holds, so the bar covers
                    ' output records 4 to puntero2.
                    If puntero2 > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = puntero2
                        progreso1.Value = 4
                    End If
                    ' The writer reads intermediosal.mse, whose headers already carry the counts
                    ' raised for added centre points.
                    For contador1 = 4 To puntero2
                        progreso1.Value = contador1
                        FileGet(numfichsalida, trsm, contador1)
                        With trsm
                            vcota1 = .sepk
                            vcota2 = .secota
                            vnumpat = .senumpun
                            dista = .sedista
                            vcodigo$ = .secodig
                        End With
                        ' Headers are written with the chainage from sepk. On point lines
                        ' vcota1sup is formatted but left out.
                        vcota1sup = Format(vcota1, "####0.0000")
                        Call rutpunto(vcota1sup)
                        If vcota2 = 8888 Then
                            ' An 8888 header skips its point records, using the count stored in
                            ' intermediosal.mse.
                            If vnumpat > 0 Then contador1 = contador1 + vnumpat
                            Continue For
                        Else
                            If vcota2 = 9999 Then
                                vcota2sup = "????"
                            Else
                                vcota2sup = Format(vcota2, "####0.0000")
                                Call rutpunto(vcota2sup)
                            End If
                            ' puntos_fuera reads the output file here, bounded by puntero2, so it
                            ' counts only records written in this check.
                            vparadasup = Format(vnumpat - puntos_fuera(numfichsalida, contador1, vnumpat, puntero2), "####0")
                            Call rutpunto(vparadasup)
                            vdistasup = Format(dista, "##0.0000")
                            Call rutpunto(vdistasup)
2100:
                            Do While Len(vcota1sup) < 11
                                vcota1sup = " " & vcota1sup
                            Loop
2102:
                            Do While Len(vcota2sup) < 11
                                vcota2sup = " " & vcota2sup
                            Loop
2106:
                            Do While Len(vparadasup) < 9
                                vparadasup = " " & vparadasup
                            Loop
2108:
                            Do While Len(vdistasup) < 9
                                vdistasup = " " & vdistasup
                            Loop
                            If vnumpat <> 0 Then
                                lineametido = vcota1sup &
                                " " & vcota2sup & " " & vparadasup
                                PrintLine(numfichasc, lineametido)
                            End If
                            If vnumpat = 0 Then
                                lineametido = "   " & vdistasup &
                                " " & vcota2sup & " " & vcodigo$
                                PrintLine(numfichasc, lineametido)
                            End If
                        End If
2110:
                    Next

                End If
                ' All three files are closed whether or not intermedio2.mse was rewritten.
                FileClose(numfichasc)
                FileClose(numfichmedio)
                FileClose(numfichsalida)
                ' listadistnega goes back to 400 cleared entries before the duplicate check uses
                ' it.
                ReDim listadistnega(400)

            End If
        End If
2112:
        'Comprobación unlado
        If Checkseccion.Checked = True Or seccioncheck = True Then
            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) <> "mtu" Then

                'Fichero intermedio2.mse
                numfichasc = FreeFile()
                ' The crossing check reads intermedio2.mse as the one-side check left it.
                FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)
                'Fichero intermedio.mse
                tamreg = Len(trsm)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)
                'Fichero intermediosal.mse
                tamreg = Len(trsm)
                numfichsalida = FreeFile()
                FileOpen(numfichsalida, direccionbase & "\intermediosal.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)

                ' The record layout and the start at record 4 are the same as in the one-side
                ' check.
                trsm.sepk = 9
                FilePut(numfichmedio, trsm, 1)

                puntero = 3
                totpreruta = 0
                totregspreruta = 0
                trsm.sepk = 9
                FilePut(numfichsalida, trsm, 1)
                puntero2 = 3


                Do
3055:
                    ' Lines are parsed with the same rules and fields as in the one-side check,
                    ' including codes of up to four fields.
                    lineametido$ = LineInput(numfichasc)
                    tamlin = Len(lineametido$)
                    apuntalinea = 1
                    numcampos = 0
                    vcampo = ""
3024:
                    letrab1$ = Mid(lineametido$, apuntalinea, 1)
                    numasc = Asc(letrab1$)
                    If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then

                        apuntalinea = apuntalinea + 1

                        If apuntalinea <= tamlin Then
                            GoTo 3024
                        End If
                    Else
                        numcampos = numcampos + 1
3030:
                        letrab1$ = Mid(lineametido$, apuntalinea, 1)
                        numasc = Asc(letrab1$)
                        If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                            vcampo = ""
                            GoTo 3024
                        Else
                            vcampo = vcampo & letrab1$
                            mrcampo(numcampos) = vcampo
                            apuntalinea = apuntalinea + 1
                            If apuntalinea <= tamlin Then
                                GoTo 3030
                            End If
                        End If
                    End If
3034:
                    vlongp = 0
                    vlongplast = 0
                    vdista = 0
                    ' vdistaprim is reset on every line, but header lines do not set it here. The
                    ' scan below sets it again from each header.
                    vdistaprim = 0

                    vnumpat = 0
                    For contador1 = 1 To 10
                        Call rutpunto(mrcampo(contador1))
                    Next
                    If totregspreruta = 0 Then

                        vcota1 = Val(mrcampo(1))
                        vcota2 = Val(mrcampo(2))
                        trsm.sepk = vcota1
                        trsm.secota = vcota2
                        trsm.senumpun = Val(mrcampo(3))
                        trsm.sedista = 0
                        trsm.secodig = ""
                        puntero = puntero + 1
                        FilePut(numfichmedio, trsm, puntero)


                        totregspreruta = Val(mrcampo(3))

                        mrcampo(1) = ""
                        mrcampo(2) = ""
                        mrcampo(3) = ""
                        mrcampo(4) = ""
                        mrcampo(5) = ""
                        mrcampo(6) = ""
                    Else
                        If totregspreruta <> 0 Then
                            trsm.sepk = vcota1
                            ' Points carry their section's chainage in sepk. The added records
                            ' take the same chainage through vdistaprim.
                            trsm.secota = Val(mrcampo(2))
                            trsm.senumpun = 0
                            trsm.sedista = Val(mrcampo(1))
                            trsm.secodig = mrcampo(3) & " " & mrcampo(4) & " " & mrcampo(5) & " " & mrcampo(6)
                            puntero = puntero + 1

                            FilePut(numfichmedio, trsm, puntero)

                            totregspreruta = totregspreruta - 1
                            mrcampo(1) = ""
                            mrcampo(2) = ""
                            mrcampo(3) = ""
                            mrcampo(4) = ""
                            mrcampo(5) = ""
                            mrcampo(6) = ""
                        End If
                    End If

3244:
                Loop Until EOF(numfichasc) = True

                FileClose(numfichasc)

                ' This check asks nothing. It rewrites intermedio2.mse whenever at least two
                ' records result, whether or not any section needed a centre point.
                For contador1 = 4 To puntero
                    FileGet(numfichmedio, trsm, contador1)

                    With trsm
                        vcota1 = .sepk
                        vcota2 = .secota
                        dista = .sedista
                        vnumpat = .senumpun
                        vcodigo$ = .secodig
                    End With
                    ' Point records have vnumpat 0 and are passed over here, because each section
                    ' is handled from its header.
                    If vnumpat <> 0 Then

                        ' vdistaprim and vcota1sgte keep the header's chainage and elevation for
                        ' the added records, since the point reads overwrite vcota1 and vcota2.
                        vdistaprim = vcota1
                        vcota1sgte = vcota2
                        ultreg = vnumpat

                        ' This first pass only looks for an exact offset of 0.
                        For contador5 = 1 To ultreg
                            FileGet(numfichmedio, trsm, contador1 + contador5)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            ' A point at offset 0 means the section already has its centre point.
                            If dista = 0 Then
                                For contador8 = contador1 To contador1 + ultreg
                                    FileGet(numfichmedio, trsm, contador8)
                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)
                                Next
                                ' Jumping to 101 leaves the point loop and goes on with the next
                                ' record, so a section that already has a point at offset 0 is
                                ' copied once, unchanged.
                                GoTo 101
                            End If
                        Next

                        ' Only the first step from a negative to a positive offset gets a centre
                        ' point, with code "C", and the header count grows by one. A section with
                        ' no zero offset and no such step, such as one kept on one side only, is
                        ' copied unchanged after this loop.
                        For contador5 = 1 To ultreg
                            FileGet(numfichmedio, trsm, contador1 + contador5)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                dista = .sedista
                                vnumpat = .senumpun
                                vcodigo$ = .secodig
                            End With
                            If contador5 = 1 Then
                                ' The first point starts the pair, and no test is made until a
                                ' second point has been read.
                                vdistacaro = dista
                                vcota2caro = vcota2
                            Else
                                vdistazamora = dista
                                vcota2zamora = vcota2
                                ' Only a strict sign change counts. A negative offset followed by
                                ' 0 was already caught by the zero test, and two points of the
                                ' same sign just move the pair on.
                                If vdistacaro < 0 And vdistazamora > 0 Then
                                    ' Linear interpolation of the elevation at offset 0 between
                                    ' the last negative point and the first positive one. Example:
                                    ' offset -4 at elevation 10 and offset 6 at elevation 15 give
                                    ' vzamora 10, vzamora2 5 and 10 + 4 * 5 / 10 = 12. vzamora is
                                    ' never zero here, since one offset is below zero and the
                                    ' other above.
                                    vzamora = System.Math.Abs(vdistacaro) + vdistazamora
                                    vzamora2 = vcota2zamora - vcota2caro
                                    vzamora1 = vcota2caro + System.Math.Abs(vdistacaro) * vzamora2 / vzamora
                                    ' The header goes first, with the raised count and its own
                                    ' elevation, not the interpolated one.
                                    trsm.sepk = vdistaprim
                                    trsm.secota = vcota1sgte
                                    trsm.sedista = 0
                                    trsm.senumpun = ultreg + 1
                                    trsm.secodig = "  "


                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)

                                    ' These are the points up to and including the last negative
                                    ' one. Example: with offsets -6, -2, 3, 8 the step is found at
                                    ' contador5 3, so points 1 and 2 are copied, then the centre
                                    ' point, then points 3 and 4, and the header declares 5.
                                    For contador8 = contador1 + 1 To contador1 + contador5 - 1

                                        FileGet(numfichmedio, trsm, contador8)

                                        puntero2 = puntero2 + 1
                                        FilePut(numfichsalida, trsm, puntero2)
                                    Next
                                    trsm.sepk = vdistaprim
                                    ' secota takes the interpolated elevation, while sepk repeats
                                    ' the header's chainage like every point of the section.
                                    trsm.secota = vzamora1
                                    trsm.sedista = 0
                                    trsm.senumpun = 0
                                    trsm.secodig = "C"
                                    puntero2 = puntero2 + 1
                                    FilePut(numfichsalida, trsm, puntero2)
                                    ' The copy resumes at the first positive point and runs to the
                                    ' section's last record.
                                    For contador8 = contador1 + contador5 To contador1 + ultreg

                                        FileGet(numfichmedio, trsm, contador8)

                                        puntero2 = puntero2 + 1
                                        FilePut(numfichsalida, trsm, puntero2)
                                    Next

                                    ' Exit For leaves contador5 at the crossing point, within the
                                    ' count, so the unchanged copy below does not run.
                                    Exit For
                                End If

                                ' The pair moves on by one point, so each test looks at two
                                ' neighbouring offsets.
                                vdistacaro = vdistazamora
                                vcota2caro = vcota2zamora
                            End If
102:
                        Next
                        ' After a full loop with no crossing, contador5 is one past ultreg.
                        ' Example: ultreg 4 leaves contador5 at 5, and the whole section is copied
                        ' unchanged.
                        If contador5 > ultreg Then
                            For contador8 = contador1 To contador1 + ultreg
                                FileGet(numfichmedio, trsm, contador8)
                                puntero2 = puntero2 + 1
                                FilePut(numfichsalida, trsm, puntero2)
                            Next
                        End If
                    End If

101:
                Next

                ' Same rule as in the one-side check: fewer than two output records leave
                ' intermedio2.mse unchanged.
                If puntero2 > 4 Then
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Output)
                    ' As in the one-side writer, this inner test always holds here.
                    If puntero2 > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = puntero2
                        progreso1.Value = 4
                    End If
                    For contador1 = 4 To puntero2
                        progreso1.Value = contador1
                        FileGet(numfichsalida, trsm, contador1)
                        With trsm
                            vcota1 = .sepk
                            vcota2 = .secota
                            vnumpat = .senumpun
                            dista = .sedista
                            vcodigo$ = .secodig

                        End With
                        vcota1sup = Format(vcota1, "####0.0000")
                        Call rutpunto(vcota1sup)
                        If vcota2 = 8888 Then
                            If vnumpat > 0 Then contador1 = contador1 + vnumpat
                            Continue For
                        Else
                            If vcota2 = 9999 Then
                                vcota2sup = "????"
                            Else
                                vcota2sup = Format(vcota2, "####0.0000")
                                Call rutpunto(vcota2sup)
                            End If
                            ' puntos_fuera reads the output file here, bounded by puntero2, so any
                            ' added centre point is counted like the other points.
                            vparadasup = Format(vnumpat - puntos_fuera(numfichsalida, contador1, vnumpat, puntero2), "####0")
                            Call rutpunto(vparadasup)
                            vdistasup = Format(dista, "##0.0000")
                            Call rutpunto(vdistasup)
4100:
                            Do While Len(vcota1sup) < 11
                                vcota1sup = " " & vcota1sup
                            Loop
4102:
                            Do While Len(vcota2sup) < 11
                                vcota2sup = " " & vcota2sup
                            Loop
4106:
                            Do While Len(vparadasup) < 9
                                vparadasup = " " & vparadasup
                            Loop
4108:
                            Do While Len(vdistasup) < 9
                                vdistasup = " " & vdistasup
                            Loop
                            If vnumpat <> 0 Then
                                lineametido = vcota1sup &
                                " " & vcota2sup & " " & vparadasup
                                PrintLine(numfichasc, lineametido)
                            End If
                            If vnumpat = 0 Then
                                lineametido = "   " & vdistasup &
                                " " & vcota2sup & " " & vcodigo$
                                PrintLine(numfichasc, lineametido)
                            End If
                        End If
4110:
                    Next

                End If
                ' The crossing check ends with its three files closed, and intermedio2.mse holds
                ' its result.
                FileClose(numfichasc)
                FileClose(numfichmedio)
                FileClose(numfichsalida)

            End If
        End If
6124:
        If Checkseccion.Checked = True Or seccioncheck = True Then
            ' The duplicate check reads intermedio2.mse as the crossing check left it, after any
            ' centre points were added.
            If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) <> "mtu" Then

                ' miarrayx holds one chainage per section. More than 10000 sections raise error 9.
                ReDim miarrayx(10000)
                ' frase121 is shown in the status label while this check runs.
                proceso.Text = frase121
                proceso.BackColor = colorfase2


                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

                tamreg = Len(trsm)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, Access:=OpenAccess.ReadWrite, RecordLength:=tamreg)

                trsm.sepk = 9
                FilePut(numfichmedio, trsm, 1)
                puntero = 3
                numpk = 0
                ' totpknumpat first counts point lines due, then the gathered chainages, then the
                ' duplicates listed.
                totpknumpat = 0

                Do

23055:
                    ' Lines are parsed as in the first check, keeping codes of two fields. If this
                    ' check rewrites the file, a point whose code has more than two words keeps
                    ' only its first two.
                    lineametido$ = LineInput(numfichasc)
                    tamlin = Len(lineametido$)
                    apuntalinea = 1
                    numcampos = 0
                    vcampo = ""
23024:
                    letrab1$ = Mid(lineametido$, apuntalinea, 1)
                    numasc = Asc(letrab1$)
                    If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                        apuntalinea = apuntalinea + 1
                        If apuntalinea <= tamlin Then
                            GoTo 23024
                        End If
                    Else
                        numcampos = numcampos + 1
23030:
                        letrab1$ = Mid(lineametido$, apuntalinea, 1)
                        numasc = Asc(letrab1$)
                        If letrab1$ = " " Or letrab1$ = "," Or numasc < 33 Then
                            vcampo = ""
                            GoTo 23024

                        Else
                            vcampo = vcampo & letrab1$
                            mrcampo(numcampos) = vcampo
                            apuntalinea = apuntalinea + 1
                            If apuntalinea <= tamlin Then

                                GoTo 23030
                            End If
                        End If
                    End If
23034:

                    vlongp = 0
                    vlongplast = 0
                    vdista = 0
                    vdistaprim = 0

                    vnumpat = 0
                    For contador1 = 1 To 10
                        Call rutpunto(mrcampo(contador1))
                    Next
                    If totpknumpat = 0 Then

                        vcota1 = Val(mrcampo(1))
                        vcota2 = Val(mrcampo(2))
                        trsm.sepk = vcota1
                        trsm.secota = vcota2
                        trsm.senumpun = Val(mrcampo(3))
                        trsm.sedista = 0
                        trsm.secodig = ""
                        puntero = puntero + 1
                        FilePut(numfichmedio, trsm, puntero)
                        totpknumpat = Val(mrcampo(3))
                        mrcampo(1) = ""
                        mrcampo(2) = ""
                        mrcampo(3) = ""
                        mrcampo(4) = ""
                    Else
                        If totpknumpat <> 0 Then
                            trsm.sepk = vcota1
                            trsm.secota = Val(mrcampo(2))
                            trsm.senumpun = 0
                            trsm.sedista = Val(mrcampo(1))
                            trsm.secodig = mrcampo(3) & " " & mrcampo(4)
                            puntero = puntero + 1
                            FilePut(numfichmedio, trsm, puntero)
                            totpknumpat = totpknumpat - 1
                            mrcampo(1) = ""
                            mrcampo(2) = ""
                            mrcampo(3) = ""
                            mrcampo(4) = ""
                        End If
                    End If

23244:
                Loop Until EOF(numfichasc) = True

                FileClose(numfichasc)
                totpknumpat = 0
                distsuperpuesto = 99999
                progreso1.Minimum = 1
                progreso1.Maximum = puntero
                progreso1.Value = 4
                ' Only header chainages are collected here, in record order.
                For contador1 = 4 To puntero
                    progreso1.Value = contador1
                    FileGet(numfichmedio, trsm, contador1)

                    With trsm
                        vcota1 = .sepk
                        vcota2 = .secota
                        dista = .sedista
                        vnumpat = .senumpun
                        vcodigo$ = .secodig
                    End With

                    ' Unlike the first check, which tests for a count above 0, this test takes any
                    ' nonzero count as a header.
                    If vnumpat <> 0 Then
                        vcota1ant = vcota1
                        ' Only header records are collected, in file order.
                        totpknumpat = totpknumpat + 1
                        miarrayx(totpknumpat) = vcota1ant

                    End If

                Next

                ' totregsmiarr keeps the number of chainages gathered, and totpknumpat is reset to
                ' count duplicates.
                totregsmiarr = totpknumpat
                totpknumpat = 0
                ' Each position is compared only with later ones, and a chainage is listed once
                ' for every earlier copy. Example: chainages 10, 20, 10, 10 list 10 twice, from
                ' positions 1 and 3, so sumat1 is 2 for a single repeated chainage.
                For contador1 = 1 To totregsmiarr - 1
                    ' progreso1 keeps the range 1 to puntero from above, and contador1 stays below
                    ' totregsmiarr, which is at most puntero minus 3.
                    progreso1.Value = contador1
                    vcota1ant = miarrayx(contador1)
                    For contador2 = contador1 + 1 To totregsmiarr
                        ' Chainages are compared as Double values, so 100 and 100.0001 count as
                        ' different sections.
                        If vcota1ant = miarrayx(contador2) Then

                            totpknumpat = totpknumpat + 1
                            listadistnega(totpknumpat) = vcota1ant

                            Exit For

                        End If
                    Next
17:
                Next

                ' With no repeats nothing is asked, and intermedio2.mse keeps its content.
                sumat1 = totpknumpat
                If sumat1 <> 0 Then
                    vcadena2 = "duplicadas"
                    ' Formerrores_sec is shown modally with vcadena2 set to "duplicadas", and
                    ' Me.Select then returns focus to this form.
                    Formerrores_sec.ShowDialog()
                    Me.Select()

                    If ssrespuesta = "salir" Then
                        finalizar = True
                        Exit Sub
                    End If
                    If ssrespuesta = "continuar" And Trim(vcadena2) = "3" Then
                        ' These closes replace the ones that the jump to 7124 passes over.
                        FileClose(numfichasc)
                        FileClose(numfichmedio)
                        GoTo 7124
                    End If


                    ' Any "continuar" answer other than "3" rewrites intermedio2.mse.
                    If ssrespuesta = "continuar" Then
                        proceso.Text = frase122
                        proceso.BackColor = colorfase2

                        numfichasc = FreeFile()
                        FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Output)
                        ' Any answer other than "1" or "2" rewrites the file without dropping any
                        ' section.
                        If Trim(vcadena2) = "1" Then
                            For contador2 = 1 To sumat1
                                numeliminados = 0
                                ' The whole file is scanned once for each listed chainage, so the
                                ' work grows with the list length times the record count.
                                For contador1 = 1 To puntero
                                    FileGet(numfichmedio, trsm, contador1)

                                    With trsm
                                        vcota1 = .sepk
                                        vcota2 = .secota
                                        dista = .sedista
                                        vnumpat = .senumpun
                                        vcodigo$ = .secodig

                                    End With

                                    If vnumpat <> 0 Then
                                        ' The first matching header in file order is kept and
                                        ' every later one gets -9999. Repeating this for a
                                        ' chainage listed twice marks the same headers again.
                                        If vcota1 = listadistnega(contador2) And numeliminados = 0 Then

                                            ' numeliminados flags that the kept copy has been met,
                                            ' and it is reset for each listed chainage.
                                            numeliminados = 1

                                        Else
                                            ' Marking only the header is enough, because the
                                            ' writer skips a marked header's points by its count.
                                            If vcota1 = listadistnega(contador2) And numeliminados = 1 Then
                                                FileGet(numfichmedio, trsm, contador1)
                                                trsm.sepk = -9999
                                                FilePut(numfichmedio, trsm, contador1)

                                            End If
                                        End If
                                    End If
7108:
                                Next
                            Next
                        End If
                        If Trim(vcadena2) = "2" Then
                            For contador2 = 1 To sumat1
                                numeliminados = 0

                                ' Scanning backwards keeps the last copy of each repeated chainage
                                ' instead of the first.
                                For contador1 = puntero To 1 Step -1
                                    FileGet(numfichmedio, trsm, contador1)

                                    With trsm
                                        vcota1 = .sepk
                                        vcota2 = .secota
                                        dista = .sedista
                                        vnumpat = .senumpun
                                        vcodigo$ = .secodig

                                    End With

                                    If vnumpat <> 0 Then
                                        If vcota1 = listadistnega(contador2) And numeliminados = 0 Then

                                            ' Here the first copy met from the end is the last one
                                            ' in the file, and that is the copy kept.
                                            numeliminados = 1

                                        Else
                                            If vcota1 = listadistnega(contador2) And numeliminados = 1 Then
                                                FileGet(numfichmedio, trsm, contador1)
                                                trsm.sepk = -9999
                                                FilePut(numfichmedio, trsm, contador1)


                                            End If
                                        End If


                                    End If
7110:
                                Next
                            Next

                        End If

                        ' The writer starts at record 4 and reads intermedio.mse as marked above.
                        For contador1 = 4 To puntero
7112:
                            progreso1.Value = contador1
                            FileGet(numfichmedio, trsm, contador1)
                            With trsm
                                vcota1 = .sepk
                                vcota2 = .secota
                                vnumpat = .senumpun
                                dista = .sedista
                                vcodigo$ = .secodig
                            End With
                            ' Example: chainages 10, 20, 10 under option 1 keep the first 10 and
                            ' the 20. The second 10 is left out with its points.
                            If vnumpat <> 0 And vcota1 = -9999 Then
                                ' A dropped duplicate is skipped together with its points, because
                                ' only its header is marked.
                                contador1 = contador1 + vnumpat
                                Continue For
                            Else

                                vcota1sup = Format(vcota1, "####0.0000")
                                Call rutpunto(vcota1sup)
                                If vcota2 = 8888 Then
                                    If vnumpat > 0 Then contador1 = contador1 + vnumpat
                                    Continue For
                                Else
                                    If vcota2 = 9999 Then
                                        vcota2sup = "????"
                                    Else
                                        vcota2sup = Format(vcota2, "####0.0000")
                                        Call rutpunto(vcota2sup)
                                    End If

                                    ' puntos_fuera reads intermedio.mse here, bounded by puntero.
                                    vparadasup = Format(vnumpat - puntos_fuera(numfichmedio, contador1, vnumpat, puntero), "####0")
                                    Call rutpunto(vparadasup)

                                    vdistasup = Format(dista, "##0.0000")
                                    Call rutpunto(vdistasup)

7114:
                                    Do While Len(vcota1sup) < 11
                                        vcota1sup = " " & vcota1sup
                                    Loop
7116:
                                    Do While Len(vcota2sup) < 11
                                        vcota2sup = " " & vcota2sup
                                    Loop
7118:
                                    Do While Len(vparadasup) < 9
                                        vparadasup = " " & vparadasup
                                    Loop
7120:
                                    Do While Len(vdistasup) < 9
                                        vdistasup = " " & vdistasup
                                    Loop

                                    If vnumpat <> 0 Then
                                        lineametido = vcota1sup &
                                        " " & vcota2sup & " " & vparadasup

                                        PrintLine(numfichasc, lineametido)

                                    End If
                                    If vnumpat = 0 Then
                                        lineametido = "   " & vdistasup &
                                        " " & vcota2sup & " " & vcodigo$

                                        PrintLine(numfichasc, lineametido)

                                    End If
                                End If
                            End If
7122:
                        Next
                        ' The rebuilt intermedio2.mse is complete once it is closed here.
                        FileClose(numfichasc)

                    End If
                End If
            End If
            ' The work file is closed here even when the duplicate test found nothing.
            FileClose(numfichmedio)
        End If
7124:
        ' Both the normal path and the jump from option 3 reset the bar and the status label here.
        progreso1.Minimum = 0
        progreso1.Maximum = 100
        progreso1.Value = 0
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Exit Sub keeps the normal path from falling into the error handler below it.
        Exit Sub

fin_verificar:

        fase0 = Err.Number
        ' Error 9 comes from an index past the end of mrcampo, listadistnega or miarrayx and gets
        ' frase24; any other error, such as a blank line or a count larger than the points that
        ' follow, gets its own description. Either way FileClose with no argument closes every
        ' open file before finalizar is set.
        If Err.Number = 9 Then

            ' For error 9 the message shows frase24 instead of the runtime's description.
            mensaje(frase24, "A", frase0, respuesta)
            FileClose()
            finalizar = True
            Exit Sub
        End If
        ' Other errors show the runtime's own description, with the same remaining arguments as
        ' above.
        mensaje(Err.Description, "A", frase0, respuesta)
        FileClose()
        finalizar = True

    End Sub

    ''' <summary>
    ''' Counts the point records of a station that carry the elevation 8888, which leaves them out
    ''' of a rewritten file: the numpuntos records after the station's record estacion in the
    ''' sections work file fich, up to its last record ultimo.
    ''' </summary>
    Private Function puntos_fuera(ByVal fich As Integer, ByVal estacion As Integer, ByVal numpuntos As Integer, ByVal ultimo As Integer) As Integer
        ' punto is a separate buffer, so the caller's trsm is left as it was.
        Dim punto As New regismediosecc
        Dim j As Integer
        ' Math.Min keeps the walk within the last record written. Example: estacion 10, numpuntos
        ' 5 and ultimo 12 read records 11 and 12 only. A point record with numpuntos 0 reads
        ' nothing and returns 0.
        For j = estacion + 1 To Math.Min(estacion + numpuntos, ultimo)
            FileGet(fich, punto, j)
            ' The function's return value starts at 0 and grows by one for each point with
            ' elevation 8888.
            If punto.secota = 8888 Then puntos_fuera = puntos_fuera + 1
        Next
    End Function

End Class
