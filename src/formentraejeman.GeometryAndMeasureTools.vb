' Part of the plan-view form that highlights a connected run of background segments, loads the
' axis records of file numfichmedio into alisteje and derives each element's geometry, and runs
' the mouse measuring mode and endpoint snapping. The file is read from record 4 onward both by
' rutpasa_fich_array_parametros, which fills alisteje and toteje, and by the snapping search.
' rut_calcula_parametros then completes that same list in place, so it works on what the loader
' built. Drawing and snapping share the form's xmin, ymin, escala, increx and increy mapping
' between millimetres and pixels. rut_deshabilitar_acciones is the common teardown used before a
' measurement starts and on Escape.
Imports System.Drawing.Drawing2D

Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Highlights the segment at index secmentoselec together with the neighbours that continue it.
    ''' It walks backward, then forward, through alist, adding segments while each has the same
    ''' fcapa and shares an exact endpoint with the last one added, and stops at the first that
    ''' fails either test. An index of -1 draws nothing. Each collected segment is drawn twice over
    ''' the refreshed ventaplan: first solid red, then white with 2-on/2-off dashes.
    ''' </summary>
    Private Sub rut_dibuja_secmentFondo(secmentoselec As Integer)
        Dim totregistracion As Integer
        Dim penrojo As New Pen(Color.Red, 1)
        Dim penblanco As New Pen(Color.White, 1)
        Dim dashValues(3) As Single
        ' Indices of the collected segments, stored from position 1; totregistracion counts them,
        ' and the drawing loop reads positions 1 to totregistracion.
        Dim trazoselec(1000) As Integer
        totregistracion = 0
        If secmentoselec <> -1 Then
            elemento = alist(secmentoselec)
            xx1Carto = elemento.fx1 'en mm
            yy1Carto = elemento.fy1
            xx2Carto = elemento.fx2
            yy2Carto = elemento.fy2 'ya en mm
            Dim TCapa As String = elemento.fcapa
            Dim tip3 As String
            Dim x1, y1, x2, y2 As Double
            Dim xa1, ya1, xa2, ya2 As Double
            Dim extremo1 As Boolean
            ' x1..y2 always hold the endpoints of the most recently accepted segment, so each step
            ' compares against its immediate neighbour in the chain, not against the selected
            ' segment.
            x1 = xx1Carto : y1 = yy1Carto : x2 = xx2Carto : y2 = yy2Carto
            totregistracion = totregistracion + 1 : trazoselec(totregistracion) = secmentoselec
            Dim posic As Integer
            posic = secmentoselec - 1
            Do Until posic <= -1
                elemento = alist(posic)
                xa1 = elemento.fx1 'en mm
                ya1 = elemento.fy1
                xa2 = elemento.fx2
                ya2 = elemento.fy2 'ya en mm
                tip3 = elemento.fcapa
                If TCapa = tip3 Then
                    ' VB And binds tighter than Or, so this is true when any endpoint of one
                    ' segment equals any endpoint of the other, compared exactly as Doubles with
                    ' no tolerance.
                    extremo1 = (x1 = xa1 And y1 = ya1 Or x1 = xa2 And y1 = ya2 Or x2 = xa1 And y2 = ya1 Or x2 = xa2 And y2 = ya2)
                    If extremo1 Then
                        totregistracion = totregistracion + 1 : trazoselec(totregistracion) = posic
                        x1 = xa1 : y1 = ya1 : x2 = xa2 : y2 = ya2
                        posic = posic - 1
                    Else
                        Exit Do 'acaba rastreo
                    End If
                Else
                    Exit Do 'otro tipo de capa (acaba rastreo)
                End If
            Loop
            ' Reset to the selected segment so the forward walk starts from it rather than from
            ' the far end of the backward chain.
            x1 = xx1Carto : y1 = yy1Carto : x2 = xx2Carto : y2 = yy2Carto
            posic = secmentoselec + 1
            Do Until posic >= alist.Count
                elemento = alist(posic)
                xa1 = elemento.fx1 'en mm
                ya1 = elemento.fy1
                xa2 = elemento.fx2
                ya2 = elemento.fy2 'ya en mm
                tip3 = elemento.fcapa
                If TCapa = tip3 Then
                    extremo1 = (x1 = xa1 And y1 = ya1 Or x1 = xa2 And y1 = ya2 Or x2 = xa1 And y2 = ya1 Or x2 = xa2 And y2 = ya2)
                    If extremo1 Then
                        totregistracion = totregistracion + 1 : trazoselec(totregistracion) = posic
                        x1 = xa1 : y1 = ya1 : x2 = xa2 : y2 = ya2
                        posic = posic + 1
                    Else
                        Exit Do 'acaba rastreo
                    End If
                Else
                    Exit Do 'otro tipo de capa (acaba rastreo)
                End If
            Loop
            ventaplan.Refresh()
            Dim ix As Integer
            Dim intx1, inty1, intx2, inty2 As Single
            Dim x1carto, y1carto, x2carto, y2carto As Double

            For ix = 1 To totregistracion
                elemento = alist(trazoselec(ix))
                x1carto = elemento.fx1 'en mm
                y1carto = elemento.fy1
                x2carto = elemento.fx2
                y2carto = elemento.fy2 'ya en mm
                ' Millimetres to pixels: subtract xmin, multiply by escala, add increx; e.g. x -
                ' xmin = 10, escala = 2, increx = 5 gives 25.
                intx1 = (x1carto - xmin) * escala + increx
                ' Screen y grows downward, so y is flipped: Height - 3 - increy - (y -
                ' ymin)*escala. For y - ymin = 10, escala = 2, increy = 5 and Height = 400 this
                ' gives 400 - 3 - 5 - 20 = 372.
                inty1 = -((y1carto - ymin) * escala + increy + 3 - ventaplan.Height)
                intx2 = (x2carto - xmin) * escala + increx
                inty2 = -((y2carto - ymin) * escala + increy + 3 - ventaplan.Height)
                x1 = intx1 : y1 = inty1 : x2 = intx2 : y2 = inty2
                ' pintacolor, pintatipolinea and pmomCarto are form-level drawing state, and they
                ' stay set after this loop ends.
                pintacolor = Color.Red
                pintatipolinea = 11
                penrojo.DashStyle = DashStyle.Solid
                pmomCarto = penrojo
                gmom.DrawLine(pmomCarto, intx1, inty1, intx2, inty2)
                dashValues(0) = 2
                dashValues(1) = 2
                dashValues(2) = 2
                dashValues(3) = 2
                ' The white dashes over the solid red line leave red showing in the gaps, so the
                ' run appears striped red and white.
                penblanco.DashStyle = DashStyle.Custom
                penblanco.DashPattern = dashValues
                pmomCarto = penblanco
                gmom.DrawLine(pmomCarto, intx1, inty1, intx2, inty2)
            Next
        End If
        ' Both pens are created on every call, so they are disposed even when nothing was drawn.
        penrojo.Dispose()
        penblanco.Dispose()
    End Sub
    ''' <summary>
    ''' Rebuilds alisteje from records 4 through totmedio, copying position, azimuth, radius,
    ''' parameter, length and type into elementoeje and zeroing every field that
    ''' rut_calcula_parametros derives later. Unless totmedio exceeds 4, nothing runs and the list
    ''' keeps its previous contents.
    ''' </summary>
    Private Sub rutpasa_fich_array_parametros()
        If totmedio > 4 Then
            Dim regismediop As regismedioplanta
            Dim fkfich As Integer
            Dim ppk, ppx, ppy, ppaz, pradio, pparam, plongi As Double
            Dim ptipo As Integer
            ' The count and the list are reset together, so toteje keeps matching the number of
            ' entries added.
            toteje = 0 : alisteje.Clear()
            For fkfich = 4 To totmedio
                FileGet(numfichmedio, regmedioplan, fkfich)
                ppk = regmedioplan.ppk : ppx = regmedioplan.pxx
                ppy = regmedioplan.pyy : ppaz = regmedioplan.paz
                pradio = regmedioplan.pradio : pparam = regmedioplan.pparam
                plongi = regmedioplan.plongi : ptipo = regmedioplan.ptipo
                ' Zero-length records other than the last are dropped; the last record is always
                ' kept.
                If fkfich <> totmedio And plongi = 0 Then
                    'este elemento se va ya que es punto inicial y no debe considerarse
                    'desde programa Medimat se ha considerado siempre que la colimación se 0 así
                    'el punto del lado derecho tiene 0 en long, radio y param
                Else
                    ' The last record closes the axis, with length and type forced to 0. E.g. with
                    ' records 4 to 8 where record 6 has length 0, the list gets 4, 5, 7 and 8,
                    ' with 8 as type 0, and toteje is 4.
                    If fkfich = totmedio Then
                        plongi = 0.0
                        ptipo = 0
                    End If
                    toteje = toteje + 1
                    elementoeje.protipo = ptipo
                    elementoeje.propk = ppk
                    elementoeje.proX = ppx
                    elementoeje.proY = ppy
                    elementoeje.proZ = 0
                    elementoeje.proAz = ppaz
                    elementoeje.prolongitud = plongi
                    elementoeje.proradio = pradio
                    elementoeje.proparam = pparam
                    elementoeje.proX2 = 0
                    elementoeje.proY2 = 0
                    elementoeje.proxcentro = 0
                    elementoeje.proycentro = 0
                    elementoeje.proM = 0
                    elementoeje.proN = 0
                    elementoeje.proAzperpen1 = 0
                    elementoeje.proAzperpen2 = 0
                    alisteje.Add(elementoeje) 'mete elemento en el array
                End If
            Next
        End If
    End Sub
  
    ''' <summary>
    ''' Fills the derived fields of each alisteje entry except the last, using the entry and the
    ''' next one, whose start point and azimuth serve as the current entry's end point and end
    ''' azimuth. Azimuths are centesimal, 400 per turn, and are wrapped back into range after adding
    ''' or subtracting 100. Type 1 gets line coefficients, type 2 a circle centre and end normals,
    ''' and type 3 a centre from its two end normals. With fewer than two entries the loop does not
    ''' run.
    ''' </summary>
    Private Sub rut_calcula_parametros()
        'En el fichero estan guardados cartesianas puntos y calculados datos 
        'de trazo excepto coordenadas cartesianas del punto final de cada segmento 
        'coinciden con el punto inicial del siguiente segmento salvo puntroce/radio.
        'el punto proX2 , proy2 se calcula

        Dim x2, y2 As Double
        Dim paz, pazter, pazpri, proxcentro, proycentro As Double
        Dim ix As Integer
        Dim x1, y1, xterminal, yterminal, longi As Double
        Dim param, radio As Double
        Dim anguloazimut, proker, prokerant, proresta, pronum, proden As Double
        Dim xter1, yter1, azperpen1, azperpen2, anguloresul As Double
        Dim tipord, tipext, tipextant As Integer
        ' The loop stops at toteje - 2 because each step reads entry ix + 1, so the final type 0
        ' entry keeps its zeros.
        For ix = 0 To toteje - 2
            If ix <> 0 Then
                elementoeje = alisteje(ix - 1)
                tipextant = elementoeje.protipo
                xterminal = elementoeje.proX
                yterminal = elementoeje.proY
                pazter = elementoeje.proAz
                radio = elementoeje.proradio
            End If
            elementoeje = alisteje(ix + 1)
            tipext = elementoeje.protipo
            x2 = elementoeje.proX
            y2 = elementoeje.proY
            paz = elementoeje.proAz
            radio = elementoeje.proradio
            ' Entry ix is read last so that elementoeje holds the current entry while its fields
            ' are set and when it is written back.
            elementoeje = alisteje(ix)
            tipord = elementoeje.protipo
            x1 = elementoeje.proX
            y1 = elementoeje.proY
            pazpri = elementoeje.proAz
            longi = elementoeje.prolongitud
            radio = elementoeje.proradio
            param = elementoeje.proparam
            proxcentro = 0.0
            proycentro = 0.0
            azperpen1 = 0.0 : azperpen2 = 0.0 : proker = 0.0 : prokerant = 0.0

            If tipord = 1 Then
                ' For a straight, the line is y = proM*x + proN through the start and end points.
                ' From (0,1) to (2,5): proM = (1-5)/(0-2) = 2 and proN = (0*5 - 2*1)/(0-2) = 1.
                proker = (y1 - y2) / (x1 - x2)
                prokerant = (x1 * y2 - x2 * y1) / (x1 - x2)
                elementoeje.proM = proker : elementoeje.proN = prokerant
            End If
            If tipord = 2 Then
                'es el R.curvilinea 
                If radio > 0 Then
                    ' This is the direction from the start toward the centre, right of the start
                    ' tangent for a positive radius and left for a negative one. E.g. pazpri = 350
                    ' with a positive radius gives 450, which wraps to 50.
                    anguloazimut = pazpri + 100
                    If anguloazimut > 400 Then anguloazimut = anguloazimut - 400
                End If
                If radio < 0 Then
                    anguloazimut = pazpri - 100
                    If anguloazimut < 0 Then anguloazimut = anguloazimut + 400
                End If
                ' Inputs for analiza_recta are passed in these form fields, with longitraz set to
                ' the radius magnitude, and the point it leaves in xp, yp is stored as the centre.
                pktraz = 0 : aztraz = anguloazimut : xtraz = x1 : ytraz = y1 : radiotraz = 0 : paramtraz = 0
                If radio > 0 Then longitraz = radio Else longitraz = -radio
                analiza_recta()
                proxcentro = xp : proycentro = yp
                elementoeje.proxcentro = proxcentro : elementoeje.proycentro = proycentro
                'lo que queria de la recta que perpendicular lleva de ref. centro , en extremo uno y en extremo 2
                If radio < 0 Then
                    ' The end normals point opposite to the centre direction, at the start from
                    ' pazpri and at the end from paz, the next entry's azimuth.
                    azperpen1 = pazpri + 100
                    If azperpen1 > 400 Then azperpen1 = azperpen1 - 400
                End If
                If radio > 0 Then
                    azperpen1 = pazpri - 100
                    If azperpen1 < 0 Then azperpen1 = azperpen1 + 400
                End If

                If radio < 0 Then
                    azperpen2 = paz + 100
                    If azperpen2 > 400 Then azperpen2 = azperpen2 - 400
                End If
                If radio > 0 Then
                    azperpen2 = paz - 100
                    If azperpen2 < 0 Then azperpen2 = azperpen2 + 400
                End If
                elementoeje.proAzperpen1 = azperpen1
                elementoeje.proAzperpen2 = azperpen2
            End If

            If tipord = 3 Then
                'es la clotoide (hallo el azimut de las rectas perpendiculares a las dos magentes)
                'azimut centro del primer circulo a partir de su magente
                anguloazimut = pazpri + 100
                If anguloazimut > 400 Then anguloazimut = anguloazimut - 400
                pktraz = 0 : aztraz = anguloazimut : xtraz = x1 : ytraz = y1 : radiotraz = 0 : paramtraz = 0
                ' A fixed 100 units gives a second point, which together with the start point
                ' defines the normal line.
                longitraz = 100
                analiza_recta()
                xter1 = xp : yter1 = yp
                ' The start normal is y = proker*x + proresta; the end normal below uses pronum as
                ' its slope and proden as its intercept.
                proker = (y1 - yter1) / (x1 - xter1) : proresta = (x1 * yter1 - xter1 * y1) / (x1 - xter1)

                'azimut centro del segundo circulo a partir de su magente
                anguloazimut = paz + 100
                If anguloazimut > 400 Then anguloazimut = anguloazimut - 400
                pktraz = 0 : aztraz = anguloazimut : xtraz = x2 : ytraz = y2 : radiotraz = 0 : paramtraz = 0
                longitraz = 100
                analiza_recta()
                xter1 = xp : yter1 = yp
                pronum = (y2 - yter1) / (x2 - xter1) : proden = (x2 * yter1 - xter1 * y2) / (x2 - xter1)

                ' Intersect the two normals by setting proker*x + proresta equal to pronum*x +
                ' proden. For slopes 1 and -1 with intercepts 0 and 4, x = (0-4)/(-1-1) = 2 and y
                ' = 2.
                proxcentro = (proresta - proden) / (pronum - proker)
                proycentro = proresta + proker * proxcentro
                elementoeje.proxcentro = proxcentro
                elementoeje.proycentro = proycentro

                ' For a clothoid, the normal azimuths are measured from the computed centre to
                ' each end point.
                Call halla_angulo_centesimal(proxcentro, proycentro, x1, y1, anguloresul)
                azperpen1 = anguloresul
                Call halla_angulo_centesimal(proxcentro, proycentro, x2, y2, anguloresul)
                azperpen2 = anguloresul
                elementoeje.proAzperpen1 = azperpen1
                elementoeje.proAzperpen2 = azperpen2
            End If
            ' Every processed entry, whatever its type, takes the next entry's start as its end
            ' point.
            elementoeje.proX2 = x2
            elementoeje.proY2 = y2
            alisteje(ix) = elementoeje 'sobre escribe el cambio
        Next
    End Sub

    ''' <summary>
    ''' Starts measuring: any earlier mode is torn down first, then accionmom is set to 1012, the
    ''' cursor becomes a cross, and the four status pairs are shown empty, ready for the first
    ''' point.
    ''' </summary>
    Private Sub ToolMedir_Click(sender As Object, e As EventArgs) Handles ToolMedir.Click
        'medir un tramo con el raton
        rut_deshabilitar_acciones()
        Me.Panel1.Focus()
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
    ''' Each step checks its own condition: it cancels editing through the cancel button, reselects
    ''' row totregistro when one exists, leaves modes 1012 and 2012 by hiding their status fields
    ''' and dinamicDist and restoring the cursor, and hides the carto and axis grid panels.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If modoeditar Then
            Call cancelar.PerformClick()
        End If
        If totregistro > -1 Then
            Datagrid1.Item(0, totregistro).Selected = True
        End If
        If accionmom = 1012 Or accionmom = 2012 Then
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
        If versecmentoCarto = True Then
            versecmentoCarto = False
            graficgridcarto.Visible = False
            Me.Refresh()
        End If
        If graficgridEje.Visible = True Then
            graficgridEje.Visible = False
            Me.Refresh()
        End If
    End Sub
  
    ''' <summary>
    ''' Toggles capturar and shows the resource named by AAcaptura2 while it is on and by AAcaptura
    ''' while it is off.
    ''' </summary>
    Private Sub ToolCaptura_Click(sender As Object, e As EventArgs) Handles ToolCaptura.Click
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub


    ''' <summary>
    ''' Snaps a millimetre point to the nearest endpoint among the axis records 4 to totmedio and,
    ''' when enseñafondo is set, both ends of each "recta" entry in alist. The winner is returned
    ''' only when its distance times escala is under Npixels; otherwise both outputs stay 99999.
    ''' Comparisons are strict, so ties keep the earlier candidate, and an alist point replaces an
    ''' axis point only when it is strictly closer.
    ''' </summary>
    Private Sub rut_buscarextremo_trazoeje_trazofondo(coordenadax As Double, coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)
        'busca en trazos eje y fondo al más próximo al punto señalado 
        'devuelve punto extremo más nocerca 
        'devuelve en unidades CAD=mm
        Dim fkfich As Integer
        Dim xx1, yy1, zz1, xx2, yy2, zz2, x, y As Double
        Dim tipo As String = ""
        ' 99999 serves both as the no-match output and as the starting best distance y.
        Xextrem = 99999 : Yextrem = 99999
        x = 99999 : y = 99999 : Dim herra As Integer = 0
        Dim herr_fondo1 As Integer = -1

        For fkfich = 4 To totmedio
            FileGet(numfichmedio, regmedioplan, fkfich)
            xx1 = regmedioplan.pxx : yy1 = regmedioplan.pyy
            x = Math.Sqrt((coordenadax - xx1) ^ 2 + (coordenaday - yy1) ^ 2) 'resultado en mm
            If x < y Then y = x : herra = fkfich : tipo = "eje"
        Next
        If enseñafondo Then
            If alist.Count <> 0 Then
                For ix As Integer = 0 To alist.Count - 1
                    elemento = alist(ix)
                    Dim tipof As String = elemento.ftipo
                    xx1 = elemento.fx1 : yy1 = elemento.fy1 : zz1 = elemento.fz1
                    xx2 = elemento.fx2 : yy2 = elemento.fy2 : zz2 = elemento.fz2 'en mm
                    If tipof = "recta" Then
                        x = Math.Sqrt((coordenadax - xx1) ^ 2 + (coordenaday - yy1) ^ 2) 'resultado en mm
                        If x < y Then y = x : herr_fondo1 = ix : tipo = "fondo1"
                        x = Math.Sqrt((coordenadax - xx2) ^ 2 + (coordenaday - yy2) ^ 2) 'resultado en mm
                        If x < y Then y = x : herr_fondo1 = ix : tipo = "fondo2"
                    End If
                Next
            End If
        End If

        ' E.g. a best distance of 1.5 mm at escala 4 is 6 pixels, which snaps when Npixels is 10.
        If y * escala < Npixels Then
            If tipo = "eje" Then 'el punto de referencia es el extremo de un eje 
                ' Only the record number was kept during the scan, so the winning record is read
                ' again.
                FileGet(numfichmedio, regmedioplan, herra)
                Xextrem = regmedioplan.pxx : Yextrem = regmedioplan.pyy
            End If

            If tipo = "fondo1" Then  'el punto de referencia es el extremo de un punto de un tramo de fondo
                elemento = alist(herr_fondo1)
                Xextrem = elemento.fx1 : Yextrem = elemento.fy1

            End If

            If tipo = "fondo2" Then  'el punto de referencia es el extremo de un punto de un tramo de fondo
                elemento = alist(herr_fondo1)
                Xextrem = elemento.fx2 : Yextrem = elemento.fy2
            End If
        Else
            Xextrem = 99999 : Yextrem = 99999
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels whatever action is in progress through the shared teardown.
    ''' </summary>
    Private Sub formentraejeman_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            rut_deshabilitar_acciones()
        End If
    End Sub

  
End Class
