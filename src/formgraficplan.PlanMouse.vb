' Handles mouse input on the plan view ventaplan. It converts pixel positions to plan coordinates
' and runs small state machines for window zoom, distance measuring with point snapping, and
' middle-button panning. State lives in form fields. accionmom steps through 1010 then 2010 for
' zoom and 1012 then 2012 for measuring, and accion = 1009 marks a pan in progress. MouseDown
' reads the coordenadax/coordenaday values left by the last MouseMove. Temporary overlays are
' drawn through gmom right after a Refresh, so each new move wipes the previous overlay.
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Left clicks advance the zoom and measuring states, right click cancels them, and middle
    ''' press starts a pan; positions come from coordenadax/coordenaday, not from e.
    ''' </summary>
    Private Sub ventaplan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDown
        Dim xpin, ypin As Double

        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            If accionmom = 1010 Then
                ' The first click of a zoom window stores one corner and waits for the opposite
                ' corner.
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
            ElseIf accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' Sorts the corners so min <= max whatever the drag direction; clicks at x = 50
                ' then x = 20 give cxxmin 20 and cxxmax 50.
                If cxx2mom < cxx3mom Then
                    cxxmin = cxx2mom
                    cxxmax = cxx3mom
                Else
                    cxxmin = cxx3mom
                    cxxmax = cxx2mom
                End If
                If cyy2mom < cyy3mom Then
                    cyymin = cyy2mom
                    cyymax = cyy3mom
                Else
                    cyymin = cyy3mom
                    cyymax = cyy2mom
                End If
                ' Leaves zoom-window mode and redraws with zoom set to 3 and the sorted box in
                ' cxxmin..cyymax.
                accionmom = 0
                zoom = 3
                ventaplan.Cursor = Cursors.Default
                dibuja_planta()
            ElseIf accionmom = 1012 Then

                ' The first measuring click fixes the segment start and switches to 2012, where
                ' MouseMove draws the live line.
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar Then


                    ' When snapping is on, 99999 in xpin or ypin means no snap point was found, so
                    ' the raw cursor position is kept.
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xpin, ypin)
                    If xpin <> 99999 And ypin <> 99999 Then
                        cxx2mom = xpin
                        cyy2mom = ypin
                    End If

                End If

                ToolProceso1.Text = "Señalar segundo punto"


            ElseIf accionmom = 2012 Then

                ' Shows the distance MouseMove computed for the segment this click closes.
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False

                ' The clicked point becomes the start of the next segment, so measurements chain
                ' until a right click changes the state.
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar Then


                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xpin, ypin)
                    If xpin <> 99999 And ypin <> 99999 Then
                        cxx2mom = xpin
                        cyy2mom = ypin
                    End If

                End If

                ToolProceso1.Text = "Señalar siguiente punto"

                ventaplan.Refresh()

            End If

        End If

        If Control.MouseButtons = Windows.Forms.MouseButtons.Right Then

            ' A right click cancels any pending action.
            rut_deshabilitar_acciones()


        End If

        If Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then

            ' A middle press begins a pan; the world point under the cursor is kept in cxx4/cyy4
            ' as the anchor.
            accion = 1009

            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaplan.Cursor = Cursors.Hand

        End If

    End Sub

    Private Sub ventaplan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaplan.MouseLeave

    End Sub

    ''' <summary>
    ''' Updates the coordinate readout, then draws the overlay for whichever state is active.
    ''' </summary>
    Private Sub ventaplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseMove

        ' Gives ventaplan focus on every move.
        ventaplan.Select()

        Dim anchu, altu As Single
        Dim angcentdec As Double
        Dim vidonde1, vidonde2 As String

        Dim pincel1 As Pen
        Dim pincel2 As Pen
        Dim pincel3 As Pen

        Dim xcuad, ycuad As Single
        Dim xext, yext As Single

        Dim xpin, ypin As Double

        If accion = 1009 Then
            If Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then


                ' With ventaplan disabled, no mouse events reach it while DoEvents pumps messages,
                ' so this handler cannot re-enter mid-redraw.
                ventaplan.Enabled = False
                coorXant = Control.MousePosition.X
                coorYant = Control.MousePosition.Y


                ' Pixel to plan: with increx 10, escala 2, xmin 100, e.X 50 gives (50 - 10) / 2 +
                ' 100 = 120; y is flipped by measuring from the bottom edge, less 3 pixels.
                coordenadax = (e.X - increx) / escala + xmin
                coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
                Application.DoEvents()


                cxx3 = coordenadax
                cyy3 = coordenaday
                ' The pan offset is anchor minus current, so dragging from 120 to 118 gives xxxx2
                ' = 2; the anchor stays fixed during the drag.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3

                zoom = 4
                dibuja_planta()

                ventaplan.Enabled = True
                ventaplan.Refresh()

            Else


                ' If the middle button is no longer held, the pan ends using the last known
                ' coordinates, and the anchor moves to the current point.
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3
                cyy4 = cyy3

                ventaplan.Cursor = Cursors.Cross
                accion = 0
                ' Redraws only when both offsets are nonzero.
                If xxxx2 <> 0 And yyyy2 <> 0 Then
                    zoom = 4
                    dibuja_planta()
                    ventaplan.Refresh()
                End If

            End If
        End If



        If accion <> 1009 Then

            ' When increx, escala and xmin are all zero the readout shows 0 instead of dividing by
            ' a zero scale.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If
            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
            End If

            ' Each value goes through rutpunto before it is shown in the status bar.
            vidonde1 = Format(coordenadax, "##0.000")
            rutpunto(vidonde1)
            vidonde2 = Format(coordenaday, "##0.000")
            rutpunto(vidonde2)
            ToolCoordenadas.Text = vidonde1 + "  ,  " + vidonde2

            Application.DoEvents()

        End If



        ' Draws the zoom rubber band from the first corner to the cursor.
        If accionmom = 2010 Then

            pincel1 = New Pen(Color.Blue, 1)
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            ' Plan to pixel reverses the conversion above: (120 - 100) * 2 + 10 = 50.
            xcuad = (cxx2mom - xmin) * escala + increx
            ycuad = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            anchu = (cxx3mom - xmin) * escala + increx
            altu = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
            ' DrawRectangle needs a top-left origin and positive size, so the corners are swapped
            ' before taking differences.
            If anchu < xcuad Then
                xext = anchu
                anchu = xcuad
                xcuad = xext
            End If
            If altu < ycuad Then
                yext = altu
                altu = ycuad
                ycuad = yext
            End If
            altu = altu - ycuad
            anchu = anchu - xcuad

            ' The Refresh erases the previous rectangle before the new one is drawn.
            ventaplan.Refresh()

            pmom = pincel1
            gmom.DrawRectangle(pincel1, xcuad, ycuad, anchu, altu)


        End If

        If accionmom = 1012 Then
            pincel1 = New Pen(Color.Orange, 1)
            pincel2 = New Pen(Color.Red, 1)
            ventaplan.Refresh()


            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar Then


                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xpin, ypin)
                If xpin <> 99999 And ypin <> 99999 Then
                    xcuad = (xpin - xmin) * escala + increx
                    ycuad = -((ypin - ymin) * escala + increy + 3 - ventaplan.Height)
                    ' Snaps only when the snap point lies within Npixels of the cursor on both
                    ' axes.
                    If xcuad - Npixels < e.X And e.X < xcuad + Npixels And ycuad - Npixels < e.Y And e.Y < ycuad + Npixels Then
                        ' Moves the screen cursor onto the snap point by adding the form and
                        ' ventaplan positions plus fixed pixel offsets to the client coordinates.
                        Cursor.Position = New Point(Left + xcuad + ventaplan.Left + 2 + 8, Top + ycuad + ventaplan.Top + 12 + 6 + 6 + 1 + 2 + 5)
                        xcuad = xcuad - 6
                        ycuad = ycuad - 6
                        anchu = 12
                        altu = 12
                        gmom.DrawRectangle(pincel2, xcuad, ycuad, anchu, altu)
                        cxx3mom = xpin
                        cyy3mom = ypin
                        ' Blocks the UI thread for half a second.
                        System.Threading.Thread.Sleep(500)
                    End If
                End If

            End If
            pincel1.Dispose()
            pincel2.Dispose()

        End If

        If accionmom = 2012 Then

            pincel1 = New Pen(Color.Orange, 1)
            pincel2 = New Pen(Color.Red, 1)
            ventaplan.Refresh()

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar Then


                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xpin, ypin)
                ' Here a found snap point always replaces the segment end, with no distance check
                ' and no cursor move.
                If xpin <> 99999 And ypin <> 99999 Then
                    xcuad = (xpin - xmin) * escala + increx
                    ycuad = -((ypin - ymin) * escala + increy + 3 - ventaplan.Height)
                    xcuad = xcuad - 6
                    ycuad = ycuad - 6
                    anchu = 12
                    altu = 12
                    gmom.DrawRectangle(pincel2, xcuad, ycuad, anchu, altu)
                    cxx3mom = xpin
                    cyy3mom = ypin
                End If

            End If
            pincel2.Dispose()

            xcuad = (cxx2mom - xmin) * escala + increx
            ycuad = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            xext = (cxx3mom - xmin) * escala + increx
            yext = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
            ' Signed deltas in plan units; a start of (0,0) and an end of (3,4) give 3, 4 and a
            ' distance of 5.
            altu = cyy3mom - cyy2mom
            anchu = cxx3mom - cxx2mom

            Call halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, angcentdec)
            ' Coincident points have no direction, so the angle is forced to 0.
            If cxx2mom = cxx3mom And cyy2mom = cyy3mom Then angcentdec = 0

            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            pmom = pincel1
            gmom.DrawLine(pincel1, xcuad, ycuad, xext, yext)
            ToolInfo1.Text = Format(anchu, "0.000")
            ToolInfo2.Text = Format(altu, "0.000")
            ToolInfo3.Text = Format(angcentdec, "0.0000")


            If distanciamedida <> 0 Then

                ' The label trails the line end by 20 pixels and appears only for a nonzero
                ' length.
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " + Format(distanciamedida, "0.000")
                dinamicDist.Top = yext + ventaplan.Top + 20
                dinamicDist.Left = xext + ventaplan.Left + 20

            End If

        End If

        ' When idle with snapping on, marks the nearest snap point under the cursor and labels its
        ' coordinates.
        If accion = 0 And accionmom = 0 Then
            If capturar Then
                pincel3 = New Pen(Color.Red, 1)
                ventaplan.Refresh()

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xpin, ypin)
                If xpin <> 99999 And ypin <> 99999 Then
                    xcuad = (xpin - xmin) * escala + increx
                    ycuad = -((ypin - ymin) * escala + increy + 3 - ventaplan.Height)
                    xext = xcuad - 6
                    yext = ycuad - 6
                    anchu = 12
                    altu = 12
                    gmom.DrawRectangle(pincel3, xext, yext, anchu, altu)

                    dinamicDist.Visible = True
                    dinamicDist.Text = Format(xpin, "0.000") + " , " + Format(ypin, "0.000")
                    dinamicDist.Top = ycuad + ventaplan.Top + 10
                    dinamicDist.Left = xcuad + ventaplan.Left + 10
                Else

                    dinamicDist.Visible = False

                End If
                pincel3.Dispose()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Releasing the button ends a pan and applies the final offset.
    ''' </summary>
    Private Sub ventaplan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseUp

        If accion = 1009 Then

            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventaplan.Height - e.Y - 3 - increy) / escala + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            accion = 0
            ventaplan.Cursor = Cursors.Cross
            ' Skips the zoom redraw while vcadena1 holds "dibucompletado".
            If vcadena1 <> "dibucompletado" Then
                zoom = 4
                dibuja_planta()

            End If
            ventaplan.Refresh()
            ' Runs after the Refresh, so whatever it paints lands on the repainted view.
            rut_dibuja_NoPermanentes()

        End If

    End Sub
    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove

        ' Hovering the trackbar sets zoom to 10 and gives it focus.
        zoom = 10
        TrackBar1.Select()

    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        Dim valor_trackbar1 As Integer
        valor_trackbar1 = TrackBar1.Value
        ' The trackbar value is used directly as a combo index, so its range must stay within
        ' ToolComboPK's items.
        ToolComboPK.SelectedIndex = valor_trackbar1

    End Sub


    Private Sub config_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Restores the button image named by AAconfigura; mouse move swaps in configura_2, giving
        ' a hover effect.
        ToolConfig.BackgroundImage = My.Resources.ResourceManager.GetObject(AAconfigura)


    End Sub

    Private Sub config_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolConfig.BackgroundImage = My.Resources.configura_2

    End Sub

    Private Sub fondo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub cargar_fondoDXF()

        ' Loads the background named by nomfondotot into alist, totcapas and matcapas.
        cargar_fondoDXF_matcapas(nomfondotot, alist, totcapas, matcapas)
        ' Stores the last index of alist, or -1 when nothing was loaded.
        totmediofondo = alist.Count - 1

        Cursor.Current = Cursors.Default

    End Sub

End Class
