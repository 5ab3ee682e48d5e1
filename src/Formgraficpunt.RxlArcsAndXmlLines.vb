' Reads horizontal alignment elements from the text file open under numfichasc, and copies
' intermediate records to a separate file for DXF output. Two readers expect one tag per line and
' scan until a closing tag: one for exit spirals and one for arcs. Two others read values from
' attributes on the opening line already in lineatxt, then walk to the closing tag, handing style
' lines to procesa_hz_startstyle and procesa_hz_endstyle. All of them share lineatxt and posicio
' and leave their results in form-level string fields such as pkstr, azimutstr and radistr. Most
' of these fields are appended to, so they have to be empty before each element is read.
Imports System.IO.Ports
Imports System.Drawing.Imaging


Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Scans tag-per-line input until a line containing "&lt;/ExitSpiral" or end of file. Each
    ''' value is the text between a tag and the next "&lt;" on the same line.
    ''' </summary>
    Private Sub procesa_clotoide_sal_rxl()
        Dim radiofinalstr As String = ""
        ' The line read here is never tested, because the loop reads again before its first tag
        ' check, so one line is skipped whenever input remains.
        If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
        'hasta primera linea de clotoide

        While True
            If EOF(numfichasc) <> True Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines are skipped only while input remains. At end of file the scan
                ' stops.
                If Trim(lineatxt) = "" Then Continue While
            Else
                Exit While
            End If

            ' CompareMethod.Text makes the tag match case-insensitive. The value ends at the "<"
            ' of the closing tag or at the end of the line.
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                ' "<StartStation>" has 14 characters, so this lands on the first character of the
                ' value. For "  <StartStation>1250.5</StartStation>", InStr gives 3, posicio
                ' becomes 17 and pkstr gains "1250.5".
                posicio += 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ' Characters are appended, not assigned, so a second StartStation tag before
                    ' the closing tag would join its text onto the first.
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                ' The coordinate values are expected on the next two lines, North first and then
                ' East. This branch reads those lines itself instead of leaving them to the loop.
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                ' "<North>" is 7 characters and "<East>" below is 6, which puts posicio on the
                ' first character of each value.
                posicio += 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                ' One more line is read after East, normally the closing coordinate tag. The tag
                ' tests below then run on that line, and the loop's next read moves past it.
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
            End If

            ' Every tag test runs on every line in this fixed order, so a line holding several
            ' tags feeds each matching field.
            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartRadius>", CompareMethod.Text)
            If posicio <> 0 Then
                ' "<StartRadius>" is 13 characters. In this reader the radius comes from the start
                ' tag only.
                posicio += 13
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                ' End coordinates follow the same three-line pattern as the start coordinates,
                ' filling yendstr and xendstr.
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
            End If

            ' The test comes after the field tests, so a value on the same line as the closing tag
            ' is still read. Any text after "</ExitSpiral" is ignored by the match.
            posicio = InStr(1, lineatxt, "</ExitSpiral", CompareMethod.Text)
            If posicio <> 0 Then
                Exit While
            End If

        End While


    End Sub

    ''' <summary>
    ''' Same scanning pattern as procesa_clotoide_sal_rxl, but it takes the radius from
    ''' &lt;Radius&gt; and stops at a line containing "&lt;/Arc" or at end of file.
    ''' </summary>
    Private Sub procesa_arco_rxl()
        ' As in the spiral reader, this line is replaced before any tag test, so one line is
        ' skipped.
        If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
        'hasta primera linea de arco

        While True
            If EOF(numfichasc) <> True Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue While
            Else
                Exit While
            End If

            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio += 7
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    ystr = ystr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xstr = xstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
            End If

            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + 11
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    direccionstr = direccionstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<Radius>", CompareMethod.Text)
            If posicio <> 0 Then
                ' "<Radius>" is 8 characters, so posicio lands on the value.
                posicio += 8
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    radistr = radistr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                ' Here the search is for "North" without brackets, so the offset of 6 also skips
                ' the ">". With "<North>512.3</North>", InStr gives 2, posicio becomes 8 and
                ' yendstr gains "512.3".
                posicio = InStr(1, lineatxt, "North", CompareMethod.Text)
                posicio += 6
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    yendstr = yendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "East", CompareMethod.Text)
                ' "East" plus ">" is 5 characters.
                posicio += 5
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = "<"
                    xendstr = xendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If EOF(numfichasc) <> True Then lineatxt = LineInput(numfichasc)
            End If

            ' Any line containing "</Arc" ends the scan once its fields have been read.
            posicio = InStr(1, lineatxt, "</Arc", CompareMethod.Text)
            If posicio <> 0 Then
                Exit While
            End If

        End While
    End Sub


    ''' <summary>
    ''' Copies intermediate records into intermedioDXF.mpl in the base directory, then opens
    ''' Formdxf_plan.
    ''' </summary>
    Private Sub gendxf_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim formnomdxf As New Formdxf_plan
        Panel1.Focus()
        ' The record length equals the size of regmedioplan, so each FilePut writes exactly one
        ' record.
        Dim longbuffer = Len(regmedioplan)
        ' FreeFile returns an unused number, so this file does not clash with numfichmedio or
        ' numfichasc.
        Dim finumdxf As Integer = FreeFile()
        FileOpen(finumdxf, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longbuffer)
        ' Copying starts at record 3 and keeps the same record numbers, so records 1 and 2 are not
        ' written by this loop. With totmedio below 3, nothing is copied.
        For i = 3 To totmedio
            FileGet(numfichmedio, regmedioplan, i)
            FilePut(finumdxf, regmedioplan, i)
        Next

        ' totmedioplandxf receives the number of the last copied record, for use alongside the new
        ' file.
        totmedioplandxf = totmedio
        FileClose(finumdxf)
        formnomdxf.Show()
    End Sub


    ''' <summary>
    ''' Reads a straight element from attributes on the opening line in lineatxt, then consumes
    ''' lines up to "&lt;/HorizontalLine&gt;".
    ''' </summary>
    Private Sub procesa_linea()
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' "length" plus the following =" is 8 characters. With length="35.2" the value starts
        ' after the quote and stops at the next quote, giving "35.2".
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "direction", CompareMethod.Text)
        ' "direction" plus =" is 11 characters. The direction is stored in azimutstr.
        posicio = posicio + 11
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        ' The loop ends on the closing tag, whatever whitespace surrounds it.
        Do Until lineatxt.Trim() = "</HorizontalLine>"
            ' There is no end-of-file test in this loop, so the closing tag must be present.
            ' LineInput raises an error when reading past the end of the file.
            lineatxt = LineInput(numfichasc)
            ' Style tags are recognised only when they start at column 11, that is, after exactly
            ' ten leading characters. Style lines with other indentation are passed over.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle()
            End If

            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle()
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Reads a spiral from attributes on the opening line in lineatxt, keeps the larger of its two
    ''' radii in radistr, signs both radii by turning direction, then consumes lines up to
    ''' "&lt;/HorizontalSpiral&gt;".
    ''' </summary>
    Private Sub procesa_clotoide()
        Dim radiosalidastr As String = ""
        Dim radioiniciostrauxi As String = ""
        posicio = InStr(1, lineatxt, "startRadius", CompareMethod.Text)
        ' "startRadius" plus =" is 13 characters.
        posicio = posicio + 13
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            radioiniciostrauxi = radioiniciostrauxi + Mid(lineatxt, posicio, 1)
            ' radioiniciostr is reassigned on each character, so it ends equal to the whole start
            ' radius rather than accumulating across elements.
            radioiniciostr = radioiniciostrauxi
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "endRadius", CompareMethod.Text)
        ' "endRadius" plus =" is 11 characters.
        posicio = posicio + 11
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            radiosalidastr = radiosalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Val compares the numbers, not the text. With start "0" and end "300", radistr becomes
        ' "300". On a tie, the end radius is taken.
        If Val(radioiniciostrauxi) > Val(radiosalidastr) Then
            radistr = radioiniciostrauxi
        Else
            radistr = radiosalidastr
        End If

        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Same 8-character offset as in procesa_linea; the value is appended to longitudstr.
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "aConstant", CompareMethod.Text)
        ' "aConstant" plus =" is 11 characters. The value goes into parametrestr.
        posicio = posicio + 11
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            parametrestr = parametrestr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        ' "tangentialDirectionStart" is 24 characters plus 2 for =".
        posicio = posicio + 26
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        ' "tangentialDirectionEnd" is 22 characters plus 2 for =". The value goes into
        ' azimutsalidastr, which the sign test below reads.
        posicio = posicio + 24
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = """"
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' When the direction decreases along the spiral (in radians, taken the short way round
        ' through zero), both radii are stored as negative. With start 1.2, end 1.1 and radius
        ' "250", radistr becomes "-250". Val reads only the leading numeric text of each string.
        If Math.Sin(Val(azimutsalidastr) - Val(azimutstr)) < 0 Then
            radistr = Trim("-" & radistr)
            radioiniciostr = Trim("-" & radioiniciostr)
        End If

        ' Same walk as in procesa_linea. It has no end-of-file test, so the "</HorizontalSpiral>"
        ' line must exist, and style tags are found only at column 11.
        Do Until lineatxt.Trim() = "</HorizontalSpiral>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle()
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle()
            End If

        Loop
    End Sub


End Class
