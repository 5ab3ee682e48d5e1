' Reads the parameters of one alignment geometry element, an exit spiral or an arc, from a text
' file opened by a Visual Basic file number. Each value sits between an opening tag and the next
' "<" on its line. Both routines scan forward line by line and append each value they find to the
' matching ByRef string. They return when they meet the element's closing tag or the end of the
' file. Callers should pass empty strings, because values are concatenated rather than assigned.
' The two routines share the same tags and coordinate layout, except that the spiral takes its
' radius from <StartRadius> and the arc from <Radius>.
Imports System.Security.Principal
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Security.AccessControl
Partial Module Modul_rutinas
    ''' <summary>
    ''' Fills the exit-spiral fields from the lines that follow in file numfichasc, putting North
    ''' values into the y strings and East values into the x strings. lineatxt is passed ByVal, so
    ''' the lines read here are not visible to the caller. On return the file is positioned just
    ''' past the line holding "&lt;/ExitSpiral", or at end of file.
    ''' </summary>
    Private Sub procesa_clotoide_sal_rxl(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkstr As String, ByRef azimutstr As String, _
                                       ByRef xstr As String, ByRef ystr As String, _
                                       ByRef direccionstr As String, ByRef longitudstr As String, _
                                       ByRef radistr As String, ByRef pkendstr As String, ByRef azimutsalidastr As String, _
                                        ByRef xendstr As String, ByRef yendstr As String)
        Dim posmagna As Integer
        Dim subs As String
        Dim substituye As String = ""
        subs = ""
        Dim numsubst As Integer
        ' The first read inside the loop overwrites this line before any tag is checked, so the
        ' line directly after the entry position is passed over without being parsed.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            ' At end of file no new line is read and the loop ends.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank or whitespace-only lines are skipped, and Continue Do goes back to the EOF
                ' test at the top of the loop.
                If Trim(lineatxt) = "" Then Continue Do
            Else
                Exit Do
            End If
            ' InStr with CompareMethod.Text matches tags regardless of case and anywhere on the
            ' line, so indentation is allowed. For "  <StartStation>1250.5</StartStation>", InStr
            ' gives 3, and 3 + 14 = 17 is the first character of the value. The loop then copies
            ' "1250.5" up to the "<" of the closing tag.
            posmagna = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posmagna <> 0 Then
                ' 14 is the length of "<StartStation>", and each tag below is skipped by its own
                ' length in the same way.
                posmagna = posmagna + 14
                ' The value is read up to the next "<" or the end of the line.
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    pkstr = pkstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 14
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    azimutstr = azimutstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' A coordinate is spread over several lines. The line after <StartCoordinate> is
            ' expected to hold <North> and the one after that <East>, and both are read whatever
            ' they contain. Each read is guarded by EOF, so at end of file lineatxt keeps the
            ' previous line, which then simply fails the tag search.
            posmagna = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posmagna <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                ' When <North> is missing, starting past the end of the line keeps the copy loop
                ' from running, so ystr is left unchanged instead of picking up unrelated text.
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 7
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    ystr = ystr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 6
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    xstr = xstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                ' This consumes the line after <East>. The <Direction>, later tag and closing-tag
                ' checks below then run against this new line, not against the <StartCoordinate>
                ' line.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' Each remaining tag is tested independently on the current line, so a line carrying
            ' several tags yields all of them. A tag repeated on a later line appends a second
            ' value to the same string.
            posmagna = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 11
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    direccionstr = direccionstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 8
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    longitudstr = longitudstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' The exit spiral records the radius at its start, while the arc routine reads
            ' <Radius> instead.
            posmagna = InStr(1, lineatxt, "<StartRadius>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 13
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    radistr = radistr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 12
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    pkendstr = pkendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 12
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' Uses the same three-line layout as the start coordinate, filling yendstr from
            ' <North> and xendstr from <East>.
            posmagna = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posmagna <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 7
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    yendstr = yendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 6
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    xendstr = xendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' Only the prefix "</ExitSpiral" is matched, so text between the name and ">" still
            ' ends the element. The check runs on whichever line is current after the coordinate
            ' handling above.
            posmagna = InStr(1, lineatxt, "</ExitSpiral", CompareMethod.Text)
            If posmagna <> 0 Then
                Exit Sub
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Performs the same scan as procesa_clotoide_sal_rxl for an arc element, with identical tags,
    ''' coordinate layout and EOF handling. The differences are that the radius comes from
    ''' &lt;Radius&gt; and the scan ends at "&lt;/Arc".
    ''' </summary>
    Private Sub procesa_arco_rxl(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkstr As String, ByRef azimutstr As String, _
                               ByRef xstr As String, ByRef ystr As String, _
                               ByRef direccionstr As String, ByRef longitudstr As String, _
                               ByRef radistr As String, ByRef pkendstr As String, ByRef azimutsalidastr As String, _
                                ByRef xendstr As String, ByRef yendstr As String)
        Dim posmagna As Integer
        Dim numsubst As Integer
        ' As in the spiral routine, the first read in the loop replaces this line, so one line
        ' after entry is skipped unparsed.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            Else
                Exit Do
            End If
            posmagna = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 14
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    pkstr = pkstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 14
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    azimutstr = azimutstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' North goes to ystr and East to xstr, and the extra read after <East> moves the later
            ' tag checks onto the following line.
            posmagna = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posmagna <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 7
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    ystr = ystr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 6
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    xstr = xstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            posmagna = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 11
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    direccionstr = direccionstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 8
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    longitudstr = longitudstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' "<Radius>" is 8 characters long. A "<StartRadius>" line does not match here, because
            ' the search includes the leading "<".
            posmagna = InStr(1, lineatxt, "<Radius>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 8
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    radistr = radistr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 12
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    pkendstr = pkendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            posmagna = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posmagna <> 0 Then
                posmagna = posmagna + 12
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
            End If
            ' The end coordinate follows the same North-then-East line order, and a missing tag
            ' leaves its string unchanged.
            posmagna = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posmagna <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 7
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    yendstr = yendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posmagna = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                If posmagna = 0 Then posmagna = Len(lineatxt) + 1 Else posmagna = posmagna + 6
                While posmagna <= Len(lineatxt) AndAlso Mid(lineatxt, posmagna, 1) <> "<"
                    xendstr = xendstr & Mid(lineatxt, posmagna, 1)
                    posmagna = posmagna + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' Leaving through Exit Sub here or through Exit Do at end of file has the same effect.
            ' Values found so far stay in the ByRef strings, and any tag never seen leaves its
            ' string as the caller passed it.
            posmagna = InStr(1, lineatxt, "</Arc", CompareMethod.Text)
            If posmagna <> 0 Then
                Exit Sub
            End If
        Loop
    End Sub
End Module
