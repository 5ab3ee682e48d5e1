' Renders the background map into a picture box and computes the map extents that the drawing
' depends on. dibuja_fondo reads display settings from a random-access configuration file and
' rebuilds the bitmap the box shows. It then sets the visible map window for the current zoom mode
' and draws an optional coordinate grid and the enabled entries of the shared list alist. Every
' map point becomes a pixel by subtracting xmin or ymin, multiplying by escala, adding increx or
' increy, and flipping y against the box height. rut_busquedaMinMaxXY derives xmin..ymax from
' alist, and dibuja_fondo draws nothing while all four of them are zero.
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form


    Private Sub dibuja_fondo()

        ' A zero-sized box is skipped because a Bitmap cannot be created with a zero width or
        ' height.
        If ventaplan.Width = 0 Or ventaplan.Height = 0 Then Exit Sub
        ' An all-zero window draws nothing; neither does a background of fewer than four entries,
        ' checked on the next line.
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If totmediofondo < 4 Then Exit Sub

        Dim draw As Single
        Dim in1, in2, in3, leng As Integer
        Dim reg1 As Modul_variables.regisconfig
        Dim aprad, angul As Double, ii As Integer
        Dim nc1, nc2, nc3, c11, c12, c1, c3, c13 As Color, capa As String = ""
        Dim xmaxz, ymaxz, xminz, yminz, escalaz, increxz, increyz As Double
        Dim xorigen, yorigen, pasox, pasoy As Double
        Dim x11, y11, x22, y22 As Single, xm11 As Double, ym11 As Double
        Dim xm1, ym1, zm1, xm2, ym2, zm2 As Double
        Dim angle As Single
        ' Len of the structure is the fixed record length, and every FileGet and FilePut below
        ' addresses whole records by number with it.
        leng = Len(reg1)
        in1 = FreeFile()
        FileOpen(in1, Modul_variables.direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , leng)
        ' Writing the structure as record 100 extends the file to at least 100 records; record 1
        ' is then overwritten with ccheck1 set to True.
        FilePut(in1, reg1, 100)
        reg1.ccheck1 = True
        FilePut(in1, reg1, 1)
        ' Record 8 holds the grid flag, the fixed grid step gridxyp (used below as a spacing in
        ' map units), the auto-grid line count, the background flag and the alpha value for
        ' element brushes.
        FileGet(in1, reg1, 8)
        Modul_variables.activagridp = reg1.ccheck1
        Modul_variables.gridxyp = reg1.cd1 'color grid fondo
        Dim nngr As Integer = reg1.cd2 ' nº de gridxy fondo
        If reg1.ci1 = 0 Then enseñafondo = False Else enseñafondo = True 'activa fondos
        Dim tiptrasp As Integer = reg1.ci2 ' transparencia fondos
        FileGet(in1, reg1, 41) 'camino
        Modul_variables.camino = Trim(reg1.cs3)
        ' Record 9 holds the auto-grid flag, the background colour nc1 and the colour nc2 compared
        ' with it below.
        FileGet(in1, reg1, 9) 'automático 
        Modul_variables.autogridp = reg1.ccheck1
        nc1 = Color.FromArgb(reg1.cd1) 'cuadriculo
        nc2 = Color.FromArgb(reg1.cd2) 'auto
        ' Record 10 holds the point-label and elevation-label settings, the two contour distances
        ' and three colours.
        FileGet(in1, reg1, 10)
        Modul_variables.dibupkp = reg1.ccheck1 'activa texto punto
        Modul_variables.tamtextop = reg1.ci1 ' tamaño
        Modul_variables.fuentep = Trim(reg1.cs1) 'fuente
        If reg1.ci2 = 1 Then Modul_variables.dibupkp2 = True Else Modul_variables.dibupkp2 = False ' activa altit
        If reg1.ci3 = 1 Then Modul_variables.dibupkp3 = True Else Modul_variables.dibupkp3 = False ' entre puntos
        Modul_variables.tamtextop2 = reg1.ci4 ' tamaño altit
        Modul_variables.fuentep2 = Trim(reg1.cs2) 'fuente
        Modul_variables.distamaestras = reg1.ci5
        Modul_variables.distanormales = reg1.ci6
        ' Distances under the minimum are raised and written back, so a stored 40 becomes 100 both
        ' here and in the file; record 10 is re-read first so its other fields are written back
        ' unchanged.
        If Modul_variables.distamaestras < 100 Then
            Modul_variables.distamaestras = 100
            FileGet(in1, reg1, 10)
            reg1.ci5 = Modul_variables.distamaestras
            FilePut(in1, reg1, 10)
        End If
        If Modul_variables.distanormales < 10 Then
            Modul_variables.distanormales = 10
            FileGet(in1, reg1, 10)
            reg1.ci6 = Modul_variables.distanormales
            FilePut(in1, reg1, 10)
        End If
        ' reg1 still holds record 10 here, since the clamps above re-read that same record, so the
        ' grid colour c1 comes from its cd2 field.
        c11 = Color.FromArgb(reg1.cd1)
        c1 = Color.FromArgb(reg1.cd2)
        c12 = Color.FromArgb(reg1.cd3)

        FileClose(in1)
        ' Besides the two background colours, c11 and the grid colour c1 are also replaced, so the
        ' grid is then drawn in gray.
        If nc1 = nc2 Then 'esto soluciona el problema de que salgan dos mallas iguales por ejemplo blanco y blanco
            nc1 = Color.Black : nc2 = Color.Lime : c11 = Color.Magenta : c1 = Color.Gray
        End If
        c3 = Color.LightSalmon
        ' dd and bb write the grid labels in Arial 8 in the grid colour; both are released at
        ' fin_dibujo, also when drawing is abandoned.
        Dim dd As New Font("Arial", 8)
        Dim bb As New System.Drawing.SolidBrush(c1) ' fuente

        If totmediofondo = 0 Then Exit Sub
        '===============================
        ventaplan.BackColor = nc1 ' nc1

        ' A new bitmap the size of the picture box is made on every redraw; g draws into it and
        ' the picture box shows it through Image. Only the bitmap this box shows is released; other
        ' graphic windows may still show theirs.
        Dim bmpant As Image = ventaplan.Image
        ' Both Graphics objects belong to the previous bitmap and box state, so they are released
        ' before new ones are made on every redraw.
        If Modul_variables.g IsNot Nothing Then Modul_variables.g.Dispose()
        If Modul_variables.gmom IsNot Nothing Then Modul_variables.gmom.Dispose()
        Modul_variables.bmp = New Bitmap(ventaplan.Width, ventaplan.Height)
        Modul_variables.g = Graphics.FromImage(Modul_variables.bmp)
        ventaplan.Image = Modul_variables.bmp
        Modul_variables.gmom = ventaplan.CreateGraphics
        If bmpant IsNot Nothing Then bmpant.Dispose()

        ' Mode 0 fits the whole plan: calculo_tamaño_visu turns the plan extents into the window
        ' fields (xminventa and the rest) and the scale. That window becomes the fixed window
        ' every later zoom step starts from, and escalatot keeps the full-view scale.
        If Modul_variables.zoom = 0 Then
            xmin = xminplan
            xmax = xmaxplan
            ymin = yminplan
            ymax = ymaxplan
            calculo_tamaño_visu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            escalatot = escala
        End If

        ' Zoom in keeps the centre and cuts a quarter off each side of the fixed window, so x
        ' 0..1000 becomes 250..750. The current extents, scale and offsets are saved first so that
        ' a rejected result can be restored.
        If Modul_variables.zoom = 1 Then ' botón zoom+
            xminz = xmin
            yminz = ymin
            xmaxz = xmax
            ymaxz = ymax
            escalaz = escala
            increxz = increx
            increyz = increy
            Dim difx As Double = (xmaxfijo - xminfijo) / 4
            Dim dify As Double = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + difx
            xmax = xmaxfijo - difx
            ymin = yminfijo + dify
            ymax = ymaxfijo - dify
            calculo_tamaño_proporcional()
            ' A result narrower than 0.05 map units on either axis is rejected and the view
            ' stays as it was.
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminz
                ymin = yminz
                xmax = xmaxz
                ymax = ymaxz
                escala = escalaz
                increx = increxz
                increy = increyz
            End If
        End If

        ' Zoom out adds half the width on each side, so x 0..1000 becomes -500..1500; a scale
        ' below 0.00001 leaves the view unchanged.
        If Modul_variables.zoom = 2 Then ' botón zoom -
            If escala < 0.00001 Then
            Else
                Dim difx As Double = (xmaxfijo - xminfijo) / 2
                Dim dify As Double = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - difx
                xmax = xmaxfijo + difx
                ymin = yminfijo - dify
                ymax = ymaxfijo + dify
                calculo_tamaño_proporcional()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' The window zoom uses the rectangle held in cxxmin..cyymax, with the same 0.05 limit and
        ' restore as zoom in.
        If Modul_variables.zoom = 3 Then ' ventana de zoom
            xminz = xmin
            yminz = ymin
            xmaxz = xmax
            ymaxz = ymax
            escalaz = escala
            increxz = increx
            increyz = increy
            xmin = Modul_variables.cxxmin
            xmax = Modul_variables.cxxmax
            ymin = Modul_variables.cyymin
            ymax = Modul_variables.cyymax
            calculo_tamaño_proporcional()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminz
                ymin = yminz
                xmax = xmaxz
                ymax = ymaxz
                escala = escalaz
                increx = increxz
                increy = increyz
            End If
        End If


        ' Panning moves the current extents by xxxx2 and yyyy2 map units, and the fixed window
        ' follows the recomputed one.
        If Modul_variables.zoom = 4 Then ' PERMITE DESPLAZAR PLANO COMPLETO una cantidad
            xmin = xmin + Modul_variables.xxxx2
            xmax = xmax + Modul_variables.xxxx2
            ymin = ymin + Modul_variables.yyyy2
            ymax = ymax + Modul_variables.yyyy2
            calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        ' Wheel zoom in halves the distance from the cursor point to each edge of the fixed
        ' window, so the point under the cursor stays in place. Fixed x 0..1000 with the cursor at
        ' 200 gives 100..600, and escala doubles before calculo_tamaño_rueda runs.
        If Modul_variables.zoom = 5 Then ' ZOOM RUEDA
            xminz = xmin
            yminz = ymin
            xmaxz = xmax
            ymaxz = ymax
            escalaz = escala
            Dim dific As Double = (Modul_variables.coordenadax - xminfijo) / 2
            xmin = Modul_variables.coordenadax - dific
            dific = (xmaxfijo - Modul_variables.coordenadax) / 2
            xmax = Modul_variables.coordenadax + dific
            Dim dificy As Double = (Modul_variables.coordenaday - yminfijo) / 2
            ymin = Modul_variables.coordenaday - dificy
            dificy = (ymaxfijo - Modul_variables.coordenaday) / 2
            ymax = Modul_variables.coordenaday + dificy
            escala = escala * 2
            calculo_tamaño_rueda()
            If xmaxventa - xminventa > 0.05 And ymaxventa - yminventa > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminz
                ymin = yminz
                xmax = xmaxz
                ymax = ymaxz
                escala = escalaz
            End If
            ' Setting -1 matches none of the branches, so the next redraw keeps these extents
            ' instead of zooming again.
            Modul_variables.zoom = -1
        End If

        ' Wheel zoom out doubles those distances, so the cursor at 200 in 0..1000 gives -200..1800
        ' and escala halves. The mode resets to -1 only when the step is actually taken.
        If Modul_variables.zoom = 6 Then ' botón zoom rueda -
            If escala < 0.00001 Then
            Else
                Dim dific As Double = (Modul_variables.coordenadax - xminfijo) * 2
                xmin = Modul_variables.coordenadax - dific
                dific = (xmaxfijo - Modul_variables.coordenadax) * 2
                xmax = Modul_variables.coordenadax + dific
                Dim dificy As Double = (Modul_variables.coordenaday - yminfijo) * 2
                ymin = Modul_variables.coordenaday - dificy
                dificy = (ymaxfijo - Modul_variables.coordenaday) * 2
                ymax = Modul_variables.coordenaday + dificy
                escala = escala / 2
                calculo_tamaño_rueda()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
                Modul_variables.zoom = -1
            End If
        End If

        ' Search mode only puts back the earlier mode value from zoomant and leaves the extents of
        ' this redraw untouched.
        If Modul_variables.zoom = 7 Then ' búsqueda
            Modul_variables.zoom = zoomant
        End If


        If Modul_variables.activagridp = True Then
            ' medidamaxima ends up holding the shorter of the two sides of the fixed window.
            Dim x1 As Double = xmaxfijo - xminfijo
            Dim y1 As Double = ymaxfijo - yminfijo
            Dim medidamaxima As Double
            If x1 < y1 Then medidamaxima = x1 Else medidamaxima = y1


            If Modul_variables.autogridp = True Then
                ' Auto spacing is the smaller side divided by the grid count, rounded to a 1, 2 or
                ' 5 step in each decade; for example 2400 / 10 = 240 gives 200. A grid count of 0
                ' draws no grid.
                If nngr = 0 Then GoTo dibuja_elementos
                draw = medidamaxima / nngr
                ' Steps above 1000 are cut down to whole thousands, so 2500 becomes 2000.
                If draw > 1000 Then
                    draw = Fix(draw / 1000)
                    draw = draw * 1000
                Else
                    If draw < 1000 And draw >= 100 Then
                        If draw < 130 Then draw = 100
                        If draw >= 130 And draw <= 300 Then draw = 200
                        If draw > 300 And draw < 800 Then draw = 500
                        If draw >= 800 Then draw = 1000
                    Else
                        If draw < 100 And draw >= 10 Then
                            If draw < 13 Then draw = 10
                            If draw >= 13 And draw <= 30 Then draw = 20
                            If draw > 30 And draw < 80 Then draw = 50
                            If draw >= 80 Then draw = 100
                        Else
                            If draw < 10 And draw >= 1 Then
                                If draw < 1.3 Then draw = 1
                                If draw >= 1.3 And draw <= 3 Then draw = 2
                                If draw > 3 And draw < 8 Then draw = 5
                                If draw >= 8 Then draw = 10
                            Else
                                If draw < 1 And draw >= 0.1 Then
                                    If draw < 0.13 Then draw = 0.1
                                    If draw >= 0.13 And draw <= 0.3 Then draw = 0.2
                                    If draw > 0.3 And draw < 0.8 Then draw = 0.5
                                    If draw >= 0.8 Then draw = 1
                                Else
                                    If draw < 0.1 And draw >= 0.01 Then
                                        If draw < 0.013 Then draw = 0.01
                                        If draw >= 0.013 And draw <= 0.03 Then draw = 0.02
                                        If draw > 0.03 And draw < 0.08 Then draw = 0.05
                                        If draw >= 0.08 Then draw = 0.1
                                    Else
                                        ' A step below 0.01 map units draws no grid at all.
                                        GoTo dibuja_elementos
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                '-------
                xorigen = Math.Floor(xminfijo / draw)
                ' The origin becomes the largest multiple of the step at or below the fixed edge:
                ' xminfijo 1234 with step 200 gives 1200.
                xorigen = Math.Floor(xorigen * draw)
                pasox = draw
                yorigen = Math.Floor(yminfijo / draw)
                yorigen = Math.Floor(yorigen * draw)
                pasoy = draw
            Else
                ' A stored spacing of 0 skips this block and leaves both steps at 0. Otherwise the
                ' origin starts one step below the truncated quotient: 1234 with step 100 gives
                ' 1100, and -1234 gives -1300 because Fix truncates toward zero.
                If Not Modul_variables.gridxyp = Nothing Then
                    pasox = Modul_variables.gridxyp
                    pasoy = Modul_variables.gridxyp
                    Dim inic As Single = Fix(xminfijo / pasox)
                    xorigen = (inic - 1) * pasox
                    Dim inic1 = Fix(xorigen / pasox)
                    xorigen = inic1 * pasox
                    inic = Fix(yminfijo / pasoy)
                    yorigen = (inic - 1) * pasoy
                    inic1 = Fix(yorigen / pasoy)
                    yorigen = inic1 * pasoy
                End If
            End If
            ' The loops below advance only by a positive step, so a zero or negative step must
            ' never reach them.
            If pasox <= 0 Or pasoy <= 0 Then GoTo dibuja_elementos

            '------- vertical x
            Do
                ' The step is added before the tests, so the origin itself is never drawn. From
                ' 1200 with step 200 and an edge at 1234, the first line is at 1400; candidates
                ' below the edge are skipped, and the loop stops at the far edge.
                xorigen = xorigen + pasox
                If xorigen < xminfijo Then Continue Do
                If xorigen >= xmaxfijo Then Exit Do
                xm1 = xorigen
                ym1 = yminfijo
                xm2 = xorigen
                ym2 = ymaxfijo
                ' Map coordinates become pixels as (x - xmin) * escala + increx, and likewise for
                ' y with ymin and increy.
                xm11 = xm1 - xmin
                ym11 = ym1 - ymin
                x11 = (xm11 * escala) + increx
                y11 = (ym11 * escala) + increy
                xm11 = xm2 - xmin
                ym11 = ym2 - ymin
                x22 = (xm11 * escala) + increx
                y22 = (ym11 * escala) + increy
                xextremo1 = x11
                yextremo1 = y11
                xextremo2 = x22
                yextremo2 = y22
                pintacolor = c1
                pintatipolinea = 1
                ' Pixel y grows downward, so y is mirrored against the box height, less 3 pixels.
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                ' pinta_recta is called without arguments, right after the endpoint, colour and
                ' line-type fields are set.
                pinta_recta()
                cadenatext = Format(xorigen, "0.000")
                ' Each vertical line is labelled with its x value to three decimals at its bottom
                ' end, turned 270; horizontal lines are labelled unrotated at their left end.
                DrawRotatedText(g, dd, bb, cadenatext, xextremo1, yextremo1, 270)
            Loop
            '--------horizontal y
            Do
                yorigen = yorigen + pasoy
                If yorigen < yminfijo Then Continue Do
                If yorigen >= ymaxfijo Then Exit Do
                xm1 = xminfijo
                ym1 = yorigen
                xm2 = xmaxfijo
                ym2 = yorigen
                xm11 = xm1 - xmin
                ym11 = ym1 - ymin
                x11 = (xm11 * escala) + increx
                y11 = (ym11 * escala) + increy
                xm11 = xm2 - xmin
                ym11 = ym2 - ymin
                x22 = (xm11 * escala) + increx
                y22 = (ym11 * escala) + increy
                xextremo1 = x11
                yextremo1 = y11
                xextremo2 = x22
                yextremo2 = y22
                pintacolor = c1
                pintatipolinea = 1
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                pinta_recta()
                cadenatext = Format(yorigen, "0.000")
                DrawRotatedText(g, dd, bb, cadenatext, xextremo1, yextremo1, 0)
            Loop

        End If

dibuja_elementos:
        If Not alist.Count = 0 Then
            Dim ff As New System.Drawing.Font(Modul_variables.fuentep, Modul_variables.tamtextop)
            ' Entries are drawn in two interleaved passes. Pass 0 draws indices 0, 2, 4 and so on,
            ' then the box is refreshed; pass 1 draws 1, 3, 5 and so on. The loop ends after pass
            ' 1 because pasada + 1 = 2 is not below paso.
            Dim pasada As Integer = 0
            Dim paso As Integer = 2
            Dim angtext As Double = 0
            ' vcadena1 stays empty until both passes finish, when it becomes "dibucompletado".
            vcadena1 = ""
            Do
                For ii = pasada To alist.Count - 1 Step paso
                    elemento = alist(ii)
                    ' Disabled entries are skipped.
                    If elemento.factivado = False Then Continue For
                    xm1 = elemento.fx1 : ym1 = elemento.fy1 : zm1 = elemento.fz1
                    xm2 = elemento.fx2 : ym2 = elemento.fy2 : zm2 = elemento.fz2
                    Dim Tipo1 As String = elemento.ftipo
                    Dim texto1 As String = elemento.ftexto
                    Dim grosor As Double = elemento.fgrosor
                    Dim nc0 As Integer = elemento.fnumcolor
                    capa = elemento.fcapa
                    angtext = elemento.frotacion
                    nc3 = Color.White
                    Dim mocad As String = "AutoCad-VB"
                    ' The entry's colour number is mapped to a colour through
                    ' rut_equivalencia_colores with the "AutoCad-VB" table; nc3 is white before
                    ' the call.
                    rut_equivalencia_colores(mocad, nc0, nc3)
                    c3 = nc3
                    c13 = nc3
                    ' An element in the background colour, white or black, is drawn in the other.
                    If nc1.ToArgb = c13.ToArgb And nc1.ToArgb = Color.White.ToArgb Then c13 = Color.Black
                    If nc1.ToArgb = c13.ToArgb And nc1.ToArgb = Color.Black.ToArgb Then c13 = Color.White
                    c3 = c13
                    ' The configured alpha tiptrasp is applied to the text brush, and
                    ' Color.FromArgb throws unless it lies from 0 to 255.
                    Dim bb1 As New System.Drawing.SolidBrush(Color.FromArgb(tiptrasp, c13))
                    If Tipo1 = "recta" Then
                        xm11 = xm1 - xmin
                        ym11 = ym1 - ymin
                        x11 = (xm11 * escala) + increx
                        y11 = (ym11 * escala) + increy
                        xm11 = xm2 - xmin
                        ym11 = ym2 - ymin
                        x22 = (xm11 * escala) + increx
                        y22 = (ym11 * escala) + increy
                        xextremo1 = x11
                        yextremo1 = y11
                        xextremo2 = x22
                        yextremo2 = y22
                        ' Thickness picks the line type: below 26 gives 1, 26 to 99 gives 11, and
                        ' 100 or more gives 111, so a thickness of 50 draws as type 11.
                        If grosor < 26 Then pintacolor = c3 : pintatipolinea = 1
                        If grosor >= 26 And grosor < 100 Then pintacolor = c3 : pintatipolinea = 11
                        If grosor >= 100 Then pintacolor = c3 : pintatipolinea = 111

                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        pinta_recta_fondo(tiptrasp)
                    End If
                    If Tipo1 = "circulo" Then
                        xm11 = xm1 - xmin
                        ym11 = ym1 - ymin
                        x11 = (xm11 * escala) + increx
                        y11 = (ym11 * escala) + increy
                        ' For circles fx2 is the radius in map units, scaled to pixels by escala
                        ' alone, so a radius of 10 at escala 2 is 20 pixels.
                        radio = xm2 * escala
                        xextremo1 = x11
                        yextremo1 = y11
                        xextremo2 = x22
                        yextremo2 = y22
                        ' Circles get only line type 1 or 11, split at a thickness of 26.
                        If grosor < 26 Then
                            pintacolor = c3
                            pintatipolinea = 1
                        Else
                            pintacolor = c3
                            pintatipolinea = 11
                        End If

                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        yextremo2 = ventaplan.Height - yextremo2 - 3
                        pinta_circulo_fondo(tiptrasp)
                    End If
                    If Tipo1 = "texto" Then
                        xm11 = xm1 - xmin
                        ym11 = ym1 - ymin
                        x11 = (xm11 * escala) + increx
                        y11 = (ym11 * escala) + increy
                        xextremo1 = x11
                        yextremo1 = y11
                        angle = angtext
                        ' The stored rotation goes through imagen_angul, and its output aprad is
                        ' what DrawRotatedText receives.
                        imagen_angul(angle, aprad)
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        ' Text is drawn only when its anchor lies strictly inside the box, so a
                        ' label anchored just outside is skipped even if its text would reach in.
                        If xextremo1 > 0 And xextremo1 < ventaplan.Width And (yextremo1 > 0 And yextremo1 < ventaplan.Height) Then
                            DrawRotatedText(g, ff, bb1, texto1, xextremo1, yextremo1, aprad)
                        End If
                    End If
                    If Tipo1 = "Mtexto" Then
                        xm11 = xm1 - xmin
                        ym11 = ym1 - ymin
                        x11 = (xm11 * escala) + increx
                        y11 = (ym11 * escala) + increy
                        xextremo1 = x11
                        yextremo1 = y11
                        ' The rotation comes from the direction of the vector (fx2, fy2) taken
                        ' from the origin, and angul is converted from radians to degrees, so π/2
                        ' gives 90.
                        halla_ang_rad(0, 0, xm2, ym2, angul)
                        angle = angul * 360 / (2 * pi)

                        imagen_angul(angle, aprad)
                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        If xextremo1 > 0 And xextremo1 < ventaplan.Width And (yextremo1 > 0 And yextremo1 < ventaplan.Height) Then
                            DrawRotatedText(g, ff, bb1, texto1, xextremo1, yextremo1, aprad)
                        End If
                    End If

                    If Tipo1 = "texto_cota" Then
                        xm11 = xm1 - xmin
                        ym11 = ym1 - ymin
                        x11 = (xm11 * escala) + increx
                        y11 = (ym11 * escala) + increy
                        xextremo1 = x11
                        yextremo1 = y11

                        yextremo1 = ventaplan.Height - yextremo1 - 3
                        ' Elevation labels are prefixed with "_ " and always drawn unrotated.
                        texto1 = "_ " & texto1
                        angle = 0
                        If xextremo1 > 0 And xextremo1 < ventaplan.Width And yextremo1 > 0 And yextremo1 < ventaplan.Height Then
                            DrawRotatedText(g, ff, bb1, texto1, xextremo1, yextremo1, angle)

                        End If
                    End If
                    bb1.Dispose()

                    ' In action 1009, any mouse move away from coorXant and coorYant stops the
                    ' drawing after the current entry. The jump skips ff.Dispose and leaves
                    ' vcadena1 empty instead of "dibucompletado".
                    If accion = 1009 Then
                        x11 = MousePosition.X
                        y11 = MousePosition.Y
                        If Not x11 = coorXant Or Not y11 = coorYant Then GoTo fin_dibujo
                    End If
                Next
                ' Refresh and DoEvents show each finished pass and let input events run, which the
                ' mouse check in action 1009 relies on.
                ventaplan.Refresh()
                System.Windows.Forms.Application.DoEvents()
                If Not pasada + 1 < paso Then Exit Do
                pasada = pasada + 1
                Panel1.Focus()
            Loop
            ff.Dispose()
            vcadena1 = "dibucompletado"
            Panel1.Focus()
        End If
fin_dibujo:
        ' The non-permanent overlays are drawn last on every path that reaches here, including an
        ' abandoned drawing.
        rut_dibuja_NoPermanentes()
        dd.Dispose()
        bb.Dispose()
    End Sub

    ''' <summary>
    ''' Finds the map extents, starting from the first point of the first element. For "circulo"
    ''' entries fx2 is taken as the radius.
    ''' </summary>
    Private Sub rut_busquedaMinMaxXY()
        Dim elemento As New Modul_variables.regisfondo
        ' An empty list leaves all four extents as they were.
        If Not alist.Count = 0 Then
            elemento = alist(0)
            xmin = elemento.fx1
            ymin = elemento.fy1
            ' The loop runs to totmediofondo inclusive, so alist must hold at least totmediofondo
            ' + 1 entries; disabled entries count toward the extents too.
            For r As Integer = 0 To totmediofondo
                elemento = alist(r)
                Dim Tipo1 As String = elemento.ftipo
                Dim xf1, yf1, xf2, yf2, rad1 As Double

                xf1 = elemento.fx1
                yf1 = elemento.fy1
                xf2 = elemento.fx2
                yf2 = elemento.fy2
                rad1 = elemento.fx2
                If xf1 < xmin Then xmin = xf1
                If xf1 > xmax Then xmax = xf1
                If yf1 < ymin Then ymin = yf1
                If yf1 > ymax Then ymax = yf1
                ' Only lines add their second point; texts add just their anchor.
                If Tipo1 = "recta" Then
                    If xf2 < xmin Then xmin = xf2
                    If xf2 > xmax Then xmax = xf2
                    If yf2 < ymin Then ymin = yf2
                    If yf2 > ymax Then ymax = yf2
                End If


                ' A circle widens the extents by its radius around the centre: centre (100, 50)
                ' with radius 10 covers x 90..110 and y 40..60.
                If Tipo1 = "circulo" Then
                    If xf1 - rad1 < xmin Then xmin = xf1 - rad1
                    If xf1 + rad1 > xmax Then xmax = xf1 + rad1
                    If yf1 - rad1 < ymin Then ymin = yf1 - rad1
                    If yf1 + rad1 > ymax Then ymax = yf1 + rad1
                End If

            Next
        End If

    End Sub

End Class
