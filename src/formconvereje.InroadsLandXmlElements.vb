' Reads horizontal alignment elements from an XML text file one line at a time. Attribute values
' are pulled out by plain text search rather than an XML parser, and are left as strings in form
' fields that all these routines share. Each element routine starts with lineatxt already holding
' the element's opening line and copies its attributes. It then calls LineInput on the open file
' numfichasc until the closing tag, handing each Start, Center and End child line to a point
' routine that fills coordinates and stations. A turn marked ccw (or, in procesa_clotoide, a
' falling bearing) is stored as a radius with a leading minus sign, and most values are appended
' to whatever their field already holds.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a HorizontalSpiral element: both radii, length, aConstant and the two tangential
    ''' directions come from the opening line, then the start and end points come from child lines.
    ''' radioiniciostr receives the start radius, while radistr gets the larger of the two radii, so
    ''' a spiral from 0 to 400 gives radistr "400" whichever end the 400 is at.
    ''' </summary>
    Private Sub procesa_clotoide()
        Dim radioinicio As String = ""
        Dim radioiniciostr1 As String = ""
        posicio = InStr(1, lineatxt, "startRadius", vbTextCompare)
        ' Skips the attribute name, the equals sign and the opening quote: "startRadius" is 11
        ' characters, so +13 lands on the first character of the value, which is copied up to the
        ' closing quote or the end of the line.
        posicio = posicio + 13
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            radioinicio += Mid(lineatxt, posicio, 1)
            radioiniciostr = radioinicio
            posicio = posicio + 1
        Loop
        ' Same offset rule as above: the 9 characters of endRadius, plus the equals sign and
        ' quote, give +11.
        posicio = InStr(1, lineatxt, "endRadius", vbTextCompare)
        posicio = posicio + 11
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            radioiniciostr1 += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Val reads the leading number, so comparing by value picks 400 over 60, where a string
        ' comparison would rank "60" first.
        If Val(radioinicio) > Val(radioiniciostr1) Then
            radistr = radioinicio
        Else
            radistr = radioiniciostr1
        End If


        posicio = InStr(1, lineatxt, "length", vbTextCompare)
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' aConstant goes into parametrestr, the same field the LandXML spiral routine fills from
        ' its constant attribute.
        posicio = InStr(1, lineatxt, "aConstant", vbTextCompare)
        posicio = posicio + 11
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            parametrestr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionStart", vbTextCompare)
        posicio = posicio + 26
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", vbTextCompare)
        posicio = posicio + 24
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            azimutsalidastr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' An exit bearing below the entry bearing (in radians, taken the short way round through
        ' zero) marks the turn direction; both radii are then made negative by a leading minus sign.
        If Math.Sin(Val(azimutsalidastr) - Val(azimutstr)) < 0 Then
            radistr = Trim("-" + radistr)
            radioiniciostr = Trim("-" + radioiniciostr)
        End If
        ' The closing tag ends the loop whatever whitespace surrounds it. LineInput raises an error
        ' if the end of the file comes first.
        Do Until lineatxt.Trim() = "</HorizontalSpiral>"
            lineatxt = LineInput(numfichasc)
            ' Child tags are recognised only at a fixed column: the tag must begin at character
            ' 11, after exactly ten leading characters. Each handler reads on to its own closing
            ' tag, so on return lineatxt holds </Start> or </End> and this loop keeps reading.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle()

            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle()
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reads a HorizontalCircle element in the same way as the spiral, adding the centre point.
    ''' Only a rotationDirection of ccw negates the radius; cw, any other text or an empty value
    ''' leaves it positive.
    ''' </summary>
    Private Sub procesa_arco()
        Dim estadoarco As String = ""

        posicio = InStr(1, lineatxt, "rotationDirection", vbTextCompare)
        posicio = posicio + 19
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            estadoarco += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' InStr returns the first match, so "radius" must not occur earlier in the line inside
        ' another attribute name, or that attribute's value is copied instead.
        posicio = InStr(1, lineatxt, "radius", vbTextCompare)
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            radistr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "length", vbTextCompare)
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionStart", vbTextCompare)
        posicio = posicio + 26
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", vbTextCompare)
        posicio = posicio + 24
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            azimutsalidastr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        If Trim(estadoarco) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        Do Until lineatxt.Trim() = "</HorizontalCircle>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle()
            End If
            ' "<Center style" is 13 characters long and is checked from the same column 11 as
            ' Start and End.
            If Mid(lineatxt, 11, 13) = "<Center style" Then
                procesa_hz_centerstyle()
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle()
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Copies northing into ystr and easting into xstr from the Start line, then reads on until
    ''' &lt;/Start&gt;, taking the station from each line whose station tag begins at column 13.
    ''' Returning with lineatxt at &lt;/Start&gt; lets the caller's loop go on without mistaking it
    ''' for the element's closing tag.
    ''' </summary>
    Private Sub procesa_hz_startstyle()
        posicio = InStr(1, lineatxt, "northing", vbTextCompare)
        posicio = posicio + 10
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            ystr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", vbTextCompare)
        posicio = posicio + 9
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            xstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do Until lineatxt.Trim() = "</Start>"
            lineatxt = LineInput(numfichasc)
            ' Column 13 means twelve leading characters, two deeper than the Start tag. "station
            ' internalStation" is 23 characters, plus the equals sign and quote, hence +25.
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", vbTextCompare)
                posicio = posicio + 25
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                    pkstr += Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Mirrors procesa_hz_startstyle for the End line, filling yendstr, xendstr and pkendstr and
    ''' stopping at &lt;/End&gt;.
    ''' </summary>
    Private Sub procesa_hz_endstyle()
        posicio = InStr(1, lineatxt, "northing", vbTextCompare)
        posicio = posicio + 10
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            yendstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", vbTextCompare)
        posicio = posicio + 9
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            xendstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do Until lineatxt.Trim() = "</End>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", vbTextCompare)
                posicio = posicio + 25
                Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                    pkendstr += Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reads only the current Center line and consumes no further lines. Any later lines of a
    ''' multi-line Center element are read by the circle loop, which ignores them.
    ''' </summary>
    Private Sub procesa_hz_centerstyle()
        posicio = InStr(1, lineatxt, "northing", vbTextCompare)
        posicio = posicio + 10
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            ycenstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", vbTextCompare)
        posicio = posicio + 9
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            xcenstr += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

    End Sub
    ''' <summary>
    ''' Reads a LandXML Line element. Unlike the other routines, it clears length, direction and
    ''' station before copying them, but only when the attribute is present, so a missing attribute
    ''' keeps the previous value.
    ''' </summary>
    Private Sub procesa_linea_landxml()
        posicio = InStr(1, lineatxt, "length", vbTextCompare)
        If posicio <> 0 Then
            longitudstr = ""
            posicio = posicio + 8
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                longitudstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' "dir" matches the first occurrence of that text anywhere in the line, in any case. The
        ' +5 assumes it is followed directly by an equals sign and quote (3 + 2).
        posicio = InStr(1, lineatxt, "dir", vbTextCompare)
        If posicio <> 0 Then
            azimutstr = ""
            posicio = posicio + 5
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                azimutstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "staStart", vbTextCompare)
        If posicio <> 0 Then
            pkstr = ""
            posicio = posicio + 10
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                pkstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' The test runs before the first read, so a Line written on a single line that contains
        ' </Line> reads nothing more. Otherwise each following line is checked for <Start and <End
        ' until the closing tag appears.
        Do Until InStr(1, lineatxt, "</Line>", vbTextCompare) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", vbTextCompare)
            If posicio <> 0 Then procesa_hz_start_landxml()
            posicio = InStr(1, lineatxt, "<End", vbTextCompare)
            If posicio <> 0 Then procesa_hz_end_landxml()
        Loop
    End Sub

    ''' <summary>
    ''' Reads a LandXML Spiral element. radiusStart and radiusEnd may hold INF, and Val("INF") is 0,
    ''' so with radiusStart INF and radiusEnd 250 the comparison gives radistr "250" and tipocloto
    ''' "entra".
    ''' </summary>
    Private Sub procesa_clotoide_landxml()
        Dim gii As String = ""
        Dim girostr As String = ""
        Dim girocambio As String = ""
        posicio = InStr(1, lineatxt, "rot", vbTextCompare)
        posicio = posicio + 5
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            gii += Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "length", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 8
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                longitudstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "radiusEnd", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 11
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                girostr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "radiusStart", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 13
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                girocambio += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' tipocloto is set only when one radius is INF. If both are INF, the later test wins with
        ' "sale"; if neither is, tipocloto keeps its earlier value.
        If girocambio = "INF" Then tipocloto = "entra"
        If girostr = "INF" Then tipocloto = "sale"
        If Val(girocambio) > Val(girostr) Then
            radistr = girocambio
        Else
            radistr = girostr
        End If
        posicio = InStr(1, lineatxt, "dirStart", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                azimutstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        posicio = InStr(1, lineatxt, "dirEnd", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 8
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                azimutsalidastr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' radioiniciostr takes the raw start radius, INF included, and does not receive the ccw
        ' sign that radistr may get on the next lines.
        radioiniciostr = girocambio
        ' The rot value read at the top decides the turn sign; only ccw negates radistr.
        If Trim(gii) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        posicio = InStr(1, lineatxt, "staStart", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                pkstr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' The first occurrence of "constant" in the line, in any case, supplies parametrestr; +10
        ' skips its 8 characters plus the equals sign and quote.
        posicio = InStr(1, lineatxt, "constant", vbTextCompare)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
                parametrestr += Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If
        ' Same single-line-or-loop handling as the Line routine, ending at </Spiral> instead.
        Do Until InStr(1, lineatxt, "</Spiral>", vbTextCompare) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", vbTextCompare)
            If posicio <> 0 Then procesa_hz_start_landxml()
            posicio = InStr(1, lineatxt, "<End", vbTextCompare)
            If posicio <> 0 Then procesa_hz_end_landxml()
        Loop
    End Sub
End Class
