' Reads survey points from a JobXML file into shared arrays and works out the extents and the
' screen mapping for the point plot. modelo_JXL fills matnomcod (name, code) and matvalxyz (x, y,
' elevation) from index 1. It then loads the point names into ToolComboNP and sets xmin..ymax
' through rut_busquedaMinMaxXY. The calculo_tamaño routines turn those extents and the size of
' ventapunt into the scale escala, the pixel offsets increx and increy, and the visible world
' window xminventa..ymaxventa. actualiza_lista_datos shows the current point in the grid and
' redraws.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless modelopun is the JXL choice; when reading fails it shows a message
    ''' through mensaje and sets finalizar to True instead of raising.
    ''' </summary>
    Private Sub modelo_JXL()
        'LECTURA FICHERO DE DATOS DE PUNTOS JXL 
        Dim I As Integer, cont As String, letra As String, numerror As Integer, linea As String
        Dim matmedio As regismediopuntos
        Dim matnum(30) As String
        ReDim matcadena(100)
        Dim k As Integer, j As Integer
        Dim matven(10, 5) As Double
        ' Any runtime error jumps to error_lectura, including error 9 when a point index goes past
        ' the bounds of matnomcod or matvalxyz.
        On Error GoTo error_lectura
        If Trim(modelopun) = "JXL (Trimble)" Then
            totmedio = 0
            cont = ""
            letra = ""
            ' A first pass only checks that some line contains JobXML; the file is then closed and
            ' opened again so the second pass starts from the top.
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            Do While Not EOF(numfichasc)
                linea = LineInput(numfichasc)
                If InStr(1, linea, "JobXML", vbTextCompare) <> 0 Then
                    FileClose(numfichasc)
                    GoTo lee
                End If
            Loop
            FileClose(numfichasc)
            mensaje(frase11, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
lee:
            numfichasc = FreeFile()
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)
            Dim norte As String, este As String, cota As String
            Dim vnorte As Double, veste As Double, vcota As Double
            Do While Not EOF(numfichasc)
                linea = LineInput(numfichasc)
                ' Only points inside the Reductions section are read; reaching </Reductions> ends
                ' the whole read.
                If InStr(1, linea, "<Reductions>", vbTextCompare) <> 0 Then
                    Do While Not EOF(numfichasc)
                        linea = LineInput(numfichasc)
                        If InStr(1, linea, "</Reductions>", vbTextCompare) <> 0 Then GoTo fin_lectura
                        If InStr(1, linea, "<Point>", vbTextCompare) <> 0 Then
                            cont = ""
                            letra = ""
                            este = ""
                            norte = ""
                            cota = ""
                            Do While Not EOF(numfichasc)
                                linea = LineInput(numfichasc)
                                If Trim(linea) = "" Then Continue Do
                                j = InStr(1, linea, "<Name>", vbTextCompare)
                                If j <> 0 Then
                                    ' 6 is the length of "<Name>"; the value runs up to the next
                                    ' "<" or the end of the line.
                                    j = j + 6
                                    Do While j <= Len(linea) AndAlso Mid(linea, j, 1) <> "<"
                                        cont = cont & Mid(linea, j, 1)
                                        j = j + 1
                                    Loop
                                End If
                                j = InStr(1, linea, "<Code>", vbTextCompare)
                                If j <> 0 Then
                                    j = j + 6
                                    Do While j <= Len(linea) AndAlso Mid(linea, j, 1) <> "<"
                                        letra = letra & Mid(linea, j, 1)
                                        j = j + 1
                                    Loop
                                End If
                                ' Grid values sit on their own lines, so this loop reads ahead
                                ' until </Grid>; linea then holds that line, which is tested for
                                ' </Point> just below.
                                j = InStr(1, linea, "<Grid>", vbTextCompare)
                                If j <> 0 Then
                                    Do While Not EOF(numfichasc)
                                        linea = LineInput(numfichasc)
                                        j = InStr(1, linea, "<North>", vbTextCompare)
                                        If j <> 0 Then
                                            ' 7 is the length of "<North>"; for
                                            ' "<North>1234.567</North>" the collected text is
                                            ' 1234.567.
                                            j = j + 7
                                            Do While j <= Len(linea) AndAlso Mid(linea, j, 1) <> "<"
                                                norte = norte & Mid(linea, j, 1)
                                                j = j + 1
                                            Loop
                                        End If
                                        j = InStr(1, linea, "<East>", vbTextCompare)
                                        If j <> 0 Then
                                            j = j + 6
                                            Do While j <= Len(linea) AndAlso Mid(linea, j, 1) <> "<"
                                                este = este & Mid(linea, j, 1)
                                                j = j + 1
                                            Loop
                                        End If
                                        j = InStr(1, linea, "<Elevation>", vbTextCompare)
                                        If j <> 0 Then
                                            ' 11 is the length of "<Elevation>".
                                            j = j + 11
                                            Do While j <= Len(linea) AndAlso Mid(linea, j, 1) <> "<"
                                                cota = cota & Mid(linea, j, 1)
                                                j = j + 1
                                            Loop
                                        End If
                                        j = InStr(1, linea, "</Grid>", vbTextCompare)
                                        If j <> 0 Then Exit Do
                                    Loop
                                End If
                                ' A point is stored only when its </Point> line is reached; if the
                                ' file ends first, the partial point is dropped.
                                j = InStr(1, linea, "</Point>", vbTextCompare)
                                If j <> 0 Then
                                    ' Val reads a leading number with a period as decimal
                                    ' separator and gives 0 for an empty string, so a missing tag
                                    ' becomes 0. Column 0 receives the East value and column 1 the
                                    ' North value, so x is East and y is North.
                                    vnorte = Val(Trim(este))
                                    veste = Val(Trim(norte))
                                    vcota = Val(Trim(cota))
                                    ' Points are numbered from 1; row 0 of both arrays is not
                                    ' filled here.
                                    totmedio = totmedio + 1
                                    ' Entities such as &amp; are decoded, as the JXL writer escapes them.
                                    matnomcod(totmedio, 0) = System.Net.WebUtility.HtmlDecode(cont)
                                    matnomcod(totmedio, 1) = System.Net.WebUtility.HtmlDecode(letra)
                                    matvalxyz(totmedio, 0) = vnorte
                                    matvalxyz(totmedio, 1) = veste
                                    matvalxyz(totmedio, 2) = vcota
                                    Exit Do
                                End If
                            Loop
                        End If
                    Loop
                End If
            Loop
        End If
fin_lectura:
        FileClose(numfichasc)
        ' Also reached when there is no Reductions section or it holds no complete point.
        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        ToolComboNP.Items.Clear()
        ' Items follow file order, so combo index I-1 names point I.
        For I = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(I, 0))
        Next
        rut_busquedaMinMaxXY()
        ' A single point or a flat axis gives a zero range, which the scale routines would divide
        ' by; widening by 30 units avoids this. For example, one point at x=500 gives xmin 500 and
        ' xmax 530.
        If totmedio = 1 Then
            xmax = xmin + 30
            ymax = ymin + 30
        End If
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        xminpun = xmin
        xmaxpun = xmax
        yminpun = ymin
        ymaxpun = ymax
        primerdibujo = True
        TrackBar1.Minimum = 0
        ' The track bar range matches the combo indices 0 to totmedio-1.
        TrackBar1.Maximum = ToolComboNP.Items.Count - 1
        zoom = 0
        accion = 0
        ' Items.Clear left the index at -1, so this assignment raises SelectedIndexChanged.
        ToolComboNP.SelectedIndex = 0
        Exit Sub
error_lectura:
        numerror = Err.Number
        FileClose(numfichasc)
        ' Error 9 is subscript out of range.
        If numerror = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
    End Sub

    ''' <summary>
    ''' Writes dNP, dxx, dyy, dcota and dcodic into column 1, rows 0 to 4, of graficgridpunt, then
    ''' redraws; the grid needs at least five rows and two columns.
    ''' </summary>
    Private Sub actualiza_lista_datos()
        Dim fila As Integer, columna As Integer
        fila = 0 : columna = 0
        graficgridpunt.Item(columna, fila).Selected = False
        fila = 0 : columna = 1
        graficgridpunt.Item(columna, fila).Value = dNP
        fila = 1 : columna = 1
        ' "#0.000" gives at least one integer digit and exactly three decimals: 5.1 shows as
        ' 5.100.
        graficgridpunt.Item(columna, fila).Value = Format(dxx, "#0.000")
        fila = 2 : columna = 1
        graficgridpunt.Item(columna, fila).Value = Format(dyy, "#0.000")
        fila = 3 : columna = 1
        graficgridpunt.Item(columna, fila).Value = Format(dcota, "#0.000")
        fila = 4 : columna = 1
        graficgridpunt.Item(columna, fila).Value = dcodic
        dibuja_puntos()
    End Sub
    ''' <summary>
    ''' Needs totmedio of at least 1, because the bounds start from point 1. For points (2,7) and
    ''' (9,3) it gives xmin 2, xmax 9, ymin 3 and ymax 7.
    ''' </summary>
    Private Sub rut_busquedaMinMaxXY()
        Dim k As Integer
        Dim xx As Double, yy As Double
        xmin = matvalxyz(1, 0) : ymin = matvalxyz(1, 1)
        xmax = xmin : ymax = ymin
        For k = 1 To totmedio
            xx = matvalxyz(k, 0) : yy = matvalxyz(k, 1)
            If xx < xmin Then xmin = xx
            If xx > xmax Then xmax = xx
            If yy < ymin Then ymin = yy
            If yy > ymax Then ymax = yy
        Next
    End Sub
    ''' <summary>
    ''' Fits the data range into ventapunt with a 20-pixel margin on each side. For a 540 by 440
    ''' panel and w=100, z=50: e=5, d=8, so escala=5, increx=20 and increy=(400-250)/2+20=95.
    ''' </summary>
    Private Sub calculo_tamaño_visu()
        Dim e, d, anchov, altov
        Dim w As Object, z As Object
        w = (xmax - xmin)
        z = (ymax - ymin)
        anchov = ventapunt.Width - 40
        altov = ventapunt.Height - 40
        e = anchov / w
        d = altov / z
        ' The smaller ratio lets both axes fit with one scale; the spare space on the other axis
        ' is split evenly.
        If d < e Then
            escala = d
        Else
            escala = e
        End If
        increx = ((anchov - (w * escala)) / 2) + 20
        increy = ((altov - (z * escala)) / 2) + 20
        increxx = increx : increyy = increy
        ' Converts the panel edges back to world units. In the example, xminventa=xmin-4 and
        ' xmaxventa=xmin+104.
        xminventa = (-increx) / escala + xmin : xmaxventa = (ventapunt.Width - increx) / escala + xmin
        ' The first term reduces to -increy/escala+ymin; in the example the window runs from
        ' ymin-19 to ymin+69.
        yminventa = (ventapunt.Height - ventapunt.Height - increy) / escala + ymin : ymaxventa = (ventapunt.Height - 0 - increy) / escala + ymin
    End Sub
    ''' <summary>
    ''' Same fit with no margin; if either range is zero it returns early and leaves escala and the
    ''' window unchanged.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional()
        Dim e As Object, f As Object, anchov As Object, altov As Object
        Dim w As Object, z As Object
        w = (xmax - xmin)
        z = (ymax - ymin)
        anchov = ventapunt.Width
        altov = ventapunt.Height
        If w = 0 Or z = 0 Then Exit Sub
        e = anchov / w
        f = altov / z
        If f < e Then
            escala = f
        Else
            escala = e
        End If
        increy = ((altov - (z * escala)) / 2)
        increx = ((anchov - (w * escala)) / 2)
        increxx = increx : increyy = increy
        xminventa = (-increx) / escala + xmin : xmaxventa = (ventapunt.Width - increx) / escala + xmin
        yminventa = (ventapunt.Height - ventapunt.Height - increy) / escala + ymin : ymaxventa = (ventapunt.Height - increy) / escala + ymin
    End Sub
    ''' <summary>
    ''' Keeps the current escala and puts the panel's corner at (xmin, ymin) with no offset. For
    ''' example, escala 2 on a 600 by 400 panel shows xmin to xmin+300 and ymin to ymin+200; escala
    ''' must be nonzero.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()
        increx = 0 : increy = 0
        increxx = increx : increyy = increy
        xminventa = (-increx) / escala + xmin : xmaxventa = (ventapunt.Width - increx) / escala + xmin
        yminventa = (ventapunt.Height - ventapunt.Height - increy) / escala + ymin : ymaxventa = (ventapunt.Height - increy) / escala + ymin
    End Sub
End Class
