' Reads alignment geometry from an open text file, one line at a time, and stores each value as
' text in string fields shared by the form, such as pkstr, cotastr and longitudstr. Each value is
' found by locating a tag or attribute name, stepping past it and its delimiter, and copying
' characters up to the next "<", quote or space. procesa_arco_rxl reads a horizontal arc element
' on its own. The vertical readers start from the element line the caller has already placed in
' lineatxt, then hand child elements to procesa_verticalstartstyle, procesa_verticalpvi and
' procesa_verticalendstyle. Values are appended to their fields, so the fields must be cleared
' before each element is read.
Imports hasp_net_windows
Imports hasp_net_windows.hasp
Imports System.Math

Partial Public Class Formlistreplan
    Inherits Form

    ''' <summary>
    ''' Reads lines until one contains "&lt;/Arc" or the file ends, filling the start and end
    ''' station, azimuth, coordinates, direction, length and radius fields; every tag test runs
    ''' against every line, so the tags may come in any order.
    ''' </summary>
    Private Sub procesa_arco_rxl(ByVal numfichasc As Integer)
        Dim posicion As Integer
        Dim ua As Integer

        ' The line read here is replaced by the first read inside the loop before any tag is
        ' searched, so it is skipped.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines go back to the top without being tested for any tag.
                If Trim(lineatxt) = "" Then Continue Do
            Else
                Exit Do
            End If
            posicion = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If Not posicion = 0 Then
                ' Adding the tag length puts the position on the first character of the value; for
                ' "<StartStation>125.5</StartStation>", InStr returns 1, 1 + 14 = 15 lands on "1",
                ' and the loop copies "125.5" up to "<".
                posicion = posicion + 14
                ' And does not short-circuit, so Mid is still called past the end of the line; it
                ' then returns an empty string, and the length test ends the loop when no "<"
                ' follows.
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    pkstr = pkstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

            posicion = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 14
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    azimutstr = azimutstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

            ' A coordinate spans several lines: North is expected on the next line, East on the
            ' one after, and then a further line is read.
            posicion = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)

            If Not posicion = 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicion = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                ' 7 is the length of "<North>", so the copy starts at the first digit of the
                ' northing.
                posicion = posicion + 7
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    ystr = ystr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While

                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicion = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicion = posicion + 6
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    xstr = xstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While

                ' The line read after East becomes the current line, and the later tag tests in
                ' this pass, including the "</Arc" exit test, run against it.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            posicion = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 11
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    direccionstr = direccionstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

            posicion = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 8
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    longitudstr = longitudstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

            posicion = InStr(1, lineatxt, "<Radius>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 8
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    radistr = radistr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

            posicion = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 12
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    pkendstr = pkendstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If
            posicion = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If Not posicion = 0 Then
                posicion = posicion + 12
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If
            ' Same three-line layout as the start coordinate, filling yendstr and xendstr instead.
            posicion = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If Not posicion = 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicion = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicion = posicion + 7
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    yendstr = yendstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicion = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicion = posicion + 6
                While Not Mid(lineatxt, posicion, 1) = "<" And posicion <= Len(lineatxt)
                    xendstr = xendstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
                If Not EOF(numfichasc) Then

                    lineatxt = LineInput(numfichasc)
                End If
            End If

            ' Only the closing tag ends the element; if it never appears, reading stops when the
            ' file ends.
            posicion = InStr(1, lineatxt, "</Arc", CompareMethod.Text)
            If Not posicion = 0 Then
                Exit Do
            End If


        Loop

    End Sub

    ''' <summary>
    ''' Reads a straight grade from the opening VerticalLine line already in lineatxt, then hands
    ''' its start and end children to the style readers until the closing tag line is current.
    ''' </summary>
    Private Sub procesa_pendent(ByVal numfichasc As Integer)

        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' 8 covers "length" plus the equals sign and opening quote, so copying starts inside the
        ' quotes and stops at the closing quote; "grade" plus the same two characters gives the 7
        ' below.
        posicion = posicion + 8
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            longitudstr = longitudstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "grade", CompareMethod.Text)
        posicion = posicion + 7
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            pendentstr = pendentstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        ' The closing tag must match exactly, including its ten leading spaces; a file indented
        ' differently is read line by line until LineInput fails at end of file.
        Do Until lineatxt = "          </VerticalLine>"
            ' Child tags are recognised only when they start at column 13, which means exactly
            ' twelve spaces of indentation.
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle(numfichasc)
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle(numfichasc)

            End If
            ' The current line is tested before the next is read, so the opening line is tested
            ' too, and a style reader's returned closing line gets tested before it is skipped.
            lineatxt = LineInput(numfichasc)
        Loop


    End Sub

    ''' <summary>
    ''' Reads a symmetric parabola from its opening line: curve length, start and end grades, K
    ''' value and external distance, then its start, PVI and end children.
    ''' </summary>
    Private Sub procesa_acord(ByVal numfichasc As Integer)

        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "verticalCurveLength", CompareMethod.Text)
        ' 21 is the 19 characters of "verticalCurveLength" plus the equals sign and opening quote;
        ' the other offsets are built the same way, for example "kvalue" 6 + 2 = 8.
        posicion = posicion + 21
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            longitudstr = longitudstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "startGrade", CompareMethod.Text)
        posicion = posicion + 12
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            pendentstr = pendentstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "endGrade", CompareMethod.Text)
        posicion = posicion + 10
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            pendentfinalstr = pendentfinalstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "kvalue", CompareMethod.Text)
        posicion = posicion + 8
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            Kvstr = Kvstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "externalDistance", CompareMethod.Text)
        posicion = posicion + 18
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            flechastr = flechastr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        ' Unlike procesa_pendent, the next line is read before any child test, so the opening line
        ' itself is never passed to a child reader.
        Do Until lineatxt = "          </VerticalSymmetricalParabola>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle(numfichasc)
                ' tipo is cleared after each child, so when procesa_verticalendstyle runs after a
                ' start or PVI child, it always finds tipo empty and reads tipofinstr.
                tipo = ""
            End If
            If Mid(lineatxt, 13, 5) = "<PVI " Then
                procesa_verticalpvi(numfichasc)
                tipo = ""
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle(numfichasc)
                tipo = ""
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Fills cotastr and tipoinistr from the VerticalStart line, then reads on until its closing
    ''' tag, taking the start station into pkstr.
    ''' </summary>
    Private Sub procesa_verticalstartstyle(ByVal numfichasc As Integer)
        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        ' "elevation" is 9 characters plus the equals sign and quote gives 11, and "type" is 4
        ' plus 2 gives 6; both searches ignore case and take the first match on the line.
        posicion = posicion + 11
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            cotastr = cotastr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        posicion = InStr(1, lineatxt, "type", CompareMethod.Text)
        posicion = posicion + 6
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            tipoinistr = tipoinistr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        ' The closing line must carry exactly twelve leading spaces; on return it is still the
        ' current line for the caller.
        Do Until lineatxt = "            </VerticalStart>"
            lineatxt = LineInput(numfichasc)
            ' The station child is recognised only at column 15. InStr then finds the name after
            ' the "<", and 23 characters of name plus the equals sign and quote gives the offset
            ' of 25.
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                posicion = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicion = posicion + 25
                While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
                    pkstr = pkstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Fills cotaendstr and, unless tipo is "ORPRO", tipofinstr from the VerticalEnd line, then
    ''' takes the end station into pkendstr.
    ''' </summary>
    Private Sub procesa_verticalendstyle(ByVal numfichasc As Integer)
        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        posicion = posicion + 11
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            cotaendstr = cotaendstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        ' When tipo is "ORPRO", both it and tipofinstr are left untouched; any other value clears
        ' tipo first.
        If Not tipo = "ORPRO" Then
            tipo = ""

            posicion = InStr(1, lineatxt, "type", CompareMethod.Text)
            posicion = posicion + 6
            While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
                tipofinstr = tipofinstr + Mid(lineatxt, posicion, 1)
                posicion = posicion + 1
            End While
        End If


        ' Ends on the exact closing line with twelve leading spaces, leaving it in lineatxt for
        ' the caller.
        Do Until lineatxt = "            </VerticalEnd>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                posicion = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicion = posicion + 25
                While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
                    pkendstr = pkendstr + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Fills cotavtx with the vertex elevation, then reads on until "&lt;/PVI&gt;" at twelve
    ''' spaces, taking the vertex station into pkv.
    ''' </summary>
    Private Sub procesa_verticalpvi(ByVal numfichasc As Integer)
        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        posicion = posicion + 11
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            cotavtx = cotavtx + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While


        Do Until lineatxt = "            </PVI>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                posicion = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicion = posicion + 25
                While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
                    pkv = pkv + Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Reads a LandXML parabolic curve: the length attribute goes to longitudstr, then the element
    ''' text holds the station and elevation separated by spaces.
    ''' </summary>
    Private Sub procesa_acord_landxml(ByVal numfichasc As Integer)

        Dim posicion As Integer

        ' The search ignores case, so it finds the first "length" anywhere on the line, and 8
        ' skips the name, the equals sign and the quote.
        posicion = InStr(1, lineatxt, "Length", CompareMethod.Text)
        posicion = posicion + 8
        While Not Mid(lineatxt, posicion, 1) = """" And posicion <= Len(lineatxt)
            longitudstr = longitudstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        ' Moves past the rest of the start tag so that the position sits on its closing ">".
        While Not Mid(lineatxt, posicion, 1) = ">" And posicion <= Len(lineatxt)
            posicion = posicion + 1
        End While
        ' When the closing tag is not on this line, the text is taken to be on the next line and
        ' is read from its first column.
        If InStr(1, lineatxt, "</ParaCurve>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            posicion = 1
        Else
            posicion = posicion + 1
        End If
        ' Any run of leading or separating spaces is skipped; an empty result from Mid at the end
        ' of the line also ends these loops.
        While Mid(lineatxt, posicion, 1) = " "
            posicion = posicion + 1
        End While
        While Not Mid(lineatxt, posicion, 1) = " " And posicion <= Len(lineatxt)
            pkstr = pkstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        While Mid(lineatxt, posicion, 1) = " "
            posicion = posicion + 1

        End While
        ' For "<ParaCurve length=""120"">1500.000 245.30</ParaCurve>", pkstr gets "1500.000" and
        ' cotastr gets "245.30", with the copy ending on "<".
        While Not Mid(lineatxt, posicion, 1) = " " And posicion <= Len(lineatxt)
            If Mid(lineatxt, posicion, 1) = "<" Then Exit Sub
            cotastr = cotastr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While

    End Sub

    ''' <summary>
    ''' Reads a LandXML vertex whose text is "station elevation", filling pkstr and cotastr with the
    ''' same space-separated scan as procesa_acord_landxml.
    ''' </summary>
    Private Sub procesa_verticeinicial(ByVal numfichasc As Integer)

        Dim posicion As Integer
        posicion = InStr(1, lineatxt, "<PVI>", CompareMethod.Text)
        posicion = posicion + 5
        ' When "</PVI>" is on the same line, the scan starts just after the 5 characters of
        ' "<PVI>"; otherwise the values are read from the next line, starting at its first column.
        If InStr(1, lineatxt, "</PVI>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            posicion = 1
        End If
        While Mid(lineatxt, posicion, 1) = " "
            posicion = posicion + 1
        End While
        While Not Mid(lineatxt, posicion, 1) = " " And posicion <= Len(lineatxt)
            pkstr = pkstr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While
        While Mid(lineatxt, posicion, 1) = " "
            posicion = posicion + 1

        End While
        ' For "<PVI>0.000 100.250</PVI>", pkstr gets "0.000" and cotastr gets "100.250", ending at
        ' the "<" of the closing tag.
        While Not Mid(lineatxt, posicion, 1) = " " And posicion <= Len(lineatxt)
            If Mid(lineatxt, posicion, 1) = "<" Then Exit Sub
            cotastr = cotastr + Mid(lineatxt, posicion, 1)
            posicion = posicion + 1
        End While



    End Sub

End Class
