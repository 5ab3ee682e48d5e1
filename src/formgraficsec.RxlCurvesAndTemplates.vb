' Scans a text file already open under the file number in numfichasc, one line at a time with
' LineInput, and copies the text that follows known angle-bracket tags, up to the next "<", into
' string fields. procesa_acuerdoRXL gathers the Station and Elevation values under
' IntersectionPoint, StartPoint and EndPoint, plus Length, GradeIn, GradeOut and KFactor, until
' "</VerticalParabola". procesa_listpkseccion gathers a Station and the Type and Name under
' LeftSide and RightSide until "</ApplyTemplates>". Both share the current line through lineatxt
' and append to the result fields without clearing them, so anything already held stays in front
' of the new text.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' State shared by both parsing methods: numfichasc must name an open file before either is
    ''' called, lineatxt holds the line under test, and each string field grows by concatenation on
    ''' every matching tag.
    ''' </summary>
    Dim numfichasc As Integer, lineatxt As String, pkstr As String, cotastr As String, longitudstr As String, _
        pkinitramstr As String, cotainitramstr As String, pkfintramstr As String, cotafintramstr As String, _
        pendientrastr As String, pendisalstr As String, kvstr As String, tipoIstr As String, tipoDstr As String, _
        nombreIstr As String, nombreDstr As String
    Private Sub procesa_acuerdoRXL()
        Dim j As Integer
        ' The line at the starting position is read and discarded, so a tag on it is never
        ' examined.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            ' At end of file no read happens, so lineatxt keeps the last line, is tested once
            ' more, and the check at the loop bottom then exits.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If
            ' The checks below run in a fixed order on the same lineatxt, and a block that reads
            ' further lines hands its last line to the checks after it in the same pass.
            j = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            If Not j = 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                j = InStr(1, lineatxt, "<Station", CompareMethod.Text)
                ' The offset skips the nine characters of "<Station>": for "
                ' <Station>1200.5</Station>" InStr gives 3, so copying starts at 12 and yields
                ' "1200.5".
                j = j + 9
                ' Copying stops at the next "<" or at the end of the line, so only text on the
                ' tag's own line is collected.
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                j = InStr(1, lineatxt, "<Elevation", CompareMethod.Text)
                ' "<Elevation>" is eleven characters long, so the value starts right after its
                ' closing bracket.
                j = j + 11
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    cotastr = cotastr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                ' Reads the line after Elevation so the Length and later checks test it rather
                ' than the Elevation line.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            j = InStr(1, lineatxt, "<Length", CompareMethod.Text)
            If Not j = 0 Then
                ' Skips the eight characters of "<Length>".
                j = j + 8
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
            End If
            j = InStr(1, lineatxt, "<StartPoint>", CompareMethod.Text)
            If Not j = 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                j = InStr(1, lineatxt, "<Station", CompareMethod.Text)
                j = j + 9
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    pkinitramstr = pkinitramstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                j = InStr(1, lineatxt, "<Elevation", CompareMethod.Text)
                j = j + 11
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    cotainitramstr = cotainitramstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            j = InStr(1, lineatxt, "<EndPoint>", CompareMethod.Text)
            If Not j = 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' Elevation and Station are expected on the two lines right after the EndPoint
                ' tag.
                j = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                j = j + 9
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    pkfintramstr = pkfintramstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                j = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                j = j + 11
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    cotafintramstr = cotafintramstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            j = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
            If Not j = 0 Then
                j = j + 9
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    pendientrastr = pendientrastr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
            End If
            j = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
            If Not j = 0 Then
                ' "<GradeOut>" is ten characters, one more than "<GradeIn>".
                j = j + 10
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    pendisalstr = pendisalstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
            End If
            j = InStr(1, lineatxt, "<KFactor>", CompareMethod.Text)
            If Not j = 0 Then
                j = j + 9
                While j <= Len(lineatxt) AndAlso Not Mid(lineatxt, j, 1) = "<"
                    kvstr = kvstr & Mid(lineatxt, j, 1)
                    j = j + 1
                End While
            End If
            ' Parsing ends at the closing VerticalParabola tag or at the end of the file.
            j = InStr(1, lineatxt, "</VerticalParabola", CompareMethod.Text)
            If Not j = 0 Then
                Exit Do
            End If
            ' Stops at end of file even when no closing tag was found.
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub
    Private Sub procesa_listpkseccion()
        Dim i As Integer
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If
            ' Searching for "Station" without the bracket gives the position of "S", so adding 8
            ' passes "Station>"; case-insensitive matching means any line containing that word
            ' appends more text to pkstr.
            i = InStr(1, lineatxt, "Station", CompareMethod.Text)
            If Not i = 0 Then
                i = i + 8
                While i <= Len(lineatxt) AndAlso Not Mid(lineatxt, i, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, i, 1)
                    i = i + 1
                End While
            End If
            i = InStr(1, lineatxt, "<LeftSide>", CompareMethod.Text)
            If Not i = 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' Type and Name are expected on the two lines right after the side tag, each
                ' offset by five to pass "Type>" or "Name>".
                i = InStr(1, lineatxt, "Type", CompareMethod.Text)
                i = i + 5
                While i <= Len(lineatxt) AndAlso Not Mid(lineatxt, i, 1) = "<"
                    tipoIstr = tipoIstr & Mid(lineatxt, i, 1)
                    i = i + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "Name", CompareMethod.Text)
                i = i + 5
                While i <= Len(lineatxt) AndAlso Not Mid(lineatxt, i, 1) = "<"
                    nombreIstr = nombreIstr & Mid(lineatxt, i, 1)
                    i = i + 1
                End While
                ' Advances past the Name line so the RightSide and closing-tag checks test the
                ' following line in the same pass.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            i = InStr(1, lineatxt, "<RightSide>", CompareMethod.Text)
            If Not i = 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "Type", CompareMethod.Text)
                i = i + 5
                While i <= Len(lineatxt) AndAlso Not Mid(lineatxt, i, 1) = "<"
                    tipoDstr = tipoDstr & Mid(lineatxt, i, 1)
                    i = i + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "Name", CompareMethod.Text)
                i = i + 5
                While i <= Len(lineatxt) AndAlso Not Mid(lineatxt, i, 1) = "<"
                    nombreDstr = nombreDstr & Mid(lineatxt, i, 1)
                    i = i + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' Parsing ends at "</ApplyTemplates>" or at the end of the file.
            i = InStr(1, lineatxt, "</ApplyTemplates>", CompareMethod.Text)
            If Not i = 0 Then
                Exit Do
            End If
            ' Like the curve parser, exits at end of file if "</ApplyTemplates>" never appears.
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub
End Class
