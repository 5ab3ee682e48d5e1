' Turns mouse input on the ventaplan plan drawing into queries and view changes. Clicks are
' converted from panel pixels to world coordinates using the shared escala, xmin, ymin, increx and
' increy values. Those coordinates go to routines that find the nearest alignment element or
' cartography segment, whose results fill the floating grids graficgridEje and graficgridcarto and
' are marked with lines drawn on gmom. Middle double-click, the wheel and resizing set zoom and
' call dibuja_planta to redraw. Resize fixes ventaplan at left 12 and top 44, and the click
' handlers rely on those offsets when placing the grids on the form.
Imports System.Drawing.Graphics
Imports System.Drawing.Printing
Imports Data_Convert.Modul_variables
Imports System.Math
Imports System.Convert
Imports OpenNETCF.Desktop.Communication
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' The modifier held during a left click chooses the action: Shift shows alignment data at the
    ''' nearest point, Alt moves the PK slider to it, and Control selects the nearest cartography
    ''' segment. Each test compares ModifierKeys for equality, so a combination such as
    ''' Shift+Control matches none of them and the click does nothing.
    ''' </summary>
    Private Sub ventaplan_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseClick
        'Obtener localización y dibujar el punto en el que haya hecho click.
        Dim colum, filas As Integer
        ' White pen for the marks drawn below, disposed at the end of the handler whichever branch
        ' runs.
        Dim p As Pen = New Pen(Color.White, 1)
        Dim x As Single
        Dim y As Single
        Dim tipoelement As String = ""
        Dim norden As String

        Dim px As Double
        Dim py As Double
        Dim xorig, yorig, zorig, xdest, ydest, zdest As Double
        Dim pkt As Point


        If ModifierKeys = Keys.Shift And e.Button = System.Windows.Forms.MouseButtons.Left Then
            'encontrar elemento del trazado más próximo, ponerlo en el grid y señalarlo en la gráfica.
            pkt = System.Windows.Forms.Control.MousePosition
            ' Control.MousePosition is in screen coordinates, unlike e.X and e.Y, so coorXant and
            ' coorYant keep the screen position of the click.
            coorXant = pkt.X
            pkt = System.Windows.Forms.Control.MousePosition
            coorYant = pkt.Y

            ' Pixel to world: subtract the drawing offset, divide by the scale and add the view
            ' origin. With increx 10, escala 2 and xmin 1000, a click at e.X 110 gives 1000 +
            ' 100/2 = 1050.
            coordenadax = ((e.X - increx) / escala) + xmin
            ' Screen Y grows downward, so the row is measured up from the bottom edge (Height -
            ' e.Y), less a further 3-pixel margin, before the same scaling.
            coordenaday = ((ventaplan.Height - e.Y - 3 - increy) / escala) + ymin

            xxpun = coordenadax
            yypun = coordenaday

            ' Returns by reference the distance from the point to the alignment, the projected
            ' point, its trace index Ntrazo, PK, azimuth, radius, parameter and element type.
            rutlocaliza_dista_xyproyec(xxpun, yypun, dista, Xproyec, Yproyec, Ntrazo, pkproyec, Acimutproyec, Radioproyec, Paramproyec, tipoelementproyec)
            ' The distance is converted to pixels, so the pick tolerance Npixels stays the same on
            ' screen at any zoom.
            If (escala * Math.Abs(dista)) < Npixels Then

                ' Inverse of the conversion above, giving the projected point in panel pixels.
                x = CType((Xproyec - xmin) * escala + increx, Single)
                y = CType(-((((Yproyec - ymin) * escala) + increy + 3) - ventaplan.Height), Single)


                ' The grid goes 10 pixels right of and below the point unless a 160 by 90 pixel
                ' block would pass the right or bottom edge, in which case it flips left or up.
                ' Adding 12 and 44 converts panel pixels to form positions. With width 600, x 500
                ' gives 670, past the edge, so the grid goes left. A sum exactly equal to the
                ' width or height matches no branch, and the grid keeps its previous place.
                If x + 10 + 160 < ventaplan.Width And y + 10 + 90 < ventaplan.Height Then
                    graficgridEje.Left = 12 + x + 10
                    graficgridEje.Top = 44 + y + 10

                ElseIf x + 10 + 160 > ventaplan.Width And y + 10 + 90 < ventaplan.Height Then
                    graficgridEje.Left = 12 + x - graficgridEje.Width - 10

                    graficgridEje.Top = 44 + y + 10
                ElseIf x + 10 + 160 < ventaplan.Width And y + 10 + 90 > ventaplan.Height Then
                    graficgridEje.Left = 12 + x + 10

                    graficgridEje.Top = 44 + y - graficgridEje.Height - 10
                ElseIf x + 10 + 160 > ventaplan.Width And y + 10 + 90 > ventaplan.Height Then
                    graficgridEje.Left = 12 + x - graficgridEje.Width - 10

                    graficgridEje.Top = 44 + y - graficgridEje.Height - 10
                Else

                End If

                ' Type codes 1, 2 and 3 get labels; any other value leaves the type cell empty.
                If tipoelementproyec = 1 Then tipoelement = "Recta"
                If tipoelementproyec = 2 Then tipoelement = "Circular"
                If tipoelementproyec = 3 Then tipoelement = "Clotoide"
                ' Fills cadenatext with the PK as text for the second row.
                FormatoTexto_Clip(pkproyec, cadenatext)

                filas = 0
                colum = 2
                ' Values always go to column 2, rows 0 to 6, in the order type, PK, X, Y, azimuth,
                ' radius, parameter.
                graficgridEje(colum, filas).Value = tipoelement

                filas = 1
                colum = 2
                graficgridEje(colum, filas).Value = cadenatext

                filas = 2
                colum = 2
                graficgridEje(colum, filas).Value = Format(Xproyec, "0.000")

                filas = 3
                colum = 2
                graficgridEje(colum, filas).Value = Format(Yproyec, "0.000")

                filas = 4
                colum = 2
                graficgridEje(colum, filas).Value = Format(Acimutproyec, "0.0000")

                filas = 5
                colum = 2
                graficgridEje(colum, filas).Value = Format(Radioproyec, "0.000")

                filas = 6
                colum = 2
                graficgridEje(colum, filas).Value = Format(Paramproyec, "0.000")


                graficgridEje.Visible = True

                ' Refresh forces an immediate repaint of ventaplan before the 20-pixel cross is
                ' drawn at the projected point.
                ventaplan.Refresh()
                gmom.DrawLine(p, x - 10, y, x + 10, y)
                gmom.DrawLine(p, x, y - 10, x, y + 10)

            End If
            '------------------------------------------------

        End If
        'mover el cursor del trazado hasta localizar el punto junto elemento señalado y en el slider PK
        If ModifierKeys = Keys.Alt And e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Same conversion and pick as the Shift branch; only the slider is updated here.
            pkt = System.Windows.Forms.Control.MousePosition
            coorXant = pkt.X
            pkt = System.Windows.Forms.Control.MousePosition
            coorYant = pkt.Y

            coordenadax = ((e.X - increx) / escala) + xmin
            coordenaday = ((ventaplan.Height - e.Y - 3 - increy) / escala) + ymin

            xxpun = coordenadax
            yypun = coordenaday

            rutlocaliza_dista_xyproyec(xxpun, yypun, dista, Xproyec, Yproyec, Ntrazo, pkproyec, Acimutproyec, Radioproyec, Paramproyec, tipoelementproyec)
            If (escala * Math.Abs(dista)) < Npixels Then
                ' An Ntrazo of -1 means no trace index was found, so the slider is left alone.
                If Ntrazo <> -1 Then

                    ' TrackBar throws if Ntrazo is outside its Minimum to Maximum range. The combo
                    ' is then set to the same index, so its items must line up with slider
                    ' positions.
                    TrackBar1.Value = CType(Ntrazo, Integer)
                    ToolComboPK.SelectedIndex = TrackBar1.Value
                End If
            End If

            '------------------------------------------------

        End If


        'localizar el elemento de carto más próximo y grabarlo en elemento. Resaltarlo en el gráfico
        If ModifierKeys = Keys.Control And e.Button = System.Windows.Forms.MouseButtons.Left Then

            pkt = System.Windows.Forms.Control.MousePosition
            coorXant = pkt.X
            pkt = System.Windows.Forms.Control.MousePosition
            coorYant = pkt.Y

            coordenadax = ((e.X - increx) / escala) + xmin
            coordenaday = ((ventaplan.Height - e.Y - 3 - increy) / escala) + ymin
            ' Writes the index of the nearest segment in alist into secmentoselec, negative when
            ' none is found.
            rut_localizarsecmento_cartografia(coordenadax, coordenaday, secmentoselec)


            ' No segment found: clear the locals, hide the cartography grid, turn off the
            ' highlight flag and repaint.
            If secmentoselec < 0 Then

                tipoelement = " " : norden = " " : xorig = 0.0 : yorig = 0.0 : zorig = 0.0 : xdest = 0.0 : ydest = 0.0 : zdest = 0.0

                graficgridcarto.Visible = False
                versecmentoCarto = False
                ventaplan.Refresh()
            Else


                ' Each alist item is read as a regisfondo record giving both endpoints and the
                ' fxcorte/fycorte point.
                elemento = CType(alist(secmentoselec), regisfondo)
                tipoelement = elemento.ftipoori

                norden = elemento.fcapa

                xorig = elemento.fx1
                yorig = elemento.fy1
                zorig = elemento.fz1

                xdest = elemento.fx2
                ydest = elemento.fy2
                zdest = elemento.fz2

                px = elemento.fxcorte
                py = elemento.fycorte

                ' Segment endpoints are kept in the shared xx1Carto/yy1Carto and xx2Carto/yy2Carto
                ' values.
                xx1Carto = xorig
                yy1Carto = yorig

                xx2Carto = xdest
                yy2Carto = ydest

                ' The grid is shown and the segment highlighted only when both coordinates of the
                ' first endpoint are nonzero; the cells below are filled either way.
                If xx1Carto <> 0.0 And yy1Carto <> 0.0 Then

                    graficgridcarto.Visible = True
                    versecmentoCarto = True
                    rut_dibuja_secmentFondo(secmentoselec)
                End If

                filas = 0
                colum = 2
                graficgridcarto(colum, filas).Value = tipoelement

                filas = 1
                colum = 2
                graficgridcarto(colum, filas).Value = norden

                filas = 2
                colum = 2
                ' Rows 2 and 3 show the fxcorte/fycorte point; row 4 shows the height of the first
                ' endpoint.
                graficgridcarto(colum, filas).Value = Format(px, "#0.000")

                filas = 3
                colum = 2
                graficgridcarto(colum, filas).Value = Format(py, "#0.000")

                filas = 4
                colum = 2
                graficgridcarto(colum, filas).Value = Format(zorig, "#0.000")

                ' The fxcorte/fycorte point is mapped to panel pixels to anchor the grid and its
                ' leader lines.
                x = CType((px - xmin) * escala + increx, Single)
                y = CType(-((((py - ymin) * escala) + increy + 3) - ventaplan.Height), Single)

                ' Same edge test as the Shift branch with a 20-pixel gap, plus two lines from the
                ' point toward the grid at offsets of 20 and 30 pixels.
                If x + 20 + 160 < ventaplan.Width And y + 20 + 90 < ventaplan.Height Then
                    graficgridcarto.Left = 12 + x + 20

                    graficgridcarto.Top = 44 + y + 20
                    gmom.DrawLine(p, x, y, x + 20, y + 20)
                    gmom.DrawLine(p, x, y, x + 20, y + 30)
                ElseIf x + 20 + 160 > ventaplan.Width And y + 20 + 90 < ventaplan.Height Then
                    ' Flipped placements pull the grid 4 pixels back toward the point.
                    graficgridcarto.Left = 12 + x - graficgridcarto.Width - 20 + 4

                    graficgridcarto.Top = 44 + y + 20
                    gmom.DrawLine(p, x, y, x - 20, y + 20)
                    gmom.DrawLine(p, x, y, x - 20, y + 30)
                ElseIf x + 20 + 160 < ventaplan.Width And y + 20 + 90 > ventaplan.Height Then
                    graficgridcarto.Left = 12 + x + 20

                    graficgridcarto.Top = 44 + y - graficgridcarto.Height - 20 + 4
                    gmom.DrawLine(p, x, y, x + 20, y - 20)
                    gmom.DrawLine(p, x, y, x + 20, y - 30)
                ElseIf x + 20 + 160 > ventaplan.Width And y + 20 + 90 > ventaplan.Height Then
                    graficgridcarto.Left = 12 + x - graficgridcarto.Width - 20 + 4

                    graficgridcarto.Top = 44 + y - graficgridcarto.Height - 20 + 4
                    gmom.DrawLine(p, x, y, x - 20, y - 20)
                    gmom.DrawLine(p, x, y, x - 20, y - 30)
                Else

                End If

            End If
        End If


        ' Runs after all three branches, freeing the pen created at the start.
        p.Dispose()
    End Sub


    ''' <summary>
    ''' A middle double-click resets accion and zoom to 0, redraws and restores the cross cursor.
    ''' </summary>
    Private Sub ventaplan_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDoubleClick

        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus()
            accion = 0
            zoom = 0
            dibuja_planta()
            ventaplan.Cursor = Cursors.Cross
        End If
    End Sub


    ''' <summary>
    ''' Any pointer movement over the form's own surface gives focus to Panel1.
    ''' </summary>
    Private Sub formgraficplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    Private Sub formgraficplan_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        'paracalcular la rueda del ratón, necesito las coordenadas de la última posición del ratón y los valores de las 
        'escalas
        'si estoy dentro del formulario debe hacer zoom, pero si estoy sobre el gridface, no.

        If ((e.Location.X > ventaplan.Left And e.Location.X < ventaplan.Left + ventaplan.Width)) And (e.Location.Y > ventaplan.Top And e.Location.Y < ventaplan.Top + ventaplan.Height) Then

            ' e.Location is in form coordinates and the bounds test is strict, so a point on
            ' ventaplan's border is ignored. A positive delta sets zoom 5, a negative delta sets
            ' 6, and zero does nothing.
            If e.Delta > 0 Then
                zoom = 5
                dibuja_planta()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_planta()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out the form from its current size, then redraws with zoom 0.
    ''' </summary>
    Private Sub formgraficplan_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ventaplan.Top = 44
        ventaplan.Left = 12

        ' A 1000-pixel form with a 200-pixel graficgridplan gives 1000 - 12 - 4 - 200 - 25 = 759
        ' for the plan width.
        ventaplan.Width = Me.Width - 12 - 4 - graficgridplan.Width - 25
        ventaplan.Height = Me.Height - 120 - 25
        Panel3.Width = ventaplan.Width
        Panel3.Height = 31
        ' Panel3 starts one pixel above the plan's bottom edge, so the slider strip overlaps it.
        Panel3.Top = ventaplan.Top + ventaplan.Height - 1
        Panel3.Left = 12
        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2


        graficgridplan.Top = 44
        ' Both grids sit 3 pixels right of the plan, with the cartography grid at a fixed top of
        ' 340.
        graficgridplan.Left = 12 + ventaplan.Width + 3
        graficgridcarto.Top = 340
        graficgridcarto.Left = 12 + ventaplan.Width + 3


        zoom = 0
        dibuja_planta()


    End Sub


End Class
