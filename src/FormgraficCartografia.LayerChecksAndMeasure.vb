' Handles the layer toolbar buttons, the distance-measuring overlay, the capture toggle and
' endpoint snapping for a map drawing form. The check-all and uncheck-all buttons set every
' CheckList item. When the list is hidden, they also copy each layer's checked state into the
' factivado flag of the matching alist elements, then redraw with dibuja_fondo. Measuring is
' driven by the shared accionmom code: ToolMedir_Click prepares the readouts,
' rut_dibuja_NoPermanentes draws the temporary figure for codes 2010 and 2012, and
' rut_deshabilitar_acciones clears code 2012. rut_buscarextremo_trazoeje_trazofondo snaps a world
' point to the nearest segment endpoint within a pixel tolerance.
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unchecks all totcapas items. The alist flags are only updated here while CheckList is
    ''' hidden; with the list visible, only the check marks change.
    ''' </summary>
    Private Sub ToolDesmarcaTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDesmarcaTot.Click
        Dim i, j As Integer, fcapamom As String, elemento As regisfondo

        For i = 0 To totcapas - 1
            CheckList.SetItemChecked(i, False)
        Next
        If CheckList.Visible = False Then
            For i = 0 To alist.Count - 1
                ' Each element is read into elemento, changed, and stored again by assigning it
                ' back to alist(i).
                elemento = alist(i)
                fcapamom = elemento.fcapa
                For j = 0 To totcapas - 1
                    ' Matches an element to a list item by its layer name. Exit For stops at the
                    ' first equal item, and elements whose layer is not in the list keep their
                    ' current flag.
                    If CheckList.Items(j) = fcapamom Then

                        If CheckList.GetItemChecked(j) Then
                            elemento.factivado = True
                            alist(i) = elemento
                        Else
                            elemento.factivado = False
                            alist(i) = elemento
                        End If
                        Exit For
                    End If
                Next
            Next

            dibuja_fondo()
        End If


    End Sub
    ''' <summary>
    ''' Same as ToolDesmarcaTot_Click, except that every item is checked, so matched elements end up
    ''' with factivado = True.
    ''' </summary>
    Private Sub ToolMarcaTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMarcaTot.Click
        Dim i, j As Integer, fcapamom As String, elemento As regisfondo

        For i = 0 To totcapas - 1
            CheckList.SetItemChecked(i, True)
        Next

        If CheckList.Visible = False Then
            For i = 0 To alist.Count - 1
                elemento = alist(i)
                fcapamom = elemento.fcapa
                For j = 0 To totcapas - 1
                    If CheckList.Items(j) = fcapamom Then

                        If CheckList.GetItemChecked(j) Then
                            elemento.factivado = True
                            alist(i) = elemento
                        Else
                            elemento.factivado = False
                            alist(i) = elemento
                        End If
                        Exit For
                    End If
                Next
            Next

            dibuja_fondo()
        End If
    End Sub

    ''' <summary>
    ''' Sets the zoom and accion state values and the hand cursor, which other handlers read.
    ''' </summary>
    Private Sub rut_zoomdespla()
        Panel1.Focus()
        zoom = 4
        accion = 1009
        ventaplan.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Enters measuring mode: cross cursor, a prompt for the first point, and four cleared, visible
    ''' readouts.
    ''' </summary>
    Private Sub ToolMedir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()

        accionmom = 1012


        ventaplan.Cursor = Cursors.Cross

        ToolProceso1.Text = "Señalar primer punto"
        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""
        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""
        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""
        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""
    End Sub
    ''' <summary>
    ''' Draws the temporary overlay. ventaplan.Refresh clears the previous figure before each new
    ''' one is drawn with gmom and pmom.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()
        Dim dy, dx As Single, ang As Double, posic1, posic2, posic3, posic4 As Single
        Dim posu, posv, dtemp As Single


        If accionmom = 2010 Then

            ' World-to-pixel conversion is x = (cx - xmin)*escala + increx, with y flipped against
            ' the panel height. For example, with cy=50, ymin=0, escala=2, increy=10 and height
            ' 500, y = 500 - (100+10+3) = 387.
            posic1 = (cxx2mom - xmin) * escala + increx
            posic2 = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            posic3 = (cxx3mom - xmin) * escala + increx
            posic4 = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)

            ' Swaps corners so the rectangle starts at its top-left and dx and dy are non-negative
            ' whichever way the user dragged.
            If posic3 < posic1 Then
                dtemp = posic3
                posic3 = posic1
                posic1 = dtemp
            End If

            If posic4 < posic2 Then
                dtemp = posic4
                posic4 = posic2
                posic2 = dtemp
            End If

            dy = posic4 - posic2
            dx = posic3 - posic1

            ventaplan.Refresh()
            gmom.DrawRectangle(pmom, posic1, posic2, dx, dy)

        End If

        If accionmom = 2012 Then
            ' The second point follows the current cursor coordinates, so the line stretches as
            ' the mouse moves.
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            posic1 = (cxx2mom - xmin) * escala + increx
            posic2 = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
            posic3 = (cxx3mom - xmin) * escala + increx
            posic4 = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)

            ' dx, dy and the distance are in world units, not pixels, and the angle comes from
            ' halla_angulo_centesimal. For example, (0,0) to (3,4) shows 3.000, 4.000 and a
            ' distance of 5.000.
            dy = cyy3mom - cyy2mom
            dx = cxx3mom - cxx2mom
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, ang)
            distanciamedida = Sqrt(((cxx2mom - cxx3mom) ^ 2) + Pow(cyy2mom - cyy3mom, 2))

            ventaplan.Refresh()
            gmom.DrawLine(pmom, posic1, posic2, posic3, posic4)

            ToolInfo1.Text = Format(dx, "0.000")
            ToolInfo2.Text = Format(dy, "0.000")
            ToolInfo3.Text = Format(ang, "0.0000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")

        End If
    End Sub

    ''' <summary>
    ''' Toggles capturar and swaps the button image between the resources named by AAcaptura and
    ''' AAcaptura2.
    ''' </summary>
    Private Sub ToolCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click
        If Not capturar Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)

        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)

        End If

    End Sub
    ''' <summary>
    ''' Acts only in mode 2012. It resets accionmom to 0, hides and empties the readouts, restores
    ''' the cursor and refreshes to erase the line.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If accionmom = 2012 Then 'deshabilita medicion de distancias
            dinamicDist.Visible = False
            accionmom = 0
            ToolProceso1.Text = ""
            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""
            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""
            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""
            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""
            ventaplan.Cursor = Cursors.Default
            ventaplan.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns 99999 in both outputs as a "no snap" marker. This happens when the background is
    ''' hidden, alist is empty, no "recta" element exists, or the nearest endpoint is too far away.
    ''' </summary>
    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)

        Dim i As Integer, distanciamom, distanciamin As Double, extremomom As String, tipomom As String
        Dim x1, y1, x2, y2, z1, z2 As Double, segmensel As Integer, ffondo As Integer

        extremomom = ""
        Xextrem = 99999
        Yextrem = 99999
        distanciamom = 99999
        distanciamin = 99999
        ffondo = 0
        segmensel = -1
        ' Only "recta" elements are tested, and both of their endpoints are checked. The strict <
        ' keeps the first endpoint found when distances tie.
        If enseñafondo Then
            If alist.Count <> 0 Then
                For i = 0 To alist.Count - 1
                    elemento = alist(i)
                    tipomom = elemento.ftipo
                    x1 = elemento.fx1
                    y1 = elemento.fy1
                    z1 = elemento.fz1
                    x2 = elemento.fx2
                    y2 = elemento.fy2
                    z2 = elemento.fz2

                    If tipomom = "recta" Then
                        distanciamom = Sqrt(Pow((coordenadax - x1), 2) + Pow((coordenaday - y1), 2))
                        If distanciamom < distanciamin Then
                            distanciamin = distanciamom
                            segmensel = i
                            extremomom = "fondo1"
                        End If

                        distanciamom = Sqrt(Pow((coordenadax - x2), 2) + Pow((coordenaday - y2), 2))
                        If distanciamom < distanciamin Then
                            distanciamin = distanciamom
                            segmensel = i
                            extremomom = "fondo2"
                        End If
                    End If
                Next
            End If
        End If

        ' Converts the world distance to pixels with escala before comparing it with Npixels. For
        ' example, with escala 2 and a distance of 3, the gap is 6 pixels, which snaps only if
        ' Npixels exceeds 6. If extremomom is still empty, neither branch runs and the 99999
        ' outputs stay.
        If escala * Abs(distanciamin) < Npixels Then
            If extremomom = "fondo1" Then
                elemento = alist(segmensel)
                Xextrem = elemento.fx1
                Yextrem = elemento.fy1
            End If
            If extremomom = "fondo2" Then
                elemento = alist(segmensel)
                Xextrem = elemento.fx2
                Yextrem = elemento.fy2

            End If

        Else
            Xextrem = 99999
            Yextrem = 99999

        End If


    End Sub

End Class
