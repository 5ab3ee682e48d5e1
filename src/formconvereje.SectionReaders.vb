' Reads cross-section geometry from the text file open as numfichasc into shared form-level
' arrays, matching tags and copying characters line by line rather than parsing XML.
' procesa_seccion_Land_tipo2 reads one CrossSect element into matsec and matsecstr and keeps only
' the points of the surface whose name equals nom1. procesa_seccion reads one template record. It
' looks up the record's name in matlistpkstr to get a station, a base elevation and a side, then
' appends one point per geometry block to matsecD or matsecI, calling ordena_guarda_sec to hand on
' the previous section when a new one starts on the same side. Both subs depend on the file
' position left by the caller and leave the last line read in lineatxt. Numbers are converted with
' Val, which reads only the leading numeric part of a string and gives 0 when there is none.
Imports System.Math
Imports OpenNETCF.IO.Serial
Imports System.Management

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


    '------------24feb16

    Private Sub procesa_seccion_Land_tipo2()
        ' Each call reads one cross-section. Row 0 of matsec is a header: (0,0) holds the point
        ' count, (0,1) the station, and (0,2) is 1 after a CrossSect header and 0 at the end of
        ' the list. Rows 1 to the count hold station, offset and elevation, with each point's code
        ' in matsecstr at the same index.
        Dim i, j As Integer
        Dim tieneparam As Boolean
        Dim codestr As String
        Dim dummy As Integer
        ' Blank lines are skipped, and the header and counters are reset only once a non-blank
        ' line arrives. If the file is already at its end, the sub returns before the resets, so
        ' matsec keeps what the previous call left in it.
        While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue While
                i = 0 : j = 0
                tieneparam = False
                matsec(0, 0) = 0
                matsec(0, 2) = 0
            Else
                Exit Sub
            End If
            Exit While
        End While
        ' The closing tag of the whole list clears the flag so the caller sees no section. Any
        ' other line that is not a CrossSect header also returns, with the flag and the count at
        ' 0, and that line is consumed.
        If InStr(1, lineatxt, "</CrossSects>", vbTextCompare) <> 0 Then
            matsec(0, 2) = 0
            Exit Sub
        End If
        dummy = InStr(1, lineatxt, "<CrossSect sta", vbTextCompare) '-------- 23aug16\XV+1.7.1.1
        If dummy <> 0 Then
            pkstr = ""
            matsec(0, 2) = 1
            ' The 16 added is the length of the opening text up to and including the opening
            ' quote, so the copy starts on the value and stops at the closing quote. For example,
            ' sta="1250.5" gives pkstr "1250.5".
            dummy = dummy + 16
            While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> Chr(34)
                pkstr = pkstr + Mid(lineatxt, dummy, 1)
                dummy = dummy + 1
            End While
            matsec(0, 1) = Val(pkstr)
            While True
                codestr = ""
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' "</CrossSects>" and "</CrossSect>" are told apart by the ">" right after the
                ' name. Either one ends this section's loop.
                If InStr(1, lineatxt, "</CrossSects>", vbTextCompare) <> 0 Or InStr(1, lineatxt, "</CrossSect>", vbTextCompare) <> 0 Then
                    Exit While
                End If
                dummy = 0
                ' Only surface tags without an area attribute are read. Every other line inside
                ' the section falls through and is dropped.
                If InStr(1, lineatxt, "<DesignCrossSectSurf ", vbTextCompare) <> 0 And InStr(1, lineatxt, "area=", vbTextCompare) = 0 Then '-------- 23aug16\XV+1.7.1.1 del area=
                    ' The search finds the first "name" in the line, and the 6 added assumes it is
                    ' followed directly by =" so that the copy starts on the value.
                    dummy = InStr(1, lineatxt, "name", vbTextCompare)
                    codestr = ""
                    dummy = dummy + 6
                    While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> Chr(34)
                        codestr = codestr + Mid(lineatxt, dummy, 1)
                        dummy = dummy + 1
                    End While
                    ' The name comparison ignores surrounding spaces. Lines belonging to a surface
                    ' that does not match are read by this loop and ignored because they carry no
                    ' surface tag.
                    If Trim(codestr) <> Trim(nom1) Then Continue While
                    ' Each consecutive CrossSectPnt line adds one point. The first line without
                    ' that tag ends the list, and the outer loop then reads a fresh line, so the
                    ' ending line is not tested for the closing tags.
                    While True
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        dummy = InStr(1, lineatxt, "<CrossSectPnt", vbTextCompare)
                        If dummy = 0 Then Exit While
                        ' The code attribute is optional. codicstr is cleared before the search so
                        ' that a point without a code stores an empty string instead of the
                        ' previous point's code.
                        dummy = InStr(1, lineatxt, "code=", vbTextCompare)
                        codicstr = ""
                        If dummy <> 0 Then
                            dummy = dummy + 6
                            While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> Chr(34)
                                codicstr = codicstr + Mid(lineatxt, dummy, 1)
                                dummy = dummy + 1
                            End While
                        End If
                        ' The point text follows the first ">" in the line: the offset runs up to
                        ' the first space and the elevation up to "<", or each to the end of the
                        ' line. A content of -3.5 102.25 gives offset -3.5 and elevation 102.25.
                        dummy = InStr(1, lineatxt, ">", vbTextCompare)
                        dummy = dummy + 1
                        distastr = ""
                        cotastr = ""
                        While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> Chr(32)
                            distastr = distastr + Mid(lineatxt, dummy, 1)
                            dummy = dummy + 1
                        End While
                        dummy = dummy + 1
                        While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> Chr(60)
                            cotastr = cotastr + Mid(lineatxt, dummy, 1)
                            dummy = dummy + 1
                        End While
                        ' i starts at 0 on every call and counts the points of all matching
                        ' surfaces in this section. matsec(0,0) always equals the last row
                        ' written, so rows 1 to matsec(0,0) are valid.
                        i = i + 1
                        matsec(0, 0) = i
                        ' Each row repeats the station, so the rows can be used without the
                        ' header.
                        matsec(i, 0) = Val(pkstr)
                        matsec(i, 1) = Val(distastr)
                        matsec(i, 2) = Val(cotastr)
                        matsecstr(i) = codicstr
                    End While
                End If
            End While
        End If
    End Sub
    ''' <summary>
    ''' Reads one template record up to the line containing "&lt;/TemplateRecord". Each point is
    ''' stored in matsecD or matsecI with its offset in column 1, its elevation in column 2, a slope
    ''' flag in column 0 and its code in matsecDcode or matsecIcode. The procesadoD and procesadoI
    ''' flags, the ...ant fields and the arrays are shared with ordena_guarda_sec. This code only
    ''' ever sets the flags to True.
    ''' </summary>
    Private Sub procesa_seccion()
        Dim i As Integer
        Dim codestr As String
        Dim codestr6 As String
        Dim distastr As String
        Dim key As String
        Dim lado As String
        Dim dummy As Integer
        Dim valordouble As Double
        Dim codestr8 As String
        Dim dummymoservalor5 As String
        Dim dummymoservalor6 As String
        Dim pksecstr As String
        Dim cotastr As String

        ' These are set once per call. pksecstr is only ever appended to after this.
        pksecstr = ""
        lado = ""
        codestr6 = ""

        ' Each pass of this loop handles an optional Name line followed by a run of geometry
        ' blocks.
        While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue While
            End If

            dummy = InStr(1, lineatxt, "<Name", vbTextCompare)
            If dummy <> 0 Then
                ' Each offset added to an InStr result is the length of the opening tag. So tags
                ' must carry no attributes, and the value runs up to "<" or the end of its line.
                dummy = dummy + 6
                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                    pksecstr = pksecstr + Mid(lineatxt, dummy, 1)
                    dummy = dummy + 1
                End While
                ' The rows 1 to nlistpk of matlistpkstr are searched in order. A match in column 1
                ' gives side "I" and a match in column 2 gives side "D", with column 1 tested
                ' first in each row and the first matching row winning. Column 0 supplies the
                ' station and column 3 the base elevation. With no match, lado stays empty, so the
                ' points that follow are parsed but stored nowhere, and pkseccion and cotaseccion
                ' keep their old values.
                key = pksecstr
                lado = ""
                For i = 1 To nlistpk
                    If Trim(matlistpkstr(i, 1)) = key Then
                        pkseccion = Val(matlistpkstr(i, 0))
                        cotaseccion = Val(matlistpkstr(i, 3))
                        lado = "I"
                        Exit For
                    End If
                    If Trim(matlistpkstr(i, 2)) = key Then
                        pkseccion = Val(matlistpkstr(i, 0))
                        cotaseccion = Val(matlistpkstr(i, 3))
                        lado = "D"
                        Exit For
                    End If
                Next
            End If

            ' The counters restart on every pass of the outer loop. A line that opens none of the
            ' three blocks therefore ends the run, and the next point becomes point 1 of a new
            ' section.
            ordenD = 0
            ordenI = 0
            ' Each pass reads one line and tests it against the three block openers in turn. Every
            ' block ends with Continue Do, which reads the next line, and a line matching none of
            ' them leaves the Do.
            Do
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                dummy = InStr(1, lineatxt, "<DistanceAndVerticalDistance>", vbTextCompare)
                distastr = ""
                cotastr = ""
                codestr = ""
                codestr8 = ""
                ' Inside a block, the code and the two distances may come in any order. Each value
                ' runs up to the next "<" on its line.
                If dummy <> 0 Then
                    While True
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        dummy = InStr(1, lineatxt, "<Code", vbTextCompare)
                        If dummy <> 0 Then
                            ' The self-closing form stands for an empty code.
                            If Trim(lineatxt) = "<Code/>" Then
                                codestr = ""
                            Else
                                dummy = dummy + 6
                                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                    codestr = codestr + Mid(lineatxt, dummy, 1)
                                    dummy = dummy + 1
                                End While
                            End If
                        Else
                            dummy = InStr(1, lineatxt, "<HorizontalDistance", vbTextCompare)
                            If dummy <> 0 Then
                                ' 20 and 18 are the lengths of "<HorizontalDistance>" and
                                ' "<VerticalDistance>".
                                dummy = dummy + 20
                                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                    distastr = distastr + Mid(lineatxt, dummy, 1)
                                    dummy = dummy + 1
                                End While
                            Else
                                dummy = InStr(1, lineatxt, "<VerticalDistance", vbTextCompare)
                                If dummy <> 0 Then
                                    dummy = dummy + 18
                                    While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                        cotastr = cotastr + Mid(lineatxt, dummy, 1)
                                        dummy = dummy + 1
                                    End While
                                Else
                                    dummy = InStr(1, lineatxt, "</DistanceAndVerticalDistance>", vbTextCompare)
                                    ' A point is added only on the closing line, and only if both
                                    ' distances were found. A block missing either one adds
                                    ' nothing.
                                    If distastr <> "" And cotastr <> "" And dummy <> 0 Then
                                        If lado = "D" Then
                                            ordenD = ordenD + 1
                                            ' A first point starts a new section on this side. Any
                                            ' pending section is passed to ordena_guarda_sec
                                            ' before its rows and the ...ant fields are
                                            ' overwritten.
                                            If ordenD = 1 Then
                                                If procesadoD Then ordena_guarda_sec()
                                                matsecD(ordenD, 0) = 0
                                                matsecD(ordenD, 1) = Val(distastr)
                                                ' The first point is absolute. Its offset is the
                                                ' horizontal distance and its elevation is the base
                                                ' plus the vertical distance, so base 100 with H 2
                                                ' and V -0.1 gives offset 2 and elevation 99.9.
                                                matsecD(ordenD, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenDant = ordenD
                                            Else
                                                matsecD(ordenD, 0) = 0
                                                ' Later points are relative to the row before.
                                                ' Continuing the example, H 3 and V 0.3 give offset
                                                ' 5 and elevation 100.2.
                                                matsecD(ordenD, 1) = matsecD(ordenD - 1, 1) + Val(distastr)
                                                matsecD(ordenD, 2) = matsecD(ordenD - 1, 2) + Val(cotastr)
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                ordenDant = ordenD
                                            End If
                                        End If
                                        ' Same rules for side "I", with its own counter, so the
                                        ' two sides are numbered independently.
                                        If lado = "I" Then
                                            ordenI = ordenI + 1
                                            If ordenI = 1 Then
                                                If procesadoI Then ordena_guarda_sec()
                                                matsecI(ordenI, 0) = 0
                                                matsecI(ordenI, 1) = Val(distastr)
                                                matsecI(ordenI, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenIant = ordenI
                                            Else
                                                matsecI(ordenI, 0) = 0
                                                matsecI(ordenI, 1) = matsecI(ordenI - 1, 1) + Val(distastr)
                                                matsecI(ordenI, 2) = matsecI(ordenI - 1, 2) + Val(cotastr)
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                ordenIant = ordenI
                                            End If
                                        End If
                                    End If
                                    ' This test is repeated here so that the block also ends when
                                    ' no point was added.
                                    dummy = InStr(1, lineatxt, "</DistanceAndVerticalDistance>", vbTextCompare)
                                    If dummy <> 0 Then
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If
                    End While
                End If
                ' This is reached only when the line read did not open a
                ' DistanceAndVerticalDistance block, because that block always leaves through
                ' Continue Do.
                dummy = InStr(1, lineatxt, "<DistanceAndGrade>", vbTextCompare)
                distastr = ""
                cotastr = ""
                codestr = ""
                codestr8 = ""
                If dummy <> 0 Then
                    While True
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        dummy = InStr(1, lineatxt, "<Code", vbTextCompare)
                        If dummy <> 0 Then
                            If Trim(lineatxt) = "<Code/>" Then
                                codestr = ""
                            Else
                                dummy = dummy + 6
                                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                    codestr = codestr + Mid(lineatxt, dummy, 1)
                                    dummy = dummy + 1
                                End While
                            End If
                        Else
                            dummy = InStr(1, lineatxt, "<HorizontalDistance", vbTextCompare)
                            If dummy <> 0 Then
                                dummy = dummy + 20
                                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                    distastr = distastr + Mid(lineatxt, dummy, 1)
                                    dummy = dummy + 1
                                End While
                            Else
                                dummy = InStr(1, lineatxt, "<Grade", vbTextCompare)
                                If dummy <> 0 Then
                                    ' 7 is the length of "<Grade>". The value is a percentage.
                                    dummy = dummy + 7
                                    While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                        codestr8 = codestr8 + Mid(lineatxt, dummy, 1)
                                        dummy = dummy + 1
                                    End While
                                Else
                                    ' Unlike the vertical block, a point is added on the first
                                    ' other line once both the distance and the grade are known,
                                    ' so the closing tag is not needed. Both values are cleared
                                    ' afterwards so the same pair is not added again on a later
                                    ' line.
                                    If distastr <> "" And codestr8 <> "" Then
                                        If lado = "D" Then
                                            ordenD = ordenD + 1
                                            If ordenD = 1 Then
                                                If procesadoD Then ordena_guarda_sec()
                                                matsecD(ordenD, 0) = 0
                                                matsecD(ordenD, 1) = Val(distastr)
                                                ' cotastr is always empty in this block, so Val
                                                ' gives 0 and a first point takes the base
                                                ' elevation.
                                                matsecD(ordenD, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenDant = ordenD
                                            Else
                                                matsecD(ordenD, 0) = 0
                                                ' The rise is the run times the grade divided by
                                                ' 100, so a run of 4 at -2 gives -0.08.
                                                valordouble = Val(distastr) * Val(codestr8) / 100
                                                matsecD(ordenD, 1) = matsecD(ordenD - 1, 1) + Val(distastr)
                                                matsecD(ordenD, 2) = matsecD(ordenD - 1, 2) + valordouble
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                ordenDant = ordenD
                                            End If
                                        End If
                                        If lado = "I" Then
                                            ordenI = ordenI + 1
                                            If ordenI = 1 Then
                                                If procesadoI Then ordena_guarda_sec()
                                                matsecI(ordenI, 0) = 0
                                                matsecI(ordenI, 1) = Val(distastr)
                                                matsecI(ordenI, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenIant = ordenI
                                            Else
                                                matsecI(ordenI, 0) = 0
                                                valordouble = Val(distastr) * Val(codestr8) / 100
                                                matsecI(ordenI, 1) = matsecI(ordenI - 1, 1) + Val(distastr)
                                                matsecI(ordenI, 2) = matsecI(ordenI - 1, 2) + valordouble
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                ordenIant = ordenI
                                            End If
                                        End If
                                        distastr = ""
                                        codestr8 = ""
                                    End If
                                    ' The block ends only on its closing tag. Lines it does not
                                    ' recognise are otherwise read past.
                                    dummy = InStr(1, lineatxt, "</DistanceAndGrade>", vbTextCompare)
                                    If dummy <> 0 Then
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If
                    End While
                End If

                ' A side slope adds a point at a fixed run instead of a read distance.
                dummy = InStr(1, lineatxt, "<SideSlope", vbTextCompare)
                distastr = ""
                cotastr = ""
                codestr = "" '---28sep16
                codestr8 = ""
                dummymoservalor5 = ""
                dummymoservalor6 = ""
                If dummy <> 0 Then
                    While True
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        ' Only the full "<Code>" tag is matched here, so a self-closing code falls
                        ' through to the grade tests and matches none of them.
                        dummy = InStr(1, lineatxt, "<Code>", vbTextCompare)
                        If dummy <> 0 Then
                            dummy = dummy + 6
                            While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                codestr = codestr + Mid(lineatxt, dummy, 1)
                                dummy = dummy + 1
                            End While
                        Else
                            dummy = InStr(1, lineatxt, "<CutGrade", vbTextCompare)
                            If dummy <> 0 Then
                                ' 10 and 11 are the lengths of "<CutGrade>" and "<FillGrade>".
                                dummy = dummy + 10
                                While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                    dummymoservalor6 = dummymoservalor6 + Mid(lineatxt, dummy, 1)
                                    dummy = dummy + 1
                                End While
                            Else
                                dummy = InStr(1, lineatxt, "<FillGrade", vbTextCompare)
                                If dummy <> 0 Then
                                    dummy = dummy + 11
                                    While dummy <= Len(lineatxt) AndAlso Mid(lineatxt, dummy, 1) <> "<"
                                        dummymoservalor5 = dummymoservalor5 + Mid(lineatxt, dummy, 1) '28sep16
                                        dummy = dummy + 1
                                    End While
                                Else
                                    ' This runs on every unrecognised line. It keeps whichever
                                    ' grade has the larger magnitude, with a tie going to the cut
                                    ' grade, so fill 50 and cut -33 give 50, while fill -50 and
                                    ' cut 33 give -50.
                                    If Abs(Val(dummymoservalor5)) > Abs(Val(dummymoservalor6)) Then codestr8 = dummymoservalor5 Else codestr8 = dummymoservalor6
                                    dummy = InStr(1, lineatxt, "</SideSlope>", vbTextCompare)
                                    ' A point needs the closing tag and at least one grade. If
                                    ' neither grade was read, codestr8 is empty and the block adds
                                    ' nothing.
                                    If codestr8 <> "" And dummy <> 0 Then
                                        If lado = "D" Then
                                            ordenD = ordenD + 1
                                            If ordenD = 1 Then
                                                If procesadoD Then ordena_guarda_sec()
                                                ' distastr and cotastr stay empty in this block, so
                                                ' a slope that is the first point sits at offset 0
                                                ' and the base elevation. Column 0 is not written
                                                ' for it.
                                                matsecD(ordenD, 1) = Val(distastr)
                                                matsecD(ordenD, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenDant = ordenD
                                                codestr8 = ""
                                                dummymoservalor5 = ""
                                                dummymoservalor6 = ""
                                            Else
                                                ' Column 0 is 1 for slope rows and 0 for the rows
                                                ' written by the distance blocks.
                                                matsecD(ordenD, 0) = 1
                                                ' The run is always 10, so a grade of 50 adds 10 to
                                                ' the offset and 5 to the elevation.
                                                valordouble = 10 * Val(codestr8) / 100
                                                matsecD(ordenD, 1) = matsecD(ordenD - 1, 1) + 10
                                                matsecD(ordenD, 2) = matsecD(ordenD - 1, 2) + valordouble
                                                matsecDcode(ordenD) = codestr '---28sep16
                                                procesadoD = True
                                                ordenDant = ordenD
                                                codestr8 = ""
                                                dummymoservalor5 = ""
                                                dummymoservalor6 = ""
                                            End If
                                        End If
                                        If lado = "I" Then
                                            ordenI = ordenI + 1
                                            If ordenI = 1 Then
                                                If procesadoI Then ordena_guarda_sec()
                                                matsecI(ordenI, 1) = Val(distastr)
                                                matsecI(ordenI, 2) = Val(cotaseccion + Val(cotastr))
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                cotaseccionant = cotaseccion
                                                pkseccionant = pkseccion
                                                ordenIant = ordenI
                                                codestr8 = ""
                                                dummymoservalor5 = ""
                                                dummymoservalor6 = ""
                                            Else
                                                matsecI(ordenI, 0) = 1
                                                valordouble = 10 * Val(codestr8) / 100
                                                matsecI(ordenI, 1) = matsecI(ordenI - 1, 1) + 10
                                                matsecI(ordenI, 2) = matsecI(ordenI - 1, 2) + valordouble
                                                matsecIcode(ordenI) = codestr '---28sep16
                                                procesadoI = True
                                                ordenIant = ordenI
                                                codestr8 = ""
                                                dummymoservalor5 = ""
                                                dummymoservalor6 = ""
                                            End If
                                        End If
                                    End If
                                    dummy = InStr(1, lineatxt, "</SideSlope>", vbTextCompare)
                                    If dummy <> 0 Then
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If
                    End While
                End If
                ' The line that matched no block ends the run of points and is then checked for
                ' the end of the record.
                Exit Do
            Loop
            ' Only this test ends the sub. Any other line starts another pass that looks for a
            ' Name line.
            dummy = InStr(1, lineatxt, "</TemplateRecord", vbTextCompare)
            If dummy <> 0 Then Exit While
        End While
    End Sub
End Class
