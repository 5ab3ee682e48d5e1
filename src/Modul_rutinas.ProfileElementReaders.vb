' Reads vertical-profile elements from text files opened with the Visual Basic file-number API,
' one line at a time with LineInput, and pulls out values by scanning characters rather than
' parsing XML. There are three layouts: INROADS-style lines with quoted attributes, LandXML PVI
' and ParaCurve elements whose content is a station and an elevation separated by spaces, and
' RXL-style blocks with one child element per line. Each value comes back as raw text appended to
' a ByRef string, so callers should pass empty strings and convert the text themselves. The
' INROADS grade and curve readers hand nested start, end and PVI blocks to their own readers. Each
' of those reads lines up to its own closing tag, and because lines are passed ByVal, the caller's
' next LineInput continues after that tag.
Imports hasp_net_windows
Imports System.Drawing.Drawing2D
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml.XPath
Imports System.IO.Ports
Partial Module Modul_rutinas
    ''' <summary>
    ''' Reads one INROADS straight-grade block whose opening line is lineatxt. Length and grade come
    ''' from that line's attributes, and lines are then read up to the closing VerticalLine line.
    ''' </summary>
    Private Sub procesa_pendent_INROADS(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef longitudstr$,
                                        ByRef pendentstr$, ByRef cotastr$, ByRef tipoinistr$, ByRef pkstr$, ByRef cotaendstr$, ByRef tipofinstr$, ByRef pkendstr$)
        '----------
        Dim ua As Integer

        ' InStr here ignores case and takes the first match. Adding 8 (six letters plus = and the
        ' opening quote) lands on the first character of the value, so length="120.5" gives 120.5.
        ' Copying stops at the closing quote or at the end of the line.
        ua = InStr(1, lineatxt, "length", CompareMethod.Text)
        ua = ua + 8
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            longitudstr = longitudstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        ' Same pattern with 5 letters plus 2, so grade="-0.015" gives -0.015.
        ua = InStr(1, lineatxt, "grade", CompareMethod.Text)
        ua = ua + 7
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            pendentstr = pendentstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ' The opening line itself is tested first and the next line is read only after the checks.
        ' The loop ends only on this exact text with ten leading spaces.
        Do While (lineatxt <> "          </VerticalLine>")
            ' Column 13 expects the child tag after twelve spaces. The child reader consumes lines
            ' through its own closing tag.
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle_Inroads(numfichasc, lineatxt, cotastr, tipoinistr, pkstr)
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle_Inroads(numfichasc, lineatxt, cotaendstr, tipofinstr, pkendstr)
            End If
            lineatxt = LineInput(numfichasc)
        Loop
        '---------
    End Sub

    ''' <summary>
    ''' Reads an INROADS symmetrical parabola block. Five attribute values come from the opening
    ''' line, then start, PVI and end sub-blocks are read until the closing parabola line.
    ''' </summary>
    Private Sub procesa_acord_INROADS(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef longitudstr$,
                                      ByRef pendentstr$, ByRef pendentfinalstr$, ByRef kvstr$, ByRef flechastr$, ByRef cotastr$, ByRef tipoinistr$, ByRef pkstr$,
                                      ByRef cotaendstr$, ByRef tipofinstr$, ByRef pkendstr$, ByRef cotavtx$, ByRef pkv$)
        '---------
        Dim ua As Integer
        Dim tipo_vtx$ = ""
        ' The offset is the name length plus two: verticalCurveLength has 19 letters, so 21 lands
        ' on the value.
        ua = InStr(1, lineatxt, "verticalCurveLength", CompareMethod.Text)
        ua = ua + 21
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            longitudstr = longitudstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ' Same rule applies to the other offsets: startGrade 10+2, endGrade 8+2, kvalue 6+2 and
        ' externalDistance 16+2.
        ua = InStr(1, lineatxt, "startGrade", CompareMethod.Text)
        ua = ua + 12
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            pendentstr = pendentstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ua = InStr(1, lineatxt, "endGrade", CompareMethod.Text)
        ua = ua + 10
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            pendentfinalstr = pendentfinalstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ua = InStr(1, lineatxt, "kvalue", CompareMethod.Text)
        ua = ua + 8
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            kvstr = kvstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ua = InStr(1, lineatxt, "externalDistance", CompareMethod.Text)
        ua = ua + 18
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            flechastr = flechastr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        ' Unlike the grade reader, a line is read before testing, so the opening line is never
        ' taken for a child tag.
        Do While (lineatxt <> "          </VerticalSymmetricalParabola>")
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                procesa_verticalstartstyle_Inroads(numfichasc, lineatxt, cotastr, tipoinistr, pkstr)
                tipo_vtx = ""
            End If
            If Mid(lineatxt, 13, 5) = "<PVI " Then
                procesa_verticalpvi_Inroads(numfichasc, lineatxt, cotavtx, pkv)
                tipo_vtx = ""
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                procesa_verticalendstyle_Inroads(numfichasc, lineatxt, cotaendstr, tipofinstr, pkendstr)
                tipo_vtx = ""
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Reads a VerticalStart block. Elevation and type come from the opening line and the station
    ''' from the nested station line, and lines are read through the closing VerticalStart line.
    ''' </summary>
    Private Sub procesa_verticalstartstyle_Inroads(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef cotastr$, ByRef tipoinistr$, ByRef pkstr$)
        '---------
        Dim ua As Integer
        ua = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        ua = ua + 11
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            cotastr = cotastr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        ' "type" matches its first case-insensitive occurrence anywhere in the line; adding 6
        ' covers the four letters plus = and the quote.
        ua = InStr(1, lineatxt, "type", CompareMethod.Text)
        ua = ua + 6
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            tipoinistr = tipoinistr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        Do While (lineatxt <> "            </VerticalStart>")
            lineatxt = LineInput(numfichasc)
            ' Only a station tag indented by fourteen spaces counts. Adding 25 skips the 23
            ' characters of the tag and attribute name plus = and the quote, so
            ' internalStation="1000.0" gives 1000.0. If several such lines occur, their values are
            ' concatenated.
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                ua = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ua = ua + 25
                Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
                    pkstr = pkstr & Mid(lineatxt, ua, 1)
                    ua = ua + 1
                Loop
            End If
        Loop

        '---------
    End Sub

    ''' <summary>
    ''' Mirrors the start reader for VerticalEnd, filling the end elevation, type and station.
    ''' </summary>
    Private Sub procesa_verticalendstyle_Inroads(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef cotaendstr$, ByRef tipofinstr$, ByRef pkendstr$)
        '---------
        Dim ua As Integer
        Dim tipo_vtx$ = ""
        ua = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        ua = ua + 11
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            cotaendstr = cotaendstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        If tipo_vtx <> "ORPRO" Then
            tipo_vtx = ""
            ' Same first-match rule and offset of 6 as the start reader's type lookup.
            ua = InStr(1, lineatxt, "type", CompareMethod.Text)
            ua = ua + 6
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
                tipofinstr = tipofinstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If
        Do While (lineatxt <> "            </VerticalEnd>")
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                ua = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ua = ua + 25
                Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
                    pkendstr = pkendstr & Mid(lineatxt, ua, 1)
                    ua = ua + 1
                Loop
            End If
        Loop
        '---------
    End Sub

    ''' <summary>
    ''' Reads a PVI block: elevation from the opening line and station from the nested station line,
    ''' reading through the closing PVI line indented twelve spaces.
    ''' </summary>
    Private Sub procesa_verticalpvi_Inroads(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef cotavtx$, ByRef pkv$)
        '---------
        Dim ua As Integer
        ua = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        ua = ua + 11
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            cotavtx = cotavtx & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop

        Do While (lineatxt <> "            </PVI>")
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                ua = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ua = ua + 25
                Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
                    pkv = pkv & Mid(lineatxt, ua, 1)
                    ua = ua + 1
                Loop
            End If
        Loop
        '---------
    End Sub

    ''' <summary>
    ''' Reads a LandXML PVI whose content is a station and then an elevation, separated by spaces.
    ''' For example, &lt;PVI&gt;100.000 523.450&lt;/PVI&gt; gives station 100.000 and elevation
    ''' 523.450.
    ''' </summary>
    Private Sub procesa_verticeinicial_LandXML(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef pkstr$, ByRef cotastr$)
        '----------
        Dim ua As Integer

        ua = InStr(1, lineatxt, "<PVI>", CompareMethod.Text)
        ua = ua + 5
        ' If the closing tag is not on this line, the values are taken from the next line,
        ' scanning from column 1.
        If InStr(1, lineatxt, "</PVI>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            ua = 1
        End If
        ' Skips leading blanks; Mid past the end of the line returns an empty string, so this loop
        ' also stops at the end of the line.
        While Mid(lineatxt, ua, 1) = " "
            ua = ua + 1
        End While
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> " ")
            pkstr = pkstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        While Mid(lineatxt, ua, 1) = " "
            ua = ua + 1
        End While
        ' The elevation ends at a space, at the start of a closing tag or at the end of the line.
        ' On "<" the sub returns at once.
        Do While Mid(lineatxt, ua, 1) <> " " And ua <= Len(lineatxt)
            If Mid(lineatxt, ua, 1) = "<" Then
                Exit Sub
            End If
            cotastr = cotastr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        '---------
    End Sub

    ''' <summary>
    ''' Reads a LandXML ParaCurve. For &lt;ParaCurve length="200"&gt;1500.0 530.2&lt;/ParaCurve&gt;,
    ''' "Length" matches "length" because case is ignored, adding 8 lands on 200, and the content
    ''' then gives station 1500.0 and elevation 530.2.
    ''' </summary>
    Private Sub procesa_acord_Landxml(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef longitudstr$, ByRef pkstr$, ByRef cotastr$)
        '----------
        Dim ua As Integer

        ua = InStr(1, lineatxt, "Length", CompareMethod.Text)
        ua = ua + 8
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> """")
            longitudstr = longitudstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        ' Moves to the ">" that ends the opening tag; if the closing tag is on the same line, the
        ' content starts right after it.
        While ua <= Len(lineatxt) AndAlso Mid(lineatxt, ua, 1) <> ">"
            ua = ua + 1
        End While
        If InStr(1, lineatxt, "</ParaCurve>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            ua = 1
        Else
            ua = ua + 1
        End If
        While Mid(lineatxt, ua, 1) = " "
            ua = ua + 1
        End While
        Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> " ")
            pkstr = pkstr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        While Mid(lineatxt, ua, 1) = " "
            ua = ua + 1
        End While
        ' Same stop rule as the PVI reader: a space, a "<" or the end of the line.
        Do While Mid(lineatxt, ua, 1) <> " " And ua <= Len(lineatxt)
            If Mid(lineatxt, ua, 1) = "<" Then
                Exit Sub
            End If
            cotastr = cotastr & Mid(lineatxt, ua, 1)
            ua = ua + 1
        Loop
        '---------
    End Sub

    ''' <summary>
    ''' Reads an RXL vertical point block: station and elevation from the IntersectionPoint lines,
    ''' plus incoming and outgoing grades, until the closing VerticalPoint line or end of file.
    ''' </summary>
    Private Sub procesa_verticeRXL(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef pkstr$,
                                   ByRef cotastr$, ByRef pendentstr$, ByRef pendentfinalstr$)
        '-----------
        Dim ua As Integer

        ' The line after the opening line is always discarded before scanning starts. Every read
        ' is guarded by EOF so LineInput is never called past the end.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)

Sguiente:
        ' Blank lines are skipped by jumping back. At end of file, the last line read stays in
        ' lineatxt and is scanned again.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
            If Trim(lineatxt) = "" Then GoTo Sguiente
        End If
        ' The layout is fixed: Station on the next line, Elevation on the line after, then one
        ' more line is read, and the grade checks below look at that line.
        ua = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
        If ua <> 0 Then
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            ua = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
            ' 9 is the length of <Station>, and the value runs to the next "<", so
            ' <Station>1250.5</Station> gives 1250.5.
            ua = ua + 9
            While ua <= Len(lineatxt) AndAlso Mid(lineatxt, ua, 1) <> "<"
                pkstr = pkstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            End While
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            ua = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
            ua = ua + 11
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                cotastr = cotastr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        End If

        ' GradeIn and GradeOut are tested separately on the current line; 9 and 10 are their tag
        ' lengths.
        ua = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 9
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                pendentstr = pendentstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If
        ua = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 10
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                pendentfinalstr = pendentfinalstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If

        ' The routine returns on the closing VerticalPoint tag or at end of file; every other line
        ' loops back, reading one line per pass.
        ua = InStr(1, lineatxt, "</VerticalPoint", CompareMethod.Text)
        If ua <> 0 Or EOF(numfichasc) Then
            Exit Sub
        Else
            GoTo Sguiente
        End If
        '------------
    End Sub

    ''' <summary>
    ''' Uses the same scanning scheme as the vertex reader for an RXL parabola, adding Length and
    ''' KFactor. It stops at the closing VerticalParabola line or at end of file.
    ''' </summary>
    Private Sub procesa_acuerdoRXL(ByVal numfichasc As Integer, ByVal lineatxt$, ByRef pkstr$, ByRef cotastr$, ByRef longitudstr$, ByRef pendentstr$,
                                   ByRef pendentfinalstr$, ByRef kvstr$)
        '-----------
        Dim ua As Integer

        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
Sguiente:
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
            If Trim(lineatxt) = "" Then GoTo Sguiente
        End If
        ua = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
        If ua <> 0 Then
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            ua = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
            ua = ua + 9
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                pkstr = pkstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            ua = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
            ua = ua + 11
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                cotastr = cotastr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        End If
        ' Length, the grades and KFactor are each read from whatever line holds them. A line with
        ' none of these just loops to the next line.
        ua = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 8
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                longitudstr = longitudstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If
        ua = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 9
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                pendentstr = pendentstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If
        ua = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 10
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                pendentfinalstr = pendentfinalstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If
        ua = InStr(1, lineatxt, "<KFactor>", CompareMethod.Text)
        If ua <> 0 Then
            ua = ua + 9
            Do While ua <= Len(lineatxt) AndAlso (Mid(lineatxt, ua, 1) <> "<")
                kvstr = kvstr & Mid(lineatxt, ua, 1)
                ua = ua + 1
            Loop
        End If

        ' If this closing tag never appears, the routine keeps reading until end of file.
        ua = InStr(1, lineatxt, "</VerticalParabola", CompareMethod.Text)
        If ua <> 0 Or EOF(numfichasc) Then
            Exit Sub
        Else
            GoTo Sguiente
        End If
        '------------
    End Sub

End Module
