' Reads alignment data from a text file opened by file number, one line at a time with LineInput,
' and picks element values out of tag text by scanning characters rather than by parsing XML. Each
' routine takes the file number, starts from the current line in the shared lineatxt field and
' leaves what it finds as text in shared string fields such as pkstr, cotastr, longitudstr, xstr
' and ystr. Values are appended to those fields, so a field must be empty before a call if it is
' to hold a single value. The two RXL routines read lines up to the closing tag of a Straight or
' EntrySpiral element, while the vertex and curve routines read at most one extra line.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the Length attribute value from the current line, then the first two space-separated
    ''' numbers after the tag's "&gt;" as station and elevation. When the closing ParaCurve tag is
    ''' not on this line, both numbers come from the start of the next line instead. For example,
    ''' with "  100.0 25.5&lt;/ParaCurve&gt;" after the "&gt;", pkstr gets "100.0" and cotastr gets
    ''' "25.5".
    ''' </summary>
    Private Sub procesa_acord_landxml(ByVal numfichasc As Integer)
        ' Declared locally, so the scan position here is kept apart from the posicio used by the
        ' other routines in this class.
        Dim posicio As Integer

        ' CompareMethod.Text makes the search ignore case, so "length" matches too, and only the
        ' first occurrence on the line is used.
        posicio = InStr(1, lineatxt, "Length", CompareMethod.Text)
        ' Skips the 8 characters of Length=", so if Length starts at column 20 the value starts at
        ' column 28 and runs to the closing quote or the end of the line.
        posicio = posicio + 8

        ' Collects characters up to the closing quote; the bound on posicio ends the loop at the
        ' end of the line when no quote follows.
        While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' Moves on to the ">" that ends the opening tag, so the number scan below begins after it.
        While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> ">"
            posicio = posicio + 1
        End While

        ' Without the closing tag on this line, the numbers are expected on the next line, so
        ' scanning restarts at column 1 there; otherwise one step past ">" lands on the first
        ' character of the content.
        If InStr(1, lineatxt, "</ParaCurve>", CompareMethod.Text) = 0 Then '>PC>2774.6076,33.28591,</PC>
            lineatxt = LineInput(numfichasc)
            posicio = 1
        Else
            posicio = posicio + 1
        End If

        ' Skips leading spaces; past the end of the line Mid returns an empty string, which also
        ' ends the loop.
        While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        End While

        ' The station runs to the first space or the end of the line.
        While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = " "
            pkstr = pkstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

        ' Skips the spaces between station and elevation.
        While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        End While

        ' The elevation stops at a space, at the "<" of the closing tag or at the end of the line,
        ' so "25.5</ParaCurve>" yields just "25.5".
        While Not Mid(lineatxt, posicio, 1) = " " And posicio <= Len(lineatxt)
            If Mid(lineatxt, posicio, 1) = "<" Then Exit While
            cotastr = cotastr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

    End Sub

    ''' <summary>
    ''' Reads the station and elevation of the starting vertex from a PVI element. They are taken
    ''' from the same line as "&lt;PVI&gt;" or, when "&lt;/PVI&gt;" is not on that line, from the
    ''' start of the next line. For "&lt;PVI&gt;  0.000 102.35&lt;/PVI&gt;" this gives pkstr "0.000"
    ''' and cotastr "102.35". This routine moves the shared posicio rather than a local one.
    ''' </summary>
    Private Sub procesa_verticeinicial(ByVal numfichasc As Integer)

        posicio = InStr(1, lineatxt, "<PVI>", CompareMethod.Text)
        ' Adds the five characters of "<PVI>" so the scan starts just after the tag; no extra step
        ' is needed here because this tag already ends with ">".
        posicio = posicio + 5

        If InStr(1, lineatxt, "</PVI>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            posicio = 1
        End If

        While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        End While

        ' The station runs to the first space or the end of the line.
        While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = " "
            pkstr = pkstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

        While Mid(lineatxt, posicio, 1) = " "
            posicio = posicio + 1
        End While

        ' The elevation stops at a space, at "<" or at the end of the line.
        While Not Mid(lineatxt, posicio, 1) = " " And posicio <= Len(lineatxt)
            If Mid(lineatxt, posicio, 1) = "<" Then Exit While
            cotastr = cotastr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

    End Sub

    ''' <summary>
    ''' Scans the lines of a Straight element and appends the text between each known opening tag
    ''' and the next "&lt;" to its field. StartStation goes to pkstr, StartAzimuth to azimutstr,
    ''' Length to longitudstr, EndStation to pkendstr, EndAzimuth to azimutsalidastr, and the start
    ''' and end coordinates to ystr, xstr, yendstr and xendstr. Every check runs against the same
    ''' line, so a line holding several tags yields all of them. For example,
    ''' "&lt;Length&gt;45.2&lt;/Length&gt;" gives longitudstr "45.2".
    ''' </summary>
    Private Sub procesa_linea_rxl(ByVal numfichasc As Integer)

        ' Lets the first pass use the line read just before the loop instead of reading another
        ' one.
        Dim primeralinea As Boolean = True

        ' This line is scanned by the loop's first pass before any further line is read.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)

        While True

            ' The loop ends on a line containing "</Straight" or at the end of the file.
            If primeralinea Then
                primeralinea = False
            ElseIf Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines after the first are skipped before any tag check runs.
                If Trim(lineatxt) = "" Then Continue While
            End If

            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                ' 14 is the length of "<StartStation>", so the value starts just past the tag; the
                ' offsets 14, 8 and 12 for the other tags follow the same rule.
                posicio = posicio + 14
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 14
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            ' Coordinates are expected as North on the line after the opening tag and East on the
            ' line after that; North fills the y field and East the x field.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                ' Reads one more line past East, so the checks that follow and the end test look
                ' at that line rather than at the East line.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 8
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' Matches "</Straight" without the ">", so any closing tag starting with that text
            ' ends the scan. Reaching the end of the file also ends it, after the last line read
            ' has been checked.
            posicio = InStr(1, lineatxt, "</Straight", CompareMethod.Text)
            If posicio <> 0 Then Exit While
            If EOF(numfichasc) Then Exit While
        End While

    End Sub
    ''' <summary>
    ''' Runs the same line-by-line scan as procesa_linea_rxl for an EntrySpiral element, with two
    ''' more tags: Direction goes to direccionstr and EndRadius to radistr. The scan ends on a line
    ''' containing "&lt;/EntrySpiral" or at the end of the file. It appends to the same shared
    ''' fields as procesa_linea_rxl.
    ''' </summary>
    Private Sub procesa_clotoide_entra_rxl(ByVal numfichasc As Integer)
        Dim ptstr As String = ""

        Dim radiofinstr As String = ""

        Dim primeralinea As Boolean = True

        ' As in procesa_linea_rxl, the line read here is scanned by the loop's first pass.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)

        While True

            ' The first pass uses the line read before the loop; later passes read a new line.
            If primeralinea Then
                primeralinea = False
            ElseIf Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue While
            End If

            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 14
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 14
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If


            ' 11 is the length of "<Direction>", so the value starts right after the tag and runs
            ' to the next "<".
            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 11
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 8
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            ' Like "<Direction>", this tag is 11 characters long, so the offset is the same.
            posicio = InStr(1, lineatxt, "<EndRadius>", CompareMethod.Text) '<EndRadius>80.000</EndRadius>
            If posicio <> 0 Then
                posicio = posicio + 11
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 12
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
            End If

            ' As with the start coordinate, North and East are read from the two lines after the
            ' tag, and one more line is read so the end test sees the line after East.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If

            ' Only the closing EntrySpiral text ends the scan early; other lines keep the loop
            ' going until the end of the file.
            posicio = InStr(1, lineatxt, "</EntrySpiral", CompareMethod.Text)
            If posicio <> 0 Then Exit While
            If EOF(numfichasc) Then Exit While
        End While

    End Sub


End Class
