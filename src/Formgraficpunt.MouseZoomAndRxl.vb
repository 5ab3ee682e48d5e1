' Handles mouse and zoom interaction for a plotted-points view, and reads straight and
' entry-spiral elements from a line-oriented XML alignment file. The mouse handlers convert pixel
' positions to world coordinates using the shared scale and offset fields, and show those
' coordinates in two text boxes. They also drive a small state machine in accion: 1010 and 2010
' pick the two corners of a zoom window, and 1009 pans the view. Each zoom action sets a zoom code
' and calls dibuja_puntos, which reads the rectangle or pan offset left in the shared fields. The
' two parsers read from the already open file number numfichasc and append tag values to shared
' string fields until the element's closing tag.
Imports OpenNETCF.IO.Serial
Imports System
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Drawing.SystemIcons
Imports System.Drawing.Bitmap
Imports System.Windows.Forms
Imports System.Globalization 'libreria para poder cambiar el tipo de letra
Imports System.Reflection 'libreria para poder cambiar el tipo de letra

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form


#Region "MOVIMIENTOS DE RATON Y ZOOMS"
    ''' <summary>
    ''' Window zoom takes two left clicks: the first (accion 1010) stores one corner and moves to
    ''' 2010, and the second stores the opposite corner, orders both into min/max, and redraws with
    ''' zoom 3. The middle button starts a pan anchored at the pointer; the right button does
    ''' nothing.
    ''' </summary>
    Private Sub ventaplan_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            If accion = 1010 Then
                ' The corner comes from the world coordinates saved by the last MouseMove, not
                ' from e, so the click point is wherever the pointer was last tracked.
                cxx2 = coordenadax
                cyy2 = coordenaday
                accion = 2010

            ElseIf accion = 2010 Then
                cxx3 = coordenadax
                cyy3 = coordenaday

                ' The corners can be picked in any order, e.g. cxx2 = 5 and cxx3 = 2 give cxxmin =
                ' 2 and cxxmax = 5.
                If cxx2 < cxx3 Then 'calculo cuadrado ventana zoom con esquina abajo izquierda y arriba derecha
                    cxxmin = cxx2 'ordenando las coordenadas colocandolo en el main y llamandolo
                    cxxmax = cxx3
                Else
                    cxxmin = cxx3
                    cxxmax = cxx2
                End If
                If cyy2 < cyy3 Then
                    cyymin = cyy2
                    cyymax = cyy3
                Else
                    cyymin = cyy3
                    cyymax = cyy2
                End If

                ' Clearing accion ends window mode, so a third click does nothing until
                ' zoomventana is pressed again.
                accion = 0
                zoom = 3
                ventapunt.Cursor = Cursors.Default '5/7/11
                dibuja_puntos()
            End If

        ElseIf Control.MouseButtons = Windows.Forms.MouseButtons.Right Then

        ElseIf Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
            ' cxx4/cyy4 is the pan anchor that MouseMove and MouseUp subtract the current position
            ' from.
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventapunt.Cursor = Cursors.Hand
        End If

    End Sub
    Private Sub ventaplan_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub ventaplan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Tracks the pointer to update the coordinate read-out, repaints live while the middle button
    ''' pans, and draws the rubber-band rectangle while a zoom window is being picked.
    ''' </summary>
    Private Sub ventaplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim mipluma As Pen
        Dim alt, anch As Single
        Dim aux As Single
        Dim xx1, yy1, xx2, yy2 As Single


        ventapunt.Select() '6/7/11

        If accion = 1009 Then
            If Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
                ' The picture box is disabled during the redraw, so DoEvents cannot deliver
                ' another mouse event to it halfway through.
                ventapunt.Enabled = False 'eliminar eventos del formulario la figura quieta 
                ' Pixel to world, e.g. with escala 2, increx 10 and xmin 100, e.X = 50 gives (50 -
                ' 10) / 2 + 100 = 120. Y is measured from the bottom, less 3 pixels, because
                ' screen y grows downward.
                coordenadax = (e.X - increx) / escala + xmin 'se mueve con la posicion
                coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin 'niega el valor de la y
                System.Windows.Forms.Application.DoEvents() ' necesaria cuando acciona proceso intensivo porque sino dejaria de dibujar el raton
                cxx3 = coordenadax
                cyy3 = coordenaday
                ' The offset is anchor minus current. The anchor is not moved here, so during a
                ' drag the offset is measured from the press point; MouseUp is where the anchor
                ' moves.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_puntos()
                ventapunt.Enabled = True
                ventapunt.Refresh() ' refresca el orden z del objeto y los elimina
            Else
                ' When pan mode is armed without the middle button held, the anchor follows the
                ' pointer, so the offset stays zero and nothing jumps when the drag begins.
                coordenadax = (e.X - increx) / escala + xmin
                coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin
                cxx3 = coordenadax 'para que no haga ningun movimiento previo 23/07/12
                cyy3 = coordenaday
                cxx4 = cxx3
                cyy4 = cyy3
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
            End If
        End If

        If accion <> 1009 Then
            'mostrar coordenadas
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If
            ' Two decimals, e.g. 1234.5 is shown as "Coor.X: 1234.50".
            textcoorx.Text = "Coor.X: " & Format(coordenadax, "##0.00") 'para que no salgan todos los decimales

            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin 'niega la y
            End If
            textcoory.Text = "Coor.Y: " & Format(coordenaday, "##0.00")
            System.Windows.Forms.Application.DoEvents()
        End If
        ' Rubber band between the first corner and the current pointer, converted back to pixels.
        If accion = 2010 Then
            mipluma = New Pen(Color.Blue, 1)
            cxx3 = coordenadax
            cyy3 = coordenaday
            '----------calculo cuadrado ventana zoom arriba izquierda----------------
            xx1 = (cxx2 - xmin) * escala + increx
            yy1 = -((cyy2 - ymin) * escala + increy + 3 - ventapunt.Height)
            xx2 = (cxx3 - xmin) * escala + increx
            yy2 = -((cyy3 - ymin) * escala + increy + 3 - ventapunt.Height)
            ' The corners are swapped so that width and height come out non-negative, as
            ' DrawRectangle needs for the box to appear.
            If xx2 < xx1 Then 'calculo cuadrado ventana zoom con esquina abajo izquierda y arriba derecha
                aux = xx2
                xx2 = xx1
                xx1 = aux
            End If
            If yy2 < yy1 Then
                aux = yy2
                yy2 = yy1
                yy1 = aux
            End If

            alt = yy2 - yy1
            anch = xx2 - xx1
            ' Refresh repaints the picture box at once and erases the previous rectangle, so it
            ' must come before the new one is drawn on gmom; in the other order the new box would
            ' be wiped.
            ventapunt.Refresh()
            gmom.DrawRectangle(mipluma, xx1, yy1, anch, alt)
            mipluma.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Ends a pan. It applies the last offset, moves the anchor to the release point so the next
    ''' pan starts from zero, and clears accion. Releases in any other mode are ignored.
    ''' </summary>
    Private Sub ventaplan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin 'se mueve con la posicion
            coordenaday = ((ventapunt.Height - e.Y - 3) - increy) / escala + ymin 'niega el valor de la y
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            zoom = 4
            dibuja_puntos()
            ventapunt.Cursor = Cursors.Cross
            accion = 0
            ventapunt.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Full extent (zoom 0). It also cancels any pending window or pan mode.
    ''' </summary>
    Private Sub zoomtot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus() 'para transferirlo al picture box
        accion = 0
        ventapunt.Cursor = Cursors.Default '5/7/11
        zoom = 0
        dibuja_puntos()
    End Sub

    ''' <summary>
    ''' Zoom in (zoom 1). accion is left as it is, so a pending window pick or pan stays armed.
    ''' </summary>
    Private Sub zoommas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 1
        dibuja_puntos()
    End Sub
    Private Sub zoommenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        ' Zoom out (zoom 2), with the same handling of accion as zoom in.
        zoom = 2
        dibuja_puntos()
    End Sub

    ''' <summary>
    ''' Arms pan mode without setting an anchor. The next MouseMove sets the anchor to the pointer.
    ''' </summary>
    Private Sub zoomdespla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 4
        accion = 1009
        ventapunt.Cursor = Cursors.Hand 'Cursors.Hand, para que aparezca una manita
    End Sub

    ''' <summary>
    ''' Arms window zoom: the next left click stores the first corner.
    ''' </summary>
    Private Sub zoomventana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 3
        accion = 1010
        ventapunt.Cursor = Cursors.Cross 'Cursors.Cross, para que aparezca una cruz
    End Sub

    Private Sub config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim GOBR As New FormCFG
        Panel1.Focus()
        ' vcadena4 is set before the modal FormCFG dialog opens. The points are redrawn only after
        ' the dialog has been closed and disposed.
        vcadena4 = "planta"
        GOBR.ShowDialog()
        GOBR.Dispose()
        dibuja_puntos()
    End Sub

#End Region
    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Merely hovering changes the zoom code, so the next dibuja_puntos call sees 10 instead of
        ' the previous mode.
        zoom = 10
        TrackBar1.Select() 'para que el puntero tenga el foco
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Same as the track bar: hovering over Panel2 sets zoom 10 and gives it focus.
        zoom = 10
        Panel2.Select() ' para que el puntero tenga el foco
    End Sub
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim posactual As Integer
        posactual = TrackBar1.Value
        ' The track bar position is used directly as the combo index, so its range must stay
        ' within comboNP's item count; otherwise setting SelectedIndex throws
        ' ArgumentOutOfRangeException.
        comboNP.SelectedIndex = posactual 'para que seleccione la barra de despçlazmiento de numero d epuntos
    End Sub
    ''' <summary>
    ''' Parses one straight element line by line. Each line is searched, without regard to case, for
    ''' every known tag, and the text between the tag and the next "&lt;" is appended to the shared
    ''' string for that tag.
    ''' </summary>
    Private Sub procesa_linea_rxl()
        Dim i As Integer
        ' The first line read here is thrown away without being searched for tags.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc) 'Line 1
        Do While True
            ' At end of file the scan stops.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc) 'Line 1
                If Trim(lineatxt) = "" Then Continue Do
            Else
                Exit Do
            End If
            ' "<StartStation>" is 14 characters long, so in "
            ' <StartStation>1200.5</StartStation>" InStr returns 3, the value starts at 17, and
            ' the copy stops at "<", which gives "1200.5".
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                ' The value ends at the "<" of the closing tag or at the end of the line.
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    ' Values are appended, not assigned, so these strings must be empty before
                    ' each element or two elements' values run together.
                    pkstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    azimutstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            ' The coordinate block expects North, then East, on the next two lines. North goes to
            ' ystr and East to xstr. The line after East is then read and tested against the
            ' remaining tags and the closing tag in the same pass.
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio += 7
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    ystr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    xstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' "<Length>" is 8 characters, so the value starts right after it.
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 8
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    longitudstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            ' The end station, end azimuth and end coordinate follow the same pattern into the
            ' *end* strings.
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    pkendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    azimutsalidastr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            ' The end point has the same layout as the start point: North goes to yendstr and East
            ' to xendstr.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio += 7
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    yendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    xendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' The loop ends on a line containing "</Straight", or at end of file.
            posicio = InStr(1, lineatxt, "</Straight", CompareMethod.Text)
            If posicio <> 0 Then Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Parses one entry-spiral element the same way as procesa_linea_rxl, and also collects
    ''' Direction into direccionstr and EndRadius into radistr. It stops at "&lt;/EntrySpiral".
    ''' </summary>
    Private Sub procesa_clotoide_entra_rxl()
        Dim i As Integer
        Dim radio1str, radio2str As String
        radio1str = ""
        radio2str = ""
        ' As in the straight parser, the first line is thrown away without being searched.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc) 'Line 1
        Do While True
            ' Here end of file does not leave the loop at this point. The line already held is
            ' searched once more, and the end-of-file check at the bottom of the loop then ends
            ' it.
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc) 'Line 1
                If Trim(lineatxt) = "" Then Continue Do
            End If
            posicio = InStr(1, lineatxt, "<StartStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    pkstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<StartAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 14
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    azimutstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<StartCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio += 7
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    ystr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    xstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' "<Direction>" is 11 characters, so the value starts right after it.
            posicio = InStr(1, lineatxt, "<Direction>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 11
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    direccionstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 8
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    longitudstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            ' "<EndRadius>" is also 11 characters long, and its value is appended to radistr.
            posicio = InStr(1, lineatxt, "<EndRadius>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 11
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    radistr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndStation>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    pkendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            posicio = InStr(1, lineatxt, "<EndAzimuth>", CompareMethod.Text)
            If posicio <> 0 Then
                posicio += 12
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    azimutsalidastr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
            End If
            ' The end coordinate block reads North then East from the next two lines, into yendstr
            ' and xendstr.
            posicio = InStr(1, lineatxt, "<EndCoordinate>", CompareMethod.Text)
            If posicio <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<North>", CompareMethod.Text)
                posicio += 7
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    yendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicio = InStr(1, lineatxt, "<East>", CompareMethod.Text)
                posicio += 6
                Do While (posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<")
                    xendstr += Mid(lineatxt, posicio, 1)
                    posicio += 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' The loop ends on a line containing "</EntrySpiral", or at end of file.
            posicio = InStr(1, lineatxt, "</EntrySpiral", CompareMethod.Text)
            If posicio <> 0 Then Exit Do
            ' This bottom check is what stops the loop at end of file when no closing tag is
            ' found.
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub
End Class
