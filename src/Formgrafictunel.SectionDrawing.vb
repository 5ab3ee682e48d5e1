' Draws the tunnel cross-section into a bitmap shown in the ventatu picture box, using grid
' options and colours read from records of the dataconvert.cfg random-access file. The zoom field
' picks the view window: fit, step in or out, window, pan, wheel in or out, or restore. The
' calculo_tamaño_* helpers return the adjusted window in xminventa..ymaxventa, and it is kept in
' xminfijo..ymaxfijo for the next call. Grid lines, the vertical axis and the matcortes elements
' are then drawn in that order, each element starting where the previous one ended. Drawing works
' through shared fields (xextremo1..yextremo2, pintacolor, pintatipolinea and the *trazo values),
' which must be set before calling pinta_recta, pinta_circulo, pinta_texto or pinta_arco3.
Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole drawing on each call. The zoom mode and the cursor or offset fields it
    ''' reads must already be set by the caller.
    ''' </summary>
    Private Sub dibuja_seccion()

        Dim Config As New regisconfig
        Dim colaxis1, colaxis As Color
        Dim colpuntos, collines1, collines2, collines3, colarcos As Color
        Dim x1str As String
        Dim abccotas, xs, ladomin As Double
        Dim xmin1, xmax1, ymin1, ymax1, nn, mm, vv, cci, ang1, ang2, ang3, angle As Double
        Dim predx1, predy1, predx2, predy2 As Single
        Dim xcen1, ycen1, xcen2, ycen2, xini, yini As Double
        Dim xfin, yfin As Double
        Dim tipo As String
        Dim xcen, ycen, longi, camcota, cem As Double
        Dim xminpi, yminpi, xmaxpi, ymaxpi, escalapi As Double
        Dim grids As Single
        Dim xinigrid, yinigrid, gridx, gridy As Double
        Dim GridXPos, GridYPos As Single
        Dim GridFix As Double
        Dim cxa, cxb, cxc, xint1, xint2, yint1, yint2, xtemp, ytemp, angini2, angfin2 As Double
        Dim Trama As String = ""

        Dim LonReg, NumReg, gridxy As Integer

        ' Len of the record instance gives the fixed record length that random access needs to
        ' find records 1, 4, 5 and 6.
        LonReg = Len(Config)
        NumReg = FreeFile()
        FileOpen(NumReg, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , LonReg)

        Config.ccheck1 = True

        ' Record 1 is overwritten with this fresh instance, with ccheck1 set to True, before any
        ' record is read. The same instance is then reused as the buffer for each FileGet.
        FilePut(NumReg, Config, 1)
        ' Record 4 holds the grid switch, the fixed grid spacing (cd1) and the number of divisions
        ' used for automatic spacing (cd2).
        FileGet(NumReg, Config, 4)
        activagrids = Config.ccheck1
        gridxys = Config.cd1
        gridxy = Config.cd2
        ' Record 5 holds the automatic-grid flag and ARGB colours for the background, normal
        ' elements, the reference tick and the vertical axis.
        FileGet(NumReg, Config, 5)
        autogrids = Config.ccheck1
        colaxis1 = Color.FromArgb(Config.cd1)
        collines1 = Color.FromArgb(Config.cd2)
        colaxis = Color.FromArgb(Config.cd3)
        colpuntos = Color.FromArgb(Config.cd4)
        ' Record 6 holds ARGB colours for the highlighted element, the grid lines and elements of
        ' the selected surface.
        FileGet(NumReg, Config, 6)
        colarcos = Color.FromArgb(Config.cd1)
        collines2 = Color.FromArgb(Config.cd2)
        collines3 = Color.FromArgb(Config.cd3)
        FileClose(NumReg)


        ' A zero spacing or division count falls back to 5. These guards run before the early
        ' exit, so the config file is read and written even when there is nothing to draw.
        If gridxys = 0 Then gridxys = 5
        If gridxy = 0 Then gridxy = 5
        If totcortes = 0 Then Exit Sub
        ventatu.BackColor = colaxis1
        ' The previous Graphics objects are released before new ones are made. The old bitmap is
        ' disposed only while it is still the displayed image.
        If g IsNot Nothing Then g.Dispose()
        If gmom IsNot Nothing Then gmom.Dispose()
        If bmp IsNot Nothing AndAlso ventatu.Image Is bmp Then bmp.Dispose()
        ' The bitmap matches the picture box's current size, so a resize takes effect on the next
        ' redraw.
        bmp = New Bitmap(ventatu.Width, ventatu.Height)
        g = Graphics.FromImage(bmp)
        ventatu.Image = bmp
        gmom = ventatu.CreateGraphics()

        ' Column 1 of mattramos is treated as x and column 2 as y. xmin1 and ymin1 end as the
        ' lowest and highest x, and xmax1 and ymax1 as the lowest and highest y. The zoom 0 branch
        ' maps them into the window in that sense.
        xmin1 = mattramos(1, 1)
        xmax1 = mattramos(1, 2)
        ymin1 = xmin1
        ymax1 = xmax1
        For i As Integer = 1 To totlimites
            If mattramos(i, 1) < xmin1 Then xmin1 = mattramos(i, 1)
            If mattramos(i, 1) > ymin1 Then ymin1 = mattramos(i, 1)
            If mattramos(i, 2) < xmax1 Then xmax1 = mattramos(i, 2)
            If mattramos(i, 2) > ymax1 Then ymax1 = mattramos(i, 2)
        Next i

        ' With no extent at all, a default box is used: x from -5 to 5 and y from 0 to 5.
        If xmin1 = 0 And ymin1 = 0 And xmax1 = 0 And ymax1 = 0 Then 'caso de proyecto sin mas puntos
            xmin1 = -5
            ymin1 = 5
            xmax1 = 0
            ymax1 = 5
        End If

        ' Fit mode also records the full-extent window and scale. The zoom-out steps use escalatot
        ' as their limit.
        If zoom = 0 Then 'sin zoom, saco escala y minimos y maximos
            xmin = xmin1
            xmax = ymin1
            ymin = xmax1
            ymax = ymax1
            calculo_tamaño_visu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            xminfijotot = xminfijo
            xmaxfijotot = xmaxfijo
            escalatot = escala
        End If

        'zoom +
        If zoom = 1 Then
            ' Zoom in trims a quarter of the width and height from each side, halving both. A
            ' window 0..100 wide becomes 25..75.
            nn = (xmaxfijo - xminfijo) / 4
            mm = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + nn
            xmax = xmaxfijo - nn
            ymin = yminfijo + mm
            ymax = ymaxfijo - mm
            calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        'zoom -
        If zoom = 2 Then
            ' Zoom out is refused once the scale has dropped to half the full-extent scale.
            ' Otherwise a half-width is added to each side, doubling the window: 25..75 becomes
            ' 0..100.
            If escala >= escalatot / 2 Then
                nn = (xmaxfijo - xminfijo) / 2
                mm = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - nn
                xmax = xmaxfijo + nn
                ymin = yminfijo - mm
                ymax = ymaxfijo + mm
                calculo_tamaño_proporcional()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' Window mode takes its bounds from cxxmin..cyymax, which the caller sets before asking
        ' for the redraw.
        If zoom = 3 Then
            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax
            calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        ' Pan shifts the current window by the offsets xxxx2 and yyyy2 without changing its size.
        If zoom = 4 Then
            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2
            calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If


        If zoom = 5 Then
            xminpi = xmin
            yminpi = ymin
            xmaxpi = xmax
            ymaxpi = ymax
            escalapi = escala
            'rueda
            nn = (coordenadax - xminfijo) / 2
            ' Wheel zoom in halves the distance from the cursor to each edge, so the point under
            ' the cursor stays put. With x window 0..100 and the cursor at 20, the window becomes
            ' 10..60.
            xmin = coordenadax - nn
            nn = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + nn
            mm = (coordenaday - yminfijo) / 2
            ymin = coordenaday - mm
            mm = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + mm
            ' The scale is doubled by hand here, and calculo_tamaño_rueda works from it. This is
            ' why the previous scale is saved in escalapi.
            escala = 2 * escala

            calculo_tamaño_rueda()

            ' If the new window would be 0.01 units or less in either direction, the previous
            ' window and scale are restored and the zoom is ignored.
            If (xmaxventa - xminventa > 0.01) And (ymaxventa - yminventa > 0.01) Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminpi
                ymin = yminpi
                xmax = xmaxpi
                ymax = ymaxpi
                escala = escalapi

            End If

        End If

        If zoom = 6 Then
            If escala >= escalatot / 2 Then
                ' Wheel zoom out doubles each cursor-to-edge distance, with the same half-scale
                ' limit as zoom out. With x window 0..100 and the cursor at 20, the window becomes
                ' -20..180.
                nn = (coordenadax - xminfijo) * 2
                xmin = coordenadax - nn
                nn = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + nn
                mm = (coordenaday - yminfijo) * 2
                ymin = coordenaday - mm
                mm = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + mm
                escala = escala / 2

                calculo_tamaño_rueda()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' Mode 7 keeps the stored window and puts zoom back to its value in zoomant.
        If zoom = 7 Then
            zoom = zoomant
        End If

        If activagrids = True Then


            ' Automatic spacing is based on the shorter side of the window, so lines are spaced
            ' evenly in both directions.
            xs = xmaxfijo - xminfijo
            abccotas = ymaxfijo - yminfijo
            If xs < abccotas Then ladomin = xs Else ladomin = abccotas

            If autogrids = True Then


                ' Raw spacing is the shorter side divided by the division count, then snapped to
                ' 1, 2, 5 or 10 times a power of ten. For example, 37 / 5 = 7.4 falls in the 1..10
                ' band and becomes 5. Values of 1000 or more are truncated to a multiple of 1000.
                grids = ladomin / gridxy
                If grids >= 1000 Then
                    grids = Fix(grids / 1000)
                    grids = grids * 1000
                ElseIf grids < 1000 And grids >= 100 Then
                    If grids < 130 Then grids = 100
                    If grids >= 130 And grids <= 300 Then grids = 200
                    If grids > 300 And grids < 800 Then grids = 500
                    If grids >= 800 Then grids = 1000
                ElseIf grids < 100 And grids >= 10 Then
                    If grids < 13 Then grids = 10
                    If grids >= 13 And grids <= 30 Then grids = 20
                    If grids > 30 And grids < 80 Then grids = 50
                    If grids >= 80 Then grids = 100
                ElseIf grids < 10 And grids >= 1 Then
                    If grids < 1.3 Then grids = 1
                    If grids >= 1.3 And grids <= 3 Then grids = 2
                    If grids > 3 And grids < 8 Then grids = 5
                    If grids >= 8 Then grids = 10
                ElseIf grids < 1 And grids >= 0.1 Then
                    If grids < 0.13 Then grids = 0.1
                    If grids >= 0.13 And grids <= 0.3 Then grids = 0.2
                    If grids > 0.3 And grids < 0.8 Then grids = 0.5
                    If grids >= 0.8 Then grids = 1
                ElseIf grids < 0.1 And grids >= 0.01 Then
                    If grids < 0.013 Then grids = 0.01
                    If grids >= 0.013 And grids <= 0.03 Then grids = 0.02
                    If grids > 0.03 And grids < 0.08 Then grids = 0.05
                    If grids >= 0.08 Then grids = 0.1
                Else : GoTo manualg
                End If
                ' The first grid value starts a few steps below the window minimum: 50 steps for x
                ' and 2 for y. The drawing loops step forward from there and skip values still
                ' below the minimum. Fix truncates the product to a whole number.
                xinigrid = Fix(xminfijo / grids) - 50
                xinigrid = Fix(xinigrid * grids)
                gridx = grids
                yinigrid = Fix(yminfijo / grids) - 2
                yinigrid = Fix(yinigrid * grids)
                gridy = grids
            Else
                If gridxys <> 0 Then
                    gridx = gridxys
                    gridy = gridxys
                    ' With fixed spacing, the start is one step below the multiple of the spacing
                    ' nearest the window minimum (truncated toward zero), then snapped again to a
                    ' multiple of the spacing.
                    GridXPos = Fix(xminfijo / gridx)
                    xinigrid = (GridXPos - 1) * gridx
                    GridFix = Fix(xinigrid / gridx)
                    xinigrid = GridFix * gridx
                    GridYPos = Fix(yminfijo / gridy)
                    yinigrid = (GridYPos - 1) * gridy
                    GridFix = Fix(yinigrid / gridy)
                    yinigrid = GridFix * gridy
                End If
            End If


            ' Vertical grid lines are drawn at each multiple from the window's left edge up to,
            ' but not including, xmaxfijo. The step is added before the test, so the start value
            ' itself is never drawn.
            Do
                xinigrid = xinigrid + gridx
                If xinigrid < xminfijo Then
                Else
                    If xinigrid < xmaxfijo Then
                        xextremo1 = xinigrid
                        yextremo1 = yminfijo
                        xextremo2 = xinigrid
                        yextremo2 = ymaxfijo
                        ' World to pixel: subtract the window minimum, multiply by escala and add
                        ' the margin. For example, with xmin 10, escala 4 and increx 20, x = 15
                        ' maps to 40 px.
                        predx1 = ((xextremo1 - xmin) * escala) + increx
                        predy1 = ((yextremo1 - ymin) * escala) + increy
                        predx2 = ((xextremo2 - xmin) * escala) + increx
                        predy2 = ((yextremo2 - ymin) * escala) + increy
                        xextremo1 = predx1
                        yextremo1 = predy1
                        xextremo2 = predx2
                        yextremo2 = predy2

                        pintacolor = collines2
                        pintatipolinea = 4
                        ' Screen y grows downward, so y is flipped against the picture box height,
                        ' less 3 px, to make larger world y appear higher.
                        yextremo1 = ventatu.Height - yextremo1 - 3
                        yextremo2 = ventatu.Height - yextremo2 - 3
                        pinta_recta()
                        ' Each line is labelled with its world value rounded to 3 decimals.
                        cadenatext = Math.Round(xinigrid, 3)
                        pinta_texto()


                    Else : Exit Do
                    End If
                End If
            Loop

            ' Horizontal grid lines follow the same stepping, spanning the window from xminfijo to
            ' xmaxfijo.
            Do
                yinigrid = yinigrid + gridy
                If yinigrid < yminfijo Then
                Else
                    If yinigrid < ymaxfijo Then
                        xextremo1 = xminfijo
                        yextremo1 = yinigrid
                        xextremo2 = xmaxfijo
                        yextremo2 = yinigrid

                        predx1 = ((xextremo1 - xmin) * escala) + increx
                        predy1 = ((yextremo1 - ymin) * escala) + increy
                        predx2 = ((xextremo2 - xmin) * escala) + increx
                        predy2 = ((yextremo2 - ymin) * escala) + increy
                        xextremo1 = predx1
                        yextremo1 = predy1
                        xextremo2 = predx2
                        yextremo2 = predy2

                        pintacolor = collines2
                        pintatipolinea = 4
                        yextremo1 = ventatu.Height - yextremo1 - 3
                        yextremo2 = ventatu.Height - yextremo2 - 3
                        pinta_recta()
                        cadenatext = Math.Round(yinigrid, 3)
                        pinta_texto()

                    Else : Exit Do
                    End If
                End If
            Loop
        End If

manualg:
        ' Rutina de Pintado de los ejes absolutos //////////////////
        xextremo1 = 0
        ' Draws the vertical line at x = 0 from the lowest to the highest y of mattramos. Both
        ' column 2 extremes come from the extent loop above.
        yextremo1 = xmax1
        xextremo2 = 0
        yextremo2 = ymax1

        predx1 = ((xextremo1 - xmin) * escala) + increx
        predy1 = ((yextremo1 - ymin) * escala) + increy
        predx2 = ((xextremo2 - xmin) * escala) + increx
        predy2 = ((yextremo2 - ymin) * escala) + increy
        xextremo1 = predx1
        yextremo1 = predy1
        xextremo2 = predx2
        yextremo2 = predy2

        pintacolor = colpuntos
        pintatipolinea = 13
        yextremo1 = ventatu.Height - yextremo1 - 3
        yextremo2 = ventatu.Height - yextremo2 - 3
        pinta_recta()

        ' Default pen for the elements. Each branch below sets its own colour and style anyway.
        pintacolor = collines1
        pintatipolinea = 1

        '  Bucle de pintado de los tramos con lineas      //////////

        For i5 As Integer = 1 To totcortes

            ' Each element row gives x, y, slope, sweep angle and radius, plus string columns for
            ' the type, a direction flag and the surface name. xfin and yfin carry the current
            ' point between rows and start at 0 as local Doubles.
            xcen1 = matcortes(i5, 1)
            ycen1 = matcortes(i5, 2)
            pendiente = matcortes(i5, 3)
            angle = matcortes(i5, 4)
            radio = matcortes(i5, 5)
            tipo = Trim(matcortesstr(i5, 1))
            x1str = Trim(matcortesstr(i5, 2))
            Trama = Trim(matcortesstr(i5, 3))
            ' The direction flag is stored as "false" or "true" and is normalised to "NO" or "SI".
            ' The Arc FR branch only tests for "NO".
            If x1str = "false" Then x1str = "NO"
            If x1str = "true" Then x1str = "SI"


            ' Absolute point: draws a small marker and makes this point the start of the next
            ' element.
            If tipo = "Punto I" Then  'BPI
                predx2 = ((xcen1 - xmin) * escala) + increx
                predy2 = ((ycen1 - ymin) * escala) + increy
                ' The stored radius is replaced by a fixed marker radius of 4 before pinta_circulo
                ' is called.
                radio = 4
                xextremo1 = predx2
                yextremo1 = predy2
                yextremo1 = ventatu.Height - yextremo1 - 3
                ' Elements whose surface matches the combo box selection use the selected-surface
                ' colour. The element at index posicortes overrides this with the highlight colour
                ' and style.
                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1
                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 100
                pinta_circulo()
                xfin = xcen1
                yfin = ycen1
            End If

            ' Relative line: the stored x and y are offsets from the current point. The far end
            ' becomes the new current point.
            If tipo = "Línea HV" Then   'BLN rectas
                xcen2 = xfin + xcen1
                ycen2 = yfin + ycen1
                predx1 = ((xfin - xmin) * escala) + increx
                predy1 = ((yfin - ymin) * escala) + increy
                predx2 = ((xcen2 - xmin) * escala) + increx
                predy2 = ((ycen2 - ymin) * escala) + increy
                xextremo1 = predx1
                yextremo1 = predy1
                yextremo1 = ventatu.Height - yextremo1 - 3
                xextremo2 = predx2
                yextremo2 = predy2
                yextremo2 = ventatu.Height - yextremo2 - 3
                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1
                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11
                pinta_recta()
                xfin = xcen2
                yfin = ycen2
            End If
            If tipo = "Línea PD" Then   'BLN rectas
                ' Line given by a horizontal run and a percentage slope. A run of 10 at slope 5
                ' rises 10 * 5 / 100 = 0.5.
                ycen1 = xcen1 * pendiente / 100
                xcen2 = xfin + xcen1
                ycen2 = yfin + ycen1
                predx1 = ((xfin - xmin) * escala) + increx
                predy1 = ((yfin - ymin) * escala) + increy
                predx2 = ((xcen2 - xmin) * escala) + increx
                predy2 = ((ycen2 - ymin) * escala) + increy
                xextremo1 = predx1
                yextremo1 = predy1
                yextremo1 = ventatu.Height - yextremo1 - 3
                xextremo2 = predx2
                yextremo2 = predy2
                yextremo2 = ventatu.Height - yextremo2 - 3
                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1
                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11
                pinta_recta()
                xfin = xcen2
                yfin = ycen2
            End If

            ' Line to the absolute point stored in the row.
            If tipo = "Línea F" Then    'BLN rectas
                predx1 = ((xfin - xmin) * escala) + increx
                predy1 = ((yfin - ymin) * escala) + increy
                predx2 = ((xcen1 - xmin) * escala) + increx
                predy2 = ((ycen1 - ymin) * escala) + increy
                xextremo1 = predx1
                yextremo1 = predy1
                yextremo1 = ventatu.Height - yextremo1 - 3
                xextremo2 = predx2
                yextremo2 = predy2
                yextremo2 = ventatu.Height - yextremo2 - 3

                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1
                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11
                pinta_recta()
                xfin = xcen1
                yfin = ycen1
            End If
            If tipo = "Arc CA" Then     'CIRCULO DIRECTO INFORMADO EN MALLA 
                ' Arc around the stored centre, starting at the current point. The radius is the
                ' distance between them, and the sweep comes from the row's angle column.
                radio = Math.Sqrt((xfin - xcen1) ^ 2 + (yfin - ycen1) ^ 2)
                ' Forced to "D", so the "I" adjustments below never apply here and the radius
                ' passed on is positive.
                tipo = "D"
                vv = yfin - ycen1
                cci = xfin - xcen1
                ' Atan2 gives the direction from the centre to the start point. Negative results
                ' are moved into 0..2π before conver_pi_cen converts the angle.
                angini = Math.Atan2(vv, cci)   '10-04-07 cambio ATN(X) Por ATAN2(y,x) porque no tiene en cuenta los cuadrantes
                If angini < 0 Then angini = 2 * pi + angini
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                ' After conversion a full turn is 400 units. Adding 100 turns the radial direction
                ' by a quarter turn, wrapping values above 400.
                If tipo = "D" Then angini = angini + 100
                If tipo = "D" Then If angini > 400 Then angini = angini - 400
                If tipo = "I" Then angini = angini - 100
                If tipo = "I" Then If angini < 0 Then angini = angini + 400

                ' Arc length is 2πr times the sweep as a fraction of 400. With r = 10 and a sweep
                ' of 100 it is 15.708.
                longi = (2 * pi * radio * angle) / 400
                If tipo = "D" Then
                    radiotrazo = radio
                Else : radiotrazo = -radio
                End If
                xxtrazo = xfin
                yytrazo = yfin
                longitrazo = longi
                acimuttrazo = angini

                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1

                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11

                ' pinta_arco3 draws from the *trazo fields and leaves the arc's end point in
                ' xxxpos and yyypos, which becomes the current point.
                pinta_arco3()
                xfin = xxxpos 'guardo la posicion final 
                yfin = yyypos

            End If
            If tipo = "Arc A" Then     'CIRCULO DIRECTO INFORMADO EN MALLA 
                ' Same as Arc CA, but the centre is the origin, so the radius is the current
                ' point's distance from (0, 0).
                radio = Math.Sqrt((xfin - 0) ^ 2 + (yfin - 0) ^ 2)
                tipo = "D"
                vv = yfin - 0
                cci = xfin - 0
                angini = Math.Atan2(vv, cci)   '10-04-07 cambio ATN(X) Por ATAN2(y,x) porque no tiene en cuenta los cuadrantes
                If angini < 0 Then angini = 2 * pi + angini
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                If tipo = "D" Then angini = angini + 100
                If tipo = "D" Then If angini > 400 Then angini = angini - 400
                If tipo = "I" Then angini = angini - 100
                If tipo = "I" Then If angini < 0 Then angini = angini + 400

                longi = (2 * pi * radio * angle) / 400
                If tipo = "D" Then
                    radiotrazo = radio
                Else : radiotrazo = -radio
                End If
                xxtrazo = xfin
                yytrazo = yfin
                longitrazo = longi
                acimuttrazo = angini

                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1

                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11

                pinta_arco3()
                xfin = xxxpos 'guardo la posicion final 
                yfin = yyypos

            End If

            If tipo = "Arc FR" Then  'ARCOS y CIRCULOS DE TRES PUNTOS
                ' Arc of the given radius from the current point to the stored end point. The
                ' centre is found as an intersection of two circles of that radius, one around
                ' each point.
                xini = xfin   'punto inicial es el anterior final
                yini = yfin
                ' When the start and end share an x or a y, the end point (and the radius) are
                ' nudged by tiny amounts so the line equation below never divides by zero. The
                ' flags cem, camcota and predx1 record each nudge so it can be undone after the
                ' centre is found.
                If xfin = xcen1 Or yfin = ycen1 Then
                    radio = radio + 0.00001
                    cem = -1
                Else
                    cem = 0
                End If

                If xfin = xcen1 Then
                    xcen1 = xcen1 + 0.000001
                    camcota = -1
                Else
                    camcota = 0
                End If
                If yfin = ycen1 Then
                    ycen1 = ycen1 + 0.000001
                    predx1 = -1
                Else
                    predx1 = 0
                End If

                xcen = xcen1
                ycen = ycen1

                ' Subtracting the two circle equations gives the line vv·x + ang3·y = ang1 through
                ' both candidate centres, rewritten as y = ang2 - cci·x.
                nn = xini ^ 2 + yini ^ 2 - radio ^ 2
                mm = xcen ^ 2 + ycen ^ 2 - radio ^ 2
                ang1 = mm - nn
                vv = 2 * (xcen - xini)
                ang3 = 2 * (ycen - yini)
                ang2 = ang1 / ang3
                If ang1 = 0 Then ang2 = 0
                cci = vv / ang3
                If vv = 0 Then cci = 0
                If ang3 = 0 Then
                    ang2 = 999999
                    cci = 999999
                End If

                ' Substituting that line into the start circle gives a quadratic in x with
                ' coefficients cxa, cxb and cxc. If the points are more than two radii apart, the
                ' discriminant is negative and Math.Sqrt returns NaN.
                cxa = cci ^ 2 + 1
                cxb = 2 * yini * cci - 2 * ang2 * cci - 2 * xini
                cxc = -(2 * yini * ang2) + ang2 ^ 2 + nn
                xint1 = (-cxb + Math.Sqrt(cxb ^ 2 - 4 * cxa * cxc)) / (2 * cxa)
                xint2 = (-cxb - Math.Sqrt(cxb ^ 2 - 4 * cxa * cxc)) / (2 * cxa)
                yint1 = ang2 - cci * xint1
                yint2 = ang2 - cci * xint2

                ' Of the two candidate centres, the one with the lower y is always chosen,
                ' whatever the direction flag says.
                If yint1 < yint2 Then
                    xtemp = xint1
                    ytemp = yint1
                Else
                    xtemp = xint2
                    ytemp = yint2
                End If
                'redondeo el dato obtenido para que no de resultados extraños
                xtemp = Math.Round(xtemp, 3)
                ytemp = Math.Round(ytemp, 3)

                ' The nudges are undone, so the stored end point and radius keep their original
                ' values for later steps.
                If cem = -1 Then radio = radio - 0.00001
                If camcota = -1 Then xcen1 = xcen1 - 0.000001
                If predx1 = -1 Then ycen1 = ycen1 - 0.000001

                ' "NO" gives direction "D" with a positive radius. Any other flag gives "I" with a
                ' negative radius.
                If UCase(x1str) = "NO" Then
                    tipo = "D"
                Else : tipo = "I"
                End If

                vv = yfin - ytemp
                cci = xfin - xtemp
                angini = Math.Atan2(vv, cci)   '10-04-07 cambio ATN(X) Por ATAN2(y,x) porque no tiene en cuenta los cuadrantes
                If angini < 0 Then angini = 2 * pi + angini
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                ' angini2 and angfin2 keep the centre-to-point directions before the quarter-turn
                ' shift. The sweep is measured between them, while the shifted angini becomes the
                ' starting heading.
                angini2 = angini
                If tipo = "D" Then angini = angini + 100
                If tipo = "D" Then If angini > 400 Then angini = angini - 400
                If tipo = "I" Then angini = angini - 100
                If tipo = "I" Then If angini < 0 Then angini = angini + 400

                If UCase(x1str) = "NO" Then
                    tipo = "D"
                Else : tipo = "I"
                End If

                vv = ycen1 - ytemp
                cci = xcen1 - xtemp
                angfin = Math.Atan2(vv, cci)   '10-04-07 cambio ATN(X) Por ATAN2(y,x) porque no tiene en cuenta los cuadrantes
                If angfin < 0 Then angfin = 2 * pi + angfin
                angconvert = angfin
                conver_pi_cen()
                angfin = angconvert
                angfin2 = angfin
                If tipo = "D" Then angfin = angfin + 100
                If tipo = "D" Then If angfin > 400 Then angfin = angfin - 400
                If tipo = "I" Then angfin = angfin - 100
                If tipo = "I" Then If angfin < 0 Then angfin = angfin + 400

                ' For "D" the sweep runs from start to end, wrapping past 400 when needed. A start
                ' of 350 and an end of 50 give 400 - 350 + 50 = 100. For "I" the sweep is measured
                ' the opposite way.
                If UCase(x1str) = "NO" Then
                    If angini2 < angfin2 Then
                        angle = angfin2 - angini2
                    Else : angle = 400 - angini2 + angfin2
                    End If
                Else
                    If angini2 > angfin2 Then
                        angle = angini2 - angfin2
                    Else : angle = 400 - angfin2 + angini2
                    End If
                End If


                longi = (2 * pi * radio * angle) / 400

                If tipo = "D" Then
                    radiotrazo = radio
                Else : radiotrazo = -radio
                End If
                xxtrazo = xfin
                yytrazo = yfin
                longitrazo = longi
                acimuttrazo = angini


                If Trama = ComboSuperficies.SelectedItem Then
                    pintacolor = collines3
                    pintatipolinea = 1
                Else
                    pintacolor = collines1
                    pintatipolinea = 1
                End If
                If i5 = posicortes Then pintacolor = colarcos : pintatipolinea = 11

                ' As with the other arcs, the end reported by pinta_arco3 becomes the current
                ' point, not the stored end coordinates.
                pinta_arco3()
                xfin = xxxpos 'guardo la posicion final 
                yfin = yyypos

            End If
        Next i5

        'pinto eje ABSOLUTO
        If cotarasan <> 0 Then
            ' When cotarasan is non-zero, a horizontal tick one unit wide is drawn at world y = 0,
            ' centred on x = 0.
            xextremo1 = -0.5
            yextremo1 = 0
            xextremo2 = 0.5
            yextremo2 = 0
            predx1 = ((xextremo1 - xmin) * escala) + increx
            predy1 = ((yextremo1 - ymin) * escala) + increy
            predx2 = ((xextremo2 - xmin) * escala) + increx
            predy2 = ((yextremo2 - ymin) * escala) + increy
            xextremo1 = predx1
            yextremo1 = predy1
            xextremo2 = predx2
            yextremo2 = predy2

            pintacolor = colaxis
            pintatipolinea = 1
            yextremo1 = ventatu.Height - yextremo1 - 3
            yextremo2 = ventatu.Height - yextremo2 - 3
            pinta_recta()
        End If
        ' Runs last, so its output is drawn over everything above.
        rut_dibuja_NoPermanentes()
    End Sub

End Class
