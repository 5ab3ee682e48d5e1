' Reads exit spiral, arc, vertical point and vertical parabola elements from a text file opened by
' Visual Basic file number, one line at a time. Each procedure is given the number of an already
' open file, throws away one line, then reads lines until it meets its element's closing tag or
' the end of the file. A tag's value is the run of characters after the opening tag up to the next
' "<" on the same line. Values are appended to string fields of the form, and lineatxt and posicio
' carry the current line and position, so the caller must empty those fields before each call to
' get one value per element, then read them after the call returns.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

#Region "Variables"
    'Posición inicial del String

#End Region

#Region "Procedimiento para Clotoides salida a .rxl"
    ''' <summary>
    ''' Fills pkstr, azimutstr, ystr, xstr, direccionstr, longitudstr, radistr, pkendstr,
    ''' azimutsalidastr, yendstr and xendstr from one spiral element. If the file ends before the
    ''' closing tag, the Else branch below leaves the loop and the fields keep whatever was read up
    ''' to that point.
    ''' </summary>
    Private Sub procesa_clotoide_sal_rxl(ByVal numfichasc As Integer)


        Dim valor_anterior As String = ""
        Dim primera_coordx As String = ""

        Dim i As Integer

        ' The first line after the current file position is read and dropped before the loop
        ' starts, so no tag on that line is ever parsed.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
TornaClotoideSalrxl:
            ' The closing tag must be in the file. At end of file no new line is read, and the
            ' loop ends.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Lines holding only spaces count as blank because of Trim. The jump reads the
                ' next line without running any tag check on the blank one.
                If Trim(lineatxt) = "" Then
                    GoTo TornaClotoideSalrxl
                End If
            Else
                Exit Do
            End If

            'Kilometro inicial
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            ' Worked example: on "  <StartStation>1250.5</StartStation>" InStr returns 3, adding
            ' the tag length 14 gives 17, which is the "1". The copy loop then stops at the "<" of
            ' the closing tag, leaving "1250.5". CompareMethod.Text makes the tag match ignore
            ' case.
            If posicio <> 0 Then
                posicio = posicio + Len("<StartStation>")
                ' Past the end of the line Mid returns an empty string, so reading also stops at
                ' the end of the line.
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' The value is appended, not assigned. If pkstr already holds "10" and the
                    ' line carries "20", the result is "1020", so the field has to be empty on
                    ' entry.
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Azimut inicial
            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            ' Each check searches the same current line from position 1. Several different tags on
            ' one line are all read, but only the first occurrence of each tag on a line is used.
            If posicio <> 0 Then
                posicio = posicio + Len("<StartAzimuth>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Coordenadas x,y punto inicial
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                ' North and East must be on the two lines right after the opening coordinate tag,
                ' in that order. If North is missing, InStr gives 0 and no North value is read.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                If posicio <> 0 Then
                    posicio = posicio + Len("<North>")
                    Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                        ystr = ystr + Mid(lineatxt, posicio, 1)
                        posicio = posicio + 1
                    Loop
                End If
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + Len("<East>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    xstr = xstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                ' The extra line read after East means every later check in this pass, down to the
                ' closing-tag test, runs on the line after East. A tag that is checked earlier in
                ' the pass, such as StartStation, is never seen on that line, because the next
                ' pass reads a new line.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            'Direction
            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<Direction>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    direccionstr = direccionstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Longitud
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<Length>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

            End If

            'Radio inicial
            posicio = InStr(1, lineatxt, "<StartRadius>", CompareMethod.Text)
            ' Only "<StartRadius>" matches here. A plain "<Radius>" tag, which procesa_arco_rxl
            ' reads, is not found because InStr needs the "<" directly before "StartRadius".
            If posicio <> 0 Then
                posicio = posicio + Len("<StartRadius>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    radistr = radistr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

            End If

            'Kilometro final
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<EndStation>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Azimut final
            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<EndAzimuth>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Coordenadas x,y punto final
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            ' Uses the same layout as the start coordinate: North on the next line, East on the
            ' one after it, and then one more line is read. The closing-tag test below therefore
            ' looks at the line that follows East.
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + Len("<North>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    yendstr = yendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + Len("<East>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    xendstr = xendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If


            ' This is the normal way out of the loop. Matching without ">" also accepts a longer
            ' closing tag name that begins the same way.
            posicio = InStr(1, lineatxt, "</ExitSpiral", CompareMethod.Text)

            ' Apart from reaching the end of the file, this is the only way out of the loop.
            ' Whatever has been appended to the fields by now is the procedure's result.
            If posicio <> 0 Then
                Exit Do
            End If

        Loop


    End Sub
#End Region

#Region "Procedimiento para Arco Circular con clotoides salida a .rxl"
    ''' <summary>
    ''' Reads an arc element into the same fields as procesa_clotoide_sal_rxl, using the same line
    ''' rules. It differs in two places: the radius comes from "&lt;Radius&gt;" instead of
    ''' "&lt;StartRadius&gt;", and the loop ends at "&lt;/Arc". Since both procedures share the
    ''' fields, they must be cleared between calls to either one.
    ''' </summary>
    Private Sub procesa_arco_rxl(ByVal numfichasc As Integer)


        Dim i As Integer

        ' As in the spiral, one line is dropped before the loop, and its contents are never
        ' checked for tags.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
TornaArcoRXL:
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank or space-only lines are skipped by jumping back, so none of the tag checks
                ' run on them.
                If Trim(lineatxt) = "" Then
                    GoTo TornaArcoRXL
                End If
            Else
                Exit Do
            End If

            'Kilometro inicial
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<StartStation>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Azimut inicial
            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<StartAzimuth>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Coordenadas x,y punto inicial
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            ' North must be on the first line after the opening coordinate tag and East on the
            ' second, in that order. The following line then becomes lineatxt for the rest of this
            ' pass.
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + Len("<North>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ystr = ystr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + Len("<East>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    xstr = xstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            'Direction
            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<Direction>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    direccionstr = direccionstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Longitud
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<Length>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' Appends to longitudstr, the same field the spiral and the vertical parabola
                    ' use for their lengths.
                    longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

            End If

            'Radio
            posicio = InStr(1, lineatxt, "<Radius>", CompareMethod.Text)
            ' "<StartRadius>" does not match this search, because it has "Start" between "<" and
            ' "Radius". Arc and spiral radii both end up in radistr.
            If posicio <> 0 Then
                posicio = posicio + Len("<Radius>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    radistr = radistr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop

            End If

            'Kilometro final
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<EndStation>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Azimut final
            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<EndAzimuth>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Coordenadas x,y punto final
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio = posicio + Len("<North>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    yendstr = yendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio = posicio + Len("<East>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    xendstr = xendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                ' After this read, the "</Arc" test below runs on the line that follows East of
                ' the end coordinate.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If


            ' Like the spiral's closing test, this matches the tag text without ">". Any line
            ' containing "</Arc" anywhere ends the element.
            posicio = InStr(1, lineatxt, "</Arc", CompareMethod.Text)

            If posicio <> 0 Then
                Exit Do
            End If

        Loop


    End Sub
#End Region

#Region "Procedimiento para Vertice en Alzado a .rxl"
    ''' <summary>
    ''' Fills pkstr and cotastr from the intersection point, and pendentstr and pendentfinalstr from
    ''' the grades, until "&lt;/VerticalPoint". Unlike the two plan procedures, reaching the end of
    ''' the file at the top of the loop does not exit. The check at the bottom does, after the tag
    ''' checks have run once more on the line already held.
    ''' </summary>
    Private Sub procesa_verticeRXL(ByVal numfichasc As Integer)


        Dim i As Integer

        ' One line after the current position is dropped unparsed before the loop, as in the other
        ' three procedures.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
TornaverticeRXL:
            ' There is no Else here. At the end of the file lineatxt keeps the line read last, and
            ' the checks below run on it again.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then
                    GoTo TornaverticeRXL
                End If
            End If

            'Punto de intersección: pk y cota
            posicio = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            ' Station must be on the line right after "<IntersectionPoint>" and Elevation on the
            ' line after that. One more line is then read, so the GradeIn, GradeOut and closing
            ' checks in this pass see the line after Elevation.
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                posicio = posicio + Len("<Station>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                posicio = posicio + Len("<Elevation>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    cotastr = cotastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            'Pendent inicial
            posicio = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
            ' Worked example: "<GradeIn>-1.25</GradeIn>" gives pendentstr "-1.25", since the copy
            ' stops only at "<" or at the end of the line.
            If posicio <> 0 Then
                posicio = posicio + Len("<GradeIn>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentstr = pendentstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Pendent final
            posicio = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<GradeOut>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentfinalstr = pendentfinalstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' The prefix "</VerticalPoint" cannot match "</VerticalParabola", so a parabola's
            ' closing line does not end this loop.
            posicio = InStr(1, lineatxt, "</VerticalPoint", CompareMethod.Text)

            If posicio <> 0 Then
                Exit Do
            End If
            ' This is what stops the loop at the end of the file, because the read at the top only
            ' skips reading there.
            If EOF(numfichasc) Then Exit Do

        Loop


    End Sub
#End Region

#Region "Procedimiento para Acordes en Alzado a .rxl"
    ''' <summary>
    ''' Reads a vertical parabola with the same layout and end-of-file handling as
    ''' procesa_verticeRXL. It also fills longitudstr from "&lt;Length&gt;" and kvstr from
    ''' "&lt;KFactor&gt;", and stops at "&lt;/VerticalParabola".
    ''' </summary>
    Private Sub procesa_acuerdoRXL(ByVal numfichasc As Integer)


        Dim i As Integer

        ' The first line after the current position is discarded before the loop, so any tag on it
        ' is missed.
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
TornaAcuerdoRXL:
            ' Without an Else, end of file leaves lineatxt unchanged, and the bottom check is what
            ' ends the loop.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then
                    GoTo TornaAcuerdoRXL
                End If
            End If

            'Punto de intersección: pk y cota
            posicio = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            ' Station and Elevation are read from the two lines after the intersection tag, in
            ' that order. The line after Elevation then becomes the one checked for Length, the
            ' grades, KFactor and the closing tag.
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                posicio = posicio + Len("<Station>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                posicio = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                posicio = posicio + Len("<Elevation>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    cotastr = cotastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If

            'Longitud
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            ' longitudstr is shared with the spiral and arc procedures, so a length left from an
            ' earlier element would be joined to this one.
            If posicio <> 0 Then
                posicio = posicio + Len("<Length>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Pendent inicial
            posicio = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<GradeIn>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentstr = pendentstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            'Pendent final
            posicio = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio = posicio + Len("<GradeOut>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentfinalstr = pendentfinalstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' Worked example: "<KFactor>45.2</KFactor>" gives posicio at the "4" after adding 9 to
            ' the tag's position, and kvstr receives "45.2".
            posicio = InStr(1, lineatxt, "<KFactor>", CompareMethod.Text)

            If posicio <> 0 Then
                posicio = posicio + Len("<KFactor>")
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    kvstr = kvstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

            ' This closing test runs on the line held after the other checks, which may be the
            ' line after Elevation when the intersection block moved forward in this pass.
            posicio = InStr(1, lineatxt, "</VerticalParabola", CompareMethod.Text)

            If posicio <> 0 Then
                Exit Do
            End If
            ' At the end of the file the loop ends here after one more pass over the last line
            ' read, because the read at the top does not exit.
            If EOF(numfichasc) Then Exit Do

        Loop


    End Sub
#End Region

End Class
