' Reads horizontal alignment geometry as text: LandXML arc elements and RXL straight elements are
' turned into the form's shared string fields, and nothing is converted to numbers here. All
' methods share lineatxt (the current line), posicio (a 1-based scan position) and the open file
' number numfichasc, which they read with LineInput. Each value is appended to its string field
' (pkstr, azimutstr, radistr, xstr, yendstr and others), so those fields must be emptied before
' each element. procesa_arco_landxml takes attributes from the Curve line already read, then reads
' lines up to "</Curve>" and hands each Start or End line to the matching coordinate reader.
' procesa_linea_rxl reads its own lines until a closing Straight tag or the end of the file.
Imports System.IO.Ports
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary


Partial Public Class formconvereje
    Inherits Form




    ''' <summary>
    ''' Takes the arc attributes from the Curve line already in lineatxt, then consumes the rest of
    ''' the element. An attribute missing from the line leaves its string unchanged, and a string
    ''' not emptied beforehand gets the new value joined onto the old one.
    ''' </summary>
    Private Sub procesa_arco_landxml()
        Dim sentido As String
        sentido = ""
        ' The offsets skip the attribute name plus the '="' that follows it. For example, 3 for
        ' "rot" plus 2 gives 5, 6 for "length" or "radius" plus 2 gives 8, and 8 for "dirStart" or
        ' "staStart" plus 2 gives 10. The value then runs up to the closing quote or the end of
        ' the line.
        posicio = InStr(1, lineatxt, "rot", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 5
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                sentido = sentido & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 8
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "radius", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 8
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                radistr = radistr & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        If posicio <> 0 Then
            ' "dirEnd" has six letters, so it takes the same offset of 8 as length and radius.
            posicio = posicio + 8
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                pkstr = pkstr & Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' A counter-clockwise arc is stored with a negative radius string: rot="ccw" with
        ' radius="250.0" makes radistr "-250.0".
        If Trim(sentido) = "ccw" Then
            radistr = Trim("-" & radistr)
        End If


        ' The test runs before each read, so if the current line already holds "</Curve>", no
        ' further line is read. The coordinate readers may read more lines themselves; the line
        ' they stop on is the one this test checks next.
        Do Until InStr(1, lineatxt, "</Curve>", CompareMethod.Text) <> 0



            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_start_landxml()
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_end_landxml()
            End If


        Loop


    End Sub
    ''' <summary>
    ''' Fills ystr, xstr and zstr from a Start element, in that order, with values separated by one
    ''' or more spaces. It handles two layouts: an opening tag with attributes ("&lt;Start code")
    ''' and a bare "&lt;Start&gt;". Reading ends with Exit Sub when a value runs past the end of a
    ''' line, or, in the bare layout, when a "&lt;" is met.
    ''' </summary>
    Private Sub procesa_hz_start_landxml()

        posicio = InStr(1, lineatxt, "<Start code", CompareMethod.Text)
        If posicio <> 0 Then

            ' The end test depends on indentation: only a line that begins with exactly eight
            ' spaces followed by "</" stops the loop.
            Do Until Mid(lineatxt, 1, 10) = "        </"
                ' If the line closes with "</Start>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</Start>") Then
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    ' When the values sit on following lines, each pass reads one new line and
                    ' scans it from position 1.
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If


                ' Past the end of the line Mid returns an empty string, which is not a space, so
                ' the skipping loops stop there and the next loop's length check exits.
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    ' Exit Sub ends the whole element when a value reaches the end of its line, so
                    ' whatever value is last on a line finishes the read and the later fields stay
                    ' as they were.
                    If posicio > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                ' Example: for "        1000.5 2000.25 35.1", ystr gets "1000.5" and xstr gets
                ' "2000.25". zstr then collects "35.1" until posicio passes the line length and
                ' the sub exits.
                Do While Mid(lineatxt, posicio, 1) <> " "
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop

            Loop

        End If
        ' "<Start code" does not contain "<Start>", so each Start line matches only one of the two
        ' layouts.
        posicio = InStr(1, lineatxt, "<Start>", CompareMethod.Text)
        If posicio <> 0 Then

            Do Until Mid(lineatxt, 1, 10) = "        </"
                ' Comparing the last eight characters with "</Start>" detects a one-line element.
                ' If "<Start>" is at position 9, adding 7 gives 16, the first character after ">".
                If Mid(lineatxt, Len(lineatxt) - 7, 8) = "</Start>" Then
                    posicio = posicio + 7
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1

                End If

                Do While Mid(lineatxt, posicio, 1) = " "


                    posicio = posicio + 1

                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    ' In the bare layout "<" marks the closing tag: "<Start>100 200 30</Start>"
                    ' gives ystr "100" and xstr "200", and zstr collects "30" before the "<" ends
                    ' the sub.
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop

            Loop

        End If
    End Sub
    ''' <summary>
    ''' Does the same as the Start reader for the End element, filling yendstr, xendstr and zendstr
    ''' with the same two layouts and exit rules.
    ''' </summary>
    Private Sub procesa_hz_end_landxml()

        posicio = InStr(1, lineatxt, "<End code", CompareMethod.Text)
        If posicio <> 0 Then

            Do Until Mid(lineatxt, 1, 10) = "        </"
                ' If the line closes with "</End>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</End>") Then
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If


                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop

            Loop
        End If
        posicio = InStr(1, lineatxt, "<End>", CompareMethod.Text)
        If posicio <> 0 Then

            Do Until Mid(lineatxt, 1, 10) = "        </"
                ' "</End>" is six characters and "<End>" five, hence the start at Len - 5 and the
                ' jump of 5 past the opening tag.
                If Mid(lineatxt, Len(lineatxt) - 5, 6) = "</End>" Then
                    posicio = posicio + 5
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1

                End If

                Do While Mid(lineatxt, posicio, 1) = " "


                    posicio = posicio + 1

                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop
                Do While Mid(lineatxt, posicio, 1) = " "

                    posicio = posicio + 1
                Loop
                Do While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then Exit Sub

                Loop

            Loop

        End If
    End Sub

    ''' <summary>
    ''' Reads an RXL straight element line by line and appends each tag's text to its shared string.
    ''' A value runs from just after the opening tag's "&gt;" to the next "&lt;" or the end of the
    ''' line. Every test below runs against whichever line is current, so one line can feed several
    ''' fields.
    ''' </summary>
    Private Sub procesa_linea_rxl()

        Do

            ' At the end of the file no line is read, so the last line is examined once more and
            ' the end-of-file test below stops the loop. Continue Do skips a blank line together
            ' with the exit tests; if the blank line was the last one, the next pass ends on the
            ' end-of-file test.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                ' Each offset equals its tag's length: 14 for "<StartStation>" and
                ' "<StartAzimuth>", 8 for "<Length>", 12 for "<EndStation>" and "<EndAzimuth>", 7
                ' for "<North>", 6 for "<East>". "<Length>" at position 5 gives 13, the value's
                ' first character.
                posicio = posicio + 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
            End If
            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
            End If
            ' The block expects North on the next line and East on the line after it, then reads
            ' one more line. That line is still checked by the tests further down in this pass
            ' (Length, the end tags, the closing tag), but not by the station and azimuth tests
            ' above.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
            End If
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
            End If
            ' Same layout for the end coordinates, filling yendstr and xendstr. The line read
            ' after East is then checked only for the closing Straight tag.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1

                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)

                End If
            End If
            ' A closing Straight tag or the end of the file ends the loop.
            posicio = InStr(1, lineatxt, "</Straight", CompareMethod.Text)
            If posicio <> 0 Then Exit Do
            If EOF(numfichasc) Then Exit Do


        Loop


    End Sub
End Class
