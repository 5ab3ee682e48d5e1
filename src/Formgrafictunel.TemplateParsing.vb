' Reads template records from the already opened text file numfichasc one line at a time and
' flattens them into rows of the shared string table matplanstr, with posplan as the index of the
' last filled row. A record's <Name> line opens a header row. Each recognised element block after
' it adds one row tagged with a kind label such as "Punto I" or "Arc FR". The closing
' </TemplateRecord line writes into the header row how many element rows followed it, copies
' posplan into totmatplanstr and returns. Tags are found by case-insensitive substring search, so
' child values must sit on their own lines after their block's opening line, and because posplan
' is never reset here, repeated calls keep appending rows after earlier ones.
Imports hasp_net_windows
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.FileIO
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.Desktop.Communication
Imports System.Management

Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

#Region "PROCESA PLANTILLA"
    ''' <summary>
    ''' Handles at most one record per call: it returns at end of file, at an end of file met inside
    ''' a block, or right after a closing &lt;/TemplateRecord line. Row columns: 0 is the name
    ''' (header only); 1 is the kind label, or the element count in the header; 2 and 3 hold
    ''' horizontal and vertical values; 4 the grade; 5 the converted delta angle; 6 the radius; 7
    ''' the large-arc text or "false"; 8 is "---" on the header.
    ''' </summary>
    Private Sub procesa_plantilla()
        Dim nombreplantilla As String
        Dim ini As String
        Dim fin As String
        Dim speed As String
        Dim deltaangle As String
        Dim deltangle As Double
        Dim radius As String
        Dim mayorarc As String

        ini = ""
        fin = ""
        speed = ""
        nombreplantilla = ""

        Dim pos As Integer
        Dim i As Integer
        Dim double_quotes As String

        radius = ""
        mayorarc = ""
        double_quotes = ""
        ' i holds the header row of the current record; if </TemplateRecord comes before any
        ' <Name> in this call it stays 0, so row 0 receives the count.
        i = 0

' Main read point: every handled line jumps back here, and blank lines are skipped before any tag
' test.
Leer:


        ' numfichasc must refer to a file already opened for input. When end of file is reached,
        ' the method returns.
        If Not EOF(numfichasc) = True Then
            ' lineatxt is a class-level field, so the line read here is what every tag test below
            ' inspects.
            lineatxt = LineInput(numfichasc)

            If Trim(lineatxt) = "" Then
                GoTo Leer
            End If
        Else
            Exit Sub
        End If

        ' The closing test runs first on each main-loop line. Example: a header at row 5 with
        ' element rows 6 to 8 leaves posplan at 8, so matplanstr(5, 1) becomes "3" (Str gives " 3"
        ' and Trim drops the space); control then leaves the If and the method ends.
        pos = InStr(1, lineatxt, "</TemplateRecord", CompareMethod.Text)
        If pos <> 0 Then
            matplanstr(i, 1) = Trim(Str(posplan - i))
            totmatplanstr = posplan
        Else

            ' The name is the text right after "<Name>" up to the next "<" or the end of the line;
            ' pos + 6 skips the six-character tag, the same pattern every value extraction below
            ' uses with its own tag length.
            pos = InStr(1, lineatxt, "<Name>", CompareMethod.Text)
            If pos <> 0 Then
                pos = pos + 6
                Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                    nombreplantilla = nombreplantilla & Mid(lineatxt, pos, 1)
                    pos = pos + 1
                Loop
                ' Claims a new header row, and i remembers it so the closing tag can count the
                ' rows added after it.
                posplan = posplan + 1
                matplanstr(posplan, 0) = Trim(nombreplantilla)
                matplanstr(posplan, 8) = Trim("---")
                i = posplan
                GoTo Leer
            End If

            ' Each block below reads child lines until its closing tag; the opening line itself is
            ' never scanned for values.
            pos = InStr(1, lineatxt, "<TemplateStartPoint", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                fin = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<HorizontalOffset>", CompareMethod.Text)
                    If pos <> 0 Then
                        ' pos + 18 skips the 18-character tag: for "
                        ' <HorizontalOffset>12.5</HorizontalOffset>" InStr returns 3, reading
                        ' starts at 21 and collects "12.5", stopping at the next "<".
                        pos = pos + 18
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            ini = ini & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else

                        pos = InStr(1, lineatxt, "<VerticalOffset>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 16
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                fin = fin & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop
                        Else
                            ' Unlike the other blocks, any line that is neither offset tag ends
                            ' this loop; the point row is added only if that line holds the
                            ' closing tag, otherwise the same line falls through to the block
                            ' tests below.
                            Exit Do
                        End If
                    End If
                Loop

                pos = InStr(1, lineatxt, "</TemplateStartPoint>", CompareMethod.Text)
                If pos <> 0 Then
                    ' A complete block claims the next row; column 0 is cleared, unlike the header
                    ' row which holds the name, and column 7 gets "false".
                    posplan = posplan + 1
                    matplanstr(posplan, 0) = ""
                    matplanstr(posplan, 1) = "Punto I"
                    matplanstr(posplan, 2) = Trim(ini)
                    matplanstr(posplan, 3) = Trim(fin)
                    matplanstr(posplan, 7) = "false"
                    GoTo Leer
                End If
            End If


            ' Here and in the later blocks, unrecognised child lines are skipped and the loop ends
            ' only at the closing tag or, through Exit Sub, at end of file, in which case the
            ' partly read element adds no row.
            pos = InStr(1, lineatxt, "<LineDistanceAndVerticalDistance", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                fin = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<HorizontalDistance>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 20
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            ini = ini & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop

                    Else
                        pos = InStr(1, lineatxt, "<VerticalDistance>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 18
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                fin = fin & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop

                        Else

                            pos = InStr(1, lineatxt, "</LineDistanceAndVerticalDistance>", CompareMethod.Text)
                            If pos <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea HV"
                                matplanstr(posplan, 2) = Trim(ini)
                                matplanstr(posplan, 3) = Trim(fin)
                                matplanstr(posplan, 7) = "false"

                                GoTo Leer

                            End If
                        End If
                    End If

                Loop
            End If


            ' The grade value is collected into speed and stored in column 4; column 3 is not
            ' written for this kind.
            pos = InStr(1, lineatxt, "<LineDistanceAndGrade", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                speed = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<HorizontalDistance>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 20
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            ini = ini & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else

                        pos = InStr(1, lineatxt, "<Grade>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 7
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                speed = speed & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop
                        Else

                            pos = InStr(1, lineatxt, "</LineDistanceAndGrade>", CompareMethod.Text)
                            If pos <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea PD"
                                matplanstr(posplan, 2) = Trim(ini)
                                matplanstr(posplan, 4) = Trim(speed)
                                matplanstr(posplan, 7) = "false"
                                GoTo Leer
                            End If
                        End If
                    End If
                Loop
            End If


            ' End coordinates go into the same columns 2 and 3 used by the point and distance
            ' rows.
            pos = InStr(1, lineatxt, "<LineEndpoint", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                fin = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<HorizontalEnd>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 15
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            ini = ini & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else

                        pos = InStr(1, lineatxt, "<VerticalEnd>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 13
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                fin = fin & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop

                        Else

                            pos = InStr(1, lineatxt, "</LineEndpoint>", CompareMethod.Text)
                            If pos <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea F"
                                matplanstr(posplan, 2) = Trim(ini)
                                matplanstr(posplan, 3) = Trim(fin)
                                matplanstr(posplan, 7) = "false"

                                GoTo Leer

                            End If
                        End If
                    End If
                Loop
            End If


            pos = InStr(1, lineatxt, "<ArcCenterAndAngle", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                fin = ""
                deltaangle = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<HorizontalCenter>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 18
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            ini = ini & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else

                        pos = InStr(1, lineatxt, "<VerticalCenter>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 16
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                fin = fin & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop
                        Else

                            pos = InStr(1, lineatxt, "<DeltaAngle>", CompareMethod.Text)
                            If pos <> 0 Then
                                pos = pos + 12
                                Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                    deltaangle = deltaangle & Mid(lineatxt, pos, 1)
                                    pos = pos + 1
                                Loop
                            Else

                                pos = InStr(1, lineatxt, "</ArcCenterAndAngle>", CompareMethod.Text)
                                If pos <> 0 Then
                                    ' Val reads the leading number with "." as decimal separator
                                    ' (0 if there is none) and the result is divided by 0.9 before
                                    ' being stored as text: "90" gives 100, stored as "100" after
                                    ' Trim removes the space Str puts before positive numbers, and
                                    ' "-45" gives "-50".
                                    deltangle = Val(deltaangle)
                                    deltangle = deltangle / 0.9
                                    deltaangle = Str(deltangle)
                                    posplan = posplan + 1
                                    matplanstr(posplan, 0) = ""
                                    matplanstr(posplan, 1) = "Arc CA"
                                    matplanstr(posplan, 2) = Trim(ini)
                                    matplanstr(posplan, 3) = Trim(fin)
                                    matplanstr(posplan, 5) = Trim(deltaangle)
                                    matplanstr(posplan, 7) = "false"

                                    GoTo Leer

                                End If
                            End If
                        End If
                    End If
                Loop
            End If


            ' Only the delta angle is kept for this kind; columns 2 and 3 are not written.
            pos = InStr(1, lineatxt, "<ArcAlignmentAndAngle", CompareMethod.Text)
            If pos <> 0 Then
                deltaangle = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<DeltaAngle>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 12
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            deltaangle = deltaangle & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else
                        pos = InStr(1, lineatxt, "</ArcAlignmentAndAngle>", CompareMethod.Text)
                        If pos <> 0 Then
                            ' Same conversion as the center-and-angle arc above, so "90" is stored
                            ' as "100".
                            deltangle = Val(deltaangle)
                            deltangle = deltangle / 0.9
                            deltaangle = Str(deltangle)
                            posplan = posplan + 1
                            matplanstr(posplan, 0) = ""
                            matplanstr(posplan, 1) = "Arc A"
                            matplanstr(posplan, 5) = Trim(deltaangle)
                            matplanstr(posplan, 7) = "false"

                            GoTo Leer

                        End If
                    End If

                Loop
            End If


            ' Child tags are tested in the order radius, horizontal end, vertical end, large-arc
            ' flag; the LargeArc text goes into column 7, where every other kind stores "false".
            pos = InStr(1, lineatxt, "<ArcEndPointAndRadius", CompareMethod.Text)
            If pos <> 0 Then
                ini = ""
                fin = ""
                radius = ""
                mayorarc = ""
                Do
                    If EOF(numfichasc) = True Then Exit Sub
                    lineatxt = LineInput(numfichasc)

                    pos = InStr(1, lineatxt, "<Radius>", CompareMethod.Text)
                    If pos <> 0 Then
                        pos = pos + 8
                        Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                            radius = radius & Mid(lineatxt, pos, 1)
                            pos = pos + 1
                        Loop
                    Else
                        pos = InStr(1, lineatxt, "<HorizontalEnd>", CompareMethod.Text)
                        If pos <> 0 Then
                            pos = pos + 15
                            Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                ini = ini & Mid(lineatxt, pos, 1)
                                pos = pos + 1
                            Loop
                        Else

                            pos = InStr(1, lineatxt, "<VerticalEnd>", CompareMethod.Text)
                            If pos <> 0 Then
                                pos = pos + 13
                                Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                    fin = fin & Mid(lineatxt, pos, 1)
                                    pos = pos + 1
                                Loop
                            Else

                                pos = InStr(1, lineatxt, "<LargeArc>", CompareMethod.Text)
                                If pos <> 0 Then
                                    pos = pos + 10
                                    Do Until pos > Len(lineatxt) OrElse Mid(lineatxt, pos, 1) = "<"
                                        mayorarc = mayorarc & Mid(lineatxt, pos, 1)
                                        pos = pos + 1
                                    Loop
                                Else

                                    pos = InStr(1, lineatxt, "</ArcEndPointAndRadius>", CompareMethod.Text)
                                    If pos <> 0 Then
                                        posplan = posplan + 1
                                        matplanstr(posplan, 0) = ""
                                        matplanstr(posplan, 1) = "Arc FR"
                                        matplanstr(posplan, 2) = Trim(ini)
                                        matplanstr(posplan, 3) = Trim(fin)
                                        matplanstr(posplan, 6) = Trim(radius)
                                        matplanstr(posplan, 7) = Trim(mayorarc)

                                        GoTo Leer
                                    End If
                                End If
                            End If
                        End If
                    End If

                Loop
            End If

            ' Lines matching no tag, such as the opening record tag, and a line that ended a
            ' start-point block without closing it, are skipped by returning to Leer.
            GoTo Leer
        End If


    End Sub
#End Region

End Class
