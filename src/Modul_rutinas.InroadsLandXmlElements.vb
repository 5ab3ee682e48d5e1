' Reads horizontal alignment elements from a text file opened by number, one line at a time, and
' returns each attribute value as raw text in ByRef string arguments. Each value is found by
' locating the attribute name with a case-insensitive InStr, jumping a fixed offset past it and
' copying characters up to the next double quote. Each element routine parses its opening line,
' then reads lines until its closing tag and hands child lines to the start, end or center
' helpers. One family matches child tags at fixed columns and the other matches them anywhere on
' the line. Most outputs are appended to rather than reset, so callers pass empty strings in, and
' the file is left just past the element's closing tag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module Modul_rutinas


    ''' <summary>
    ''' Parses a spiral element whose opening line is already in lineatxt. It returns both radii,
    ''' the larger radius, length, parameter and both azimuths. It then reads the body, where the
    ''' start and end children fill the station and coordinate outputs.
    ''' </summary>
    Private Sub procesa_clotoide_Inroads(ByVal numfichasc As Integer, ByVal lineatxt As String, _
             ByRef radioiniciostr As String, ByRef radistr As String, ByRef longitudstr As String, _
             ByRef parametrestr As String, ByRef azimutstr As String, ByRef azimutsalidastr As String, ByRef _
            pkstr As String, ByRef xstr As String, ByRef ystr As String, ByRef pkendstr As String, ByRef xendstr As String, ByRef yendstr As String)

        Dim punteromem As Integer
        Dim radenstr As String
        Dim radenini As String

        radenstr = ""
        radenini = ""

        punteromem = InStr(1, lineatxt, "startRadius", CompareMethod.Text)
        ' The offset is the attribute name length plus two, which skips the equals sign and the
        ' opening quote. The value must therefore follow the name as name="value" with nothing
        ' between. It runs up to the next double quote or the end of the line.
        punteromem = punteromem + 13
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            radenstr = radenstr & Mid$(lineatxt, punteromem, 1)
            radioiniciostr = radenstr
            punteromem = punteromem + 1
        Loop

        ' The offset of 11 is the length of endRadius plus two. The end radius is collected into
        ' radenini, which is local and only feeds the comparison below.
        punteromem = InStr(1, lineatxt, "endRadius", CompareMethod.Text)
        punteromem = punteromem + 11
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            radenini = radenini & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        ' Val reads only a leading number, so text that does not start with a number counts as 0
        ' and the other radius wins. For example, start "0" and end "250" give 250. On a tie, the
        ' end radius is taken.
        If Val(radenstr) > Val(radenini) Then
            radistr = radenstr
        Else
            radistr = radenini
        End If

        ' From here on the outputs are appended to, not cleared, so any text already in the
        ' caller's string stays in front of the parsed value.
        punteromem = InStr(1, lineatxt, "length", CompareMethod.Text)
        punteromem = punteromem + 8
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            longitudstr = longitudstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "aConstant", CompareMethod.Text)
        punteromem = punteromem + 11
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            parametrestr = parametrestr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        punteromem = punteromem + 26
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            azimutstr = azimutstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        punteromem = punteromem + 24
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        ' The sign follows the turn, and a falling azimuth (in radians, taken the short way round
        ' through zero) gives a negative radius. For example,
        ' start 1.20 and end 1.05 turn "250" into "-250". Here both the chosen radius and the
        ' start radius carry the sign.
        If Math.Sin(Val(azimutsalidastr) - Val(azimutstr)) < 0 Then
            radistr = Trim("-" & radistr)
            radioiniciostr = Trim("-" & radioiniciostr)
        End If


        ' The closing tag ends the loop whatever whitespace surrounds it. Child tags are looked
        ' for at column 11.
        Do While lineatxt.Trim() <> "</HorizontalSpiral>" 'Leo todo lo que hay hasta llegar a </HorizontalSpiral>

            ' Each pass reads one more line. If the closing tag never appears, LineInput runs into
            ' the end of the file and raises an error.
            lineatxt = LineInput(numfichasc)
            ' The Start helper consumes lines through </Start> itself, so this loop resumes after
            ' that child element.
            If Mid$(lineatxt, 11, 12) = "<Start style" Then procesa_hz_startstyle_Inroads(numfichasc, lineatxt, pkstr, xstr, ystr)
            If Mid$(lineatxt, 11, 10) = "<End style" Then procesa_hz_endstyle_Inroads(numfichasc, lineatxt, pkendstr, xendstr, yendstr)

        Loop

    End Sub

    ''' <summary>
    ''' Parses an arc element in the same way as the spiral routine. It reads the rotation, radius,
    ''' length and azimuths from the opening line, then reads the body, where the start, center and
    ''' end children fill their outputs.
    ''' </summary>
    Private Sub procesa_arco_Inroads(ByVal numfichasc As Integer, ByVal lineatxt As String, _
             ByRef radistr As String, ByRef longitudstr As String, ByRef azimutstr As String, _
             ByRef azimutsalidastr As String, ByRef pkstr As String, ByRef xstr As String, ByRef ystr As String, _
             ByRef pkendstr As String, ByRef xendstr As String, ByRef yendstr As String, ByRef xcenstr As String, ByRef ycenstr As String)

        Dim punteromem As Integer
        Dim rotacion As String

        rotacion = ""

        ' The offset of 19 is the length of rotationDirection plus two. Rotation stays local and
        ' is used only to sign the radius.
        punteromem = InStr(1, lineatxt, "rotationDirection", CompareMethod.Text)
        punteromem = punteromem + 19
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            rotacion = rotacion & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        ' The search is case-insensitive and takes the first match, so the radius attribute must
        ' come before any other attribute whose name contains the same letters.
        punteromem = InStr(1, lineatxt, "radius", CompareMethod.Text)
        punteromem = punteromem + 8
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            radistr = radistr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "length", CompareMethod.Text)
        punteromem = punteromem + 8
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            longitudstr = longitudstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        punteromem = punteromem + 26
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            azimutstr = azimutstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        punteromem = punteromem + 24
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        ' A counter-clockwise arc gets a negative radius, so "150" becomes "-150". Any other
        ' rotation text leaves the radius unsigned.
        If Trim$(rotacion) = "ccw" Then
            radistr = Trim("-" & radistr)
        End If

        Do While lineatxt.Trim() <> "</HorizontalCircle>" 'Leo todo lo que hay hasta llegar a </HorizontalCircle>

            lineatxt = LineInput(numfichasc)
            If Mid$(lineatxt, 11, 12) = "<Start style" Then procesa_hz_startstyle_Inroads(numfichasc, lineatxt, pkstr, xstr, ystr)
            ' The Center helper reads no further lines, so the center's body lines pass through
            ' this loop and are ignored until the closing tag.
            If Mid$(lineatxt, 11, 13) = "<Center style" Then procesa_hz_centerstyle_Inroads(numfichasc, lineatxt, xcenstr, ycenstr)
            If Mid$(lineatxt, 11, 10) = "<End style" Then procesa_hz_endstyle_Inroads(numfichasc, lineatxt, pkendstr, xendstr, yendstr)

        Loop

    End Sub

    ''' <summary>
    ''' Reads northing into ystr and easting into xstr from the Start line, then consumes the
    ''' element through &lt;/Start&gt;. It takes the station from the body on the way.
    ''' </summary>
    Private Sub procesa_hz_startstyle_Inroads(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkstr As String, ByRef xstr As String, ByRef ystr As String)
        Dim punteromem As Integer

        punteromem = InStr(1, lineatxt, "northing", CompareMethod.Text)
        punteromem = punteromem + 10
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            ystr = ystr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop
        punteromem = InStr(1, lineatxt, "easting", CompareMethod.Text)
        punteromem = punteromem + 9
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            xstr = xstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop
        ' Only the station line inside Start is used. Lines are consumed up to the closing tag,
        ' so the next read in the caller starts after it.
        Do While lineatxt.Trim() <> "</Start>"
            lineatxt = LineInput(numfichasc)

            ' Station lines are matched only at column 13, one level deeper than the child tags
            ' checked by the caller.
            If Mid$(lineatxt, 13, 24) = "<station internalStation" Then
                punteromem = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ' The offset of 25 is the 23 characters of the searched text plus the equals sign
                ' and quote. If several station lines appear, their values are concatenated.
                punteromem = punteromem + 25
                Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                    pkstr = pkstr & Mid$(lineatxt, punteromem, 1)
                    punteromem = punteromem + 1
                Loop
            End If
        Loop 'Vuelvo a leer una linea de datos

    End Sub

    ''' <summary>
    ''' Mirrors the Start helper for the End element: it fills the end coordinates and end station,
    ''' and stops after &lt;/End&gt;.
    ''' </summary>
    Private Sub procesa_hz_endstyle_Inroads(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef pkendstr As String, ByRef xendstr As String, ByRef yendstr As String)
        Dim punteromem As Integer

        punteromem = InStr(1, lineatxt, "northing", CompareMethod.Text)
        punteromem = punteromem + 10
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            yendstr = yendstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop
        punteromem = InStr(1, lineatxt, "easting", CompareMethod.Text)
        punteromem = punteromem + 9
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            xendstr = xendstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop
        Do While lineatxt.Trim() <> "</End>"
            lineatxt = LineInput(numfichasc)

            If Mid$(lineatxt, 13, 24) = "<station internalStation" Then
                punteromem = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                punteromem = punteromem + 25
                Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                    pkendstr = pkendstr & Mid$(lineatxt, punteromem, 1)
                    punteromem = punteromem + 1
                Loop
            End If
        Loop 'Vuelvo a leer una linea de datos

    End Sub

    ''' <summary>
    ''' Reads only the coordinates on the Center line and consumes no further lines. The caller's
    ''' loop skips the rest of the Center element.
    ''' </summary>
    Private Sub procesa_hz_centerstyle_Inroads(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef xcenstr As String, ByRef ycenstr As String)
        Dim punteromem As Integer

        punteromem = InStr(1, lineatxt, "northing", CompareMethod.Text)
        punteromem = punteromem + 10
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            ycenstr = ycenstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop
        punteromem = InStr(1, lineatxt, "easting", CompareMethod.Text)
        punteromem = punteromem + 9
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            xcenstr = xcenstr & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

    End Sub

    ''' <summary>
    ''' Parses a straight element. It reads length, direction and start station from the opening
    ''' line, then reads lines until &lt;/Line&gt;, passing start and end lines to their LandXML
    ''' helpers.
    ''' </summary>
    Private Sub procesa_linea_landxml(ByVal numfichasc As Integer, ByVal lineatxt As String, _
             ByRef longitudstr As String, ByRef azimutstr As String, ByRef pkstr As String, ByRef xstr As String, ByRef ystr As String, ByRef zstr As String, _
              ByRef xendstr As String, ByRef yendstr As String, ByRef zendstr As String)
        Dim punteromem As Integer

        punteromem = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Unlike the other routines, this one clears each output before filling it, and only when
        ' the attribute is present. A missing attribute leaves the caller's previous value intact.
        If punteromem <> 0 Then
            longitudstr = ""
            punteromem = punteromem + 8
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                longitudstr = longitudstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' The offset of 5 skips dir plus the equals sign and quote. Because the search is for the
        ' first "dir" anywhere on the line, any attribute containing those letters earlier would
        ' be matched instead.
        punteromem = InStr(1, lineatxt, "dir", CompareMethod.Text)
        If punteromem <> 0 Then
            azimutstr = ""
            punteromem = punteromem + 5
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                azimutstr = azimutstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        punteromem = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If punteromem <> 0 Then
            pkstr = ""
            punteromem = punteromem + 10
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                pkstr = pkstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' The closing tag may appear anywhere on a line, and the opening line is tested first. An
        ' element opened and closed on one line therefore reads nothing further.
        Do While InStr(1, lineatxt, "</Line>", CompareMethod.Text) = 0
            lineatxt = LineInput(numfichasc)
            punteromem = 0
            ' Child tags are matched anywhere on the line, not at a fixed column. "</End>" does
            ' not contain "<End", so closing tags are not mistaken for openings.
            punteromem = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If punteromem <> 0 Then
                procesa_hz_start_landxml(numfichasc, lineatxt, xstr, ystr, zstr)
            End If
            punteromem = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If punteromem <> 0 Then
                procesa_hz_end_landxml(numfichasc, lineatxt, xendstr, yendstr, zendstr)
            End If


        Loop

    End Sub

    ''' <summary>
    ''' Parses a spiral element. It reads rotation, length, both radii, both directions, start
    ''' station and the spiral constant from the opening line. It then classifies the spiral and
    ''' reads its body until &lt;/Spiral&gt;.
    ''' </summary>
    Private Sub procesa_clotoide_landxml(ByVal numfichasc As Integer, ByVal lineatxt As String, _
                 ByRef longitudstr As String, ByRef tipocloto As String, ByRef radistr As String, ByRef radioiniciostr As String, _
                 ByRef azimutstr As String, ByRef azimutsalidastr As String, ByRef pkstr As String, ByRef parametrestr As String, _
                  ByRef xstr As String, ByRef ystr As String, ByRef zstr As String, _
                  ByRef xendstr As String, ByRef yendstr As String, ByRef zendstr As String)
        Dim punteromem As Integer
        Dim rotacion, radenstr As String
        Dim radenini As String

        rotacion = ""
        radenini = ""
        radenstr = ""

        ' The offset of 5 skips rot plus the equals sign and quote.
        punteromem = InStr(1, lineatxt, "rot", CompareMethod.Text)
        punteromem = punteromem + 5
        Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
            rotacion = rotacion & Mid$(lineatxt, punteromem, 1)
            punteromem = punteromem + 1
        Loop

        punteromem = InStr(1, lineatxt, "length", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 8
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                longitudstr = longitudstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' Each search starts at column 1, so the order in which the attributes are parsed does not
        ' depend on their order in the line.
        punteromem = InStr(1, lineatxt, "radiusEnd", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 11
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                radenini = radenini & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If


        punteromem = InStr(1, lineatxt, "radiusStart", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 13
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                radenstr = radenstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' The comparison is exact and case-sensitive. An infinite start radius gives "entra" and
        ' an infinite end radius gives "sale". If both are "INF", "sale" wins because it is tested
        ' last. If neither is, tipocloto keeps its incoming value.
        If radenstr = "INF" Then tipocloto = "entra"
        If radenini = "INF" Then tipocloto = "sale"

        ' Val("INF") is 0, so the finite radius is chosen. For example, start "INF" and end "300"
        ' give 300.
        If Val(radenstr) > Val(radenini) Then
            radistr = radenstr
        Else
            radistr = radenini
        End If

        punteromem = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 10
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                azimutstr = azimutstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        punteromem = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 8
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                azimutsalidastr = azimutsalidastr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' The start radius is copied before the rotation sign is applied, so it stays unsigned
        ' while radistr may become negative.
        radioiniciostr = radenstr


        ' Only the chosen radius is negated for counter-clockwise rotation. For example, "ccw"
        ' turns "300" into "-300".
        If Trim$(rotacion) = "ccw" Then
            radistr = Trim("-" & radistr)
        End If


        punteromem = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 10
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                pkstr = pkstr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If


        ' The offset of 10 skips constant plus the equals sign and quote. The value is appended to
        ' parametrestr.
        punteromem = InStr(1, lineatxt, "constant", CompareMethod.Text)
        If punteromem <> 0 Then
            punteromem = punteromem + 10
            Do While punteromem <= Len(lineatxt) AndAlso Mid$(lineatxt, punteromem, 1) <> Chr(34)
                parametrestr = parametrestr & Mid$(lineatxt, punteromem, 1)
                punteromem = punteromem + 1
            Loop
        End If

        ' The body is read line by line until a line containing </Spiral>. Start and end lines are
        ' handed to the same helpers the straight element uses.
        Do While InStr(1, lineatxt, "</Spiral>", CompareMethod.Text) = 0
            lineatxt = LineInput(numfichasc)
            punteromem = 0
            punteromem = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If punteromem <> 0 Then
                procesa_hz_start_landxml(numfichasc, lineatxt, xstr, ystr, zstr)
            End If
            punteromem = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If punteromem <> 0 Then
                procesa_hz_end_landxml(numfichasc, lineatxt, xendstr, yendstr, zendstr)
            End If

        Loop

    End Sub


End Module
