' Reads horizontal alignment elements from a LandXML file one text line at a time, cutting
' attribute values and coordinates out by character position into the form's shared string fields.
' A line, spiral or curve handler is entered with the element's opening tag already in lineatxt.
' It extracts that tag's attributes, then keeps reading lines from the open file number until the
' element's closing tag, passing each Start or End tag it meets to the coordinate handlers. Those
' handlers may read further lines themselves, so lineatxt and the scan position posicio are shared
' state that each step leaves for the next. Values stay as text throughout; the only numeric
' reading is the Val comparison of the two spiral radii.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a Line tag. Unlike the spiral and curve handlers, it clears longitudstr, azimutstr
    ''' and pkstr before filling each one, but only when the attribute is present.
    ''' </summary>
    Private Sub procesa_linea_landxml(ByVal numfichasc As Integer)
        ' The value starts 8 characters after the match, past length= and its opening quote, and
        ' is copied up to the closing quote or the end of the line; without the attribute
        ' longitudstr keeps its earlier value.
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        If posicio <> 0 Then
            longitudstr = ""
            posicio = posicio + 8
            While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
                longitudstr = longitudstr & Mid$(lineatxt, posicio, 1)
                posicio = posicio + 1
            End While
        End If
        ' dir= plus the quote is 5 characters; every search here is case-insensitive and takes the
        ' first occurrence in the line.
        posicio = InStr(1, lineatxt, "dir", CompareMethod.Text)
        If posicio <> 0 Then
            azimutstr = ""
            posicio = posicio + 5
            While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
                azimutstr = azimutstr & Mid$(lineatxt, posicio, 1)
                posicio = posicio + 1
            End While
        End If
        ' staStart= plus the quote is 10 characters.
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If posicio <> 0 Then
            pkstr = ""
            posicio = posicio + 10
            While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
                pkstr = pkstr & Mid$(lineatxt, posicio, 1)
                posicio = posicio + 1
            End While
        End If

        ' The test runs before any read, so when the closing tag is already on the current line
        ' nothing more is read. The Start and End handlers may consume lines of their own, and the
        ' test then sees whatever line they left in lineatxt.
        Do Until InStr(1, lineatxt, "</Line>", CompareMethod.Text) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            ' "<Start" matches both the attributed form and the bare <Start> form, which
            ' procesa_hz_start_landxml tells apart.
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)

            If posicio <> 0 Then
                procesa_hz_start_landxml(numfichasc)
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_end_landxml(numfichasc)
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Handles a Spiral tag. It appends to longitudstr, azimutstr, azimutsalidastr, pkstr,
    ''' radistr's sources and parametrestr without clearing them, so those fields must arrive empty
    ''' for a clean value.
    ''' </summary>
    Private Sub procesa_clotoide_landxml(ByVal numfichasc As Integer)
        Dim giro, radiofinalstr, radioinicio As String
        radiofinalstr = ""
        radioinicio = ""
        giro = ""

        ' rot= plus the quote is 5 characters; giro is local, so it starts empty on each call.
        posicio = InStr(1, lineatxt, "rot", CompareMethod.Text)
        posicio = posicio + 5
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            giro = giro & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            longitudstr = longitudstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' The offsets 11 and 13 are the names radiusEnd and radiusStart plus = and the opening
        ' quote.
        posicio = InStr(1, lineatxt, "radiusEnd", CompareMethod.Text)
        posicio = posicio + 11
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            radiofinalstr = radiofinalstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "radiusStart", CompareMethod.Text)
        posicio = posicio + 13
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            radioinicio = radioinicio & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

        ' An INF radius marks the straight end of the spiral: INF at the start sets tipocloto to
        ' "entra", INF at the end sets "sale". With both radii finite, tipocloto keeps whatever
        ' value it had.
        If radioinicio = "INF" Then
            tipocloto = "entra"
        End If
        If radiofinalstr = "INF" Then
            tipocloto = "sale"
        End If

        ' Val reads "INF" as 0, so the finite radius wins: radiusStart="INF" and radiusEnd="250"
        ' give 0 < 250 and radistr = "250". On equal values the end radius is taken.
        If Val(radioinicio) > Val(radiofinalstr) Then
            radistr = radioinicio
        Else
            radistr = radiofinalstr
        End If
        posicio = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        posicio = posicio + 10
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            azimutstr = azimutstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            azimutsalidastr = azimutsalidastr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' radioiniciostr keeps the raw start radius text, which may be "INF", and never receives
        ' the sign applied below.
        radioiniciostr = radioinicio
        ' Counter-clockwise rotation is stored as a negative radius: rot="ccw" turns "250" into
        ' "-250". Any other rot value leaves the radius unsigned.
        If Trim(giro) = "ccw" Then
            radistr = Trim(("-" + radistr))
        End If

        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        posicio = posicio + 10
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            pkstr = pkstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' constant is the only attribute here checked for presence, so parametrestr is left as it
        ' was when a spiral lacks it. Its offset of 10 covers constant= and the quote.
        posicio = InStr(1, lineatxt, "constant", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 10
            While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
                parametrestr = parametrestr & Mid$(lineatxt, posicio, 1)
                posicio = posicio + 1
            End While
        End If
        ' Reads nested lines until "</Spiral>" in the same way as the line handler, so a one-line
        ' Spiral element reads nothing further.
        Do Until InStr(1, lineatxt, "</Spiral>", CompareMethod.Text) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_start_landxml(numfichasc)
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_end_landxml(numfichasc)
            End If


        Loop

    End Sub
    ''' <summary>
    ''' Handles a Curve tag like the spiral handler, appending to the same shared fields without
    ''' clearing them. numfichasc has no declared type, so each use converts it with CInt.
    ''' </summary>
    Private Sub procesa_arco_landxml(ByVal numfichasc)
        Dim giro As String
        giro = ""
        posicio = InStr(1, lineatxt, "rot", CompareMethod.Text)
        posicio = posicio + 5
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            giro = giro & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            longitudstr = longitudstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' radius= and the quote take 8 characters. The value is appended to radistr, which must
        ' arrive empty.
        posicio = InStr(1, lineatxt, "radius", CompareMethod.Text)
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            radistr = radistr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        posicio = posicio + 10
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            azimutstr = azimutstr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        posicio = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
            azimutsalidastr = azimutsalidastr & Mid$(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' staStart is optional here; when absent, pkstr keeps its content.
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 10
            While posicio <= Len(lineatxt) AndAlso Mid$(lineatxt, posicio, 1) <> """"
                pkstr = pkstr & Mid$(lineatxt, posicio, 1)
                posicio = posicio + 1
            End While
        End If
        ' As for spirals, rot="ccw" prefixes the radius with a minus sign, giving for example
        ' "-300" from "300".
        If Trim(giro) = "ccw" Then
            radistr = Trim(("-" + radistr))
        End If
        Do Until InStr(1, lineatxt, "</Curve>", CompareMethod.Text) <> 0
            lineatxt = LineInput(CInt(numfichasc))
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_start_landxml(CInt(numfichasc))
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If posicio <> 0 Then
                procesa_hz_end_landxml(CInt(numfichasc))
            End If


        Loop

    End Sub

    ''' <summary>
    ''' Reads the three coordinates of a Start tag, appending them to ystr, xstr and zstr, so
    ''' callers need those fields empty first. Two forms are handled: a Start tag with attributes
    ''' and a bare &lt;Start&gt;. In each, the values are either on the tag's own line, when it ends
    ''' with &lt;/Start&gt;, or on the next line read from the file.
    ''' </summary>
    Private Sub procesa_hz_start_landxml(ByVal numfichasc As Integer)
        posicio = InStr(1, lineatxt, "<Start code", CompareMethod.Text)
        If posicio <> 0 Then
            ' The loop ends only at a line whose first ten characters are eight spaces followed by
            ' "</", so it depends on the file's indentation. Usually an Exit Sub inside returns
            ' first, when a value runs to the end of its line.
            Do Until Mid$(lineatxt, 1, 10) = "        </"
                ' If the line closes with "</Start>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</Start>") Then
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    ' Otherwise the values sit on the following line, scanned from its first
                    ' column.
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                ' Values are separated by runs of spaces and taken in order into ystr, xstr and
                ' zstr. LandXML lists northing before easting, so the first value goes to y.
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    ystr = ystr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    ' Reaching the end of the line ends the whole procedure. This is how a value
                    ' line such as "4500.25 1200.50 35.10" returns once its last value is copied.
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    xstr = xstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    zstr = zstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            Loop
        End If
        ' The bare <Start> form is tested against the current lineatxt, which the block above may
        ' already have advanced.
        posicio = InStr(1, lineatxt, "<Start>", CompareMethod.Text)
        If posicio <> 0 Then
            Do Until Mid$(lineatxt, 1, 10) = "        </"
                ' The last eight characters are compared with "</Start>". When they match, posicio
                ' moves past the 7-character "<Start>". For "<Start>4500.25 1200.50 35.10</Start>"
                ' at column 1, scanning starts at column 8, on the 4.
                If Mid$(lineatxt, Len(lineatxt) - 7, 8) = "</Start>" Then
                    posicio = posicio + 7
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    ' In this form "<" also ends the procedure, so the closing tag stops the last
                    ' value. The example above leaves ystr "4500.25", xstr "1200.50" and zstr
                    ' "35.10".
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    ystr = ystr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    xstr = xstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    zstr = zstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the Start handler for End tags. It appends to yendstr, xendstr and zendstr by the
    ''' same rules and returns through the same exits.
    ''' </summary>
    Private Sub procesa_hz_end_landxml(ByVal numfichasc As Integer)
        posicio = InStr(1, lineatxt, "<End code", CompareMethod.Text)
        If posicio <> 0 Then
            Do Until Mid$(lineatxt, 1, 10) = "        </"
                ' If the line closes with "</End>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</End>") Then
                    ' InStr starts from the "<End code" match, so the first ">" found closes that
                    ' opening tag.
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    yendstr = yendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    xendstr = xendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    zendstr = zendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            Loop
        End If
        posicio = InStr(1, lineatxt, "<End>", CompareMethod.Text)
        If posicio <> 0 Then
            Do Until Mid$(lineatxt, 1, 10) = "        </"
                ' Here the closing tag is the last six characters, and posicio skips the
                ' 5-character "<End>".
                If Mid$(lineatxt, Len(lineatxt) - 5, 6) = "</End>" Then
                    posicio = posicio + 5
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    ' As in the bare Start form, a "<" reached inside a value ends the procedure,
                    ' so "</End>" cuts off the elevation cleanly.
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    yendstr = yendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    xendstr = xendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                While Mid$(lineatxt, posicio, 1) = " "
                    posicio = posicio + 1
                End While
                While Mid$(lineatxt, posicio, 1) <> " "
                    If Mid$(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    zendstr = zendstr & Mid$(lineatxt, posicio, 1)
                    posicio = posicio + 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            Loop
        End If
    End Sub

End Class
