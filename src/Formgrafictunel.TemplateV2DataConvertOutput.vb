' Reads template records from an already open text file line by line, finds values by plain
' substring search for tags, and flattens them into the shared string table matplanstr. It then
' expands that table into fixed-position records in a second file, once for each station listed in
' matlistpk. procesa_plantilla_ver2 appends a header row for each named surface, then one row for
' each geometry element, and fills in the header's element count when the surface closes. posplan
' is the last-used row and is never reset here, so successive templates stack in the table.
' genera_formato_DaCo relies on that layout, so every template must be parsed before it runs, with
' both files open.
Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses one template record from numfichasc, from the current read position up to a line
    ''' containing &lt;/TemplateRecord or end of file. Table columns are: 0 template name on header
    ''' rows; 1 element label, or element count on header rows; 2 horizontal value; 3 vertical
    ''' value; 4 grade; 5 angle; 6 radius; 7 "false" or LargeArc text; 8 surface name.
    ''' </summary>
    Private Sub procesa_plantilla_ver2()
        Dim valor As Double, distV As String, distH As String, p As String, r As String, C As String, horizoff As String, verticoff As String

        distV = ""
        distH = ""
        C = ""
        horizoff = ""
        verticoff = ""
        p = ""
        r = ""

        Dim healinea As Integer
        ' healinea is the row of the current surface header; while it is still 0, a surface that
        ' closes before any <Name> writes its count into row 0.
        healinea = 0
        Dim posicion1 As Integer
        Dim alineacion As String
        alineacion = ""
        ' Skips blank lines, appends the text of each <Name> line to alineacion and stops at the
        ' first non-blank line without <Name>; because alineacion is not cleared between such
        ' lines, two name lines are joined into one string.
        Do While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc) ' Lee línea de datos.
                If Trim(lineatxt) = "" Then
                    Continue Do
                End If
            Else
                Exit Sub
            End If

            posicion1 = InStr(1, lineatxt, "</TemplateRecord", vbTextCompare)
            If posicion1 <> 0 Then
                Exit Sub
            End If

            posicion1 = InStr(1, lineatxt, "<Name>", vbTextCompare)
            If posicion1 <> 0 Then
                ' InStr gives the 1-based start of the tag, and adding the tag length points at
                ' the first value character: for "  <Name>T1</Name>" InStr is 3, start is 9, and
                ' "T1" is copied up to the next "<" or the end of the line.
                posicion1 = posicion1 + 6
                Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                    alineacion = alineacion + Mid(lineatxt, posicion1, 1)
                    posicion1 = posicion1 + 1
                Loop
            Else
                Exit Do
            End If
        Loop

        Dim alinea As String
Principio:
        ' If the current line opens a surface, parsing of its contents begins; otherwise control
        ' reaches the final GoTo, which reads the next line and treats it as surface content
        ' anyway.
        posicion1 = InStr(1, lineatxt, "<TemplateSurface>", vbTextCompare)
        If posicion1 <> 0 Then
Otraseccion:
            ' Each pass reads one line and tests it in fixed order: surface close, surface name,
            ' then the element openers; a line matching none of them drops to the final GoTo and
            ' the next line is read.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
            Else
                Exit Sub
            End If
            posicion1 = InStr(1, lineatxt, "</TemplateSurface>", vbTextCompare)
            If posicion1 <> 0 Then
                ' Fills in the element count of the current header: with the header at row 10 and
                ' elements at rows 11 to 13, posplan is 13 and "3" is stored; Str adds a leading
                ' space to non-negative numbers, which Trim removes.
                matplanstr(healinea, 1) = Trim(Str(posplan - healinea))
                ' At end of file the line is not replaced, so the test below fails and Principio
                ' passes control to Otraseccion, which exits on end of file.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                End If
                posicion1 = InStr(1, lineatxt, "</TemplateRecord", vbTextCompare)
                If posicion1 <> 0 Then
                    ' totmatplanstr is only updated on this path; every end-of-file exit leaves it
                    ' unchanged.
                    totmatplanstr = posplan
                    Exit Sub
                End If
                ' Any other line goes back to Principio, where a further <TemplateSurface> opens
                ' another surface under the same template name.
                GoTo Principio
            End If

            posicion1 = InStr(1, lineatxt, "<Name>", vbTextCompare)
            If posicion1 <> 0 Then
                posicion1 = posicion1 + 6
                alinea = ""
                Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                    alinea = alinea + Mid(lineatxt, posicion1, 1)
                    posicion1 = posicion1 + 1
                Loop
                ' New header row for this surface; column 1 is filled in with its element count
                ' when </TemplateSurface> is read.
                posplan = posplan + 1
                matplanstr(posplan, 0) = Trim(alineacion)
                matplanstr(posplan, 8) = Trim(alinea)
                healinea = posplan
                GoTo Otraseccion
            End If

            'lineas

            posicion1 = InStr(1, lineatxt, "<TemplateSurfaceStartPoint", vbTextCompare) 'punto inicial
            ' The loop below keeps reading only while lines carry one of the two offset tags and
            ' stops at the first line that carries neither. If that line is not the closing tag,
            ' no row is written and the same line falls through to the element tests that follow.
            If posicion1 <> 0 Then
                distH = ""
                distV = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<HorizontalOffset>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 18
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            distH = distH + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<VerticalOffset>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 16
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                distV = distV + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            Exit Do
                        End If
                    End If
                Loop
                ' Start point row: offsets go to columns 2 and 3, and column 7 is set to "false"
                ' like every element except the end-point arc.
                posicion1 = InStr(1, lineatxt, "</TemplateSurfaceStartPoint>", vbTextCompare)
                If posicion1 <> 0 Then
                    posplan = posplan + 1
                    matplanstr(posplan, 0) = ""
                    matplanstr(posplan, 1) = "Punto I"
                    matplanstr(posplan, 2) = Trim(distH)
                    matplanstr(posplan, 3) = Trim(distV)
                    matplanstr(posplan, 7) = "false"
                    GoTo Otraseccion
                End If
            End If

            posicion1 = InStr(1, lineatxt, "<LineDistanceAndVerticalDistance", vbTextCompare)
            If posicion1 <> 0 Then
                distH = ""
                distV = ""
                ' Unlike the start point, this loop skips lines it does not recognise and reads on
                ' until the closing tag. At end of file the method exits without writing the row
                ' or filling in the header count.
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<HorizontalDistance>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 20
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            distH = distH + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<VerticalDistance>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 18
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                distV = distV + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            posicion1 = InStr(1, lineatxt, "</LineDistanceAndVerticalDistance>", vbTextCompare)
                            If posicion1 <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea HV"
                                matplanstr(posplan, 2) = Trim(distH)
                                matplanstr(posplan, 3) = Trim(distV)
                                matplanstr(posplan, 7) = "false"
                                GoTo Otraseccion
                            End If
                        End If
                    End If
                Loop
            End If

            ' Grade goes to column 4; column 3 is not set for this element.
            posicion1 = InStr(1, lineatxt, "<LineDistanceAndGrade", vbTextCompare)
            If posicion1 <> 0 Then
                distH = ""
                p = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<HorizontalDistance>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 20
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            distH = distH + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<Grade>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 7
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                p = p + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            posicion1 = InStr(1, lineatxt, "</LineDistanceAndGrade>", vbTextCompare)
                            If posicion1 <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea PD"
                                matplanstr(posplan, 2) = Trim(distH)
                                matplanstr(posplan, 4) = Trim(p)
                                matplanstr(posplan, 7) = "false"
                                GoTo Otraseccion
                            End If
                        End If
                    End If
                Loop
            End If

            ' End coordinates use the same columns 2 and 3 as the start point offsets.
            posicion1 = InStr(1, lineatxt, "<LineEndpoint", vbTextCompare)
            If posicion1 <> 0 Then
                distH = ""
                distV = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<HorizontalEnd>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 15
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            distH = distH + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<VerticalEnd>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 13
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                distV = distV + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            posicion1 = InStr(1, lineatxt, "</LineEndpoint>", vbTextCompare)
                            If posicion1 <> 0 Then
                                posplan = posplan + 1
                                matplanstr(posplan, 0) = ""
                                matplanstr(posplan, 1) = "Línea F"
                                matplanstr(posplan, 2) = Trim(distH)
                                matplanstr(posplan, 3) = Trim(distV)
                                matplanstr(posplan, 7) = "false"
                                GoTo Otraseccion
                            End If
                        End If
                    End If
                Loop
            End If

            'arcos

            posicion1 = InStr(1, lineatxt, "<ArcCenterAndAngle", vbTextCompare)
            ' Arc by center and angle: center offsets go to columns 2 and 3 and the converted
            ' angle to column 5.
            If posicion1 <> 0 Then
                horizoff = ""
                verticoff = ""
                C = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<HorizontalCenter>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 18
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            horizoff = horizoff + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<VerticalCenter>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 16
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                verticoff = verticoff + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            posicion1 = InStr(1, lineatxt, "<DeltaAngle>", vbTextCompare)
                            If posicion1 <> 0 Then
                                posicion1 = posicion1 + 12
                                Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                    C = C + Mid(lineatxt, posicion1, 1)
                                    posicion1 = posicion1 + 1
                                Loop
                            Else
                                posicion1 = InStr(1, lineatxt, "</ArcCenterAndAngle>", vbTextCompare)
                                If posicion1 <> 0 Then
                                    ' Val reads the leading number with a period as decimal
                                    ' separator and gives 0 for non-numeric text; dividing by 0.9
                                    ' turns 45 into 50 and 90 into 100, and Trim at the store
                                    ' removes the leading space Str adds.
                                    valor = Val(C)
                                    valor = valor / 0.9
                                    C = Str(valor)
                                    posplan = posplan + 1
                                    matplanstr(posplan, 0) = ""
                                    matplanstr(posplan, 1) = "Arc CA"
                                    matplanstr(posplan, 2) = Trim(horizoff)
                                    matplanstr(posplan, 3) = Trim(verticoff)
                                    matplanstr(posplan, 5) = Trim(C)
                                    matplanstr(posplan, 7) = "false"
                                    GoTo Otraseccion
                                End If
                            End If
                        End If
                    End If
                Loop
            End If

            ' Only the angle is read for this element, so columns 2 to 4 and 6 stay unset on its
            ' row.
            posicion1 = InStr(1, lineatxt, "<ArcAlignmentAndAngle", vbTextCompare)
            If posicion1 <> 0 Then
                C = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<DeltaAngle>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 12
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            C = C + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "</ArcAlignmentAndAngle>", vbTextCompare)
                        If posicion1 <> 0 Then
                            ' Same conversion as the center-and-angle arc: 0.9 becomes 1 and 18
                            ' becomes 20.
                            valor = Val(C)
                            valor = valor / 0.9
                            C = Str(valor)
                            posplan = posplan + 1
                            matplanstr(posplan, 0) = ""
                            matplanstr(posplan, 1) = "Arc A"
                            matplanstr(posplan, 5) = Trim(C)
                            matplanstr(posplan, 7) = "false"
                            GoTo Otraseccion
                        End If
                    End If
                Loop
            End If

            ' Arc by end point and radius: radius goes to column 6 and end point to columns 2 and
            ' 3.
            posicion1 = InStr(1, lineatxt, "<ArcEndPointAndRadius", vbTextCompare)
            If posicion1 <> 0 Then
                distH = ""
                distV = ""
                r = ""
                C = ""
                Do While True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)  ' Lee línea de datos.
                    Else
                        Exit Sub
                    End If

                    posicion1 = InStr(1, lineatxt, "<Radius>", vbTextCompare)
                    If posicion1 <> 0 Then
                        posicion1 = posicion1 + 8
                        Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                            r = r + Mid(lineatxt, posicion1, 1)
                            posicion1 = posicion1 + 1
                        Loop
                    Else
                        posicion1 = InStr(1, lineatxt, "<HorizontalEnd>", vbTextCompare)
                        If posicion1 <> 0 Then
                            posicion1 = posicion1 + 15
                            Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                distH = distH + Mid(lineatxt, posicion1, 1)
                                posicion1 = posicion1 + 1
                            Loop
                        Else
                            posicion1 = InStr(1, lineatxt, "<VerticalEnd>", vbTextCompare)
                            If posicion1 <> 0 Then
                                posicion1 = posicion1 + 13
                                Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                    distV = distV + Mid(lineatxt, posicion1, 1)
                                    posicion1 = posicion1 + 1
                                Loop
                            Else
                                posicion1 = InStr(1, lineatxt, "<LargeArc>", vbTextCompare)
                                If posicion1 <> 0 Then
                                    posicion1 = posicion1 + 10
                                    Do While posicion1 <= Len(lineatxt) AndAlso Mid(lineatxt, posicion1, 1) <> "<"
                                        C = C + Mid(lineatxt, posicion1, 1)
                                        posicion1 = posicion1 + 1
                                    Loop
                                Else
                                    posicion1 = InStr(1, lineatxt, "</ArcEndPointAndRadius>", vbTextCompare)
                                    If posicion1 <> 0 Then
                                        posplan = posplan + 1
                                        matplanstr(posplan, 0) = ""
                                        matplanstr(posplan, 1) = "Arc FR"
                                        matplanstr(posplan, 2) = Trim(distH)
                                        matplanstr(posplan, 3) = Trim(distV)
                                        matplanstr(posplan, 6) = Trim(r)
                                        ' Column 7 takes the raw LargeArc text here; this is the
                                        ' only element whose column 7 comes from the file rather
                                        ' than the fixed "false".
                                        matplanstr(posplan, 7) = Trim(C)
                                        GoTo Otraseccion
                                    End If
                                End If
                            End If
                        End If
                    End If
                Loop
            End If

        End If

        ' Reached when the line at Principio does not open a surface, or when a line in
        ' Otraseccion matched no test, such as a start point whose offsets are not followed by its
        ' closing tag; the next line is then read.
        GoTo Otraseccion

    End Sub

    ''' <summary>
    ''' For each station, writes a header record and then one record per element for every surface
    ''' of the station's template, into numfichmedio by record number. totmedio starts at 3, so the
    ''' first record written is number 4, and it rises by one per record. Two stations, each with a
    ''' single three-element surface, give records 4 to 11.
    ''' </summary>
    Private Sub genera_formato_DaCo()
        Dim I As Integer, J As Integer, K As Integer, numpun As Integer
        Dim pkact As Double, cotaact As Double, tipoplan As String

        totmedio = 3
        For I = 1 To nlistpk
            pkact = matlistpk(I, 1)
            cotaact = matlistpk(I, 2)
            plantilla = matlistplantilla(I, 1)
            tipoplan = matlistplantilla(I, 2)
            For J = 1 To posplan
                ' Header rows carry the template name in column 0, while element rows were written
                ' with column 0 set to "", so this match finds the template's header rows, one for
                ' each surface.
                If Trim(matplanstr(J, 0)) = Trim(plantilla) Then
                    ' numpun is the count filled in when the surface closed;
                    ' procesa_plantilla_ver2 writes a surface's elements right after its header,
                    ' so rows J+1 to J+numpun are exactly that surface's elements.
                    numpun = CInt(Val(matplanstr(J, 1)))
                    regmediosecctu.setupk = pkact
                    regmediosecctu.setucota = cotaact
                    regmediosecctu.setunumpun = numpun
                    ' Header record: station chainage and elevation, element count in setunumpun
                    ' and distance 0.
                    regmediosecctu.setudista = 0
                    regmediosecctu.setuplantilla = Trim(plantilla)
                    totmedio = totmedio + 1
                    FilePut(numfichmedio, regmediosecctu, totmedio)
                    ' Element records set setunumpun to 0, which sets them apart from the header.
                    ' setucota now carries the element's vertical value from column 3 instead of
                    ' the station elevation. setuplantilla is not assigned here, so it keeps the
                    ' template name from the header record.
                    For K = 1 To numpun
                        regmediosecctu.setupk = pkact
                        regmediosecctu.setunumpun = 0
                        regmediosecctu.setutipo = Trim(matplanstr(J + K, 1))
                        regmediosecctu.setudista = Val(matplanstr(J + K, 2))
                        regmediosecctu.setucota = Val(matplanstr(J + K, 3))
                        ' Grade and angle are narrowed to Single with CSng; distance, vertical
                        ' value and radius are assigned from Val as Double.
                        regmediosecctu.setupendiente = CSng(Val(matplanstr(J + K, 4)))
                        regmediosecctu.setuangulo = CSng(Val(matplanstr(J + K, 5)))
                        regmediosecctu.seturadio = Val(matplanstr(J + K, 6))
                        ' Complement is "false" for most elements, or the LargeArc text for an
                        ' end-point-and-radius arc.
                        regmediosecctu.setucomplement = Trim(matplanstr(J + K, 7))
                        totmedio = totmedio + 1
                        FilePut(numfichmedio, regmediosecctu, totmedio)
                    Next K
                End If
            Next J
        Next I
    End Sub

End Class
