' Maps between the plan control's pixels and drawing coordinates, and turns mouse actions on the
' plan into zoom, pan, window-zoom and distance measurement. The calculo_tamaño routines set the
' shared scale escala and the offsets increx/increy from the extent xmin..ymax and the control
' size. Every handler converts with world = (pixel - offset) / escala + min, with Y flipped
' against the control height. MouseMove keeps coordenadax/coordenaday current, MouseDown reads
' them rather than the event position, and the accion and accionmom codes carry a gesture from
' event to event before dibuja_fondo is called with a zoom code; a last routine parses numeric
' triples from text into a matrix and adds converted latitude and longitude.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fits the whole extent into the plan with a 20-pixel margin on each side. The smaller of the
    ''' two axis scales is used so both axes fit, and the spare room on the other axis is split
    ''' evenly. Example: a plan of 840x640 and an extent 400 wide and 200 high from 0,0 give scales
    ''' 800/400=2 and 600/200=3, so escala=2, increx=(800-800)/2+20=20, increy=(600-400)/2+20=120,
    ''' and the visible window becomes x -10..410 and y -60..260.
    ''' </summary>
    Private Sub calculo_tamaño_visu()
        Dim descala, escaly As Object, pdescala, escalpy As Object
        Dim difx = xmax - xmin
        Dim dify = ymax - ymin
        pdescala = ventaplan.Width - 40
        escalpy = ventaplan.Height - 40
        descala = pdescala / difx
        escaly = escalpy / dify
        If escaly < descala Then
            escala = escaly
        Else
            escala = descala
        End If
        increx = (pdescala - (difx * escala)) / 2 + 20
        increy = (escalpy - (dify * escala)) / 2 + 20
        increxx = increx
        increyy = increy
        ' The window edges invert the pixel-to-world mapping at the plan borders: pixel 0 gives
        ' the minimum and the full width or height gives the maximum. Height minus Height is zero,
        ' so the bottom edge reduces to -increy / escala + ymin.
        xminventa = -increx / escala + xmin
        xmaxventa = (ventaplan.Width - increx) / escala + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height) - increy) / escala + ymin
        ymaxventa = ((ventaplan.Height - 0) - increy) / escala + ymin
    End Sub

    ''' <summary>
    ''' Does the same fit as calculo_tamaño_visu but with no margin, so the extent touches the plan
    ''' on its tighter axis.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional()
        Dim descala, escaly As Object
        Dim difx = xmax - xmin
        Dim dify = ymax - ymin
        Dim pdescala = ventaplan.Width
        Dim escalpy = ventaplan.Height
        ' Checked before dividing, because a single point or a purely horizontal or vertical
        ' extent would divide by zero. In that case the routine returns before any shared value
        ' changes, and the previous scale and window stay in place.
        If (difx = 0) Or (dify = 0) Then
            Exit Sub
        End If
        descala = pdescala / difx
        escaly = escalpy / dify
        ' Choosing the smaller scale keeps both axes inside the plan. For example, a 1000x500 plan
        ' and a 100x100 extent give scales 10 and 5, so escala=5, increx=(1000-500)/2=250 and
        ' increy=0.
        If escaly < descala Then
            escala = escaly
        Else
            escala = descala
        End If
        increy = (escalpy - (dify * escala)) / 2
        increx = (pdescala - (difx * escala)) / 2
        increxx = increx
        increyy = increy
        xminventa = -increx / escala + xmin
        xmaxventa = (ventaplan.Width - increx) / escala + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height) - increy) / escala + ymin
        ymaxventa = (ventaplan.Height - increy) / escala + ymin
    End Sub

    ''' <summary>
    ''' Keeps the current escala and xmin/ymin and drops the centring offsets, then refreshes only
    ''' the window edges. The world point (xmin, ymin) then maps to the plan's left edge, three
    ''' pixels above its bottom, and escala must already be nonzero.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()
        increx = 0
        increy = 0
        increxx = increx
        increyy = increy
        xminventa = -increx / escala + xmin
        xmaxventa = (ventaplan.Width - increx) / escala + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height) - increy) / escala + ymin
        ymaxventa = (ventaplan.Height - increy) / escala + ymin
    End Sub

    ''' <summary>
    ''' While CheckList is shown, a click on the plan fires Tooldesplegarcapas's click, and
    ''' MouseMove also ignores the plan during that time.
    ''' </summary>
    Private Sub ventaplan_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseClick
        If CheckList.Visible Then
            Tooldesplegarcapas.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Only a middle-button double click resets. It clears the gesture code and redraws with zoom
    ''' code 0, the same code Resize uses.
    ''' </summary>
    Private Sub ventaplan_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus()
            accion = 0
            zoom = 0
            dibuja_fondo()
            ventaplan.Cursor = Cursors.Cross
        End If
    End Sub

    ''' <summary>
    ''' Moving over the form outside the plan gives keyboard focus to Panel1.
    ''' </summary>
    Private Sub FormgraficCartografia_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' The wheel is handled on the form, so the pointer is tested against the plan's bounds with
    ''' the edges excluded. A positive delta redraws with zoom code 5 and a negative one with 6; a
    ''' zero delta does nothing.
    ''' </summary>
    Private Sub FormgraficCartografia_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If e.Location.X > ventaplan.Left And e.Location.X < ventaplan.Left + ventaplan.Width And e.Location.Y > ventaplan.Top And e.Location.Y < ventaplan.Top + ventaplan.Height Then
            If e.Delta > 0 Then
                zoom = 5
                dibuja_fondo()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_fondo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pins the plan at 12,44 and stretches it with the form, 38 narrower and 120 shorter, then
    ''' redraws with zoom code 0.
    ''' </summary>
    Private Sub FormgraficCartografia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ventaplan.Top = 44
        ventaplan.Left = 12
        ventaplan.Width = Me.Width - 38
        ventaplan.Height = Me.Height - 120
        zoom = 0
        dibuja_fondo()
    End Sub

    ''' <summary>
    ''' Advances the gesture state machine. Positions come from coordenadax/coordenaday as last set
    ''' by ventaplan_MouseMove, not from e. Control.MouseButtons reports every button held, so each
    ''' test matches only when that single button is down.
    ''' </summary>
    Private Sub ventaplan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseDown
        Dim cxx1, cyy1 As Double
        If (System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Left) Then
            ' State 1010 waits for the first window corner, and state 2010 then takes the opposite
            ' corner.
            If (accionmom = 1010) Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
            ElseIf (accionmom = 2010) Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                ' The corners are ordered so that cxxmin<=cxxmax and cyymin<=cyymax whichever way
                ' the box was dragged, and the redraw then uses zoom code 3.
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
                ventaplan.Cursor = Cursors.Default
                dibuja_fondo()
            ElseIf (accionmom = 1012) Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxx1, cyy1)
                    If cxx1 <> 99999 And cyy1 <> 99999 Then
                        cxx2mom = cxx1
                        cyy2mom = cyy1
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
            ElseIf (accionmom = 2012) Then
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxx1, cyy1)
                    If cxx1 <> 99999 And cyy1 <> 99999 Then
                        cxx2mom = cxx1
                        cyy2mom = cyy1
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventaplan.Refresh()
            End If
        ElseIf System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Right Then
            rut_deshabilitar_acciones()
        ElseIf System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaplan.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Runs on every move while CheckList is hidden. It continues a pan, updates the coordinate
    ''' readout, and draws the rubber band, segment or snap marker for the current gesture. Each
    ''' overlay is drawn after ventaplan.Refresh repaints the plan.
    ''' </summary>
    Private Sub ventaplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseMove
        Dim penmom As Pen
        Dim cxx1, cyy1, angulomedida As Double
        Dim cxxt, cyyt As String
        Dim distx, dista, xt, yt As Single
        Dim penlin As Pen
        Dim xmi, ymi, xmi2, ymi2 As Single
        Dim xmt, ymt As Single
        Dim xt2, yt2 As Single
        If Not CheckList.Visible Then
            ventaplan.Select()
            If accion = 1009 Then
                ' While the middle button stays down, the anchor cxx4/cyy4 is kept and xxxx2/yyyy2
                ' hold the world offset from the cursor back to it. Disabling the plan around
                ' DoEvents and the zoom code 4 redraw stops its own mouse events from being
                ' handled in between.
                If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
                    ventaplan.Enabled = False
                    coorXant = Control.MousePosition.X
                    coorYant = Control.MousePosition.Y
                    coordenadax = (e.X - increx) / escala + xmin
                    coordenaday = ((ventaplan.Height - e.Y - 3) - increy) / escala + ymin
                    Application.DoEvents()
                    cxx3 = coordenadax
                    cyy3 = coordenaday
                    xxxx2 = cxx4 - cxx3
                    yyyy2 = cyy4 - cyy3
                    zoom = 4
                    dibuja_fondo()
                    ventaplan.Enabled = True
                    ventaplan.Refresh()
                Else
                    cxx3 = coordenadax
                    cyy3 = coordenaday
                    xxxx2 = cxx4 - cxx3
                    yyyy2 = cyy4 - cyy3
                    cxx4 = cxx3
                    cyy4 = cyy3
                    ventaplan.Cursor = Cursors.Cross
                    accion = 0
                    If xxxx2 <> 0 And yyyy2 <> 0 Then
                        zoom = 4
                        dibuja_fondo()
                        ventaplan.Refresh()
                    End If
                End If
            End If
            If accion <> 1009 Then
                ' Before any layout, the offset, scale and minimum are all zero, so the readout
                ' shows 0 instead of dividing by the zero scale.
                If increx = 0 And escala = 0 And xmin = 0 Then
                    coordenadax = 0
                Else
                    coordenadax = (e.X - increx) / escala + xmin
                End If
                If increy = 0 And escala = 0 And ymin = 0 Then
                    coordenaday = 0
                Else
                    ' Y is flipped against the plan height with a 3-pixel shift. With escala 2,
                    ' increx 20, increy 120, a plan height of 640 and minimums of 0, pixel (220,
                    ' 317) gives x=(220-20)/2=100 and y=(640-317-3-120)/2=100.
                    coordenaday = ((ventaplan.Height - e.Y - 3) - increy) / escala + ymin
                End If
                cxxt = Format(coordenadax, "##0.000")
                rutpunto(cxxt)
                cyyt = Format(coordenaday, "##0.000")
                rutpunto(cyyt)
                ToolCoordenadas.Text = cxxt & "  ,  " & cyyt
                ' DoEvents lets the status text repaint while moves keep arriving.
                Application.DoEvents()

            End If
            ' Draws the rubber band for the window zoom, from the first corner to the cursor. The
            ' world-to-pixel lines are the inverse of the mapping above, so the earlier point
            ' (100,100) returns to pixel (220, 317).
            If accionmom = 2010 Then
                penmom = New Pen(Color.Blue, 1)
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                xmi = (cxx2mom - xmin) * escala + increx
                ymi = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
                xmi2 = (cxx3mom - xmin) * escala + increx
                ymi2 = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
                ' The corners are swapped so the rectangle always has non-negative width and
                ' height, because DrawRectangle draws nothing for negative sizes.
                If xmi2 < xmi Then
                    xt = xmi2
                    xmi2 = xmi
                    xmi = xt
                End If
                If ymi2 < ymi Then
                    yt = ymi2
                    ymi2 = ymi
                    ymi = yt
                End If
                dista = ymi2 - ymi
                distx = xmi2 - xmi
                ventaplan.Refresh()
                pmom = penmom
                gmom.DrawRectangle(penmom, xmi, ymi, distx, dista)
            End If
            ' Before the first measuring click, a snap hit counts only when its marker lies within
            ' Npixels of the cursor on both axes. A 12-pixel red square is drawn around it and
            ' cxx3mom takes the snapped point. The UI thread then sleeps 500 ms on every such
            ' move.
            If accionmom = 1012 Then
                penmom = New Pen(Color.Orange, 1)
                penlin = New Pen(Color.Red, 1)
                ventaplan.Refresh()
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxx1, cyy1)
                    If cxx1 <> 99999 And cyy1 <> 99999 Then
                        xmi = (cxx1 - xmin) * escala + increx
                        ymi = -((cyy1 - ymin) * escala + increy + 3 - ventaplan.Height)
                        If xmi - Npixels < e.X And e.X < xmi + Npixels And ymi - Npixels < e.Y And e.Y < ymi + Npixels Then
                            xmi = xmi - 6
                            ymi = ymi - 6
                            distx = 12
                            dista = 12
                            gmom.DrawRectangle(penlin, xmi, ymi, distx, dista)
                            cxx3mom = cxx1
                            cyy3mom = cyy1
                            System.Threading.Thread.Sleep(500)
                        End If
                    End If
                End If
                penmom.Dispose()
                penlin.Dispose()
            End If
            ' During measuring, the snap hit is taken with no Npixels distance test. The segment
            ' runs from cxx2mom to the cursor or snap point. ToolInfo1 and ToolInfo2 get the world
            ' X and Y differences and distanciamedida the straight length, so (100,100) to
            ' (103,104) gives 3, 4 and 5.
            If accionmom = 2012 Then
                penmom = New Pen(Color.Orange, 1)
                penlin = New Pen(Color.Red, 1)
                ventaplan.Refresh()
                cxx3mom = coordenadax
                cyy3mom = coordenaday
                If capturar = True Then
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxx1, cyy1)
                    If cxx1 <> 99999 And cyy1 <> 99999 Then
                        xmi = (cxx1 - xmin) * escala + increx
                        ymi = -((cyy1 - ymin) * escala + increy + 3 - ventaplan.Height)
                        xmi = xmi - 6
                        ymi = ymi - 6
                        distx = 12
                        dista = 12
                        gmom.DrawRectangle(penlin, xmi, ymi, distx, dista)
                        cxx3mom = cxx1
                        cyy3mom = cyy1
                    End If
                End If
                penlin.Dispose()
                xmi = (cxx2mom - xmin) * escala + increx
                ymi = -((cyy2mom - ymin) * escala + increy + 3 - ventaplan.Height)
                xmi2 = (cxx3mom - xmin) * escala + increx
                ymi2 = -((cyy3mom - ymin) * escala + increy + 3 - ventaplan.Height)
                dista = cyy3mom - cyy2mom
                distx = cxx3mom - cxx2mom
                Call halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, angulomedida)
                distanciamedida = Math.Sqrt(((cxx2mom - cxx3mom) ^ 2) + ((cyy2mom - cyy3mom) ^ 2))
                pmom = penmom
                gmom.DrawLine(penmom, xmi, ymi, xmi2, ymi2)
                ToolInfo1.Text = Format(distx, "0.000")
                ToolInfo2.Text = Format(dista, "0.000")
                ToolInfo3.Text = Format(angulomedida, "0.0000")
                ' A zero-length segment leaves the floating label as it was. Otherwise the label
                ' follows 20 pixels right of and below the segment's end, in form coordinates.
                If distanciamedida <> 0 Then
                    dinamicDist.Visible = True
                    dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                    dinamicDist.Top = ymi2 + ventaplan.Top + 20
                    dinamicDist.Left = xmi2 + ventaplan.Left + 20
                End If
            End If
            ' With no gesture running and capturar set, the snap candidate is marked and its
            ' coordinates are shown 10 pixels from it. With no hit, the label is hidden.
            If accion = 0 And accionmom = 0 Then
                If capturar = True Then
                    penlin = New Pen(Color.Red, 1)
                    ventaplan.Refresh()
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, cxx1, cyy1)
                    If cxx1 <> 99999 And cyy1 <> 99999 Then
                        xmt = (cxx1 - xmin) * escala + increx
                        ymt = -((cyy1 - ymin) * escala + increy + 3 - ventaplan.Height)
                        xt2 = xmt - 6
                        yt2 = ymt - 6
                        distx = 12
                        dista = 12
                        gmom.DrawRectangle(penlin, xt2, yt2, distx, dista)
                        dinamicDist.Visible = True
                        dinamicDist.Text = Format(cxx1, "0.000") & " , " & Format(cyy1, "0.000")
                        dinamicDist.Top = ymt + ventaplan.Top + 10
                        dinamicDist.Left = xmt + ventaplan.Left + 10
                    Else
                        dinamicDist.Visible = False
                    End If
                    penlin.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends a pan: the offset from the anchor to the release point goes into xxxx2/yyyy2, and the
    ''' anchor moves to that point. The zoom code 4 redraw is skipped while vcadena1 equals
    ''' "dibucompletado", but the refresh and rut_dibuja_NoPermanentes run in both cases.
    ''' </summary>
    Private Sub ventaplan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaplan.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = ((ventaplan.Height - e.Y - 3) - increy) / escala + ymin
            cxx3 = coordenadax
            cyy3 = coordenaday
            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3
            cxx4 = cxx3
            cyy4 = cyy3
            accion = 0
            ventaplan.Cursor = Cursors.Cross
            If vcadena1 <> "dibucompletado" Then
                zoom = 4
                dibuja_fondo()
            End If
            ventaplan.Refresh()
            rut_dibuja_NoPermanentes()
        End If
    End Sub

    ''' <summary>
    ''' Reads space-separated tokens of up to three comma-separated numbers into rows 1..total of
    ''' matriz, columns 1 to 3, then fills columns 4 and 5 of each row. matriz must already have a
    ''' row for every token and at least five columns. total is 0 for blank text.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(texto As String, ByRef matriz As System.Array, ByRef total As Integer)
        Dim contador As Integer
        Dim cadena1 As String
        Dim cadena2 As String
        Dim latitud1, segundos1 As Double
        Dim minutos1, contador2, grados1, grados2, minutos2, segundos2, variable1, variable2, cxx2 As Double
        Dim longitud, latitud, inc, dx, dy, huso As Double
        Dim origen As String
        Dim valor, valor2, valor3, valor4 As Double
        Dim largocadena As Integer
        Dim asc1 As Integer
        Dim pos As Integer
        Dim inicio As Integer = 1


        contador = 0
        cadena2 = texto
        ' The trailing space gives the last token a delimiter like the others, since the loop
        ' below only takes text that a space follows.
        If Strings.Right(cadena2, 1) <> " " Then cadena2 = cadena2 & " "
        ' Leading spaces and tabs are dropped. Empty or all-blank text leaves nothing to read.
        Do
            largocadena = Len(cadena2)
            If largocadena = 0 Then Exit Do
            asc1 = Asc(Mid(cadena2, 1, 1))
            If Mid(cadena2, 1, 1) = " " Or asc1 = 9 Then
                cadena2 = Mid(cadena2, 2, largocadena - 1)
            Else
                Exit Do
            End If
        Loop
        Do
            pos = InStr(1, cadena2, " ", vbTextCompare)
            If pos = 0 Then
                Exit Do
            End If
            cadena1 = Mid(cadena2, 1, pos - 1)
            ' largocadena is the length after stripping and never less than what remains, so this
            ' Mid always keeps the whole rest of the text.
            cadena2 = Mid(cadena2, pos + 1, largocadena - pos)
            ' Two spaces in a row leave an empty entry, which is no point.
            If cadena1 = "" Then Continue Do
            Dim cadenalat As String = ""
            Dim cadenalon As String = ""
            Dim cadenainc As String = ""

            inicio = 1
            ' Splits a token at its commas: "40.5,-3.7,650" gives 40.5, -3.7 and 650. A token with
            ' no comma goes whole into the third field, so "123" gives 0, 0 and 123, and Val turns
            ' missing fields into 0.
            pos = InStr(1, cadena1, ",", vbTextCompare)
            If pos <> 0 Then
                cadenalat = Mid(cadena1, 1, pos - 1)
                inicio = pos + 1
            End If
            pos = InStr(inicio, cadena1, ",", vbTextCompare)
            If pos <> 0 Then
                cadenalon = Mid(cadena1, inicio, pos - inicio)
                inicio = pos + 1
            ElseIf inicio > 1 Then
                ' With one comma the rest is the latitude and the height is left empty.
                cadenalon = Mid(cadena1, inicio)
                inicio = Len(cadena1) + 1
            End If
            cadenainc = Mid(cadena1, inicio, Len(cadena1) - inicio + 1)

            contador = contador + 1
            matriz(contador, 1) = Val(cadenalat)
            matriz(contador, 2) = Val(cadenalon)
            matriz(contador, 3) = Val(cadenainc)
        Loop
        total = contador
        For contador = 1 To total
            variable1 = matriz(contador, 1)
            variable2 = matriz(contador, 2)
            inc = matriz(contador, 3)
            ' Splits each decimal degree value into degrees, minutes and seconds by truncation
            ' toward zero, so every part carries the value's sign. For example, -3.7525 gives -3,
            ' -45 and about -9.
            grados1 = Math.Truncate(variable1) 'calcula grados1
            latitud1 = variable1 - grados1 'calcula minutos de latitud1
            minutos1 = Math.Truncate(latitud1 * 60)
            segundos1 = ((latitud1 * 60) - minutos1) * 60 'calcula segundos
            grados2 = Math.Truncate(variable2) 'calcula grados2
            contador2 = variable2 - grados2 'calcula minutos de longitud1
            minutos2 = Math.Truncate(contador2 * 60)
            segundos2 = ((contador2 * 60) - minutos2) * 60 'calcula segundos

            ' The third parsed value goes in as cxx2 with origen "global". Of the call's outputs,
            ' only latitud and longitud are stored, in columns 4 and 5.
            cxx2 = inc
            origen = "global"
            FFtrans_Geodesicas_ProyectadasUTM(origen, grados1, minutos1, segundos1, grados2, minutos2, segundos2, cxx2, huso, latitud, longitud, valor3, valor4, valor, valor2, dx, dy)
            matriz(contador, 4) = latitud
            matriz(contador, 5) = longitud
        Next


    End Sub


End Class
