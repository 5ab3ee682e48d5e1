' Maps plan coordinates to pixels in ventaplan, works out the plan extents from the records of an
' open random-access file, and turns mouse actions on ventaplan into queries, zooms and
' measurements. The calculo_tamaño routines turn xmin..ymax into escala and the pixel offsets
' increx/increy. Every click handler inverts that mapping to get coordenadax/coordenaday, so a
' handler only gives correct plan coordinates after one of those routines has run for the current
' extents. The recalcula routines read records from 4 up to totmedio and store the extents in both
' the working fields and the *plan fields. MouseDown runs small state machines kept in accion and
' accionmom.
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form
    'Escalas Zoom Ventana
    'Escalas de Planta
    'Escala de representación
    'Escala de representacion

    Private Sub calculo_tamaño_visu()
        ' These are declared As Object, so the arithmetic below is late-bound. One escala is used
        ' for both axes, so the drawing keeps its proportions, and a 20 px border is kept on every
        ' side.
        Dim escalax, escalay, upx, upy As Object
        Dim rangox, rangoy As Object
        rangox = xmax - xmin
        rangoy = ymax - ymin
        upx = ventaplan.Width - 40
        upy = ventaplan.Height - 40
        escalax = upx / rangox
        escalay = upy / rangoy
        ' The smaller scale is chosen so the whole range fits on both axes. Example: a 640x440
        ' window with x 0..100 and y 0..50 gives upx 600 and upy 400, so escalax is 6 and escalay
        ' is 8, and escala becomes 6.
        If escalay < escalax Then
            escala = escalay
        Else
            escala = escalax
        End If
        ' The leftover space is centred on each axis and the 20 px border is added back. In the
        ' example, increx = (600-600)/2+20 = 20 and increy = (400-300)/2+20 = 70.
        increx = ((upx - (rangox * escala)) / 2) + 20
        increy = ((upy - (rangoy * escala)) / 2) + 20
        increxx = increx
        increyy = increy
        ' Back-projects the window edges into plan units. In the example, x runs from -20/6 =
        ' -3.33 to 620/6 = 103.33, and y runs from -70/6 = -11.67 to 370/6 = 61.67.
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = (((ventaplan.Width - increx) / escala) + xmin)
        yminventa = (((ventaplan.Height - ventaplan.Height) - increy) / escala) + ymin
        ymaxventa = (((ventaplan.Height - 0) - increy) / escala) + ymin

    End Sub

    Private Sub calculo_tamaño_proporcional()
        Dim escalax, escalay, upx, upy As Object
        Dim rangox, rangoy As Object
        Dim sinpuntos As Boolean
        rangox = xmax - xmin
        rangoy = ymax - ymin
        ' If either range is zero, the routine leaves without changing escala or the offsets,
        ' because upx/rangox would divide by zero.
        sinpuntos = (rangox = 0 Or rangoy = 0)
        If sinpuntos Then Exit Sub
        ' Same fit as calculo_tamaño_visu but with no 20 px border, so the longer axis touches
        ' both window edges.
        upx = ventaplan.Width
        upy = ventaplan.Height
        escalax = upx / rangox
        escalay = upy / rangoy
        sinpuntos = (escalay < escalax)
        If sinpuntos Then
            escala = escalay
        Else
            escala = escalax
        End If
        increy = (upy - (rangoy * escala)) / 2
        increx = (upx - (rangox * escala)) / 2
        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = (((ventaplan.Width - increx) / escala) + xmin)
        yminventa = (((ventaplan.Height - ventaplan.Height) - increy) / escala) + ymin
        ymaxventa = ((ventaplan.Height - increy) / escala) + ymin

    End Sub

    Private Sub calculo_tamaño_rueda()
        ' Keeps the current escala and xmin/ymin and drops the centring offsets, so the plan
        ' origin sits on the left and bottom edges. escala must already be nonzero.
        increx = 0
        increy = 0
        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = (((ventaplan.Width - increx) / escala) + xmin)
        yminventa = (((ventaplan.Height - ventaplan.Height) - increy) / escala) + ymin
        ymaxventa = ((ventaplan.Height - increy) / escala) + ymin
    End Sub

    Private Sub recalcula_MaxMin()
        Dim mistipo As Integer
        Dim ultimoreg As Integer
        Dim pmin1, pmax1 As Double
        ' These defaults are kept only when totmedio is 3 or less, because then no point records
        ' exist.
        xmin = 0
        xmax = 100
        ymin = 0
        ymax = 50
        Dim sinpuntos As Boolean
        sinpuntos = (totmedio > 3)
        If sinpuntos Then
            FileGet(numfichmedio, regmedioplan, 4)
            xmin = regmedioplan.pxx
            ymin = regmedioplan.pyy
            xmax = xmin
            ymax = ymin
            ' Records 4 to totmedio each give one point (pxx, pyy), and the loop grows the
            ' bounding box to hold them all.
            For ultimoreg = 4 To totmedio
                FileGet(numfichmedio, regmedioplan, ultimoreg)
                pmin1 = regmedioplan.pxx
                pmax1 = regmedioplan.pyy
                If pmin1 < xmin Then xmin = pmin1
                If pmin1 > xmax Then xmax = pmin1
                If pmax1 < ymin Then ymin = pmax1
                If pmax1 > ymax Then ymax = pmax1
            Next ultimoreg
        End If
        ' With exactly two point records (4 and 5), record 4 is read again. If its ptipo is 2, a
        ' zero-width axis is widened by |radio| below and 2|radio| above. Example: x fixed at 10
        ' with radio 5 gives 5..20.
        sinpuntos = (totmedio = 5)
        If sinpuntos Then
            FileGet(numfichmedio, regmedioplan, 4)
            pmin1 = regmedioplan.pxx
            pmax1 = regmedioplan.pyy
            radio = regmedioplan.pradio
            mistipo = regmedioplan.ptipo
            sinpuntos = (mistipo = 2)
            If sinpuntos Then
                Dim iguales As Boolean
                iguales = (xmin = xmax)
                If iguales Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If
                iguales = (ymin = ymax)
                If iguales Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If
            End If
        Else
            ' This +30 widening of a flat axis runs only when totmedio is not 5.
            sinpuntos = (xmin = xmax)
            If sinpuntos Then xmax = xmin + 30
            sinpuntos = (ymin = ymax)
            If sinpuntos Then ymax = ymin + 30
        End If
        ' The *plan copies keep the extents found here after xmin..ymax are changed elsewhere.
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

    End Sub

    ''' <summary>
    ''' Frames only the last `elementos` elements and the end point, with a 1/30 margin on each
    ''' side. Record 4 is read first, so it must exist.
    ''' </summary>
    Private Sub recalcula_MaxMin_limitado(elementos As Integer)
        Dim mistipo As Integer
        Dim ultimoreg As Integer
        Dim pmin1, pmax1, xuplimit, difx, dify As Double
        Dim sinpuntos As Boolean
        ' Seeds the box with record 4 before either branch runs.
        FileGet(numfichmedio, regmedioplan, 4)
        xmin = regmedioplan.pxx
        ymin = regmedioplan.pyy
        xmax = xmin
        ymax = ymin
        ' If fewer than elementos records follow record 3, every point is framed. Example:
        ' totmedio 8 and elementos 5 gives 8 < 9, so records 4 to 8 are used.
        sinpuntos = (totmedio < (4 + elementos))
        If sinpuntos Then
            FileGet(numfichmedio, regmedioplan, 4)
            xmin = regmedioplan.pxx
            ymin = regmedioplan.pyy
            xmax = xmin
            ymax = ymin
            For ultimoreg = 4 To totmedio
                FileGet(numfichmedio, regmedioplan, ultimoreg)
                pmin1 = regmedioplan.pxx
                pmax1 = regmedioplan.pyy
                If pmin1 < xmin Then xmin = pmin1
                If pmin1 > xmax Then xmax = pmin1
                If pmax1 < ymin Then ymin = pmax1
                If pmax1 > ymax Then ymax = pmax1
            Next ultimoreg
            xuplimit = 30
            difx = xmax - xmin
            dify = ymax - ymin
            ' Dividing each range by 30 adds the margin. Example: x 0..300 becomes -10..310. A
            ' zero range gets no margin here.
            xmin = xmin - (difx / xuplimit)
            xmax = xmax + (difx / xuplimit)
            ymin = ymin - (dify / xuplimit)
            ymax = ymax + (dify / xuplimit)
        Else
            ' The loop starts at the start record of the elementos-th last element, so the last
            ' elementos elements and the end point are framed, as the branch above frames them all
            ' at totmedio = 4 + elementos. Example: totmedio 20 and elementos 5 scan records 15 to 20.
            FileGet(numfichmedio, regmedioplan, (totmedio - elementos + 1))
            xmin = regmedioplan.pxx
            ymin = regmedioplan.pyy
            xmax = xmin
            ymax = ymin
            For ultimoreg = (totmedio - elementos) To totmedio
                FileGet(numfichmedio, regmedioplan, ultimoreg)
                pmin1 = regmedioplan.pxx
                pmax1 = regmedioplan.pyy
                If pmin1 < xmin Then xmin = pmin1
                If pmin1 > xmax Then xmax = pmin1
                If pmax1 < ymin Then ymin = pmax1
                If pmax1 > ymax Then ymax = pmax1
            Next ultimoreg
            xuplimit = 30
            difx = xmax - xmin
            dify = ymax - ymin
            xmin = xmin - (difx / xuplimit)
            xmax = xmax + (difx / xuplimit)
            ymin = ymin - (dify / xuplimit)
            ymax = ymax + (dify / xuplimit)
        End If
        ' For totmedio 5 the radius widening of record 4 is used, and then a second 1/30 margin is
        ' applied on top of the one added above.
        sinpuntos = (totmedio = 5)
        If sinpuntos Then
            FileGet(numfichmedio, regmedioplan, 4)
            pmin1 = regmedioplan.pxx
            pmax1 = regmedioplan.pyy
            radio = regmedioplan.pradio
            mistipo = regmedioplan.ptipo
            sinpuntos = (mistipo = 2)
            If sinpuntos Then
                Dim iguales As Boolean
                iguales = (xmin = xmax)
                If iguales Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If
                iguales = (ymin = ymax)
                If iguales Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If
            End If
            xuplimit = 30
            difx = xmax - xmin
            dify = ymax - ymin
            xmin = xmin - (difx / xuplimit)
            xmax = xmax + (difx / xuplimit)
            ymin = ymin - (dify / xuplimit)
            ymax = ymax + (dify / xuplimit)
        Else
            ' A range that is still flat after the margin, which adds nothing to a zero range, is
            ' widened by 30 units.
            sinpuntos = (xmin = xmax)
            If sinpuntos Then xmax = xmin + 30
            sinpuntos = (ymin = ymax)
            If sinpuntos Then ymax = ymin + 30
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

    End Sub

    ''' <summary>
    ''' Each modifier is tested with equality, so a combination such as Shift+Ctrl matches none of
    ''' the three blocks. No path leaves early, so lineSolid is always disposed at the end.
    ''' </summary>
    Private Sub ventaplan_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseClick
        Dim puntoraton As System.Drawing.Point
        Dim clave11 As String
        Dim lineSolid As New Pen(Color.White, 1)
        Dim clave12 As String
        Dim ultima As String = ""
        Dim minidist As Integer = 10
        Dim x1, y1, Zcort, x2, y2, Zcort2, xcorte, ycorte As Double
        Dim xcorte1, ycorte1 As Single
        Dim sinpuntos As Boolean
        sinpuntos = (ModifierKeys = (Keys.Shift) And e.Button = Windows.Forms.MouseButtons.Left)
        If sinpuntos Then
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorXant = puntoraton.X
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorYant = puntoraton.Y
            ' Inverts the pixel mapping, flipping y and allowing a 3 px offset. Example: with e.X
            ' 100, increx 20, escala 6 and xmin 0, the result is x = 13.333.
            coordenadax = ((e.X - increx) / escala) + xmin
            coordenaday = ((((ventaplan.Height - e.Y) - 3) - increy) / escala) + ymin
            xxpun = coordenadax
            yypun = coordenaday
            Call rutlocaliza_dista_xyproyec(xxpun, yypun, dista, Xproyec, Yproyec, Ntrazo, pkproyec, Acimutproyec, Radioproyec, Paramproyec, tipoelementproyec)
            ' dista is converted to pixels, so the pick tolerance is 10 px at any zoom.
            sinpuntos = (escala * (Math.Abs(dista)) < minidist)
            If sinpuntos Then

                ' Converts the projected point back to ventaplan pixels, using the same flip and 3
                ' px offset as the inverse above.
                xcorte1 = ((Xproyec - xmin) * escala) + increx
                ycorte1 = (((Yproyec - ymin) * escala) + increy + 3 - ventaplan.Height) * -1
                ' 160x90 is the space tested for the grid. It is placed below-right of the point,
                ' and flipped left and/or up when that space would pass the right or bottom edge.
                ' The values 281 and 44 are added when the ventaplan position is written to Left
                ' and Top. If a sum equals the width or height exactly, none of the four cases
                ' match and the grid keeps its last position.
                sinpuntos = ((xcorte1 + 10 + 160) < ventaplan.Width And (ycorte1 + 10 + 90) < ventaplan.Height)
                If sinpuntos Then
                    graficgridEje.Left = 281 + xcorte1 + 10
                    graficgridEje.Top = 44 + ycorte1 + 10
                Else
                    sinpuntos = ((xcorte1 + 10 + 160) > ventaplan.Width And (ycorte1 + 10 + 90) < ventaplan.Height)
                    If sinpuntos Then
                        graficgridEje.Left = 281 + xcorte1 - graficgridEje.Width - 10
                        graficgridEje.Top = 44 + ycorte1 + 10
                    Else
                        sinpuntos = ((xcorte1 + 10 + 160) < ventaplan.Width And (ycorte1 + 10 + 90) > ventaplan.Height)
                        If sinpuntos Then
                            graficgridEje.Left = 281 + xcorte1 + 10
                            graficgridEje.Top = 44 + ycorte1 - graficgridEje.Height - 10
                        Else
                            sinpuntos = ((xcorte1 + 10 + 160) > ventaplan.Width And (ycorte1 + 10 + 90) > ventaplan.Height)
                            If sinpuntos Then
                                graficgridEje.Left = 281 + xcorte1 - graficgridEje.Width - 10
                                graficgridEje.Top = 44 + ycorte1 - graficgridEje.Height - 10
                            End If
                        End If
                    End If
                End If
                ' tipoelementproyec values 1 to 3 choose the label. Any other value leaves it as
                ' "".
                sinpuntos = (tipoelementproyec = 1)
                If sinpuntos Then ultima = "Recta"
                sinpuntos = (tipoelementproyec = 2)
                If sinpuntos Then ultima = "Circular"
                sinpuntos = (tipoelementproyec = 3)
                If sinpuntos Then ultima = "Clotoide"
                Call FormatoTexto_Clip(pkproyec, cadenatext)
                graficgridEje.Item(2, 0).Value = ultima
                graficgridEje.Item(2, 1).Value = cadenatext
                graficgridEje.Item(2, 2).Value = Format(Xproyec, "0.000")
                graficgridEje.Item(2, 3).Value = Format(Yproyec, "0.000")
                graficgridEje.Item(2, 4).Value = Format(Acimutproyec, "0.0000")
                graficgridEje.Item(2, 5).Value = Format(Radioproyec, "0.000")
                graficgridEje.Item(2, 6).Value = Format(Paramproyec, "0.000")
                graficgridEje.Visible = True
                ' The repaint comes first so the 20 px cross drawn through gmom is not part of a
                ' stale frame.
                ventaplan.Refresh()
                gmom.DrawLine(lineSolid, xcorte1 - 10, ycorte1, xcorte1 + 10, ycorte1)
                gmom.DrawLine(lineSolid, xcorte1, ycorte1 - 10, xcorte1, ycorte1 + 10)
            End If
        End If
        sinpuntos = (ModifierKeys = (Keys.Alt) And e.Button = Windows.Forms.MouseButtons.Left)
        If sinpuntos Then
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorXant = puntoraton.X
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorYant = puntoraton.Y
            coordenadax = ((e.X - increx) / escala) + xmin
            coordenaday = ((((ventaplan.Height - e.Y) - 3) - increy) / escala) + ymin
            xxpun = coordenadax
            yypun = coordenaday
            Call rutlocaliza_dista_xyproyec(xxpun, yypun, dista, Xproyec, Yproyec, Ntrazo, pkproyec, Acimutproyec, Radioproyec, Paramproyec, tipoelementproyec)
            sinpuntos = (escala * (Math.Abs(dista)) < minidist)
            If sinpuntos Then

                ' An Ntrazo of -1 means no row is selected in Datagrid1.
                sinpuntos = (Ntrazo <> -1)
                If sinpuntos Then
                    Datagrid1.Item(0, Ntrazo).Selected = True
                End If
            End If
        End If

        sinpuntos = (ModifierKeys = Keys.Control And e.Button = Windows.Forms.MouseButtons.Left)
        If sinpuntos Then
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorXant = puntoraton.X
            puntoraton = System.Windows.Forms.Control.MousePosition
            coorYant = puntoraton.Y
            coordenadax = ((e.X - increx) / escala) + xmin
            coordenaday = ((((ventaplan.Height - e.Y) - 3) - increy) / escala) + ymin
            Call rut_localizarsecmento_cartografia(coordenadax, coordenaday, secmentoselec)
            ' A negative index from rut_localizarsecmento_cartografia means nothing was hit. The
            ' grid is then hidden, versecmentoCarto is cleared and the plan is repainted.
            sinpuntos = (secmentoselec < 0)
            If sinpuntos Then
                clave12 = " "
                clave11 = " "
                x1 = 0
                y1 = 0
                Zcort = 0
                x2 = 0
                y2 = 0
                Zcort2 = 0
                graficgridcarto.Visible = False
                versecmentoCarto = False
                ventaplan.Refresh()
            Else
                ' secmentoselec is used as an index into alist.
                elemento = alist.Item(secmentoselec)
                clave12 = elemento.ftipoori
                clave11 = elemento.fcapa
                x1 = elemento.fx1
                y1 = elemento.fy1
                Zcort = elemento.fz1
                x2 = elemento.fx2
                y2 = elemento.fy2
                Zcort2 = elemento.fz2
                xcorte = elemento.fxcorte
                ycorte = elemento.fycorte
                xx1Carto = x1
                yy1Carto = y1
                xx2Carto = x2
                yy2Carto = y2
                ' The grid is shown and the segment is drawn only when the first endpoint has
                ' nonzero x and y. The cells are filled either way.
                sinpuntos = (0 <> xx1Carto And 0 <> yy1Carto)
                If sinpuntos Then
                    graficgridcarto.Visible = True
                    versecmentoCarto = True
                    Call rut_dibuja_secmentFondo(secmentoselec)
                End If
                graficgridcarto.Item(2, 0).Value = clave12
                graficgridcarto.Item(2, 1).Value = clave11
                graficgridcarto.Item(2, 2).Value = Format(xcorte, "#0.000")
                graficgridcarto.Item(2, 3).Value = Format(ycorte, "#0.000")
                graficgridcarto.Item(2, 4).Value = Format(Zcort, "#0.000")
                ' Same grid placement as the Shift case, but with a 20 px gap and a +4 correction
                ' on the flipped sides. Two leader lines, ending 20 and 30 px off the point, join
                ' it to the grid corner.
                xcorte1 = ((xcorte - xmin) * escala) + increx
                ycorte1 = (((ycorte - ymin) * escala) + increy + 3 - ventaplan.Height) * -1
                sinpuntos = ((xcorte1 + 20 + 160) < ventaplan.Width And (ycorte1 + 20 + 90) < ventaplan.Height)
                If sinpuntos Then
                    graficgridcarto.Left = 281 + xcorte1 + 20
                    graficgridcarto.Top = 44 + ycorte1 + 20
                    gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 + 20, ycorte1 + 20)
                    gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 + 20, ycorte1 + 30)
                Else
                    sinpuntos = ((xcorte1 + 20 + 160) > ventaplan.Width And (ycorte1 + 20 + 90) < ventaplan.Height)
                    If sinpuntos Then
                        graficgridcarto.Left = 281 + xcorte1 - graficgridcarto.Width - 20 + 4
                        graficgridcarto.Top = 44 + ycorte1 + 20
                        gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 - 20, ycorte1 + 20)
                        gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 - 20, ycorte1 + 30)
                    Else
                        sinpuntos = ((xcorte1 + 20 + 160) < ventaplan.Width And (ycorte1 + 20 + 90) > ventaplan.Height)
                        If sinpuntos Then
                            graficgridcarto.Left = 281 + xcorte1 + 20
                            graficgridcarto.Top = 44 + ycorte1 - graficgridcarto.Height - 20 + 4
                            gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 + 20, ycorte1 - 20)
                            gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 + 20, ycorte1 - 30)
                        Else
                            sinpuntos = ((xcorte1 + 20 + 160) > ventaplan.Width And (ycorte1 + 20 + 90) > ventaplan.Height)
                            If sinpuntos Then
                                graficgridcarto.Left = 281 + xcorte1 - graficgridcarto.Width - 20 + 4
                                graficgridcarto.Top = 44 + ycorte1 - graficgridcarto.Height - 20 + 4
                                gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 - 20, ycorte1 - 20)
                                gmom.DrawLine(lineSolid, xcorte1, ycorte1, xcorte1 - 20, ycorte1 - 30)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        lineSolid.Dispose()
    End Sub
    Private Sub ventaplan_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDoubleClick
        Dim sinpuntos As Boolean
        ' A middle double-click resets to the full extents, then clears accion and zoom before
        ' redrawing.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus()
            ' With 4 or more records the extents come from the points.
            sinpuntos = (totmedio > 3)
            If sinpuntos Then Call recalcula_MaxMin()
            ' With no point records but background items in alist, the background extents are
            ' used. They are computed only when all four are still zero. Otherwise xmin..ymax keep
            ' whatever values they already had.
            sinpuntos = (totmedio < 4 And alist.Count <> 0)
            If sinpuntos Then
                sinpuntos = (xminfondo = 0 And yminfondo = 0 And xmaxfondo = 0 And ymaxfondo = 0)
                If sinpuntos Then
                    Call rut_calculamaxmin_fondo()
                    xmin = xminfondo
                    xmax = xmaxfondo
                    ymin = yminfondo
                    ymax = ymaxfondo
                    xminplan = xmin
                    xmaxplan = xmax
                    yminplan = ymin
                    ymaxplan = ymax
                End If
            End If
            accion = 0
            zoom = 0
            Call dibuja_planta()
            ventaplan.Cursor = Cursors.Cross
        End If

    End Sub
    ''' <summary>
    ''' Reads Control.MouseButtons rather than e.Button. This handler does not work out
    ''' coordenadax/coordenaday from e, and uses the values already stored there.
    ''' </summary>
    Private Sub ventaplan_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDown
        Dim coorXtrazo, coorYtrazo As Double
        Dim sinpuntos As Boolean
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            ' First corner of a window zoom. accion 1010 moves to 2010, and Exit Sub stops the
            ' second-corner test from running on this same press.
            sinpuntos = (accion = 1010)
            If sinpuntos Then
                cxx2 = coordenadax
                cyy2 = coordenaday
                accion = 2010
                Exit Sub
            End If
            sinpuntos = (accion = 2010)
            If sinpuntos Then
                cxx3 = coordenadax
                cyy3 = coordenaday
                ' The two corners are sorted into a min/max box. Example: (50,10) then (20,40)
                ' gives x 20..50 and y 10..40. zoom 3 then draws that box.
                sinpuntos = (cxx2 < cxx3)
                If sinpuntos Then
                    cxxmin = cxx2
                    cxxmax = cxx3
                Else
                    cxxmin = cxx3
                    cxxmax = cxx2
                End If
                sinpuntos = (cyy2 < cyy3)
                If sinpuntos Then
                    cyymin = cyy2
                    cyymax = cyy3
                Else
                    cyymin = cyy3
                    cyymax = cyy2
                End If
                accion = 0
                zoom = 3
                ventaplan.Cursor = Cursors.Default
                Me.dibuja_planta()
                Exit Sub
            End If
            ' First measuring point. When capturar is set, the point snaps to the endpoint found
            ' by rut_buscarextremo_trazoeje_trazofondo, unless that search returns 99999 on either
            ' axis.
            sinpuntos = (accionmom = 1012)
            If sinpuntos Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                sinpuntos = capturar
                If sinpuntos Then
                    Call rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, coorXtrazo, coorYtrazo)
                    sinpuntos = (coorXtrazo <> 99999 And coorYtrazo <> 99999)
                    If sinpuntos Then
                        cxx2mom = coorXtrazo
                        cyy2mom = coorYtrazo
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
                Exit Sub
            End If
            ' accionmom stays at 2012, so each later press shows distanciamedida and starts the
            ' next segment from the new point.
            sinpuntos = (accionmom = 2012)
            If sinpuntos Then
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                sinpuntos = capturar
                If sinpuntos Then
                    Call rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, coorXtrazo, coorYtrazo)
                    sinpuntos = (coorXtrazo <> 99999 And coorYtrazo <> 99999)
                    If sinpuntos Then
                        cxx2mom = coorXtrazo
                        cyy2mom = coorYtrazo
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventaplan.Refresh()
                Exit Sub
            End If
        End If
        ' The right and middle checks are reached only when no left-button state above has exited.
        sinpuntos = (Control.MouseButtons = Windows.Forms.MouseButtons.Right)
        If sinpuntos Then Call rut_deshabilitar_acciones()
        sinpuntos = (Control.MouseButtons = Windows.Forms.MouseButtons.Middle)
        If sinpuntos Then
            ' A middle press stores the current point in cxx4/cyy4 with accion 1009 and shows the
            ' hand cursor.
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaplan.Cursor = Cursors.Hand
        End If
    End Sub

End Class
