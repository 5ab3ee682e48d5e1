' Reads horizontal alignment geometry from a LandXML file line by line, using plain string
' scanning rather than an XML parser. The spiral and curve routines start from the opening tag
' already held in the shared lineatxt field and copy its attribute values into shared string
' fields. They then read further lines from the open file number until the element's closing tag,
' handing each Start and End child to the point routines, which store up to three
' whitespace-separated numbers as y, x and z strings. Most shared fields are appended to, so each
' holds one element's value only if it was empty on entry.
#Region "Imports"


#End Region

Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

#Region "Declarations"


#End Region

#Region "FIN DECLARACIONS Y COMIENZO DEL PROGRAMA"

#Region "RUTINAS ARCHIVO XML"

    ''' <summary>
    ''' Parses a Spiral element. tipocloto is set to "entra" when radiusStart is INF and to "sale"
    ''' when radiusEnd is INF; if both are INF it ends as "sale", and if neither is, the caller's
    ''' value is kept.
    ''' </summary>
    Private Sub procesa_clotoide_landxml(ByVal numfichasc As Integer, ByRef tipocloto As String)
        Dim j As Integer
        Dim orientacion As String = ""
        Dim radistrfin, radistrini As String
        radistrini = ""
        radistrfin = ""
        ' Each attribute value starts at the name's position plus its length plus two, which skips
        ' the equals sign and the opening quote. For rot="ccw" that is 3 + 2 = 5, and for length
        ' it is 6 + 2 = 8. The value is then copied up to the closing quote, Chr(34), or the end
        ' of the line.
        j = InStr(1, lineatxt, "rot", vbTextCompare)
        j += 5
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            orientacion = orientacion & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "length", vbTextCompare)
        j += 8
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "radiusEnd", vbTextCompare)
        j += 11
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            radistrfin = radistrfin & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "radiusStart", vbTextCompare)
        j += 13
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            radistrini = radistrini & Mid(lineatxt, j, 1)
            j += 1
        Loop
        If radistrini = "INF" Then tipocloto = "entra"
        If radistrfin = "INF" Then tipocloto = "sale"
        ' Val reads "INF" as 0, so the finite radius always wins. For example, radiusStart="INF"
        ' and radiusEnd="250" give 0 > 250, which is false, so radistr = "250". Two finite radii
        ' keep the larger one, and a tie takes radiusEnd.
        If Val(radistrini) > Val(radistrfin) Then
            radistr = radistrini
        Else
            radistr = radistrfin
        End If


        j = InStr(1, lineatxt, "dirStart", vbTextCompare)
        j += 10
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            azimutstr = azimutstr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "dirEnd", vbTextCompare)
        j += 8
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        ' This keeps the raw start radius, which may be "INF", separately from the signed radius
        ' in radistr.
        radioiniciostr = radistrini

        ' A counter-clockwise spiral gets a negative radius, so "250" becomes "-250". The sign is
        ' added after the larger radius is chosen.
        If Trim(orientacion) = "ccw" Then radistr = Trim("-" & radistr)

        j = InStr(1, lineatxt, "staStart", vbTextCompare)
        j += 10
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            pkstr = pkstr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        ' The constant attribute is optional, so parametrestr is only appended to when it is
        ' present.
        j = InStr(1, lineatxt, "constant", vbTextCompare)
        If j <> 0 Then
            j += 10
            Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
                parametrestr = parametrestr & Mid(lineatxt, j, 1)
                j += 1
            Loop
        End If

        ' The current line is tested before any new line is read, so a Spiral whose opening line
        ' also contains "</Spiral>" reads nothing more. The point routines may read further lines
        ' themselves, and the loop then tests the last line they left in lineatxt.
        Do While InStr(1, lineatxt, "</Spiral>", vbTextCompare) = 0
            lineatxt = LineInput(numfichasc)
            j = 0
            j = InStr(1, lineatxt, "<Start", vbTextCompare)
            If j <> 0 Then procesa_hz_start_landxml(numfichasc)
            j = InStr(1, lineatxt, "<End", vbTextCompare)
            If j <> 0 Then procesa_hz_end_landxml(numfichasc)
        Loop

    End Sub
    ''' <summary>
    ''' Parses a Curve element in the same way as the spiral routine, but with a single radius
    ''' attribute that is appended to radistr and made negative for ccw. It then reads child lines
    ''' until "&lt;/Curve&gt;".
    ''' </summary>
    Private Sub procesa_arco_landxml(ByVal numfichasc As Integer)
        Dim j As Integer
        Dim orientacion As String = ""

        j = InStr(1, lineatxt, "rot", vbTextCompare)
        j += 5
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            orientacion = orientacion & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "length", vbTextCompare)
        j += 8
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        ' InStr returns the first match, so this finds the first "radius" text on the line; 6 + 2
        ' = 8 skips to the value.
        j = InStr(1, lineatxt, "radius", vbTextCompare)
        j += 8
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            radistr = radistr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "dirStart", vbTextCompare)
        j += 10
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            azimutstr = azimutstr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        j = InStr(1, lineatxt, "dirEnd", vbTextCompare)
        j += 8
        Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr & Mid(lineatxt, j, 1)
            j += 1
        Loop

        ' staStart is optional on a curve, so pkstr stays as it was when the attribute is absent.
        j = InStr(1, lineatxt, "staStart", vbTextCompare)
        If j <> 0 Then
            j += 10
            Do While j <= Len(lineatxt) AndAlso Mid(lineatxt, j, 1) <> Chr(34)
                pkstr = pkstr & Mid(lineatxt, j, 1)
                j += 1
            Loop
        End If
        If Trim(orientacion) = "ccw" Then radistr = Trim("-" & radistr)

        Do While InStr(1, lineatxt, "</Curve>", vbTextCompare) = 0
            lineatxt = LineInput(numfichasc)
            j = 0
            j = InStr(1, lineatxt, "<Start", vbTextCompare)
            If j <> 0 Then procesa_hz_start_landxml(numfichasc)
            j = InStr(1, lineatxt, "<End", vbTextCompare)
            If j <> 0 Then procesa_hz_end_landxml(numfichasc)
        Loop
    End Sub
    ''' <summary>
    ''' Reads the start point of an element into ystr, xstr and zstr. The first number goes to y
    ''' because LandXML lists points as northing, easting, elevation. Both &lt;Start code=...&gt;
    ''' and bare &lt;Start&gt; openings are handled, with the values either on the same line or on
    ''' the next line.
    ''' </summary>
    Private Sub procesa_hz_start_landxml(ByVal numfichasc As Integer)
        Dim j As Integer

        j = InStr(1, lineatxt, "<Start code", vbTextCompare)
        If j <> 0 Then

            ' The outer loop ends only at a line whose first ten characters are eight spaces and
            ' "</", so it depends on the closing tags being indented exactly that way. In practice
            ' the Exit Sub checks inside usually end the routine first.
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</Start>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</Start>") Then
                    ' Here j still holds the position of "<Start code", so the search finds the
                    ' ">" that closes the opening tag and moves one past it.
                    j = InStr(j, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    j = 1
                End If
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                ' Mid returns an empty string once j passes the end of the line, and that never
                ' equals a space. Without the length check this loop would not stop, so reaching
                ' the end of the line ends the routine.
                Do While Mid(lineatxt, j, 1) <> " "
                    ' On a one-line element such as <Start>1 2 3</Start>, hitting the "<" of the
                    ' closing tag ends the routine after the last number.
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    ystr = ystr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    xstr = xstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    zstr = zstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
            Loop
        End If

        j = InStr(1, lineatxt, "<Start>", vbTextCompare)
        If j <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' The line ends with "</Start>", so the values are on this line. j was the
                ' position of "<Start>", and adding its 7 characters points at the first value.
                ' For example, a tag at position 9 gives j = 16.
                If Mid(lineatxt, Len(lineatxt) - 7, 8) = "</Start>" Then
                    j = j + 7
                Else
                    lineatxt = LineInput(numfichasc)
                    j = 1
                End If
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    ystr = ystr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    xstr = xstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    zstr = zstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
            Loop
        End If

    End Sub
    ''' <summary>
    ''' Reads the end point into yendstr, xendstr and zendstr, following the same two tag forms and
    ''' token order as the start routine.
    ''' </summary>
    Private Sub procesa_hz_end_landxml(ByVal numfichasc As Integer)
        Dim j As Integer

        j = InStr(1, lineatxt, "<End code", vbTextCompare)
        If j <> 0 Then

            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</End>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</End>") Then
                    j = InStr(j, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    j = 1
                End If
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    yendstr = yendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                ' In the <End code form, the x and z loops stop only at a space or at the end of
                ' the line, not at "<".
                Do While Mid(lineatxt, j, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
            Loop
        End If

        j = InStr(1, lineatxt, "<End>", vbTextCompare)
        If j <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' The line ends with "</End>", so the values are on this line. Adding the 5
                ' characters of "<End>" to its position points at the first value.
                If Mid(lineatxt, Len(lineatxt) - 5, 6) = "</End>" Then
                    j = j + 5
                Else
                    lineatxt = LineInput(numfichasc)
                    j = 1
                End If
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    yendstr = yendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    xendstr = xendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
                Do While Mid(lineatxt, j, 1) = " "
                    j += 1
                Loop
                Do While Mid(lineatxt, j, 1) <> " "
                    If Mid(lineatxt, j, 1) = "<" Then Exit Sub
                    zendstr = zendstr & Mid(lineatxt, j, 1)
                    j += 1
                    If j > Len(lineatxt) Then
                        Exit Sub
                    End If
                Loop
            Loop
        End If

    End Sub


#End Region

#End Region

End Class
