Imports System.Threading

Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    Private Sub ventaalza_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDown
        ' Control.MouseButtons is the button state at the time of the call, so a click with two
        ' buttons held matches none of these branches.
        If Control.MouseButtons = MouseButtons.Left Then
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
            ElseIf accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' The corners are sorted so the zoom window is the same whichever way it was
                ' drawn.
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
                accionmom = 0
                zoom = 3
                ventaalza.Cursor = Cursors.Default
                dibuja_alzado()
            ElseIf accionmom = 1012 Then
                Dim cxxext, cyyext As Double 'para determinar si el punto está en un extremo
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxxext, cyyext)
                    ' 99999 in either coordinate means no vertex was found near the cursor, and
                    ' the raw cursor position is kept.
                    If cxxext <> 99999 And cyyext <> 99999 Then
                        cxx2mom = cxxext
                        cyy2mom = cyyext
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
            ElseIf accionmom = 2012 Then 'botón izquierdo del mouse
                ' The last distance shown while moving is recorded before the clicked point
                ' becomes the new start, so measures chain from point to point without leaving
                ' 2012.
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False ' apago el indicador de la distancia junto al cursor
                Dim cxxext, cyyext As Double 'para determinar si el punto está en un extremo
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxxext, cyyext)
                    If cxxext <> 99999 And cyyext <> 99999 Then
                        cxx2mom = cxxext
                        cyy2mom = cyyext
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventaalza.Refresh()
            End If

        ElseIf Control.MouseButtons = MouseButtons.Right Then
            rut_deshabilitar_acciones()


        ElseIf Control.MouseButtons = MouseButtons.Middle Then
            ' accion 1009 marks a pan in progress. cxx4 and cyy4 keep the world point that was
            ' under the cursor when the middle button went down.
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaalza.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub ventaalza_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseEnter
        activaruedamouse = True ' Habilita la rueda del mouse cuando entras en la venta de la gráfica.
    End Sub

    Private Sub ventaalza_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseLeave
        activaruedamouse = False  ' Ahora no vuelve a ser hábil la rueda de desplazamiento ,porque salimos de la ventana de la gráfica.
    End Sub

    Private Sub ventaalza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseMove

        Dim pendientec, cxxext, cyyext As Double
        Dim coordxc, coordyc As String 'coordenadas del cursor que se escriben en la barra de herramientas   Cambiado a String: 29/1/06 
        Dim picx, picy, diferx, difery, esquinax, esquinay As Single
        Dim plunariomom As System.Drawing.Pen
        Dim picx2, picy2 As Single
        Dim plunariomompend As System.Drawing.Pen
        Dim picx3, picy3, diferx3, difery3 As Single
        Dim coordenadx, coordenady As Single
        Dim puntoC As System.Drawing.Point
        ventaalza.Select()
        'si estamos desplazando el alzado con el botón central pulsado
        If accion = 1009 Then
            If Control.MouseButtons = MouseButtons.Middle Then
                ' The picture box is disabled while redrawing, so mouse messages processed by
                ' DoEvents do not reach it and this handler is not entered again mid-redraw.
                ventaalza.Enabled = False  'Desabilitamos el funcionamiento del PictureBox
                ' Screen-to-world mapping: pixel X minus the left offset, divided by the scale,
                ' plus xmin. Example: increx 50, escalax 2, xmin 1000 and e.X 250 give 1100. Y is
                ' measured from the bottom edge, less 3 pixels, so elevation grows upwards. This
                ' must stay the exact inverse of the drawing formulas.
                coordenadax = (e.X - increx) / escalax + xmin
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
                System.Windows.Forms.Application.DoEvents() 'Esta instrucción permite que se ejecuten las órdenes mientra se mueve el Mouse, sin ella se espera a que termine todas las llamadas que tiene en cola (en este momento no hay)
                cxx3 = coordenadax
                cyy3 = coordenaday
                ' The pan amount is the anchor point minus the point now under the cursor, in
                ' drawing units.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                zoom = 4
                dibuja_alzado()
                ventaalza.Enabled = True 'Habilitamos el funcionamiento del PictureBox
                ventaalza.Refresh()
            Else
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3
                cxx4 = cxx3
                cyy4 = cyy3
                ventaalza.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_alzado()
                ventaalza.Refresh()
            End If
        End If

        'si el botón central está pulsado y desplazamos el mouse, la barra de estado no tiene que reflejar las coordenadas
        If accion <> 1009 Then
            ' With nothing drawn, the offsets, scale and minimum are all zero, and 0 is shown
            ' instead of dividing by a zero scale.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0  'Esto se produce cuando no hay entidad gráfica en la ventana
            Else
                coordenadax = (e.X - increx) / escalax + xmin
            End If
            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0  'Esto se produce cuando no hay entidad gráfica en la ventana
            Else
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
            End If
            coordxc = Format(coordenadax, "##0.000")
            rutpunto(coordxc)
            coordyc = Format(coordenaday, "##0.000")
            rutpunto(coordyc)
            ToolCoordenadas.Text = coordxc + "  ,  " + coordyc
            System.Windows.Forms.Application.DoEvents() 'Esta instrucción permite que se ejecuten las órdenes mientra se mueve el Mouse, sin ella se espera a que termine todas las llamadas que tiene en cola (en este momento no hay)
        End If


        'dibujo en modo momentáneo del rectángulo de la ventana de zoom
        If accionmom = 2010 Then
            plunariomom = New Pen(Color.Blue, 1)
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            picx2 = (cxx2mom - xmin) * escalax + increx
            ' World-to-screen inverse of the mouse mapping, with the same 3-pixel offset. A change
            ' here must be mirrored in every copy of these formulas in this class.
            picy2 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            picx3 = (cxx3mom - xmin) * escalax + increx
            picy3 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            ' DrawRectangle takes the top-left corner and positive sizes, so the pixel corners are
            ' swapped when the drag goes left or up.
            If picx3 < picx2 Then
                coordenadx = picx3
                picx3 = picx2
                picx2 = coordenadx
            End If
            If picy3 < picy2 Then
                coordenady = picy3
                picy3 = picy2
                picy2 = coordenady
            End If
            difery3 = picy3 - picy2
            diferx3 = picx3 - picx2
            ' Refresh wipes the previous rubber-band rectangle. It has to come before drawing, or
            ' the new one is wiped too.
            ventaalza.Refresh()
            pmom = plunariomom
            gmom.DrawRectangle(plunariomom, picx2, picy2, diferx3, difery3)
        End If
        'calculo en modo momentáneo de distancia: primer punto
        If accionmom = 1012 Then
            plunariomom = New Pen(Color.Orange, 1)       'NARANJA
            plunariomompend = New Pen(Color.Red, 1)       'ROJO
            ventaalza.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            'la función salvaguarda los valores de las coordenadas del extremo cercano.
            If capturar = True Then 'suponemos que si no está activada la acción del mouse no vamos a buscar el extremo
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxxext, cyyext)
                If cxxext <> 99999 And cyyext <> 99999 Then
                    picx = (cxxext - xmin) * escalax + increx
                    picy = -((cyyext - ymin) * escalay + increy + 3 - ventaalza.Height)
                    ' Snapping happens only when the cursor is within Npixels of the vertex on
                    ' both screen axes.
                    If picx - Npixels < e.X And e.X < picx + Npixels And picy - Npixels < e.Y And e.Y < picy + Npixels Then
                        ' The cursor is moved onto the vertex in screen coordinates, built from
                        ' the form and picture box positions plus fixed frame offsets.
                        puntoC.X = Me.Left + picx + ventaalza.Left + 8
                        puntoC.Y = Me.Top + picy + ventaalza.Top + 25 + 5
                        Cursor.Position = puntoC
                        picx -= (12 / 2)
                        picy -= (12 / 2)
                        diferx = 12
                        difery = 12
                        gmom.DrawRectangle(plunariomompend, picx, picy, diferx, difery)
                        cxx3mom = cxxext
                        cyy3mom = cyyext
                        ' Blocks the UI thread for half a second after each snap, and no input or
                        ' painting is processed meanwhile.
                        Thread.Sleep(500)
                    End If
                End If
            End If
            plunariomom.Dispose()
            plunariomompend.Dispose()
        End If
        'calculo en modo momentáneo de distancia y pendiente entre dos puntos
        If accionmom = 2012 Then
            plunariomom = New Pen(Color.Orange, 1)       'NARANJA
            plunariomompend = New Pen(Color.Red, 1)       'ROJO
            ventaalza.Refresh()
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            'la función salvaguarda los valores de las coordenadas del extremo cercano.
            If capturar = True Then 'suponemos que si no está activada la acción del mouse no vamos a buscar el extremo
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxxext, cyyext)
                If cxxext <> 99999 And cyyext <> 99999 Then
                    picx3 = (cxxext - xmin) * escalax + increx
                    picy3 = -((cyyext - ymin) * escalay + increy + 3 - ventaalza.Height)
                    If picx3 - Npixels < e.X And e.X < picx3 + Npixels And picy3 - Npixels < e.Y And e.Y < picy3 + Npixels Then
                        picx3 -= 12 / 2
                        picy3 -= 12 / 2
                        diferx3 = 12
                        difery3 = 12
                        gmom.DrawRectangle(plunariomompend, picx3, picy3, diferx3, difery3)
                        cxx3mom = cxxext
                        cyy3mom = cyyext
                    End If
                End If
            End If
            picx2 = (cxx2mom - xmin) * escalax + increx
            picy2 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            picx3 = (cxx3mom - xmin) * escalax + increx
            picy3 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)
            ' Slope as a percentage of the horizontal difference taken as positive, so its sign
            ' follows the rise or fall of the second point whatever order the points were picked
            ' in. Example: 50 apart with a 1.5 drop gives -3.000.
            difery3 = cyy3mom - cyy2mom
            diferx3 = cxx3mom - cxx2mom
            ' A zero horizontal difference is replaced by 0.00001 to avoid dividing by zero.
            If diferx3 = 0 Then diferx3 = 0.00001
            If diferx3 < 0 Then diferx3 = -diferx3
            pendientec = 100 * difery3 / diferx3
            ' A vertical segment gives a huge value (a rise of 1 over 0.00001 is 10,000,000), so
            ' slopes are capped for display.
            If pendientec > 999999 Then pendientec = 999999.999
            If pendientec < -999999 Then pendientec = -999999.999
            ' Straight-line distance in drawing units, mixing chainage and elevation. It is longer
            ' than the horizontal difference shown in ToolInfo1 whenever the two elevations
            ' differ.
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            If pmom IsNot Nothing Then pmom.Dispose()
            pmom = plunariomom
            gmom.DrawLine(plunariomom, picx2, picy2, picx3, picy3)
            plunariomompend.Dispose()
            ToolInfo1.Text = Format(diferx3, "0.000")
            ToolInfo2.Text = Format(difery3, "0.000")
            ToolInfo3.Text = Format(pendientec, "0.000")
            ' At zero distance the label is neither updated nor shown.
            If distanciamedida <> 0 Then 'añadido: 6/3/06
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = picy3 + ventaalza.Top + 20
                dinamicDist.Left = picx3 + ventaalza.Left + 20
            End If
        End If
        ' Idle hover with snapping on: a red box marks a nearby vertex and its chainage and
        ' elevation appear next to the cursor. Otherwise the label is hidden.
        If accion = 0 And accionmom = 0 Then
            If capturar = True Then 'suponemos que si no está activada la acción del mouse no vamos a buscar el extremo
                plunariomom = New Pen(Color.Red, 1)
                ventaalza.Refresh()
                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxxext, cyyext)
                If cxxext <> 99999 And cyyext <> 99999 Then
                    picx = (cxxext - xmin) * escalax + increx
                    picy = -((cyyext - ymin) * escalay + increy + 3 - ventaalza.Height)
                    If picx - Npixels < e.X And e.X < picx + Npixels And picy - Npixels < e.Y And e.Y < picy + Npixels Then
                        esquinax = picx - (12 / 2)
                        esquinay = picy - (12 / 2)
                        diferx = 12
                        difery = 12
                        gmom.DrawRectangle(plunariomom, esquinax, esquinay, diferx, difery)
                        dinamicDist.Visible = True   ' enciendo el indicador junto al cursor
                        dinamicDist.Text = Format(cxxext, "0.000") & " , " & Format(cyyext, "0.000")
                        dinamicDist.Top = picy + ventaalza.Top + 10
                        dinamicDist.Left = picx + ventaalza.Left + 10
                    Else
                        dinamicDist.Visible = False
                    End If
                Else
                    dinamicDist.Visible = False
                End If
                plunariomom.Dispose()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Ends a pan with the same offset calculation as MouseMove and restores the cross cursor.
    ''' </summary>
    Private Sub ventaalza_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escalax + xmin
            coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            zoom = 4
            dibuja_alzado()
            ventaalza.Cursor = Cursors.Cross
            accion = 0
            ventaalza.Refresh()
            ' Called after Refresh so what it draws is not erased by the repaint.
            rut_dibuja_NoPermanentes()
        End If
    End Sub

    Private Sub ventaalza_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDoubleClick
        If e.Button = MouseButtons.Middle Then
            Panel1.Focus()
            ' Bounds are read again from the file before the full-extent redraw.
            recalcula_MaxMin()
            accion = 0
            zoom = 0
            dibuja_alzado()
            ventaalza.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub zoomtot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        accion = 0
        ventaalza.Cursor = Cursors.Default
        zoom = 0
        dibuja_alzado()
    End Sub

    Private Sub zoommas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 1
        dibuja_alzado()
    End Sub

    Private Sub zoommenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 2
        dibuja_alzado()
    End Sub

    Private Sub zoomventana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 3
        accion = 1010
        ventaalza.Cursor = Cursors.Cross
    End Sub


    Private Sub calculo_tamaño_visu()
    End Sub

    Private Sub calculo_tamaño_visu_xy() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'variables temporales para guardar los resultados de los cálculos de la relación
        Dim difx, dify, divisionx, divisiony, ventax, ventay As Object

        difx = xmax - xmin 'calcula la diferencia entre la coordenada máxima y la mínima; es la magnitud que está dentro de la ventana
        dify = ymax - ymin
        ' 100 pixels are kept free, 50 on each side, and the 50 added back in increx and increy
        ' centres the trace inside that margin.
        ventax = ventaalza.Width - 100
        ventay = ventaalza.Height - 100

        ' The smaller ratio is kept so the whole trace fits in both directions, with relacionejes
        ' weighting the vertical one. Example: ventax 600, ventay 300, difx 1200, dify 30 and
        ' relacionejes 0.1 give divisionx 0.5, divisiony 1, escala 0.5, escalax 0.5 and escalay 5,
        ' so the trace is 600 by 150 pixels. difx, dify and relacionejes must be non-zero here.
        divisionx = ventax / difx 'obtiene la relación de tamaños.
        divisiony = (ventay / dify) * relacionejes


        If divisiony < divisionx Then
            escala = divisiony
        Else
            escala = divisionx
        End If

        escalax = escala 'obtiene la escala a la que hay que mandar escalar la figura
        escalay = escala / relacionejes
        ' Half the unused width goes on each side. Example: ventax 600 and a trace 500 pixels wide
        ' give (600 - 500) / 2 + 50 = 100.
        increx = (ventax - difx * escalax) / 2 + 50    'obtiene el cantiliver para centrar el trazo en la nueva escala en la ventana. control añadido 21/4/2005
        increy = (ventay - dify * escalay) / 2 + 50  ' obtiene el cantiliver en la otra dirección (y) para centrar el trazo en la nueva escala.
        increxx = increx 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        increyy = increy 'tomo como origen de desplazamiento donde lo dejó el usuario x control añadido 21/4/2005
        xminventa = (-increx) / escalax + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escalax + xmin
        ' Height - Height is zero, the bottom edge of the picture box.
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin
    End Sub

    ''' <summary>
    ''' Uses the single escala on both axes, so it matches the _xy variants only while escalax and
    ''' escalay are equal.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'este procedimiento permite que los gráficos alzados y planta estén ala misma escala 23/2/2006
        'tomo como origen de desplazamiento donde lo dejó el usuario x control añadido 21/4/2005  

        increxx = increx 'este procedimiento permite que los gráficos alzados y planta estén ala misma escala 23/2/2006
        increyy = increy
        xminventa = (-increx) / escala + xmin 'obtiene las coordenadas max y min de la ventana  este procedimiento permite que los gráficos alzados y planta estén ala misma escala 23/2/2006
        xmaxventa = (ventaalza.Width - increx) / escala + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escala + ymin
        ymaxventa = (ventaalza.Height - increy) / escala + ymin
    End Sub

    Private Sub calculo_tamaño_proporcional_xy() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'este procedimiento permite que los gráficos alzados y planta estén ala misma escala 23/2/2006
        'variables temporales para guardar los resultados de los cálculos de la relación
        Dim difx, dify, divisionx, divisiony, ventax, ventay As Object
        difx = xmax - xmin 'calcula la diferencia entre la coordenada máxima y la mínima; es la magnitud que está dentro de la ventana
        dify = ymax - ymin
        ventax = ventaalza.Width - 100
        ventay = ventaalza.Height - 100

        ' With a single point, or a zero extent on one axis, the scale and offsets from the
        ' previous drawing are left unchanged.
        If difx = 0 Or dify = 0 Then 'condición añadida para evitar dividir por 0 cuando sólo se tiene un punto para dibujar. 6/3/06
            Exit Sub
        End If

        divisionx = ventax / difx 'obtiene la relación de tamaños
        divisiony = (ventay / dify) * relacionejes


        If divisiony < divisionx Then
            escala = divisiony
        Else
            escala = divisionx
        End If
        escalax = escala 'obtiene la escala a la que hay que mandar escalar la figura
        escalay = escala / relacionejes
        increy = (ventay - dify * escalay) / 2 + 50   'obtiene el cantiliver en la otra dirección para centrar el trazo en la nueva escala.
        increx = (ventax - difx * escalax) / 2 + 50     'obtiene el cantiliver para centrar el trazo en la nueva escala en la ventana. control añadido 21/4/2005
        'tomo como origen de desplazamiento donde lo dejó el usuario x control añadido 21/4/2005

        increxx = increx
        increyy = increy
        xminventa = (-increx) / escalax + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escalax + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin
    End Sub

    Private Sub calculo_tamaño_proporcional_xy_desplazamiento() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'recoge el desplazamiento de la figura dado por el usuario en Alzado
        'tomo como origen de desplazamiento donde lo dejó el usuario x control añadido 21/4/2005
        increxx = increx
        increyy = increy
        xminventa = (-increx) / escalax + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escalax + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin
    End Sub

    Private Sub calculo_tamaño_escalarelativa_xy() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'variables temporales para guardar los resultados de los cálculos de la relación
        Dim difx, dify, divisionx, divisiony, ventax, ventay As Double

        difx = xmax - xmin 'calcula la diferencia entre la coordenada máxima y la mínima; es la magnitud que está dentro de la ventana
        dify = ymax - ymin
        ventax = ventaalza.Width
        ventay = ventaalza.Height

        divisionx = ventax / difx 'obtiene la relación de tamaños
        divisiony = (ventay / dify) * relacionejes


        If divisiony < divisionx Then
            escala = divisiony
        Else
            escala = divisionx
        End If
        escalax = escala 'obtiene la escala a la que hay que mandar escalar la figura
        escalay = escala / relacionejes

        ' There is no 100-pixel margin here, so the trace fills the window to its edges.
        increy = (ventay - dify * escalay) / 2  'obtiene el cantiliver en la otra dirección para centrar el trazo en la nueva escala.
        increx = (ventax - difx * escalax) / 2     'obtiene el cantiliver para centrar el trazo en la nueva escala en la ventana. control añadido 21/4/2005

        increxx = increx 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        increyy = increy 'tomo como origen de desplazamiento donde lo dejó el usuario x control añadido 21/4/2005
        xminventa = (-increx) / escalax + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escalax + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin

    End Sub

    Private Sub calculo_tamaño_rueda() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'no se centra el trazo porque es un zoom y quiero mostrarlo en la posición del mouse. NO CENTRADA.
        increx = 0
        increy = 0

        increxx = increx 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        increyy = increy 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        xminventa = (-increx) / escala + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escala + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escala + ymin
        ymaxventa = (ventaalza.Height - increy) / escala + ymin

    End Sub

    Private Sub calculo_tamaño_rueda_xy() 'calcula los parámetros para dibujar el trazo.  referido a la función RUT_CALCULA_TAMAÑO_VISU del ACAD
        'no se centra el trazo porque es un zoom y quiero mostrarlo en la posición del mouse. NO CENTRADA.
        increx = 0
        increy = 0

        increxx = increx 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        increyy = increy 'pongo estas dos instrucciones porque si dibuja_alzado las usa control añadido 21/4/2005
        xminventa = (-increx) / escalax + xmin   'obtiene las coordenadas max y min de la ventana
        xmaxventa = (ventaalza.Width - increx) / escalax + xmin
        yminventa = (ventaalza.Height - ventaalza.Height - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin

    End Sub

    Private Sub recalcula_MaxMin()
        Dim cxx, cyy As Double
        Dim i As Integer
        'Pasos 1 y 2: Obtiene los valores del trazo al completo
        'paso 1: Obtiene el primer registro del fichero para inicializar xmin, xmax, ymin, ymax

        FileGet(numfichmedio, regmedioalza, 4)

        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin

        'Paso 2: Obtiene el minimo y los maximos del trazo
        For i = 4 To totmedio 'fijar valores max y min posibles para que caigan dentro de esos valores
            FileGet(numfichmedio, regmedioalza, i)
            cxx = regmedioalza.apk
            cyy = regmedioalza.acota
            If cxx < xmin Then
                xmin = cxx
            End If
            If cxx > xmax Then
                xmax = cxx
            End If
            If cyy < ymin Then
                ymin = cyy
            End If
            If cyy > ymax Then
                ymax = cyy
            End If
        Next
        'control para que no salga de vertical infinita al hacer la medida
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If

        ' Kept so the full extent can be restored without reading the file again.
        xminalza = xmin ' Guardo los maximos y minimos de los valores del trazo  Para recuperarlos siempre que quiera, sin necesidad de ir al plano.
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
    End Sub

    Private Sub config_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim configurarv As FormCFG = New FormCFG()
        Panel1.Focus()
        vcadena4 = "alzado"
        configurarv.ShowDialog()
        dibuja_alzado()

    End Sub
    'For the TRACKBAR PK on ALZADO
    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove
        zoom = 10
        'da el foco a la barra para que la rueda del ratón actúe sobre ella
        TrackBar1.Select()
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        Dim indice As Integer

        indice = TrackBar1.Value
        ' SelectedIndex throws ArgumentOutOfRangeException if the track bar's Maximum exceeds the
        ' last index of ToolComboPK.
        ToolComboPK.SelectedIndex = indice

    End Sub


    ''' <summary>
    ''' Linear interpolation of the elevation at pkbuscado between consecutive vertices of
    ''' matvertices, which is read from index 1 with chainage in column 1 and elevation in column 2,
    ''' in ascending chainage. Example: vertices (100, 50) and (120, 54) with pkbuscado 105 give 50
    ''' + 5 * 4 / 20 = 51. If pkbuscado lies outside every segment, or there are fewer than two
    ''' vertices, cotabuscada keeps its previous value.
    ''' </summary>
    Private Sub halla_cota()

        Dim i As Integer
        Dim pkant, cotaant, pksig, cotasig As Double
        Dim difpk, difcota As Double
        For i = 1 To totvertices - 1
            pkant = matvertices(i, 1)
            cotaant = matvertices(i, 2)
            pksig = matvertices(i + 1, 1)
            cotasig = matvertices(i + 1, 2)
            ' Rounding everything to 4 decimals lets the equality tests below match a chainage
            ' given with 4 decimals despite floating-point noise.
            pkant = Math.Round(pkant, 4)
            cotaant = Math.Round(cotaant, 4)
            pksig = Math.Round(pksig, 4)
            cotasig = Math.Round(cotasig, 4)
            pkbuscado = Math.Round(pkbuscado, 4)
            difpk = pksig - pkant
            difcota = cotasig - cotaant
            If pkant = pkbuscado Then
                cotabuscada = cotaant
                Exit Sub
            ElseIf pksig = pkbuscado Then
                cotabuscada = cotasig
                Exit Sub
            ElseIf pkant < pkbuscado And pkbuscado < pksig Then
                cotabuscada = cotaant + ((pkbuscado - pkant) * difcota) / difpk
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads one vertical point from the open text file numfichasc. The line current at entry is
    ''' skipped, blank lines are skipped, and reading stops at "&lt;/VerticalPoint" or at end of
    ''' file.
    ''' </summary>
    Private Sub procesa_verticeRXL()
        Dim i As Integer

        If Not (EOF(numfichasc)) Then
            lineatxt = LineInput(numfichasc)
        End If

        Do
            If Not (EOF(numfichasc)) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue Do
            End If

            i = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)

            If i <> 0 Then 'compruebo que la cadena lineatxt contenga la palabra IntersectionPoint
                If Not (EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'PK
                i = InStr(1, lineatxt, "<Station", CompareMethod.Text)
                ' The 9 skips the literal "<Station>" tag, so the value is read correctly only
                ' when the tag is written exactly that way on the line right after
                ' "<IntersectionPoint>". Any attribute or space inside the tag shifts the start.
                i = i + 9
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    ' pkstr and cotastr are appended to and never cleared here, so the caller has
                    ' to empty them before each call or values from earlier points run together.
                    pkstr &= Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
                If Not (EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'COTA
                i = InStr(1, lineatxt, "<Elevation", CompareMethod.Text)
                ' 11 is the length of "<Elevation>", and the elevation tag must sit on the line
                ' right after the station line.
                i += 11
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    cotastr &= Mid(lineatxt, i, 1)
                    i = i + 1
                Loop

                If Not (EOF(numfichasc)) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If
            i = InStr(1, lineatxt, "</VerticalPoint", CompareMethod.Text)
            If i <> 0 Then Exit Do
            If EOF(numfichasc) Then Exit Do
        Loop
    End Sub

End Class
