' Reads the horizontal and vertical geometry elements of an XML alignment file, one text line at a
' time, and stores each attribute value as text in fields of the form. Each handler is entered
' with lineatxt holding the element's opening tag. It finds each attribute by name and copies
' characters up to the next double quote. It then reads further lines with LineInput until its
' closing tag, passing start, center, end and PVI child tags to smaller handlers that take
' coordinates, elevations and stations. The values are appended to shared fields, so the caller
' must clear them between elements, and each handler leaves lineatxt on its closing line.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a spiral's radii, length, parameter and tangent directions from the opening tag line,
    ''' signs the radius by the turn, then reads the start and end points up to the closing tag.
    ''' </summary>
    Private Sub procesa_clotoide(ByVal numfichasc As Integer)
        Dim radistr1 As String = ""
        Dim radistr2 As String = ""
        ' Each offset is the attribute name's length plus 2, which skips the = and the opening
        ' quote. "startRadius" is 11 + 2 = 13. The value is then copied up to the closing quote,
        ' Chr(34), or the end of the line.
        posicio = InStr(1, lineatxt, "startRadius", CompareMethod.Text)
        posicio = posicio + 13
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            radistr1 = radistr1 + Mid(lineatxt, posicio, 1)
            ' radioiniciostr is reassigned on each character, so after the loop it holds the whole
            ' start radius, or is left unchanged if the value is empty.
            radioiniciostr = radistr1
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "endRadius", CompareMethod.Text)
        posicio = posicio + 11
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            radistr2 = radistr2 + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Val reads the leading number and treats empty text as 0, so the larger radius wins.
        ' startRadius "0" and endRadius "300" give radistr "300", while radioiniciostr keeps "0".
        If Val(radistr1) > Val(radistr2) Then
            radistr = radistr1
        Else
            radistr = radistr2
        End If
        ' longitudstr, parametrestr, azimutstr and azimutsalidastr are appended to and never
        ' cleared here, so they must be empty on entry to hold only this element's values.
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "aConstant", CompareMethod.Text)
        posicio = posicio + 11
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            parametrestr = parametrestr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        posicio = posicio + 26
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        posicio = posicio + 24
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' A smaller end direction than start direction (in radians, taken the short way round
        ' through zero) gives both radii a leading minus. For example, 1.20 then 1.10 turns "250"
        ' into "-250".
        If Math.Sin(Val(azimutsalidastr) - Val(azimutstr)) < 0 Then
            radistr = Trim("-" + radistr)
            radioiniciostr = Trim("-" + radioiniciostr)
        End If
        ' The closing tag ends the loop whatever whitespace surrounds it. The child tests need
        ' their tags at column 11, after 10 spaces.
        Do Until lineatxt.Trim() = "</HorizontalSpiral>"
            ' Each pass reads a line before testing it, so the opening tag line is not tested
            ' again. LineInput raises an error at end of file, so a missing closing tag ends with
            ' an exception rather than an endless loop.
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Reads a circular arc's direction, radius, length and tangent directions from the opening
    ''' tag, then its start, center and end points up to the closing tag.
    ''' </summary>
    Private Sub procesa_arco(ByVal numfichasc As Integer)
        Dim sentido As String = ""
        posicio = InStr(1, lineatxt, "rotationDirection", CompareMethod.Text)
        posicio = posicio + 19
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            sentido = sentido + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' The search finds the first "radius" in the line, so the arc's value is read only if no
        ' other attribute containing that text comes earlier.
        posicio = InStr(1, lineatxt, "radius", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            radistr = radistr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        posicio = posicio + 26
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        posicio = posicio + 24
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Only "ccw" adds the minus, so radius "120" becomes "-120". Any other value, including an
        ' empty one, leaves the radius unsigned.
        If Trim(sentido) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        Do Until lineatxt.Trim() = "</HorizontalCircle>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 13) = "<Center style" Then
                ' The center handler reads only the current line and has no closing tag to wait
                ' for, so it takes no file number.
                procesa_hz_centerstyle()
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Fills ystr and xstr from the start point's northing and easting (offsets 8 + 2 and 7 + 2),
    ''' then scans the lines up to &lt;/Start&gt; for its station.
    ''' </summary>
    Private Sub procesa_hz_startstyle(ByVal numfichasc As Integer)
        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            ystr = ystr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            xstr = xstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do Until lineatxt.Trim() = "</Start>"
            lineatxt = LineInput(numfichasc)
            ' The station child is expected at column 13, after 12 spaces. The offset 25 is the 23
            ' characters of "station internalStation" plus the = and the quote.
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicio = posicio + 25
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Mirrors the start handler but fills yendstr, xendstr and pkendstr, so an element's start and
    ''' end values stay apart.
    ''' </summary>
    Private Sub procesa_hz_endstyle(ByVal numfichasc As Integer)
        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            yendstr = yendstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            xendstr = xendstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do Until lineatxt.Trim() = "</End>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicio = posicio + 25
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Fills ycenstr and xcenstr from the arc center's northing and easting on the current line.
    ''' </summary>
    Private Sub procesa_hz_centerstyle()
        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            ycenstr = ycenstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            xcenstr = xcenstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
    End Sub

    ''' <summary>
    ''' Reads a constant-grade segment's length and grade, then its vertical start and end points.
    ''' </summary>
    Private Sub procesa_pendent(ByVal numfichasc As Integer)
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "grade", CompareMethod.Text)
        posicio = posicio + 7
        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            pendentstr = pendentstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Unlike the horizontal handlers, this closing test needs the exact text with 10 leading
        ' spaces. The current line is tested before the next one is read, so the opening line
        ' itself is checked for child tags.
        Do Until lineatxt = "          </VerticalLine>"
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle(numfichasc)
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle(numfichasc)
            End If
            lineatxt = LineInput(numfichasc)
        Loop
    End Sub

    ''' <summary>
    ''' Uses a local p instead of the shared posicio, so the shared position is left untouched.
    ''' </summary>
    Private Sub procesa_acord(ByVal numfichasc As Integer)
        Dim p As Integer
        ' The offset 21 is the 19 characters of "verticalCurveLength" plus 2. The grades go to
        ' pendentstr and pendentfinalstr, the K value to kvstr and the external distance to
        ' flechastr.
        p = InStr(1, lineatxt, "verticalCurveLength", CompareMethod.Text)
        p = p + 21
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "startGrade", CompareMethod.Text)
        p = p + 12
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            pendentstr = pendentstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "endGrade", CompareMethod.Text)
        p = p + 10
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            pendentfinalstr = pendentfinalstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "kvalue", CompareMethod.Text)
        p = p + 8
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            kvstr = kvstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "externalDistance", CompareMethod.Text)
        p = p + 18
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            flechastr = flechastr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        Dim cotavtxi As String
        ' The loop ends only on an exact match with 10 leading spaces. Children are looked for at
        ' column 13, after 12 spaces.
        Do Until lineatxt = "          </VerticalSymmetricalParabola>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle(numfichasc)
                cotavtxi = ""
            End If
            If Mid(lineatxt, 13, 5) = "<PVI " Then
                procesa_verticalpvi(numfichasc)
                cotavtxi = ""
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle(numfichasc)
                cotavtxi = ""
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Fills cotastr with the start elevation and tipoinistr with the type. The type search finds
    ''' the first "type" in the line.
    ''' </summary>
    Private Sub procesa_verticalstartstyle(ByVal numfichasc As Integer)
        Dim p As Integer
        p = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            cotastr = cotastr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "type", CompareMethod.Text)
        p = p + 6
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            tipoinistr = tipoinistr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' The closing tag must match exactly with 12 leading spaces. The station child sits at
        ' column 15, after 14 spaces, and is appended to pkstr.
        Do Until lineatxt = "            </VerticalStart>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                    pkstr = pkstr + Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The end counterpart of the start handler fills cotaendstr, tipofinstr and pkendstr from the
    ''' same attributes and child station.
    ''' </summary>
    Private Sub procesa_verticalendstyle(ByVal numfichasc As Integer)
        Dim tipofin As String = ""
        Dim p As Integer
        p = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            cotaendstr = cotaendstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        If tipofin <> "ORPRO" Then
            tipofin = ""
            p = InStr(1, lineatxt, "type", CompareMethod.Text)
            p = p + 6
            Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                tipofinstr = tipofinstr + Mid(lineatxt, p, 1)
                p = p + 1
            Loop
        End If
        Do Until lineatxt = "            </VerticalEnd>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                    pkendstr = pkendstr + Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Fills cotavtx with the PVI elevation, then reads lines up to &lt;/PVI&gt; (12 leading
    ''' spaces) and appends the child station, at column 15, to pkv.
    ''' </summary>
    Private Sub procesa_verticalpvi(ByVal numfichasc As Integer)
        Dim p As Integer
        p = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            cotavtx = cotavtx + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        Do Until lineatxt = "            </PVI>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                    pkv = pkv + Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub

End Class
