' Pulls the text values of one alignment element (a straight, an entry spiral or an exit spiral)
' out of an XML-like text file by searching each line for fixed tags rather than parsing it as
' XML. Each reader is called with a VB file number already positioned inside its element. It reads
' lines until the element's closing tag or the end of the file, so the file is left positioned
' just after the element. All three write into the same form-level string fields (the current line
' in lineatxt, plus pkstr, azimutstr, ystr, xstr, longitudstr, pkendstr, azimutsalidastr, yendstr,
' xendstr and, for spirals, direccionstr and radistr). Values are appended, so those fields hold
' only this element's text if they are empty when the reader starts.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Collects the text values of one Straight element from the open file numfichasc. It stops at
    ''' the first line containing "&lt;/Straight". Tags are matched case-insensitively
    ''' (vbTextCompare), and each value runs from just after its tag to the next "&lt;" or the end of
    ''' its line.
    ''' </summary>
    Private Sub procesa_linea_rxl(ByVal numfichasc As Integer)
        Dim ct As Integer
        Dim cifraint As Integer

        ' Each pass reads one line into lineatxt and tests it against every tag below, in order,
        ' so a line holding several tags yields all of them; the loop ends on the closing tag or
        ' when the file runs out.
        Do
            ' If the file is already at its end on entry, no line is read; whatever the caller
            ' left in lineatxt is scanned once, and then the EOF test below exits.
            If (Not EOF(numfichasc)) Then
                lineatxt = LineInput(numfichasc)
                ' Blank or whitespace-only lines go straight back to the read. Continue Do skips
                ' the end tests, but at end of file the next pass reaches the EOF exit without
                ' reading.
                If (Trim(lineatxt) = "") Then
                    Continue Do
                End If
            End If
            ' ct is the 1-based position of the tag, and adding the tag length (14 for
            ' "<StartStation>") lands on the first value character. For "
            ' <StartStation>1250.5</StartStation>", InStr gives 3, so ct becomes 17 and "1250.5"
            ' is copied up to the "<".
            ct = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    ' Characters are appended rather than assigned, so any earlier text in the
                    ' field stays in front, and the same tag on a later line adds its value onto
                    ' the end.
                    pkstr = pkstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutstr = azimutstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If

            ' A coordinate block is read as a fixed layout: North on the very next line, then East
            ' on the line after that, in that order, with no search between them.
            ct = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ' "<North>" is 7 characters, so ct points just past the tag on the newly read
                ' line.
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    ystr = ystr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ' "<East>" is 6 characters long.
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xstr = xstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                ' This extra read consumes the line after East, usually the closing coordinate
                ' tag. The line read here is then tested only against the tags checked later in
                ' this pass; StartStation and StartAzimuth on it would not be seen.
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ct = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If (ct <> 0) Then
                ' "<Length>" is 8 characters, so the value starts at ct + 8.
                ct = ct + 8
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    longitudstr = longitudstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If

            ct = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If (ct <> 0) Then
                ' "<EndStation>" and "<EndAzimuth>" are both 12 characters long.
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    pkendstr = pkendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ' Same fixed North-then-East layout as the start coordinate, filling yendstr and
            ' xendstr instead.
            ct = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    yendstr = yendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xendstr = xendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                ' After this read, the only remaining test in this pass is the closing tag, so the
                ' new line is checked for nothing else.
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ' Matching the prefix without ">" also accepts "</Straight>" written in any letter
            ' case, or with trailing spaces or attributes before the bracket.
            ct = InStr(1, lineatxt, "</Straight", vbTextCompare)
            If (ct <> 0) Then
                Exit Do
            End If
            ' A file that ends without the closing tag still stops the loop; the fields then hold
            ' whatever was collected up to that point.
            If (EOF(numfichasc)) Then
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Reads an entry spiral with the same line scan as procesa_linea_rxl. It also collects
    ''' Direction into direccionstr and EndRadius into radistr, and it stops at "&lt;/EntrySpiral"
    ''' or at end of file.
    ''' </summary>
    Private Sub procesa_clotoide_entra_rxl(ByVal numfichasc As Integer)
        Dim ct As Integer
        Dim cifraint As Integer
        Dim radistr1 As String
        Dim radistr2 As String
        radistr2 = ""
        radistr1 = ""
        Do
            ' As in the straight reader, a file already at its end means the line left in lineatxt
            ' is scanned once before the loop exits.
            If (Not EOF(numfichasc)) Then
                lineatxt = LineInput(numfichasc)
                If (Trim(lineatxt) = "") Then
                    Continue Do
                End If
            End If
            ct = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    pkstr = pkstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutstr = azimutstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If

            ' The coordinate block follows the fixed layout of tag line, North line, East line,
            ' then one more read; the checks after this block therefore run on the line following
            ' East.
            ct = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    ystr = ystr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xstr = xstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ' "<Direction>" is 11 characters; the text is copied as written and not checked
            ' against any set of values.
            ct = InStr(1, lineatxt, "<Direction>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 11
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    direccionstr = direccionstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ct = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 8
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    longitudstr = longitudstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ' "<EndRadius>" is also 11 characters. The value goes into radistr, the same field the
            ' exit spiral reader fills from StartRadius.
            ct = InStr(1, lineatxt, "<EndRadius>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 11
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    radistr = radistr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If

            ct = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    pkendstr = pkendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ' The end coordinate is read with the same consecutive-line layout, into yendstr and
            ' xendstr.
            ct = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    yendstr = yendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If

                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xendstr = xendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If

            End If


            ' The prefix match ends the entry spiral on its closing tag in any letter case.
            ct = InStr(1, lineatxt, "</EntrySpiral", vbTextCompare)
            If (ct <> 0) Then
                Exit Do
            End If
            If (EOF(numfichasc)) Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reads an exit spiral and differs from procesa_clotoide_entra_rxl only in reading StartRadius
    ''' instead of EndRadius and in stopping at "&lt;/ExitSpiral". Like the other readers, it
    ''' appends to the shared fields and leaves the file just after the element.
    ''' </summary>
    Private Sub procesa_clotoide_sal_rxl(ByVal numfichasc As Integer)
        Dim ct As Integer
        Dim cifraint As Integer
        Dim radistr1 As String
        Dim radistr2 As String
        radistr2 = ""
        radistr1 = ""
        Do
            If (Not EOF(numfichasc)) Then
                lineatxt = LineInput(numfichasc)
                If (Trim(lineatxt) = "") Then
                    Continue Do
                End If
            End If
            ct = InStr(1, lineatxt, "<StartStation>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    pkstr = pkstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<StartAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 14
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutstr = azimutstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If

            ' The North and East lines must directly follow the StartCoordinate line. The read
            ' after East means later tests in this pass see the following line.
            ct = InStr(1, lineatxt, "<StartCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    ystr = ystr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xstr = xstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ' Direction and Length are captured exactly as in the entry spiral reader.
            ct = InStr(1, lineatxt, "<Direction>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 11
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    direccionstr = direccionstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ct = InStr(1, lineatxt, "<Length>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 8
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    longitudstr = longitudstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ' "<StartRadius>" is 13 characters. For "<StartRadius>450</StartRadius>", InStr gives
            ' 1, ct becomes 14, and "450" is appended to radistr.
            ct = InStr(1, lineatxt, "<StartRadius>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 13
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    radistr = radistr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If

            ct = InStr(1, lineatxt, "<EndStation>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    pkendstr = pkendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
            End If
            ct = InStr(1, lineatxt, "<EndAzimuth>", vbTextCompare)
            If (ct <> 0) Then
                ct = ct + 12
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While

            End If
            ' The end coordinate uses the same fixed North-then-East layout, and a trailing read
            ' moves to the line after East.
            ct = InStr(1, lineatxt, "<EndCoordinate>", vbTextCompare)
            If (ct <> 0) Then
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                ct = InStr(1, lineatxt, "<North>", vbTextCompare)
                ct = ct + 7
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    yendstr = yendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If

                ct = InStr(1, lineatxt, "<East>", vbTextCompare)
                ct = ct + 6
                While (ct <= Len(lineatxt) AndAlso Mid(lineatxt, ct, 1) <> "<")
                    xendstr = xendstr + Mid(lineatxt, ct, 1)
                    ct = ct + 1
                End While
                If (Not EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If

            End If


            ' Stops on the exit spiral's closing tag, matched in any letter case and without
            ' needing the ">".
            ct = InStr(1, lineatxt, "</ExitSpiral", vbTextCompare)
            If (ct <> 0) Then
                Exit Do
            End If
            ' End of file also ends the read, so a truncated element leaves partial values in the
            ' shared fields.
            If (EOF(numfichasc)) Then
                Exit Do
            End If
        Loop
    End Sub

End Class
