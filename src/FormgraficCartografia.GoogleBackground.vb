' Reads a KML background file line by line and turns the path of each Placemark into straight
' segments for the form's background drawing. cargar_fondoGoogle keeps the current Placemark name
' as the layer and maps the style width to one of three thicknesses. It passes each coordinate
' line to rut_ObtencionConversion_Google and joins the converted points pairwise into segments
' appended to alist. New layer names go to matcapas, counted by totcapas, and once any segment
' exists those layers are listed and checked in CheckList. Name and thickness carry over from one
' Placemark to the next until a later tag replaces them.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Tags are matched anywhere within a line, so each tag of interest must begin its own line,
    ''' and each coordinate list must sit alone on the line right after &lt;coordinates&gt;.
    ''' </summary>
    Private Sub cargar_fondoGoogle()

        Dim tram As regisfondo = New regisfondo
        Dim fila As String
        Dim color As Integer
        ' Segments read before any <name> is seen fall in layer "-", which is never added to
        ' matcapas.
        Dim capa As String = "-"
        Dim grosor As Double
        Dim c As Integer
        Dim col As Integer
        Dim cn As Integer
        ' Filled by rut_ObtencionConversion_Google from row 1 onward; columns 4, 5 and 3 are read
        ' as x, y and z.
        Dim bpt1col(10000, 5) As Double
        Dim cad As String
        Dim cadwidth As String = ""
        ' Only the previous name is compared, so a name that comes back after a different one is
        ' added to matcapas again.
        Dim cadant As String = ""

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomfondotot, OpenMode.Input)
        Cursor.Current = Cursors.WaitCursor
        While Not EOF(numfichasc)
            fila = LineInput(numfichasc)
            If InStr(1, fila, "<Placemark>", CompareMethod.Text) <> 0 Then
                While Not EOF(numfichasc)
                    fila = LineInput(numfichasc)
                    If InStr(1, fila, "</Placemark>", CompareMethod.Text) <> 0 Then
                        Exit While
                    End If
                    posicio = InStr(1, fila, "<name>", CompareMethod.Text)
                    If posicio <> 0 Then
                        ' Skips the six characters of "<name>".
                        posicio = posicio + 6
                        cad = ""
                        ' Collects characters up to a quote, a '<' or the end of the line;
                        ' "<name>Roads</name>" gives "Roads".
                        While posicio <= Len(fila) And Mid(fila, posicio, 1) <> Chr(34) And Mid(fila, posicio, 1) <> "<"
                            cad = cad & Mid(fila, posicio, 1)
                            posicio = posicio + 1
                        End While
                        capa = cad
                        If capa <> cadant Then
                            totcapas = totcapas + 1
                            matcapas(totcapas) = capa
                            cadant = capa
                        End If
                    End If

                    posicio = InStr(1, fila, "<Style>", CompareMethod.Text)
                    If posicio <> 0 Then
                        Do While Not EOF(numfichasc)

                            fila = LineInput(numfichasc)
                            ' Continue While targets the enclosing Placemark While, not this Do,
                            ' so reaching </Style> leaves the style loop and skips the remaining
                            ' checks for that line.
                            If InStr(1, fila, "</Style>", CompareMethod.Text) <> 0 Then Continue While

                            posicio = InStr(1, fila, "<width>", CompareMethod.Text)
                            If posicio <> 0 Then
                                posicio = posicio + 7
                                cadwidth = ""
                                While posicio <= Len(fila) And Mid(fila, posicio, 1) <> Chr(34) And Mid(fila, posicio, 1) <> "<"
                                    cadwidth = cadwidth & Mid(fila, posicio, 1)
                                    posicio = posicio + 1
                                End While
                                ' Width 3 gives 11 and width 14 gives 111; missing or non-numeric
                                ' text has a Val of 0 and gives 1.
                                If Val(cadwidth) < 2 Then grosor = 1
                                If Val(cadwidth) >= 2 And Val(cadwidth) < 14 Then grosor = 11
                                If Val(cadwidth) >= 14 Then grosor = 111
                            End If

                        Loop
                    End If

                    If InStr(1, fila, "<LineString>", CompareMethod.Text) <> 0 Then
                        Do While Not EOF(numfichasc)
                            fila = LineInput(numfichasc)
                            If InStr(1, fila, "</LineString>", CompareMethod.Text) <> 0 Then Continue While
                            'lista de coordenadas
                            If InStr(1, fila, "<coordinates>", CompareMethod.Text) <> 0 Then
                                Dim listacoords As String = ""
                                If Not EOF(numfichasc) Then
                                    fila = LineInput(numfichasc)
                                    listacoords = fila
                                    ' The helper fills bpt1col with converted points and sets cn
                                    ' to how many there are.
                                    rut_ObtencionConversion_Google(listacoords, bpt1col, cn)
                                    ' Consecutive points are joined, so 4 points make 3 segments,
                                    ' and a list of 0 or 1 points adds none.
                                    For c = 1 To cn - 1
                                        Dim bpx1, bpy1, bpz1, bpx2, bpy2, bpz2 As Double
                                        bpx1 = bpt1col(c, 4)
                                        bpy1 = bpt1col(c, 5)
                                        bpz1 = bpt1col(c, 3)
                                        bpx2 = bpt1col(c + 1, 4)
                                        bpy2 = bpt1col(c + 1, 5)
                                        bpz2 = bpt1col(c + 1, 3)
                                        tram.factivado = True
                                        tram.ftipo = "recta"
                                        tram.fx1 = bpx1
                                        tram.fy1 = bpy1
                                        tram.fz1 = bpz1
                                        tram.fx2 = bpx2
                                        tram.fy2 = bpy2
                                        tram.fz2 = bpz2
                                        tram.fgrosor = grosor
                                        tram.ftexto = ""
                                        ' color is not assigned in this method, so every segment
                                        ' gets its default of 0.
                                        tram.fnumcolor = color
                                        tram.fcapa = capa
                                        alist.Add(tram)
                                    Next
                                Else
                                    ' Leaves the Placemark loop when the file ends right after
                                    ' <coordinates>; the outer loop then stops at end of file.
                                    Exit While
                                End If
                            End If
                        Loop
                    End If

                    ' A ring is handled like a LineString, as an open chain of its listed points,
                    ' so it closes only when the last point repeats the first, as KML rings do.
                    If InStr(1, fila, "<LinearRing>", CompareMethod.Text) <> 0 Then
                        Do While Not EOF(numfichasc)
                            fila = LineInput(numfichasc)
                            If InStr(1, fila, "</LinearRing>", CompareMethod.Text) <> 0 Then Continue While
                            'lista de coordenadas
                            If InStr(1, fila, "<coordinates>", CompareMethod.Text) <> 0 Then
                                Dim listacoords As String = ""
                                If Not EOF(numfichasc) Then
                                    fila = LineInput(numfichasc)
                                    listacoords = fila
                                    rut_ObtencionConversion_Google(listacoords, bpt1col, cn)
                                    For c = 1 To cn - 1
                                        Dim bpx1, bpy1, bpz1, bpx2, bpy2, bpz2 As Double
                                        bpx1 = bpt1col(c, 4)
                                        bpy1 = bpt1col(c, 5)
                                        bpz1 = bpt1col(c, 3)
                                        bpx2 = bpt1col(c + 1, 4)
                                        bpy2 = bpt1col(c + 1, 5)
                                        bpz2 = bpt1col(c + 1, 3)
                                        tram.factivado = True
                                        tram.ftipo = "recta"
                                        tram.fx1 = bpx1
                                        tram.fy1 = bpy1
                                        tram.fz1 = bpz1
                                        tram.fx2 = bpx2
                                        tram.fy2 = bpy2
                                        tram.fz2 = bpz2
                                        tram.fgrosor = grosor
                                        tram.ftexto = ""
                                        tram.fnumcolor = color
                                        tram.fcapa = capa
                                        alist.Add(tram)
                                    Next
                                Else
                                    Exit While
                                End If
                            End If
                        Loop
                    End If

                End While
            End If

        End While

        ' This is the index of the last segment, and it is -1 when the file gave none.
        totmediofondo = alist.Count - 1
        If totmediofondo >= 0 Then
            ' matcapas is filled from index 1, while CheckList items are indexed from 0, hence the
            ' offset between the two loops.
            For c = 1 To totcapas
                CheckList.Items.Add(matcapas(c))
            Next
            For c = 0 To totcapas - 1
                CheckList.SetItemChecked(c, True)
            Next
        End If
        Cursor.Current = Cursors.Default
        ' The cursor is restored and the file is closed only after every line has been read.
        FileClose(numfichasc)
    End Sub


End Class
