' Reads cross-section data from the open text file numfichasc, one line at a time, by searching
' for tag text with InStr and copying characters with Mid. All methods share the current line
' through lineatxt and leave their results in form fields. procesa_seccion walks template records
' and builds left and right point lists in matsecI and matsecD. Each time a side begins a new
' section, it calls ordena_guarda_sec, which writes the previous section as a header record
' followed by point records into the random-access file numfichmediosecc. procesa_seccion_Land
' reads one CrossSect element into matsec and its feature codes into matsecstr, and
' procesa_acord_landxml_anterior copies a length and two tokens from the current line and the next
' one.
Option Explicit On
Imports OpenNETCF.IO
Imports Microsoft.Win32
Imports OpenNETCF.Drawing
Imports System
Imports System.Windows.Forms
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The last character of the section name, D or I, picks the right or left side. Points are
    ''' numbered per side by ordenD and ordenI. A side's data is written only when that side's first
    ''' point of a later section arrives, so the last section read is still in the arrays,
    ''' unwritten, when this method returns.
    ''' </summary>
    Private Sub procesa_seccion()
        Dim n As Integer
        Dim ang, dist, cota, pendcalc As String
        Dim descrip As String = ""
        Dim stringpk As String = ""
        Dim tipusec As String = ""
        Dim numstr As Integer
        Dim incdisnoverde As Double
        Do
            ' At end of file lineatxt keeps its previous value instead of reading a new line.
            If Not EOF(numfichasc) Then                                                'Mentre sigui diferent de final 
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If
            numstr = InStr(1, lineatxt, "<Name", vbTextCompare)
            If numstr Then                                              'hem trobat l'etiqueta de codi de punt
                ' 6 skips "<Name>". The value runs up to the next "<" or the end of the line.
                numstr = numstr + 6
                Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                    descrip = descrip + Mid(lineatxt, numstr, 1)
                    numstr = numstr + 1
                Loop
                ' stringpk is characters 5 to 16 of the name, and its last character selects the
                ' side further down. tipusec skips a four-character ROAD prefix; otherwise it is
                ' the first 15 characters.
                stringpk = Trim(Mid(descrip, 5, 12))
                If Mid(descrip, 1, 4) = "ROAD" Then
                    tipusec = Trim(Mid(descrip, 5, 11))
                Else
                    tipusec = Trim(Mid(descrip, 1, 15))
                End If

                ' Every row from 1 to nlistpk is checked without exiting early, so the last row
                ' whose column 1 or 2 matches numerically wins. If no row matches, pkseccion and
                ' cotaseccion keep the values of an earlier section.
                For n = 1 To nlistpk
                    If Val(matlistpk(n, 1)) = Val(tipusec) Or Val(matlistpk(n, 2)) = Val(tipusec) Then
                        pkseccion = matlistpk(n, 0)
                        cotaseccion = matlistpk(n, 3)
                    End If
                Next
            End If
            ' The counters are reset before the slope label, so jumping back to slope keeps
            ' numbering the points of the same record.
            ordenD = 0 : ordenI = 0
slope:
            ' Each pass through here reads one line and tests it for a distance element, then for
            ' a side-slope element, then for the end of the record.
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            numstr = InStr(1, lineatxt, "<DistanceAndVerticalDistance>", vbTextCompare)
            ang = "" : dist = "" : cota = "" : pendcalc = ""
            If numstr Then
                Do
                    If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                    numstr = InStr(1, lineatxt, "<Code", vbTextCompare)
                    If numstr Then
                        ' An empty Code element stores a single space as the point code.
                        If Trim(lineatxt) = "<Code/>" Then
                            cota = " "
                        Else
                            numstr = numstr + 6
                            Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                cota = cota + Mid(lineatxt, numstr, 1)
                                numstr = numstr + 1
                            Loop
                        End If
                    Else
                        numstr = InStr(1, lineatxt, "<HorizontalDistance", vbTextCompare)
                        If numstr Then
                            ' 20 is the length of "<HorizontalDistance>"; the horizontal value is
                            ' collected in ang.
                            numstr = numstr + 20
                            Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                ang = ang + Mid(lineatxt, numstr, 1)
                                numstr = numstr + 1
                            Loop
                        Else
                            numstr = InStr(1, lineatxt, "<VerticalDistance", vbTextCompare)
                            If numstr Then
                                ' 18 is the length of "<VerticalDistance>"; the vertical value is
                                ' collected in dist.
                                numstr = numstr + 18
                                Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                    dist = dist + Mid(lineatxt, numstr, 1)
                                    numstr = numstr + 1
                                Loop
                            Else
                                numstr = InStr(1, lineatxt, "<ApplyRollover", vbTextCompare)
                                ' Rollover lines restart the loop, so they can never trigger the
                                ' point store below.
                                If numstr Then Continue Do
                                numstr = InStr(1, lineatxt, "<RolloverGrade", vbTextCompare)
                                If numstr Then Continue Do

                                ' Any other line stores a point, but only once both the horizontal
                                ' and the vertical value have been read.
                                If Not ang = "" And Not dist = "" Then
                                    If Mid(stringpk, Len(stringpk), 1) = "D" Then                       'costat dret

                                        ordenD = ordenD + 1
                                        ' ordena_guarda_sec writes both sides and clears both
                                        ' flags, so whichever side starts the new section first
                                        ' causes a single write of the previous section.
                                        If ordenD = 1 Then
                                            If procesadoD Then ordena_guarda_sec()
                                            matsecD(ordenD, 0) = 0
                                            matsecD(ordenD, 1) = Val(ang)
                                            ' The first point's elevation comes from cotaseccion
                                            ' and the vertical distance, and later points add to
                                            ' the previous point. For example, with a section
                                            ' elevation of 100, a first point with 3.5 and 0.2
                                            ' gives (3.5, 100.2), and a next point with 2 and -0.1
                                            ' gives (5.5, 100.1).
                                            matsecD(ordenD, 2) = Val(cotaseccion + Val(dist))
                                            matsecDcode(ordenD) = cota
                                            procesadoD = True
                                            ' The pk, elevation and point count are copied to the
                                            ' *ant fields because ordena_guarda_sec only runs
                                            ' after the next section has started.
                                            cotaseccionant = cotaseccion
                                            pkseccionant = pkseccion
                                            ordenDant = ordenD
                                        Else
                                            matsecD(ordenD, 0) = 0
                                            matsecD(ordenD, 1) = matsecD(ordenD - 1, 1) + Val(ang)
                                            matsecD(ordenD, 2) = matsecD(ordenD - 1, 2) + Val(dist)
                                            matsecDcode(ordenD) = cota
                                            procesadoD = True
                                            ordenDant = ordenD
                                        End If
                                    End If

                                    If Mid(stringpk, Len(stringpk), 1) = "I" Then                    'costat esquerre
                                        ordenI = ordenI + 1
                                        If ordenI = 1 Then
                                            If procesadoI Then ordena_guarda_sec()
                                            matsecI(ordenI, 0) = 0
                                            matsecI(ordenI, 1) = Val(ang)
                                            matsecI(ordenI, 2) = Val(cotaseccion + Val(dist))
                                            matsecIcode(ordenI) = cota
                                            procesadoI = True
                                            cotaseccionant = cotaseccion
                                            pkseccionant = pkseccion
                                            ordenIant = ordenI
                                        Else
                                            matsecI(ordenI, 0) = 0
                                            matsecI(ordenI, 1) = matsecI(ordenI - 1, 1) + Val(ang)
                                            matsecI(ordenI, 2) = matsecI(ordenI - 1, 2) + Val(dist)
                                            matsecIcode(ordenI) = cota
                                            procesadoI = True
                                            ordenIant = ordenI
                                        End If
                                    End If
                                End If

                                ' The closing tag jumps back to slope to read the next element;
                                ' any other line keeps this loop reading.
                                numstr = InStr(1, lineatxt, "</DistanceAndVerticalDistance>", vbTextCompare)
                                If numstr Then GoTo slope
                            End If
                        End If
                    End If
                Loop
            End If

            numstr = InStr(1, lineatxt, "<SideSlope", vbTextCompare)
            ang = "" : dist = "" : cota = "" : pendcalc = ""
            Dim pendcut As String = "" : Dim pendfill As String = ""
            If numstr Then
                Do
                    If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                    numstr = InStr(1, lineatxt, "<Code", vbTextCompare)
                    If numstr Then
                        If Trim(lineatxt) = "<Code/>" Then
                            cota = " "
                        Else
                            numstr = numstr + 6
                            Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                cota = cota + Mid(lineatxt, numstr, 1)
                                numstr = numstr + 1
                            Loop
                        End If
                    Else
                        numstr = InStr(1, lineatxt, "<CutGrade", vbTextCompare)
                        If numstr Then
                            numstr = numstr + 10
                            Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                pendcut = pendcut + Mid(lineatxt, numstr, 1)
                                numstr = numstr + 1
                            Loop
                        Else
                            numstr = InStr(1, lineatxt, "<FillGrade", vbTextCompare)
                            If numstr Then
                                numstr = numstr + 11
                                Do While numstr <= Len(lineatxt) AndAlso Not Mid(lineatxt, numstr, 1) = "<"
                                    pendfill = pendfill + Mid(lineatxt, numstr, 1)
                                    numstr = numstr + 1
                                Loop
                            Else
                                ' pendcalc becomes the cut grade unless it begins with 0.01,
                                ' otherwise the fill grade unless it begins with -0.01. If both
                                ' match those values, pendcalc stays empty and Val gives 0. For
                                ' example, cut "0.01" and fill "-50" give pendcalc "-50".
                                If Not pendfill = "" And Not pendcut = "" Then
                                    If Not Mid(pendfill, 1, 5) = "-0.01" Then pendcalc = pendfill
                                    If Not Mid(pendcut, 1, 4) = "0.01" Then pendcalc = pendcut
                                    If Mid(stringpk, Len(stringpk), 1) = "D" Then                       'costat dret
                                        ordenD = ordenD + 1
                                        If ordenD = 1 Then
                                            If procesadoD Then ordena_guarda_sec()
                                            ' ang and dist were emptied before this loop, so a
                                            ' side-slope point that is the first of its side gets
                                            ' offset 0 and an elevation from cotaseccion alone,
                                            ' and column 0 is left as it was.
                                            matsecD(ordenD, 1) = Val(ang)
                                            matsecD(ordenD, 2) = Val(cotaseccion + Val(dist))
                                            matsecDcode(ordenD) = cota
                                            procesadoD = True
                                            cotaseccionant = cotaseccion
                                            pkseccionant = pkseccion
                                            ordenDant = ordenD
                                            pendcalc = ""
                                        Else
                                            matsecD(ordenD, 0) = 1
                                            ' The slope extends the previous offset by a quarter
                                            ' of itself and rises by that run times the grade. For
                                            ' example, previous offset 8 and grade 50 give offset
                                            ' 10 and an elevation change of 2 * 50 / 100 = 1.
                                            ' Column 0 = 1 marks the slope point for setalud.
                                            incdisnoverde = matsecD(ordenD - 1, 1) / 4 * Val(pendcalc) / 100
                                            matsecD(ordenD, 1) = matsecD(ordenD - 1, 1) + matsecD(ordenD - 1, 1) / 4
                                            matsecD(ordenD, 2) = matsecD(ordenD - 1, 2) + incdisnoverde
                                            matsecDcode(ordenD) = cota
                                            procesadoD = True
                                            ordenDant = ordenD
                                            pendcalc = "" : pendcut = "" : pendfill = ""
                                        End If
                                    End If

                                    If Mid(stringpk, Len(stringpk), 1) = "I" Then                    'costat esquerre
                                        ordenI = ordenI + 1
                                        If ordenI = 1 Then
                                            If procesadoI Then ordena_guarda_sec()
                                            matsecI(ordenI, 1) = Val(ang)
                                            matsecI(ordenI, 2) = Val(cotaseccion + Val(dist))
                                            matsecIcode(ordenI) = cota
                                            procesadoI = True
                                            cotaseccionant = cotaseccion
                                            pkseccionant = pkseccion
                                            ordenIant = ordenI
                                            pendcalc = ""
                                        Else
                                            matsecI(ordenI, 0) = 1
                                            incdisnoverde = matsecI(ordenI - 1, 1) / 4 * Val(pendcalc) / 100
                                            matsecI(ordenI, 1) = matsecI(ordenI - 1, 1) + matsecI(ordenI - 1, 1) / 4
                                            matsecI(ordenI, 2) = matsecI(ordenI - 1, 2) + incdisnoverde
                                            matsecIcode(ordenI) = cota
                                            procesadoI = True
                                            ordenIant = ordenI
                                            pendcalc = "" : pendcut = "" : pendfill = ""
                                        End If
                                    End If
                                End If
                                ' </SideSlope> jumps back to read the next element of the same
                                ' record.
                                numstr = InStr(1, lineatxt, "</SideSlope>", vbTextCompare)
                                If numstr Then GoTo slope
                            End If

                        End If
                    End If
                Loop
            End If

            ' Any other line leaves the record open, and the outer loop reads a new line and
            ' resets the counters.
            numstr = InStr(1, lineatxt, "</TemplateRecord", vbTextCompare)
            If numstr Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Writes the previous section using ordenIant, ordenDant, pkseccionant and cotaseccionant.
    ''' cuenta numbers the records consecutively: one header record, then the left points from
    ''' outermost inward, then the right points outward.
    ''' </summary>
    Private Sub ordena_guarda_sec()
        Dim n, ipun, nini As Integer
        cuenta = cuenta + 1
        ' The right side starts at its second point only where its first point is the left side's
        ' first one, written with the offset negated; then that point is counted once.
        If matsecI(1, 1) * (-1) = matsecD(1, 1) And matsecI(1, 2) = matsecD(1, 2) And ordenIant > 1 And ordenDant > 1 Then
            nini = 2
        Else
            nini = 1
        End If
        ' ipun must equal the number of point records written below. For I=3 and D=4 with a shared
        ' first point, nini=2 and ipun=7-1=6, which is 3 left plus 3 right. Without a shared point
        ' it is 7-1+1=7. For I=1 and D=5 it is 5, because a side with one point writes nothing.
        ipun = ordenDant + ordenIant
        If Not ordenDant = 0 And Not ordenIant = 0 Then ipun = ipun - 1
        If nini = 1 And ordenIant > 1 And ordenDant > 1 Then ipun = ipun + 1
        regmediosecc.sepk = pkseccionant
        regmediosecc.secota = cotaseccionant
        regmediosecc.senumpun = ipun
        FilePut(numfichmediosecc, regmediosecc, cuenta)
        If ordenIant > 1 Then
            ' Left offsets are negated so they come out negative. setalud is set only on the
            ' outermost left point, the first one written, when it is a slope point.
            For n = ordenIant To 1 Step -1
                cuenta = cuenta + 1
                If n = ordenIant And matsecI(n, 0) = 1 Then
                    regmediosecc.setalud = 1
                Else
                    regmediosecc.setalud = 0
                End If
                regmediosecc.sedista = matsecI(n, 1) * (-1)
                regmediosecc.secota = matsecI(n, 2)
                regmediosecc.secodig = matsecIcode(n)
                regmediosecc.senumpun = 0
                FilePut(numfichmediosecc, regmediosecc, cuenta)
            Next
        End If
        If ordenDant > 1 Then
            ' Right points run outward from nini, and only the last one can carry setalud.
            For n = nini To ordenDant
                cuenta = cuenta + 1
                If n = ordenDant And matsecD(n, 0) = 1 Then
                    regmediosecc.setalud = 1
                Else
                    regmediosecc.setalud = 0
                End If
                regmediosecc.sedista = matsecD(n, 1)
                regmediosecc.secota = matsecD(n, 2)
                regmediosecc.secodig = matsecDcode(n)
                regmediosecc.senumpun = 0
                FilePut(numfichmediosecc, regmediosecc, cuenta)
            Next
        End If
        ' Clearing both flags stops the other side's first point of the new section from writing
        ' again.
        procesadoD = False : procesadoI = False
    End Sub

    ''' <summary>
    ''' The track bar value is used directly as the combo index, so the bar's range must stay within
    ''' the combo's item count; ComboBox throws on an out-of-range SelectedIndex.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim n As Integer = TrackBar1.Value
        ToolComboPK.SelectedIndex = n
    End Sub

    ''' <summary>
    ''' Results are matsec(0,0) as the point count, rows 1 onward holding station, offset and
    ''' elevation, and matsecstr holding feature codes from index 1. Only the surface whose name
    ''' equals nom1 after trimming is read.
    ''' </summary>
    Private Sub procesa_seccion_Land()
        Dim n, punt, numcod As Integer
        Dim grabun As Boolean
        Dim tipusec As String
        Do
            If Not EOF(numfichasc) Then                                                'Mentre sigui diferent de final 
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If
            Exit Do
        Loop
        punt = 0 : numcod = 0
        grabun = False
        matsec(0, 0) = 0

        ' If the first non-blank line is not a CrossSect, the method returns with matsec(0,0) = 0.
        n = InStr(1, lineatxt, "<CrossSect sta", vbTextCompare)
        If n Then
            ' 16 is skipped past the found position; see the note above for what it covers.
            pkstr = ""
            ' 16 is the length of <CrossSect sta=", so reading starts at the station value and
            ' stops at the closing quote or the end of the line.
            n = n + 16
            Do While n <= Len(lineatxt) AndAlso Not Mid(lineatxt, n, 1) = Chr(34)
                pkstr = pkstr + Mid(lineatxt, n, 1)
                n = n + 1
            Loop
            Do
                tipusec = ""
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' This point is reached only when no surface matched, because a matched surface
                ' always returns from below. The count stays 0 and the station is kept in
                ' matsec(1,0).
                If Not InStr(1, lineatxt, "</CrossSect>", vbTextCompare) = 0 Then
                    matsec(0, 0) = 0
                    matsec(1, 0) = Val(pkstr)
                    Exit Do
                End If
                n = InStr(1, lineatxt, "<CrossSectSurf name", vbTextCompare)
                If n Then
                    tipusec = ""
                    ' 21 is the length of the CrossSectSurf tag up to and including name=".
                    n = n + 21
                    Do While n <= Len(lineatxt) AndAlso Not Mid(lineatxt, n, 1) = Chr(34)
                        tipusec = tipusec + Mid(lineatxt, n, 1)
                        n = n + 1
                    Loop

                    If Not Trim(tipusec) = Trim(nom1) Then Continue Do 'de moment si no te *.adr no el processem
                    Do
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        n = InStr(1, lineatxt, "<PntList2D>", vbTextCompare)
                        If n Then
                            ' 11 skips "<PntList2D>". The pairs are read from this same line,
                            ' separated by single spaces, and the last elevation ends at "<",
                            ' which sets grabun.
                            n = n + 11
                            Do
                                distastr = "" : cotastr = ""
                                ' The offset token is read up to the next space with no length
                                ' check, so every offset must be followed by a space on the same
                                ' line.
                                Do While Not Mid(lineatxt, n, 1) = " "
                                    distastr = distastr + Mid(lineatxt, n, 1)
                                    n = n + 1
                                Loop
                                n = n + 1
                                Do While Not Mid(lineatxt, n, 1) = " "
                                    If Mid(lineatxt, n, 1) = "<" Then
                                        grabun = True
                                        GoTo noesmes
                                    End If
                                    cotastr = cotastr + Mid(lineatxt, n, 1)
                                    n = n + 1
                                Loop
noesmes:
                                ' For example, "<PntList2D>-5 100.2 0 100.5</PntList2D>" gives
                                ' rows (station, -5, 100.2) and (station, 0, 100.5) with a count
                                ' of 2.
                                punt = punt + 1
                                matsec(0, 0) = punt
                                matsec(punt, 0) = Val(pkstr)
                                matsec(punt, 1) = Val(distastr)
                                matsec(punt, 2) = Val(cotastr)

                                If grabun Then
                                    grabun = False
                                    GoTo linx2
                                End If
                                n = n + 1
                            Loop
                        End If
                    Loop
linx2:
                    Do
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc) Else Exit Sub
                        n = InStr(1, lineatxt, "<Feature", vbTextCompare)
                        If n Then
                            ' This skips the Feature tag's attributes up to its ">".
                            Do While Not Mid(lineatxt, n, 1) = ">"
                                n = n + 1
                            Loop
                            numcod = 0
                            n = n + 1
                            Do
                                codicstr = ""
                                ' Codes are separated by commas, and the last one ends at "<",
                                ' after which the method returns. For example, "A,B<" gives
                                ' matsecstr(1)="A" and matsecstr(2)="B".
                                Do While Not Mid(lineatxt, n, 1) = ","
                                    If Mid(lineatxt, n, 1) = "<" Then
                                        grabun = True
                                        GoTo noesmesinc
                                    End If
                                    codicstr = codicstr + Mid(lineatxt, n, 1)
                                    n = n + 1
                                Loop
noesmesinc:
                                numcod = numcod + 1
                                matsecstr(numcod) = codicstr
                                If grabun Then
                                    Exit Sub
                                End If
                                n = n + 1
                            Loop
                        End If
                        ' A surface that ends without a Feature line returns and leaves matsecstr
                        ' unchanged.
                        If InStr(1, lineatxt, "</CrossSectSurf", vbTextCompare) Then Exit Sub
                    Loop
                End If
            Loop
        End If
    End Sub

    Private Sub procesa_acord_landxml_anterior()

        ' 8 is the length of Length=" so reading starts at the value. The text is appended to
        ' longitudstr, pkstr and cotastr without clearing them, so the caller must empty them
        ' first.
        Dim n As Integer = InStr(1, lineatxt, "Length", vbTextCompare)
        n = n + 8
        Do While n <= Len(lineatxt) AndAlso Not Mid(lineatxt, n, 1) = Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, n, 1)
            n = n + 1
        Loop

        ' The next line is read without an end-of-file check. After any leading spaces, its first
        ' token goes to pkstr and must be followed by a space.
        lineatxt = LineInput(numfichasc)
        n = 1
        Do While Mid(lineatxt, n, 1) = " "
            n = n + 1
        Loop
        Do While Not Mid(lineatxt, n, 1) = " "
            pkstr = pkstr + Mid(lineatxt, n, 1)
            n = n + 1
        Loop
        Do While Mid(lineatxt, n, 1) = " "
            n = n + 1
        Loop
        ' The second token runs up to a space or the end of the line.
        Do While Not Mid(lineatxt, n, 1) = " " And n <= Len(lineatxt)
            cotastr = cotastr + Mid(lineatxt, n, 1)
            n = n + 1
        Loop

    End Sub

End Class
