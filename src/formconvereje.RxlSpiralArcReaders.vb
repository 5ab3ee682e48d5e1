' Three readers take an alignment element line by line from the file numbered numfichasc, starting
' wherever the caller left that file, and copy the text after each known opening tag into string
' fields of the form. Each copy runs up to the next "<" or the end of the line and is appended to
' its field, so whatever a field already held stays in front of the new text. Each line is tested
' against every tag in a fixed order, so several tags on one line are all taken. lineatxt and
' posicio are shared scratch fields that each reader overwrites. A reader returns when its closing
' tag shows up or the file runs out.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "DECLARACION VARIABLES"

#End Region

    ''' <summary>
    ''' Reads an entry spiral block. Unlike the other two readers, the end-of-file test sits at the
    ''' bottom of the loop, after the current line has been scanned, so the loop only leaves at end
    ''' of file once that line's tags are taken. Its radius comes from &lt;EndRadius&gt;.
    ''' </summary>
    Private Sub procesa_clotoide_entra_rxl()
        Do While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines jump to the label just before Loop, so they get no tag tests and no
                ' exit checks.
                If Trim(lineatxt) = "" Then GoTo siguiente
            End If

            ' InStr returns the 1-based position of the tag's "<" and ignores case because of
            ' vbTextCompare. "<StartStation>" is 14 characters, so adding 14 lands on the value.
            ' For example, in "  <StartStation>1250.5</StartStation>" InStr returns 3 and posicio
            ' becomes 17. The loop then copies "1250.5" and stops at the "<" at 23.
            posicio = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                ' Mid returns one character per step, and the "<" of the closing tag or the end
                ' of the line stops the copy.
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ' The character is appended to what pkstr already holds, and pkstr is never
                    ' emptied here. It has to be cleared before the call if only this element's
                    ' value is wanted.
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <StartAzimuth> is also 14 characters, the same offset as <StartStation>.
            posicio = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                ' If the line ends before any "<", the copy stops at Len(lineatxt), so a value
                ' split across lines keeps only its first part.
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The coordinate values are not on this line. The North and East tags are expected on
            ' the next two lines, in that order. North goes to ystr and East to xstr.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                ' <North> is 7 characters, so adding 7 points at the first character of the value.
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                ' <East> is 6 characters long.
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                ' One more line is read, normally the closing coordinate tag. The tag tests below
                ' then run on this new line rather than on the East line.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' Because the coordinate block may have advanced the file, this test and the later
            ' ones apply to the line read last.
            posicio = InStr(1, lineatxt, "<Direction>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <Length> is 8 characters. The value stays text, since nothing here converts it to a
            ' number.
            posicio = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' Only <EndRadius> (11 characters) is read here, into radistr. The exit spiral fills
            ' the same field from <StartRadius>, and the arc fills it from <Radius>.
            posicio = InStr(1, lineatxt, "<EndRadius>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <EndStation> is 12 characters and fills pkendstr, alongside pkstr from
            ' <StartStation>.
            posicio = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <EndAzimuth>, also 12 characters, fills azimutsalidastr.
            posicio = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' Uses the same three-line pattern as the start coordinate, filling yendstr from North
            ' and xendstr from East.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' The closing tag is matched without its ">", so any closing tag whose name starts
            ' with EntrySpiral ends the block, as does the end of the file.
            posicio = InStr(1, lineatxt, "</EntrySpiral", vbTextCompare)
            If posicio <> 0 Then Exit Do
            ' At end of file the block ends even without its closing tag.
            If EOF(numfichasc) Then Exit Do

siguiente:

        Loop
    End Sub
    ''' <summary>
    ''' Reads an exit spiral block with the same tag-by-tag scan as the entry reader. Here end of
    ''' file is tested before each read, so the loop leaves at once when no line is left. The only
    ''' other exit is the &lt;/ExitSpiral test.
    ''' </summary>
    Private Sub procesa_clotoide_sal_rxl()
        Do While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' A blank line goes straight to the next read. The end-of-file test at the top
                ' still runs for it.
                If Trim(lineatxt) = "" Then GoTo siguiente
            Else
                Exit Do
            End If

            ' The offsets match the entry reader: 14 for <StartStation> and <StartAzimuth>.
            posicio = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The start coordinate again spans three lines: North on the next line into ystr, East
            ' on the one after into xstr, then one more line read.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                ' The extra line read here is scanned by the remaining tests in this pass, so a
                ' tag such as <Direction> on it is still taken.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            posicio = InStr(1, lineatxt, "<Direction>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The exit spiral's radius comes from <StartRadius>, 13 characters. It lands in the
            ' same radistr field the other readers use.
            posicio = InStr(1, lineatxt, "<StartRadius>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 13
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The end coordinate fills yendstr and xendstr the same way as the start coordinate.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' This test is matched without ">", like the entry reader's, so any closing tag whose
            ' name starts with ExitSpiral ends the block.
            posicio = InStr(1, lineatxt, "</ExitSpiral", vbTextCompare)
            If posicio <> 0 Then Exit Do

siguiente:

        Loop

    End Sub
    ''' <summary>
    ''' Reads a circular arc block. It has the same structure as the exit spiral reader, with end of
    ''' file tested before each read and a closing tag that starts with Arc ending the block.
    ''' </summary>
    Private Sub procesa_arco_rxl()
        Do While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then GoTo siguiente
            Else
                Exit Do
            End If

            posicio = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 14

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' Start coordinate: North on the next line into ystr and East on the one after into
            ' xstr. A further line is then read and scanned by the tests below.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            posicio = InStr(1, lineatxt, "<Direction>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <Length> is 8 characters. The arc length is kept as text in longitudstr.
            posicio = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The "<" is part of the search, so lines with <StartRadius> or <EndRadius> do not
            ' match here. Only a tag named Radius, in any case, fills radistr, at offset 8.
            posicio = InStr(1, lineatxt, "<Radius>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <EndStation> (12 characters) fills pkendstr.
            posicio = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' <EndAzimuth> (12 characters) fills azimutsalidastr.
            posicio = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If posicio <> 0 Then
                posicio = posicio + 12

                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The end coordinate takes the next two lines as North into yendstr and East into
            ' xendstr, then reads one more line before the closing test.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", vbTextCompare)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", vbTextCompare)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' Without the ">", this matches any closing tag whose name starts with Arc. The end
            ' of the file is the loop's other exit, at the top.
            posicio = InStr(1, lineatxt, "</Arc", vbTextCompare)
            If posicio <> 0 Then Exit Do

siguiente:

        Loop
    End Sub

End Class
