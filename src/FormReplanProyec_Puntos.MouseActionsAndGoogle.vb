' Turns mouse input on the ventapunt drawing area into window zooming, panning, distance measuring
' and point snapping, and converts typed geographic coordinates to UTM. The handlers share
' form-level state. accionmom drives a click-by-click sequence: 1010 then 2010 for the zoom
' rectangle, and 1012 then 2012 for measuring. accion marks a middle-button pan (1009), and
' coordenadax/coordenaday hold the cursor's world position, which MouseMove recomputes and
' MouseDown reads. Screen and world positions are linked by escala, increx/increy and xmin/ymin,
' with Y flipped against ventapunt.Height. The text conversion fills rows of a matrix and then
' their UTM columns through FFtrans_Geodesicas_ProyectadasUTM.
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    '*** VARIABLES LOCALES

    Private Sub ventapunt_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseDown
        ' MouseDown reads coordenadax/coordenaday as MouseMove last set them rather than e, so a
        ' click lands where the status bar last showed the cursor; cadexte and the two snap
        ' outputs are filled by rut_buscarextremo_puntos_trazofondo.
        Dim cadexte As String = ""

        Dim segXbuscar, segYbuscar As Double

        ' Reads the live button state from Control.MouseButtons; each left-button branch ends with
        ' Exit Sub, so one click advances the accionmom sequence by exactly one step.
        If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

            ' First corner of the zoom rectangle: it is stored in cxx2mom/cyy2mom, and state 2010
            ' makes MouseMove start drawing the rubber band from it.
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
                Exit Sub
            End If

            If accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday

                ' Orders the corners so cxxmin <= cxxmax and cyymin <= cyymax whatever direction
                ' the box was dragged; corners (50,10) and (20,30) give x 20..50 and y 10..30.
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

                ' Leaves the click sequence, then redraws in zoom mode 3, which dibuja_puntos
                ' reads together with the new limits.
                accionmom = 0
                zoom = 3
                ventapunt.Cursor = Cursors.Cross
                dibuja_puntos()
                Exit Sub
            End If

            ' First measuring point; when snapping is on and a nearby point is found, that point
            ' replaces the raw click position.
            If accionmom = 1012 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012

                If capturar = True Then
                    rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, segXbuscar, segYbuscar, cadexte)

                    ' A result of 99999 in either coordinate means no point was found, so the raw
                    ' click position is kept.
                    If segXbuscar <> 99999 And segYbuscar <> 99999 Then
                        cxx2mom = segXbuscar
                        cyy2mom = segYbuscar
                    End If
                End If


                ToolProceso1.Text = "Señalar segundo punto"
                Exit Sub
            End If

            ' Each further click closes the current segment. The distance MouseMove computed for
            ' it goes to ToolInfo4, and the clicked or snapped point becomes the start of the next
            ' segment, so measuring stays in state 2012 until cancelled.
            If accionmom = 2012 Then
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False

                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012

                If capturar = True Then
                    rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, segXbuscar, segYbuscar, cadexte)

                    If segXbuscar <> 99999 And segYbuscar <> 99999 Then
                        cxx2mom = segXbuscar
                        cyy2mom = segYbuscar
                    End If
                End If

                ToolProceso1.Text = "Señalar siguiente punto"

                ventapunt.Refresh()

                Exit Sub
            End If

        End If

        ' The right button cancels whatever is running through rut_deshabilitar_acciones.
        If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Right Then
            rut_deshabilitar_acciones()

        End If

        ' The middle button starts a pan: cxx4/cyy4 anchor the world point under the cursor, and
        ' MouseMove and MouseUp compare the moving cursor against it.
        If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            Me.ventapunt.Cursor = Cursors.Hand 'mano
        End If

    End Sub

    Private Sub ventapunt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventapunt.MouseLeave


    End Sub

    ''' <summary>
    ''' Runs on every move. It continues a pan, updates coordenadax/coordenaday and the status text,
    ''' and then draws the overlay for the current accionmom state on gmom after a Refresh clears
    ''' the previous one.
    ''' </summary>
    Private Sub ventapunt_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseMove

        Dim segXbuscar, segYbuscar As Double

        Dim g_g_text1, g_g_text2 As String
        Dim cadexte As String = ""

        ' Gives ventapunt the focus on each move, so keyboard input goes to the drawing area.
        ventapunt.Select()
        ' While the middle button stays held, the control is disabled during the redraw, and
        ' DoEvents lets pending messages run first.
        If accion = 1009 Then
            If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.Middle Then
                ventapunt.Enabled = False

                coorXant = System.Windows.Forms.Control.MousePosition.X
                coorYant = System.Windows.Forms.Control.MousePosition.Y

                ' World position from screen pixels, x = (e.X - increx)/escala + xmin: with escala
                ' 2, increx 10, xmin 100 and e.X 50 this gives 120. Y is counted up from the
                ' bottom edge, less 3 pixels.
                coordenadax = (e.X - increx) / escala + xmin
                coordenaday = (ventapunt.Height - e.Y - 3 - increy) / escala + ymin

                System.Windows.Forms.Application.DoEvents()

                cxx3 = coordenadax
                cyy3 = coordenaday
                ' Offset of the anchor from the current point, set before dibuja_puntos runs in
                ' zoom mode 4.
                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3

                zoom = 4

                dibuja_puntos()
                ventapunt.Enabled = True

                ventapunt.Refresh()
                ' A vcadena1 of "Nofinalizado" is cleared here and ends the event early, which
                ' skips the coordinate display and all overlays.
                If vcadena1 = "Nofinalizado" Then
                    vcadena1 = ""
                    Exit Sub
                End If

            Else

                ' The middle button is no longer held but no MouseUp arrived, so the pan ends here
                ' as MouseUp ends it: the anchor moves to the current point and accion returns to
                ' 0.
                cxx3 = coordenadax
                cyy3 = coordenaday

                xxxx2 = cxx4 - cxx3
                yyyy2 = cyy4 - cyy3

                cxx4 = cxx3
                cyy4 = cyy3

                ventapunt.Cursor = Cursors.Cross
                accion = 0

                zoom = 4

                dibuja_puntos()

                ventapunt.Refresh()

            End If
        End If

        'COORDENADAS DEL RATON
        If accion <> 1009 Then
            ' Before the view is set up (increx, escala and xmin all zero), the coordinate reads 0
            ' instead of being divided by escala.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escala + xmin
            End If

            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = (ventapunt.Height - e.Y - 3 - increy) / escala + ymin
            End If

            ' Three decimals each; both strings pass through rutpunto before they are joined in
            ' the status bar.
            g_g_text1 = Format(coordenadax, "##0.000")
            rutpunto(g_g_text1)
            g_g_text2 = Format(coordenaday, "##0.000")
            rutpunto(g_g_text2)

            ToolCoordenadas.Text = g_g_text1 & "  ,  " & g_g_text2

            System.Windows.Forms.Application.DoEvents()
        End If


        '****************** ----- DIBUJAR LINEA FLOTANTE ------ 
        If accionmom = 2010 Then

            ' Rubber band for the zoom rectangle. Both corners are mapped to pixels by the inverse
            ' of the MouseMove formula, then swapped so (d1p, c2p) is the top-left corner and the
            ' width and height are not negative.
            Dim pincelazuloid1 As New Pen(Color.Blue, 1)

            Dim c1p, c2p, c1g, CAUX As Single
            Dim d1p, d2p, d1g, DAUX As Single

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            d1p = (((cxx2mom - xmin) * escala) + increx)
            c2p = -(((cyy2mom - ymin) * escala) + increy + 3 - ventapunt.Height)

            d2p = ((cxx3mom - xmin) * escala) + increx
            c1p = -(((cyy3mom - ymin) * escala) + increy + 3 - ventapunt.Height)

            If d2p < d1p Then
                DAUX = d2p
                d2p = d1p
                d1p = DAUX
            End If

            If c1p < c2p Then
                CAUX = c1p
                c1p = c2p
                c2p = CAUX
            End If


            ' Height and width of the rectangle in pixels.
            c1g = c1p - c2p
            d1g = d2p - d1p

            ' Refresh repaints the control first, wiping the previous frame's rectangle before the
            ' new one is drawn on gmom.
            ventapunt.Refresh()
            pmom = pincelazuloid1
            gmom.DrawRectangle(pincelazuloid1, d1p, c2p, d1g, c1g)
        End If

        '*************** ---------- MEDIR DISTANCIAS ****************************************************
        If accionmom = 1012 Then
            ' Snapping before the first measuring point: the candidate's pixel position aa1/bb1 is
            ' computed, and the cursor jumps onto it only if the mouse lies within Npixels of it
            ' on both axes.
            Dim pincelNEGRO2 As New Pen(Color.Orange, 1)
            Dim pincelROJO2 As New Pen(Color.Red, 1)
            Dim pincelTRANSPARENT2 As New Pen(Color.Orange, 1)
            ventapunt.Refresh()
            cxx3mom = coordenadax : cyy3mom = coordenaday

            If capturar = True Then
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, segXbuscar, segYbuscar, cadexte)

                If segXbuscar <> 99999 And segYbuscar <> 99999 Then
                    Dim aa1, aa2 As Single
                    Dim bb1, bb2 As Single
                    Dim miauxh, miauxw As Single

                    aa1 = ((segXbuscar - xmin) * escala) + increx
                    bb1 = -(((segYbuscar - ymin) * escala) + increy + 3 - ventapunt.Height)

                    If aa1 - Npixels < e.X And e.X < aa1 + Npixels And bb1 - Npixels < e.Y And e.Y < bb1 + Npixels Then
                        ' Cursor.Position takes screen coordinates, so the form's and the
                        ' control's offsets plus fixed border pixels are added to the
                        ' control-space position.
                        Dim mipunto As Point = New Point(CInt(Me.Left + aa1 + ventapunt.Left + 2 + 8), CInt(Me.Top + bb1 + ventapunt.Top + 12 + 6 + 6 + 1 + 2 + 5))
                        Cursor.Position = mipunto

                        aa2 = aa1 - 6
                        bb2 = bb1 - 6
                        miauxw = 12
                        miauxh = 12

                        ' The marker is a 12-pixel orange circle when cadexte is "p" and a red
                        ' 12-pixel square otherwise; the 6-pixel shift centres it on the point.
                        If cadexte = "p" Then
                            gmom.DrawArc(pincelTRANSPARENT2, aa2, bb2, miauxw, miauxh, 0, 360)
                        Else
                            gmom.DrawRectangle(pincelROJO2, aa2, bb2, miauxw, miauxh)
                        End If

                        cxx3mom = segXbuscar
                        cyy3mom = segYbuscar
                        ' After a snap the thread sleeps half a second, holding the cursor on the
                        ' point.
                        System.Threading.Thread.Sleep(500)
                    End If
                End If
            End If
            pincelNEGRO2.Dispose()
            pincelTRANSPARENT2.Dispose()
            pincelROJO2.Dispose()
        End If

        If accionmom = 2012 Then

            ' Live segment from the fixed start cxx2mom/cyy2mom to the cursor, or to the snapped
            ' point when one is found; unlike state 1012, no pixel box limits the snap here.
            Dim pincelNEGRO2 As New Pen(Color.Orange, 1)
            Dim pincelROJO2 As New Pen(Color.Red, 1)
            Dim pincelTRANSPARENT2 As New Pen(Color.Orange, 1)

            Dim c1p, c2p, c2g As Single
            Dim d1p, d1g, d2p As Single

            Dim ang_medir_gon As Double

            ventapunt.Refresh()
            cxx3mom = coordenadax : cyy3mom = coordenaday

            If capturar = True Then
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, segXbuscar, segYbuscar, cadexte)


                If segXbuscar <> 99999 And segYbuscar <> 99999 Then
                    Dim aa1, aa2 As Single
                    Dim bb1, bb2 As Single
                    Dim miauxh, miauxw As Single

                    aa1 = ((segXbuscar - xmin) * escala) + increx
                    bb1 = -(((segYbuscar - ymin) * escala) + increy + 3 - ventapunt.Height)

                    aa2 = aa1 - 6
                    bb2 = bb1 - 6
                    miauxw = 12
                    miauxh = 12

                    If cadexte = "p" Then
                        gmom.DrawArc(pincelTRANSPARENT2, aa2, bb2, miauxw, miauxh, 0, 360)
                    Else
                        gmom.DrawRectangle(pincelROJO2, aa2, bb2, miauxw, miauxh)

                    End If

                    cxx3mom = segXbuscar
                    cyy3mom = segYbuscar
                End If
            End If
            pincelTRANSPARENT2.Dispose()
            pincelROJO2.Dispose()

            d1p = (((cxx2mom - xmin) * escala) + increx)
            c2p = -(((cyy2mom - ymin) * escala) + increy + 3 - ventapunt.Height)

            d2p = ((cxx3mom - xmin) * escala) + increx
            c1p = -(((cyy3mom - ymin) * escala) + increy + 3 - ventapunt.Height)

            ' World dx and dy of the segment, shown in ToolInfo1 and ToolInfo2.
            c2g = cyy3mom - cyy2mom
            d1g = cxx3mom - cxx2mom

            ' The angle comes from halla_angulo_centesimal and is shown with four decimals; a
            ' zero-length segment forces it to 0.
            halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, ang_medir_gon)
            If cxx2mom = cxx3mom And cyy2mom = cyy3mom Then ang_medir_gon = 0

            ' Straight-line distance: from (0,0) to (3,4) it gives 5. The next click copies it to
            ' ToolInfo4.
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            pmom = pincelNEGRO2
            gmom.DrawLine(pincelNEGRO2, d1p, c2p, d2p, c1p)

            ToolInfo1.Text = Format(d1g, "0.000")
            ToolInfo2.Text = Format(c2g, "0.000")
            ToolInfo3.Text = Format(ang_medir_gon, "0.0000")

            ' The label follows the cursor end of the line, 20 pixels right and below, and it is
            ' hidden when the distance is zero.
            If distanciamedida <> 0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = c1p + ventapunt.Top + 20
                dinamicDist.Left = d2p + ventapunt.Left + 20
            Else
                dinamicDist.Visible = False
            End If
        End If

        ' Idle hover: when no action is running and snapping is on, the nearest point is marked
        ' and its coordinates are shown beside it.
        If accion = 0 And accionmom = 0 Then

            If capturar = True Then
                ' Pens.Red and Pens.Orange are shared stock pens, so they are used here without
                ' being created or disposed.
                Dim pincelROJO2 As Pen = Pens.Red
                Dim pincelTRANSPARENT2 As Pen = Pens.Orange

                ventapunt.Refresh()
                rut_buscarextremo_puntos_trazofondo(coordenadax, coordenaday, segXbuscar, segYbuscar, cadexte)

                If segXbuscar <> 99999 And segYbuscar <> 99999 Then

                    Dim aa1, aa2 As Single
                    Dim bb1, bb2 As Single
                    Dim miauxh, miauxw As Single

                    aa1 = ((segXbuscar - xmin) * escala) + increx
                    bb1 = -(((segYbuscar - ymin) * escala) + increy + 3 - ventapunt.Height)

                    aa2 = aa1 - 6
                    bb2 = bb1 - 6
                    miauxw = 12
                    miauxh = 12

                    If cadexte = "p" Then
                        gmom.DrawArc(pincelTRANSPARENT2, aa2, bb2, miauxw, miauxh, 0, 360)
                    Else
                        gmom.DrawRectangle(pincelROJO2, aa2, bb2, miauxw, miauxh)
                    End If

                    dinamicDist.Visible = True
                    ' The label sits 10 pixels right and below the marked point; it is hidden when
                    ' no point is found.
                    dinamicDist.Text = Format(segXbuscar, "0.000") & " , " & Format(segYbuscar, "0.000")
                    dinamicDist.Top = bb1 + ventapunt.Top + 10
                    dinamicDist.Left = aa1 + ventapunt.Left + 10

                Else
                    dinamicDist.Visible = False
                End If
            End If

            ' ********----------FIN DE TRAZA DE PUNTOS----------------------------------------------------------------------------
        End If

    End Sub

    ''' <summary>
    ''' Ends a pan started with the middle button. The anchor moves to the release point and accion
    ''' returns to 0. Unless vcadena1 is "dibucompletado", the view is redrawn in zoom mode 4, and
    ''' rut_dibuja_NoPermanentes then draws on the refreshed control.
    ''' </summary>
    Private Sub ventapunt_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseUp

        If accion = 1009 Then
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventapunt.Height - e.Y - 3 - increy) / escala + ymin

            cxx3 = coordenadax
            cyy3 = coordenaday

            xxxx2 = cxx4 - cxx3
            yyyy2 = cyy4 - cyy3

            cxx4 = cxx3
            cyy4 = cyy3

            accion = 0
            ventapunt.Cursor = Cursors.Cross
            If vcadena1 <> "dibucompletado" Then
                vcadena1 = ""
                accion = 0
                zoom = 4
                dibuja_puntos()
            End If

            ventapunt.Refresh()

            rut_dibuja_NoPermanentes()
        End If

    End Sub



    Private Sub TrackBar1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove
        ' Hovering over the track bar sets zoom mode 10 and gives the track bar the focus.
        zoom = 10
        TrackBar1.Select()
    End Sub


    Private Sub Panel2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)


    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim valor_capturado As Integer

        ' The track bar value is used directly as the combo index, so the bar's range must fit
        ' ToolComboNP's item count or setting SelectedIndex throws.
        valor_capturado = TrackBar1.Value

        ToolComboNP.SelectedIndex = valor_capturado

    End Sub

    ''' <summary>
    ''' Parses space-separated tokens of up to three comma-separated numbers into rows 1..total of
    ''' matriz, columns 1 to 3. It then converts each row's first two values, taken as decimal
    ''' degrees of longitude and latitude, to UTM easting and northing in columns 4 and 5. matriz
    ''' must be two-dimensional with room for every row read and for column index 5; row 0 is not
    ''' used.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As Array, ByRef total As Integer)

        Dim UTM_X, UTM_y, Plambda_o, hsnm, z_ortometrica As Double
        Dim huso_UTM, z_salida, zz_salida, factor_escala As Double
        Dim lat_g, long_g, lat_min, long_min, lat_seg, long_seg, hGRS80ELIP As Double
        Dim grados_long, grados_lat, fraccion As Double
        Dim k As Integer
        '''' ----------1 - REPRESENTACION CORRECTA DE LOS DATOS LEIDOS POR TEXTO
        Dim comaPx As Integer = 1
        k = 0

        Dim letra As String
        Dim legret, m As Integer
        Dim texto_cadau As String

        texto_cadau = texto

        ' A trailing space ensures the last token is ended by a space like the others.
        If Strings.Right(texto_cadau, 1) <> " " Then texto_cadau = texto_cadau & " "

        ' Strips leading spaces and tabs; empty or all-blank text leaves nothing to read.
        Do While True

            letra = Mid(texto_cadau, 1, 1)
            legret = Len(texto_cadau)
            If legret = 0 Then Exit Do
            m = Asc(letra)
            If letra <> " " And m <> 9 Then Exit Do
            texto_cadau = Mid(texto_cadau, 2, legret - 1)
        Loop

        Dim z As Integer
        Dim cadenaP As String
        Dim Plambda_o_g As String
        Dim latitud_min As String
        Dim longitud_min As String
        '****--------REPRESENTACION DE LOS DATOS EN UNA MATRIZ
        Do While True

            ' Tokens are split at every single space; the empty token of two spaces in a row is
            ' skipped. Tabs between tokens do not separate them.
            z = InStr(1, texto_cadau, " ", CompareMethod.Text)
            If z <> 0 Then

                cadenaP = Mid(texto_cadau, 1, z - 1)
                texto_cadau = Mid(texto_cadau, z + 1, legret - z)
                ' Two spaces in a row yield an empty token, which is skipped without using a row.
                If cadenaP = "" Then Continue Do

                Plambda_o_g = ""
                latitud_min = ""
                longitud_min = ""
                comaPx = 1

                'COMA PRIMERA
                z = InStr(1, cadenaP, ",", CompareMethod.Text)
                ' Field split: with two commas the three parts go to columns 1, 2 and 3. With one
                ' comma, the part before it goes to column 1 and the rest to column 3. With no
                ' comma, the whole token goes to column 3. "-3.7,40.4,650" gives (-3.7, 40.4,
                ' 650).
                If z <> 0 Then
                    Plambda_o_g = Mid(cadenaP, 1, z - 1)
                    comaPx = z + 1
                End If

                z = InStr(comaPx, cadenaP, ",", CompareMethod.Text)
                If z <> 0 Then
                    latitud_min = Mid(cadenaP, comaPx, z - comaPx)
                    comaPx = z + 1
                End If

                longitud_min = Mid(cadenaP, comaPx, Len(cadenaP) - (comaPx - 1))

                k = k + 1

                ' Val reads the leading number with a period as the decimal point whatever the
                ' culture, and returns 0 for an empty field.
                matriz(k, 1) = Val(Plambda_o_g)
                matriz(k, 2) = Val(latitud_min)
                matriz(k, 3) = Val(longitud_min)

            Else
                Exit Do
            End If

        Loop

        ' total is 0 for empty or all-blank text, and the conversion loop below then does nothing.
        total = k

        '''' ----------2 - CALCULO DE COORDENADAS DE MATRIZ EN UTM
        For aa As Integer = 1 To total

            grados_long = matriz(aa, 1)
            grados_lat = matriz(aa, 2)
            hGRS80ELIP = matriz(aa, 3)

            ' Splits decimal degrees with Fix, so a negative value keeps its sign on every part:
            ' -3.7 gives -3, -42 and about 0, and 40.4 gives 40, 24 and about 0. The callee adds
            ' the parts back together.
            long_g = Fix(grados_long)
            fraccion = grados_long - long_g
            long_min = Fix(fraccion * 60)
            long_seg = (fraccion * 60 - long_min) * 60

            lat_g = Fix(grados_lat)
            fraccion = grados_lat - lat_g
            lat_min = Fix(fraccion * 60)
            lat_seg = (fraccion * 60 - lat_min) * 60

            Dim textoUTM_kzw As String = "global"

            ' Only X and Y are stored in the matrix; the other outputs stay in locals.
            FFtrans_Geodesicas_ProyectadasUTM(textoUTM_kzw, long_g, long_min, long_seg, lat_g, lat_min, lat_seg, hGRS80ELIP, z_ortometrica, UTM_X, UTM_y, z_salida, zz_salida, factor_escala, Plambda_o, hsnm, huso_UTM)

            matriz(aa, 4) = UTM_X
            matriz(aa, 5) = UTM_y

        Next aa
    End Sub

    ''' <summary>
    ''' Converts a latitude and longitude, each given as degrees, minutes and seconds, to UTM by
    ''' series expansions in the longitude offset from the zone's central meridian. Odd powers of
    ''' the offset build the easting; the meridian arc plus even powers builds the northing. It also
    ''' returns the scale factor kk and the grid convergence as degrees, minutes and seconds, and
    ''' copies Helip and Zorto to Zsal and ZZsal unchanged.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)

        Dim a, b, k0, esqu, excentricidad, e_prim_sq, excentricidad_prima, tau, sig, dist_x_M, Latitud_radianes, longitud_radianes, longitud_Merid_Centr_grados, banda_zona, incrementoladolong, nu_dov As Double
        Dim huso_real As Integer
        Dim Tanlatitud_radianes, coeficiente_a2, coeficiente_a4, coeficiente_a6, coeficiente_a8 As Double
        Dim Beta_0, Beta_2, Beta_4, Beta_6, Beta_8 As Double
        Dim XXsal, YYsal, convergencia_rad, convergencia_grad As Double
        Dim Pi As Object
        Dim cadena As String

        Pi = 3.141592653589793
        cadena = ""
        ' a and b, the semi-major and semi-minor axes used below, are set only when ambito is
        ' "global", which is what rut_ObtencionConversion_Google passes.
        If ambito = "global" Then
            a = 6378137.0#
            b = 6356752.314245
        End If

        ' 0.9996 is the UTM scale factor on the central meridian.
        k0 = 0.9996#

        ' esqu is the first eccentricity squared, (a²-b²)/a²; e_prim_sq is the second, taken over
        ' b² instead.
        esqu = (a ^ 2 - b ^ 2) / a ^ 2
        excentricidad = esqu ^ 0.5
        e_prim_sq = (a ^ 2 - b ^ 2) / b ^ 2
        excentricidad_prima = e_prim_sq ^ 0.5

        ' Rebuilds decimal degrees as (seconds/60 + minutes)/60 + degrees, undoing the caller's
        ' split.
        tau = lonsegundos / 60 + lonminutos
        tau = tau / 60 + longrados

        sig = latsegundos / 60 + latminutos
        sig = sig / 60 + latgrados

        longitud_radianes = tau * (Pi / 180)
        Latitud_radianes = sig * (Pi / 180)

        'CALCULO PARA OBTENER LA ZUTM Y LA LONGITUD DEL MERIDIANO CENTRAL DE LA ZUTM
        huso_real = Fix((180# + tau) / 6#) + 1
        longitud_Merid_Centr_grados = (huso_real - 30) * 6 - 3

        banda_zona = Fix((sig / 8#) + 11)

        'CALCULO PARA OBTENER LA DISTANCIA CON RESPECTO AL NORTE Y DE AHI EL VALOR DEL NORTE
        nu_dov = a / ((1 - esqu * Math.Sin(Latitud_radianes) ^ 2) ^ 0.5)
        Tanlatitud_radianes = excentricidad_prima * Math.Cos(Latitud_radianes)

        ' Longitude offset from the central meridian in radians, the variable whose powers the
        ' coefficients multiply.
        incrementoladolong = ((tau - longitud_Merid_Centr_grados) * Pi / 180)
        coeficiente_a2 = nu_dov * Math.Cos(Latitud_radianes)
        coeficiente_a4 = -0.5 * nu_dov * (Math.Cos(Latitud_radianes) ^ 2) * Math.Tan(Latitud_radianes)
        coeficiente_a6 = -0.16666666666666666 * nu_dov * (Math.Cos(Latitud_radianes) ^ 3) * (1 - (Math.Tan(Latitud_radianes) ^ 2) + (Tanlatitud_radianes ^ 2))

        coeficiente_a8 = 0.041666666666666664 * nu_dov * (Math.Cos(Latitud_radianes) ^ 4) * Math.Tan(Latitud_radianes) * (5 - (Math.Tan(Latitud_radianes) ^ 2) + (9 * Tanlatitud_radianes ^ 2) + (4 * Tanlatitud_radianes ^ 4))
        Dim coeficiente_a10, coeficiente_a12, coeficiente_a14 As Double
        coeficiente_a10 = 0.008333333333333333 * nu_dov * (Math.Cos(Latitud_radianes) ^ 5) * (5 - (18 * Math.Tan(Latitud_radianes) ^ 2) + (Math.Tan(Latitud_radianes) ^ 4) + (14 * Tanlatitud_radianes ^ 2) - (58 * Tanlatitud_radianes ^ 2 * Math.Tan(Latitud_radianes) ^ 2))

        coeficiente_a12 = -0.001388888888888889 * nu_dov * (Math.Cos(Latitud_radianes) ^ 6) * (Math.Tan(Latitud_radianes)) * (61 - (58 * Math.Tan(Latitud_radianes) ^ 2) + (Math.Tan(Latitud_radianes) ^ 4) + (270 * Tanlatitud_radianes ^ 2) - (330 * Tanlatitud_radianes ^ 2 * Math.Tan(Latitud_radianes) ^ 2))

        coeficiente_a14 = -0.0001984126984126984 * nu_dov * (Math.Cos(Latitud_radianes) ^ 7) * (61 - (479 * Math.Tan(Latitud_radianes) ^ 2) + (179 * Math.Tan(Latitud_radianes) ^ 4) - (Math.Tan(Latitud_radianes) ^ 6))
        Dim coeficiente_a16 As Double
        coeficiente_a16 = 0.0000248015873015873 * nu_dov * (Math.Cos(Latitud_radianes) ^ 8) * Math.Tan(Latitud_radianes) * (1385 - (3111 * Math.Tan(Latitud_radianes) ^ 2) + (543 * Math.Tan(Latitud_radianes) ^ 4) - (Math.Tan(Latitud_radianes) ^ 6))

        ' Series in powers of the eccentricity for the meridian arc dist_x_M, the distance along
        ' the central meridian from the equator.
        Beta_0 = 1 + (0.75 * excentricidad ^ 2) + (0.703125 * excentricidad ^ 4) + (0.68359375 * excentricidad ^ 6) + (0.67291259765625 * excentricidad ^ 8)
        Beta_2 = (0.75 * excentricidad ^ 2) + (0.9375 * excentricidad ^ 4) + (1.025390625 * excentricidad ^ 6) + (1.07666015625 * excentricidad ^ 8)
        Beta_4 = (0.234375 * excentricidad ^ 4) + (0.41015625 * excentricidad ^ 6) + (0.538330078125 * excentricidad ^ 8)
        Beta_6 = (0.068359375 * excentricidad ^ 6) + (0.15380859375 * excentricidad ^ 8)
        Beta_8 = (0.01922607421875 * excentricidad ^ 8)

        dist_x_M = a * (1 - esqu) * (Beta_0 * Latitud_radianes - (Beta_2 / 2) * Math.Sin(2 * Latitud_radianes) + (Beta_4 / 4) * Math.Sin(4 * Latitud_radianes) - (Beta_6 / 6) * Math.Sin(6 * Latitud_radianes) + (Beta_8 / 8) * Math.Sin(8 * Latitud_radianes))
        XXsal = ((coeficiente_a2 * incrementoladolong) - (coeficiente_a6 * incrementoladolong ^ 3) + (coeficiente_a10 * incrementoladolong ^ 5) - (coeficiente_a14 * incrementoladolong ^ 7)) * k0
        YYsal = ((dist_x_M - (coeficiente_a4 * incrementoladolong ^ 2) + (coeficiente_a8 * incrementoladolong ^ 4) - (coeficiente_a12 * incrementoladolong ^ 6) + (coeficiente_a16 * incrementoladolong ^ 8))) * k0

        'CALCULO DE LA CONVERGENCIA
        convergencia_rad = incrementoladolong * Math.Sin(Latitud_radianes) + (incrementoladolong ^ 3) / 3 * Math.Sin(Latitud_radianes) * (Math.Cos(Latitud_radianes) ^ 2) * (1 + 3 * Tanlatitud_radianes ^ 2 + 2 * Tanlatitud_radianes ^ 4) + (incrementoladolong ^ 5) / 15 * Math.Sin(Latitud_radianes) * (Math.Cos(Latitud_radianes) ^ 4) * (2 - Math.Tan(Latitud_radianes) ^ 2)
        convergencia_grad = convergencia_rad * 180 / Pi

        'CALCULO COEFICIENTE DE REDUCCION DE ESCALA
        kk = k0 * (1 + ((incrementoladolong ^ 2) / 2) * (Math.Cos(Latitud_radianes) ^ 2) * (1 - (Math.Tan(Latitud_radianes)) ^ 2 + (Tanlatitud_radianes ^ 2))) * (1 + ((incrementoladolong ^ 2) / 2) * Math.Sin(Latitud_radianes) ^ 2)

        ' Split into degrees, minutes and seconds with Fix, the same way the caller splits
        ' coordinates.
        wwgrad = Fix(convergencia_grad)
        wwmin = Fix((convergencia_grad - wwgrad) * 60)
        wwseg = ((convergencia_grad - wwgrad) * 60 - wwmin) * 60
        sig = latsegundos / 60 + latminutos
        sig = (sig / 60) + latgrados

        ' The easting gets a 500000 offset. Southern latitudes get 10,000,000 added to the
        ' northing so it stays positive: a raw northing of -1,105,000 becomes 8,895,000.
        Xsal = XXsal + 500000
        If sig >= 0 Then
            Ysal = YYsal
        Else
            Ysal = 10000000 + YYsal
        End If
        Zsal = Helip
        ZZsal = Zorto

    End Sub

End Class
