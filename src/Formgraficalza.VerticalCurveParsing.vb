' Parses vertical-alignment elements from text road-design files, with one handler per element
' layout. Each handler reads the open file numfichasc line by line through the shared lineatxt
' buffer. A value is pulled out by finding a tag or attribute name, jumping past it by a fixed
' character count, and copying until a terminator such as "<", a double quote or a space. Values
' are appended with & to shared string fields such as pkstr, cotastr and longitudstr, so callers
' must empty those fields before each element. procesa_pendent and procesa_acord pass their child
' lines to the start, end and PVI handlers, which read on to their own closing tags, while the
' LandXML handlers read station and elevation as space-separated text.
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a vertical parabola block of tagged lines until "&lt;/VerticalParabola" or end of
    ''' file. It fills the intersection, start and end station and elevation, plus length, grades
    ''' and K factor. Several tag tests run on the same line in one pass, so when a block reads
    ''' ahead, its new line is tested only by the checks below it before the loop top reads again.
    ''' </summary>
    Private Sub procesa_acuerdoRXL()
        Dim cont As Integer
        ' The line read here is replaced at the top of the loop before any tag test, so it is
        ' skipped unless the file ends right after it.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            If Not (EOF(numfichasc)) Then
                lineatxt = LineInput(numfichasc)
                ' Continue Do returns to the loop top, which reads the next line, so blank lines
                ' are passed over without running any test.
                If Trim(lineatxt) = "" Then Continue Do
            End If
            cont = InStr(1, lineatxt, "<IntersectionPoint>", vbTextCompare)
            If cont <> 0 Then
                ' The station and elevation are expected on the two lines right after
                ' "<IntersectionPoint>", in that order.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Station", vbTextCompare)
                ' Adds 9 to skip the 9-character "<Station>" tag. The value ends at "<" or at
                ' the end of the line.
                cont = cont + 9
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    pkstr = pkstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Elevation", vbTextCompare)
                ' "<Elevation>" is 11 characters, so for "<Elevation>312.4</Elevation>" starting
                ' at column 1, cont becomes 12 and the copy yields "312.4".
                cont = cont + 11
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    cotastr = cotastr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                ' Reads past the elevation line; the new line is then tested by the Length check
                ' and the later checks in this same pass.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            cont = InStr(1, lineatxt, "<Length", vbTextCompare)
            If cont <> 0 Then
                ' "<Length>" is 8 characters, so the copy starts at the first character of the
                ' value.
                cont = cont + 8
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    longitudstr = longitudstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
            ' The start and end blocks mirror the intersection block, with station and elevation
            ' on the next two lines, but write into their own start-point and end-point fields.
            cont = InStr(1, lineatxt, "<StartPoint>", vbTextCompare)
            If cont <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Station", vbTextCompare)
                cont = cont + 9
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    pkinitramstr = pkinitramstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Elevation", vbTextCompare)
                cont = cont + 11
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    cotainitramstr = cotainitramstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            cont = InStr(1, lineatxt, "<EndPoint>", vbTextCompare)
            If cont <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Station", vbTextCompare)
                cont = cont + 9
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    pkfintramstr = pkfintramstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                cont = InStr(1, lineatxt, "<Elevation", vbTextCompare)
                cont = cont + 11
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    cotafintramstr = cotafintramstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            cont = InStr(1, lineatxt, "<GradeIn>", vbTextCompare)
            If cont <> 0 Then
                cont = cont + 9
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    pendientrastr = pendientrastr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
            cont = InStr(1, lineatxt, "<GradeOut>", vbTextCompare)
            If cont <> 0 Then
                ' "<GradeOut>" is 10 characters, one more than "<GradeIn>".
                cont = cont + 10
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    pendisalstr = pendisalstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
            cont = InStr(1, lineatxt, "<KFactor", vbTextCompare)
            If cont <> 0 Then
                cont = cont + 9
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = "<"
                    kvstr = kvstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
            ' The end-tag test comes last, so the closing line still passes through every test
            ' above; the EOF test stops the loop if the closing tag never appears.
            cont = InStr(1, lineatxt, "</VerticalParabola", vbTextCompare)
            If cont <> 0 Then Exit Do
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Reads a straight grade element from attributes on the current line, then walks its child
    ''' lines. Each offset counts the attribute name plus `="`: for `length="150"` at column 20,
    ''' posicio becomes 28 and the copy stops at the closing quote with "150".
    ''' </summary>
    Private Sub procesa_pendent()
        posicio = InStr(1, lineatxt, "length", vbTextCompare)
        posicio = posicio + 8
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "grade", vbTextCompare)
        posicio = posicio + 7
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            pendentstr = pendentstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        ' The loop ends only on an exact match that includes ten leading spaces, so the file's
        ' indentation must match. The current line is tested for child tags before the next line
        ' is read.
        Do Until lineatxt = "          </VerticalLine>"
            ' Child tags are recognized at column 13, which means twelve spaces of indentation.
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                Call procesa_verticalstartstyle()
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                Call procesa_verticalendstyle()
            End If
            lineatxt = LineInput(numfichasc)
        Loop
    End Sub

    ''' <summary>
    ''' Reads a symmetrical parabola's length, start and end grades, K value and external distance
    ''' from attributes on the current line. Each offset is the attribute name's length plus two for
    ''' `="`, for example 19 + 2 = 21 for verticalCurveLength.
    ''' </summary>
    Private Sub procesa_acord()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "verticalCurveLength", vbTextCompare)
        cont = cont + 21
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        cont = InStr(1, lineatxt, "startGrade", vbTextCompare)
        cont = cont + 12
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            pendentstr = pendentstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        cont = InStr(1, lineatxt, "endGrade", vbTextCompare)
        cont = cont + 10
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            pendentfinalstr = pendentfinalstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        cont = InStr(1, lineatxt, "kvalue", vbTextCompare)
        cont = cont + 8
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            kvstr = kvstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        cont = InStr(1, lineatxt, "externalDistance", vbTextCompare)
        cont = cont + 18
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            flechastr = flechastr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop

        ' The next line is read before testing, so the opening line itself is never handed to a
        ' child handler.
        Do Until lineatxt = "          </VerticalSymmetricalParabola>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                Call procesa_verticalstartstyle()
                ' Clearing tipostr after each child means the type read by one child does not
                ' carry into the next. So after a start child, procesa_verticalendstyle finds
                ' tipostr empty and reads its own type.
                tipostr = ""
            End If
            If Mid(lineatxt, 13, 10) = "<PVI style" Then
                Call procesa_verticalpvistyle()
                tipostr = ""
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                Call procesa_verticalendstyle()
                tipostr = ""
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Reads the start point's elevation and type from the current line. It then reads lines until
    ''' its closing tag, taking the station from any line with "&lt;station internalStation" at
    ''' column 15.
    ''' </summary>
    Private Sub procesa_verticalstartstyle()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "elevation", vbTextCompare)
        cont = cont + 11
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            cotastr = cotastr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        ' Takes the first occurrence of "type" in the line; the 6 covers `type="`.
        cont = InStr(1, lineatxt, "type", vbTextCompare)
        cont = cont + 6
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            tipostr = tipostr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        ' The loop ends only on an exact match with twelve leading spaces, and the station text is
        ' appended to pkstr for each matching line.
        Do Until lineatxt = "            </VerticalStart>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                cont = InStr(1, lineatxt, "station internalStation", vbTextCompare)
                ' "station internalStation" is 23 characters and `="` adds 2, so cont lands on the
                ' first character of the station value.
                cont = cont + 25
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
                    pkstr = pkstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Mirrors the start handler for the end point, filling cotaendstr and pkendstr.
    ''' </summary>
    Private Sub procesa_verticalendstyle()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "elevation", vbTextCompare)
        cont = cont + 11
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            cotaendstr = cotaendstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        ' A tipostr of "ORPRO" is kept instead of being replaced by the end point's type; any
        ' other value is cleared and replaced by the type on this line.
        If tipostr <> "ORPRO" Then
            tipostr = ""
            cont = InStr(1, lineatxt, "type", vbTextCompare)
            cont = cont + 6
            Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
                tipostr = tipostr & Mid(lineatxt, cont, 1)
                cont = cont + 1
            Loop
        End If
        Do Until lineatxt = "            </VerticalEnd>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                cont = InStr(1, lineatxt, "station internalStation", vbTextCompare)
                cont = cont + 25
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
                    pkendstr = pkendstr & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Reads the PVI's elevation into cotavtx and its station into pkv, reading lines until
    ''' "&lt;/PVI&gt;" indented by twelve spaces.
    ''' </summary>
    Private Sub procesa_verticalpvistyle()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "elevation", vbTextCompare)
        cont = cont + 11
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            cotavtx = cotavtx & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        Do Until lineatxt = "            </PVI>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                cont = InStr(1, lineatxt, "station internalStation", vbTextCompare)
                cont = cont + 25
                Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
                    pkv = pkv & Mid(lineatxt, cont, 1)
                    cont = cont + 1
                Loop
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reads a LandXML PVI whose content is a station and an elevation separated by spaces. For
    ''' "&lt;PVI&gt;100.0 250.3&lt;/PVI&gt;", posicio starts at 6 and pkstr gets "100.0"; after the
    ''' spaces are skipped, cotastr gets "250.3", stopping at "&lt;".
    ''' </summary>
    Private Sub procesa_verticeinicial_landxml()
        posicio = InStr(1, lineatxt, "<PVI>", vbTextCompare)
        posicio = posicio + 5
        ' If the closing tag is not on this line, the values are taken from the next line,
        ' starting at column 1.
        If InStr(1, lineatxt, "</PVI>", vbTextCompare) = 0 Then
            lineatxt = LineInput(numfichasc)
            posicio = 1
        End If
        ' Mid past the end of the line returns an empty string, so this skip stops at the end of
        ' the line.
        Do While (Mid(lineatxt, posicio, 1) = Chr(32))
            posicio = posicio + 1
        Loop
        ' The station runs to the first space or the end of the line.
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(32)
            pkstr = pkstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do While (Mid(lineatxt, posicio, 1) = Chr(32))
            posicio = posicio + 1
        Loop
        ' The elevation ends at a space, a "<" or the end of the line.
        Do While Mid(lineatxt, posicio, 1) <> Chr(32) And posicio <= Len(lineatxt)
            If Mid(lineatxt, posicio, 1) = "<" Then Exit Do
            cotastr = cotastr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
    End Sub
    ''' <summary>
    ''' Reads a LandXML ParaCurve: first the length attribute, then the station and elevation text
    ''' after the start tag. For `&lt;ParaCurve length="80"&gt;100 250&lt;/ParaCurve&gt;`, cont
    ''' reaches 20 and yields "80", then moves to "&gt;" at 23, and the values start at 24.
    ''' </summary>
    Private Sub procesa_acord_landxml()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "Length", vbTextCompare)
        cont = cont + 8
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        ' Skips forward to the ">" that ends the start tag.
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = ">"
            cont = cont + 1
        Loop
        ' If the element does not close on this line, the values are read from the next line
        ' starting at column 1; otherwise reading begins just after ">".
        If InStr(1, lineatxt, "</ParaCurve>", vbTextCompare) = 0 Then
            lineatxt = LineInput(numfichasc)
            cont = 1
        Else
            cont = cont + 1
        End If
        Do While (Mid(lineatxt, cont, 1) = Chr(32))
            cont = cont + 1
        Loop
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(32)
            pkstr = pkstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        Do While (Mid(lineatxt, cont, 1) = Chr(32))
            cont = cont + 1
        Loop
        Do While Mid(lineatxt, cont, 1) <> Chr(32) And cont <= Len(lineatxt)
            If Mid(lineatxt, cont, 1) = "<" Then Exit Do
            cotastr = cotastr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
    End Sub
    ''' <summary>
    ''' Reads the same length attribute, but always takes station and elevation from the next line.
    ''' The elevation runs to a space or the end of that line, with no stop at "&lt;".
    ''' </summary>
    Private Sub procesa_acord_landxml_anterior()
        Dim cont As Integer
        cont = InStr(1, lineatxt, "Length", vbTextCompare)
        cont = cont + 8
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        lineatxt = LineInput(numfichasc)
        cont = 1
        Do While (Mid(lineatxt, cont, 1) = Chr(32))
            cont = cont + 1
        Loop
        Do Until cont > Len(lineatxt) OrElse Mid(lineatxt, cont, 1) = Chr(32)
            pkstr = pkstr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
        Do While (Mid(lineatxt, cont, 1) = Chr(32))
            cont = cont + 1
        Loop
        Do While Mid(lineatxt, cont, 1) <> Chr(32) And cont <= Len(lineatxt)
            cotastr = cotastr & Mid(lineatxt, cont, 1)
            cont = cont + 1
        Loop
    End Sub
End Class
