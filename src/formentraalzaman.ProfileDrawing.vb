' Draws a two-dimensional profile view into the bitmap shown by ventaalza, rebuilding the whole
' image and the visible world window on every call. dibuja_alzado reads its grid settings,
' colours, axis ratio and line style from records 12 to 14 of a random-access configuration file.
' It then applies the shared zoom mode through the calculo_tamaño_* helpers, which set the window
' bounds and the escalax/escalay scales. Drawing goes in layers: an optional labelled grid and
' border, then the vertex polyline and parabolic arcs read from records 4 through totmedio of the
' file open as numfichmedio, then the segments held in alistLongi. Each world point passes through
' the same transform (value minus window minimum, times scale, plus increx/increy), and its y is
' flipped against the control height. The parameterless pinta_* calls are preceded by setting the
' shared xextremo/yextremo, pintacolor, pintatipolinea and radio fields.
Partial Public Class formentraalzaman
    Inherits Form

    ''' <summary>
    ''' Builds each picture from nothing, so it can be called again after any change of data, size
    ''' or zoom. Zoom modes 5 and 6 set zoom to -1 once applied, and no block matches -1, so a later
    ''' redraw keeps the window instead of zooming again. Mode 7 copies zoomant, but only the mode 8
    ''' block is still ahead at that point, so a restored mode 8 acts at once while modes 0 to 6
    ''' wait for the next call.
    ''' </summary>
    Private Sub dibuja_alzado()

        Dim idx As Integer
        Dim idy As Integer
        Dim colorlongi As Color
        Dim colormedio As Color
        Dim colorvert As Color
        Dim colorfondo As Color
        Dim colorcotas As Color
        Dim colorcalle As Color
        Dim txseparacion As Double
        Dim tznsalidatra As Double
        Dim tipolinea As Integer
        Dim dico As Integer
        Dim tablargo As Integer
        Dim config As Modul_variables.regisconfig
        Dim regisfondo As Modul_variables.regisfondo
        Dim separareje As Single
        Dim separafran As Double
        Dim separafran2 As Double
        Dim xminant As Double
        Dim yminant As Double
        Dim xmaxant As Double
        Dim ymaxant As Double
        Dim separacion As Double
        Dim separaciony As Double
        Dim difi As Double
        Dim difi2 As Double
        Dim cot1 As Double
        Dim cot2 As Double
        Dim tramomallax As Double
        Dim tramomallay As Double
        Dim numgrid As Single
        Dim z As Double
        Dim xinicial1 As Double
        Dim yinicial1 As Double
        Dim xfinal1 As Double
        Dim yfinal1 As Double
        Dim xvertice As Double
        Dim yvertice As Double
        Dim xinicial2 As Double
        Dim yinicial2 As Double
        Dim xini As Single
        Dim yini As Single
        Dim xfin As Single
        Dim yfin As Single
        Dim xinic As Single
        Dim yinic As Single
        Dim realx As Single
        Dim realy As Single
        Dim realxfinal As Single
        Dim realyfinal As Single
        Dim dist2 As Double
        Dim pkinitram As Double
        Dim pktrans As Double
        Dim anginter As Double
        Dim penentra As Double
        Dim pensale As Double
        Dim pkinicialtramo As Double
        Dim pkfintram As Double
        Dim Kv As Double
        Dim pkfinveneto As Double
        Dim cotafinveneto As Double
        Dim pkfinaltramo As Double
        Dim ztramo2e As Double
        Dim pkenlace1 As Double
        Dim pkfintramant As Double
        Dim yinter1 As Double
        Dim yinter2 As Double
        Dim xinter2 As Double
        Dim longiinter As Double
        Dim separica As Double
        ' Holds the sampled arc points, with column 1 for x and column 2 for y, filled from row 1.
        ' One start point plus two runs of 15 samples gives 31 rows, well inside the 55 allowed;
        ' row 0 and column 0 are never used.
        Dim matintervalos(55, 2) As Double
        Dim i As Integer
        Dim x As Integer

        ' New Bitmap throws for a zero width or height, so nothing is drawn while the control has
        ' no area.
        If ventaalza.Width = 0 Or ventaalza.Height = 0 Then
            Exit Sub
        End If

        ' Each old Graphics and image is disposed before it is replaced, so repeated redraws do
        ' not pile up GDI objects. Both picture boxes get blank bitmaps of their current size.
        If g IsNot Nothing Then g.Dispose()
        If ventaalza.Image IsNot Nothing Then ventaalza.Image.Dispose()
        bmp = New Bitmap(ventaalza.Width, ventaalza.Height)
        g = Graphics.FromImage(bmp)
        ventaalza.Image = bmp
        If g2 IsNot Nothing Then g2.Dispose()
        If VentaFondo.Image IsNot Nothing Then VentaFondo.Image.Dispose()
        bmp2 = New Bitmap(VentaFondo.Width, VentaFondo.Height)
        g2 = Graphics.FromImage(bmp2)
        VentaFondo.Image = bmp2

        ' Len of the structure is the record length, so FileOpen in Random mode addresses whole
        ' regisconfig records by number.
        tablargo = Len(config)
        dico = FreeFile()
        FileOpen(dico, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tablargo)

        'puntos grid
        FilePut(dico, config, 100)
        config.ccheck1 = True
        FilePut(dico, config, 1)
        ' Record 12: ccheck1 switches the grid on, cd1 and cd2 are the fixed x and y spacings, and
        ' cd3 and cd4 are the numbers of divisions used when spacing is automatic.
        FileGet(dico, config, 12)
        activagrida = config.ccheck1
        gridxa = config.cd1
        gridya = config.cd2
        idx = config.cd3
        idy = config.cd4
        'color del desvio
        FileGet(dico, config, 13)
        autogrida = config.ccheck1
        colorlongi = Color.FromArgb(config.cd1)
        colormedio = Color.FromArgb(config.cd2)
        colorvert = Color.FromArgb(config.cd3)
        colorfondo = Color.FromArgb(config.cd4)
        'colores de las cotas
        FileGet(dico, config, 14)
        colorcotas = Color.FromArgb(config.cd1)
        txseparacion = config.cd2
        tznsalidatra = config.cd3
        colorcalle = Color.FromArgb(config.cd4)
        If config.ci1 = 1 Then
            verlongitudinal = True
        Else
            verlongitudinal = False
        End If
        tipolinea = config.ci2
        FileClose(dico)

        ' This is Double division, so a zero txseparacion yields Infinity or NaN here rather than
        ' an exception.
        relacionejes = tznsalidatra / txseparacion

        ' A line in the same colour as the background could not be seen, so a fixed palette
        ' replaces the five colours. colorcalle is left as read.
        If colorlongi = colorvert Or colorlongi = colormedio Then
            colorlongi = Color.Black
            colormedio = Color.Lime
            colorvert = Color.Red
            colorfondo = Color.Magenta
            colorcotas = Color.Gray
        End If

        ' Records below 4 are never drawn, because every loop starts at record 4. When only
        ' segments exist and the window is still at the origin, the window is taken from the
        ' segment extents. Those extents are computed only while all four are still zero, and they
        ' are copied into the *alza values that zoom mode 0 restores.
        If totmedio < 4 And alistLongi.Count <> 0 And xmin = 0 And ymin = 0 Then
            If xminfondo = 0 And yminfondo = 0 And xmaxfondo = 0 And ymaxfondo = 0 Then
                rut_calculamaxmin_fondo()
            End If
            xmin = xminfondo
            xmax = xmaxfondo
            ymin = yminfondo
            ymax = ymaxfondo
            xminalza = xmin
            xmaxalza = xmax
            yminalza = ymin
            ymaxalza = ymax
        End If

        ' An all-zero window gives nothing to scale against, so drawing stops and the blank
        ' bitmaps made above stay on screen.
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then
            Exit Sub
        End If

        ' With no records from 4 onward and no segments there is nothing to draw.
        If totmedio < 4 And alistLongi.Count = 0 Then
            Exit Sub
        End If

        'pone el color de fondo
        ventaalza.BackColor = colorlongi

        'crea el mapa de pixels

        If g IsNot Nothing Then g.Dispose()
        ' The bitmaps are made a second time here, so the first set only remains when one of the
        ' early exits above is taken. gmom and gmom2 draw straight onto the controls and are
        ' recreated on every pass.
        If ventaalza.Image IsNot Nothing Then ventaalza.Image.Dispose()
        bmp = New Bitmap(ventaalza.Width, ventaalza.Height)
        g = Graphics.FromImage(bmp)
        ventaalza.Image = bmp
        If gmom IsNot Nothing Then gmom.Dispose()
        gmom = ventaalza.CreateGraphics

        If g2 IsNot Nothing Then g2.Dispose()
        If VentaFondo.Image IsNot Nothing Then VentaFondo.Image.Dispose()
        bmp2 = New Bitmap(VentaFondo.Width, VentaFondo.Height)
        g2 = Graphics.FromImage(bmp2)
        VentaFondo.Image = bmp2
        If gmom2 IsNot Nothing Then gmom2.Dispose()
        gmom2 = VentaFondo.CreateGraphics

        ' Mode 0 shows the full extent. The stored window is restored and fitted, and the result
        ' becomes both the fixed window and the reference scales escalatotx/escalatoty that mode 2
        ' checks against.
        If zoom = 0 Then
            xmin = xminalza
            xmax = xmaxalza
            ymin = yminalza
            ymax = ymaxalza

            'calculo del tamaño
            calculo_tamaño_visu_xy()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            escalatotx = escalax
            escalatoty = escalay
        End If

        ' Mode 1 zooms in by a quarter of the span from each side. For example, a fixed x range of
        ' 0 to 400 gives separafran 100 and a new range of 100 to 300. If the fitted window comes
        ' out at 0.005 or less on either axis, the previous window and scales are put back, which
        ' sets a limit on zooming in.
        If zoom = 1 Then
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaantx = escalax
            escalaanty = escalay
            separafran = (xmaxfijo - xminfijo) / 4
            separafran2 = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + separafran
            xmax = xmaxfijo - separafran
            ymin = yminfijo + separafran2
            ymax = ymaxfijo - separafran2
            calculo_tamaño_proporcional_xy()
            If xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escalax = escalaantx
                escalay = escalaanty
            End If
        End If

        ' Mode 2 widens each side by a quarter of the span, so 100 to 300 becomes 50 to 350.
        ' Nothing changes once either scale has fallen below a quarter of its full-extent value,
        ' which sets a limit on zooming out.
        If zoom = 2 Then
            If Not (escalax < escalatotx / 4 Or escalay < escalatoty / 4) Then
                separafran = (xmaxfijo - xminfijo) / 4
                separafran2 = (ymaxfijo - yminfijo) / 4
                xmin = xminfijo - separafran
                xmax = xmaxfijo + separafran
                ymin = yminfijo - separafran2
                ymax = ymaxfijo + separafran2
                calculo_tamaño_proporcional_xy()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' Mode 3 fits the rectangle cxxmin..cxxmax by cyymin..cyymax. It is rejected, with the old
        ' window and scales restored, when the result is 0.01 or less on either axis.
        If zoom = 3 Then
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaantx = escalax
            escalaanty = escalay
            'calculo del tamaño
            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax
            calculo_tamaño_escalarelativa_xy()
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escalax = escalaantx
                escalay = escalaanty
            End If
        End If

        ' Mode 4 pans by xxxx2 and yyyy2 in world units, keeping the span, and the fitted window
        ' becomes the new fixed window.
        If zoom = 4 Then
            'calculo del tamaño
            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2
            calculo_tamaño_proporcional_xy_desplazamiento()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        ' Mode 5 zooms in about the point (coordenadax, coordenaday) by halving its distance to
        ' each edge. With a fixed x range of 0 to 400 and the point at 100, the new range is 50 to
        ' 250, and both scales double. A window of 0.005 or less is undone as in mode 1.
        If zoom = 5 Then
            xminant = xmin
            yminant = ymin
            xmaxant = xmax
            ymaxant = ymax
            escalaantx = escalax
            escalaanty = escalay

            separacion = (coordenadax - xminfijo) / 2
            xmin = coordenadax - separacion
            separacion = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + separacion

            separaciony = (coordenaday - yminfijo) / 2
            ymin = coordenaday - separaciony
            separaciony = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + separaciony

            escalax = escalax * 2
            escalay = escalay * 2
            calculo_tamaño_rueda_xy()
            If xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escalax = escalaantx
                escalay = escalaanty
            End If
            zoom = -1
        End If

        ' Mode 6 doubles the distance from the point to each edge. With 0 to 400 and the point at
        ' 100, the range becomes -100 to 700, and both scales halve. When either scale is not
        ' positive, nothing changes and zoom stays at 6.
        If zoom = 6 Then 'menos zoom
            If Not (escalax <= 0 Or escalay <= 0) Then
                separacion = (coordenadax - xminfijo) * 2
                xmin = coordenadax - separacion
                separacion = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + separacion

                separaciony = (coordenaday - yminfijo) * 2
                ymin = coordenaday - separaciony
                separaciony = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + separaciony

                escalax = escalax / 2
                escalay = escalay / 2

                calculo_tamaño_rueda_xy()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
                zoom = -1
            End If
        End If

        If zoom = 7 Then
            zoom = zoomant
        End If
        ' Mode 8 refits the current xmin..ymax window as it is, without restoring the stored full
        ' extent.
        If zoom = 8 Then
            calculo_tamaño_visu_xy()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        ''grid
        If activagrida Then
            ' Spans of the fixed window; the automatic spacing divides these by the division
            ' counts.
            difi = xmaxfijo - xminfijo
            difi2 = ymaxfijo - yminfijo
            ' Automatic spacing divides the span by the division count and snaps the result to 1,
            ' 2 or 5 times a power of ten within each decade. A span of 1500 over 10 divisions
            ' gives 150, which becomes 200; 45 becomes 50 and 12 becomes 10. A negative span ends
            ' in the lowest band and becomes 0.01.
            If autogrida Then

                separareje = difi / idx

                ' Above 1000 the spacing is cut to whole thousands, so 2700 becomes 2000.
                If separareje >= 1000 Then
                    separareje = Fix(separareje / 1000)
                    separareje = separareje * 1000
                ElseIf separareje < 1000 And separareje >= 100 Then
                    If separareje < 130 Then
                        separareje = 100
                    End If
                    If separareje >= 130 And separareje <= 300 Then
                        separareje = 200
                    End If
                    If separareje > 300 And separareje < 800 Then
                        separareje = 500
                    End If
                    If separareje >= 800 Then
                        separareje = 1000
                    End If

                ElseIf separareje < 100 And separareje >= 10 Then
                    If separareje < 13 Then
                        separareje = 10
                    End If
                    If separareje >= 13 And separareje <= 30 Then
                        separareje = 20
                    End If
                    If separareje > 30 And separareje < 80 Then
                        separareje = 50
                    End If
                    If separareje >= 80 Then
                        separareje = 100
                    End If

                ElseIf separareje < 10 And separareje >= 1 Then
                    If separareje < 1.3 Then
                        separareje = 1
                    End If
                    If separareje >= 1.3 And separareje <= 3 Then
                        separareje = 2
                    End If
                    If separareje > 3 And separareje < 8 Then
                        separareje = 5
                    End If
                    If separareje >= 8 Then
                        separareje = 10
                    End If
                ElseIf separareje < 1 And separareje >= 0.1 Then
                    If separareje < 0.13 Then
                        separareje = 0.1
                    End If
                    If separareje >= 0.13 And separareje <= 0.3 Then
                        separareje = 0.2
                    End If
                    If separareje > 0.3 And separareje < 0.8 Then
                        separareje = 0.5
                    End If
                    If separareje >= 0.8 Then
                        separareje = 1
                    End If
                ElseIf separareje < 0.1 Then
                    If separareje < 0.013 Then
                        separareje = 0.01
                    End If
                    If separareje >= 0.013 And separareje <= 0.03 Then
                        separareje = 0.02
                    End If
                    If separareje > 0.03 And separareje < 0.08 Then
                        separareje = 0.05
                    End If
                    If separareje >= 0.08 Then
                        separareje = 0.1
                    End If
                Else
                    ' Reached only when separareje is NaN, for example 0/0 from a zero span and
                    ' zero divisions. Every comparison with NaN is false, so grid lines are
                    ' skipped but the border is still drawn.
                    GoTo saltagrid
                End If

                ' Truncates the window start to a multiple of the spacing: with xminfijo 1234 and
                ' spacing 200, Fix(6.17) gives 6, so cot1 is 1200. The loop below adds one step
                ' before its first test, so the first line is drawn at 1400.
                cot1 = Fix(xminfijo / separareje)
                cot1 = Fix(cot1 * separareje)
                tramomallax = separareje
                ' The y spacing is worked out the same way from the y span and idy.
                separareje = (difi2 / idy)

                If separareje >= 1000 Then
                    separareje = Fix(separareje / 1000)
                    separareje = separareje * 1000
                ElseIf separareje < 1000 And separareje >= 100 Then
                    If separareje < 130 Then
                        separareje = 100
                    End If
                    If separareje >= 130 And separareje <= 300 Then
                        separareje = 200
                    End If
                    If separareje > 300 And separareje < 800 Then
                        separareje = 500
                    End If
                    If separareje >= 800 Then
                        separareje = 1000
                    End If

                ElseIf separareje < 100 And separareje >= 10 Then
                    If separareje < 13 Then
                        separareje = 10
                    End If
                    If separareje >= 13 And separareje <= 30 Then
                        separareje = 20
                    End If
                    If separareje > 30 And separareje < 80 Then
                        separareje = 50
                    End If
                    If separareje >= 80 Then
                        separareje = 100
                    End If

                ElseIf separareje < 10 And separareje >= 1 Then
                    If separareje < 1.3 Then
                        separareje = 1
                    End If
                    If separareje >= 1.3 And separareje <= 3 Then
                        separareje = 2
                    End If
                    If separareje > 3 And separareje < 8 Then
                        separareje = 5
                    End If
                    If separareje >= 8 Then
                        separareje = 10
                    End If
                ElseIf separareje < 1 And separareje >= 0.1 Then
                    If separareje < 0.13 Then
                        separareje = 0.1
                    End If
                    If separareje >= 0.13 And separareje <= 0.3 Then
                        separareje = 0.2
                    End If
                    If separareje > 0.3 And separareje < 0.8 Then
                        separareje = 0.5
                    End If
                    If separareje >= 0.8 Then
                        separareje = 1
                    End If
                ElseIf separareje < 0.1 Then
                    If separareje < 0.013 Then
                        separareje = 0.01
                    End If
                    If separareje >= 0.013 And separareje <= 0.03 Then
                        separareje = 0.02
                    End If
                    If separareje > 0.03 And separareje < 0.08 Then
                        separareje = 0.05
                    End If
                    If separareje >= 0.08 Then
                        separareje = 0.1
                    End If
                Else
                    GoTo saltagrid
                End If

                ' The y start is truncated to a multiple of the y spacing in the same way as cot1.
                cot2 = Fix(yminfijo / separareje)
                cot2 = Fix(cot2 * separareje)
                tramomallay = separareje
            Else
                ' Fixed spacing starts one step below the truncated multiple. With xminfijo 1234
                ' and spacing 100, numgrid is 12 and cot1 is 1100. The loop then steps to 1200,
                ' skips it as below 1234, and draws the first line at 1300. numgrid is a Single,
                ' so very large quotients lose precision.
                If gridxa <> 0 Then
                    tramomallax = gridxa
                    numgrid = Fix(xminfijo / tramomallax)
                    cot1 = (numgrid - 1) * tramomallax
                    z = Fix(cot1 / tramomallax)
                    cot1 = z * tramomallax
                End If
                If gridya <> 0 Then
                    tramomallay = gridya
                    numgrid = Fix(yminfijo / tramomallay)
                    cot2 = (numgrid - 1) * tramomallay
                    z = Fix(cot2 / tramomallay)
                    cot2 = z * tramomallay
                End If
            End If
            'vertical
            If gridxa <> 0 Then
10:                 cot1 = cot1 + tramomallax
12:                 If cot1 < xminfijo Then GoTo 10
                ' Vertical lines are drawn only when the fixed spacing gridxa is nonzero, even in
                ' automatic mode. Labels 10 and 12 advance cot1 past xminfijo, draw one
                ' full-height line, and jump back, stopping at the first value not below xmaxfijo.
                If cot1 < xmaxfijo Then
                    xinicial1 = cot1
                    yinicial1 = yminfijo
                    xfinal1 = cot1
                    yfinal1 = ymaxfijo
                    xinicial2 = xinicial1 - xmin
                    yinicial2 = yinicial1 - ymin
                    xini = xinicial2 * escalax + increx
                    yini = yinicial2 * escalay + increy
                    xinicial2 = xfinal1 - xmin
                    yinicial2 = yfinal1 - ymin
                    xfin = xinicial2 * escalax + increx
                    yfin = yinicial2 * escalay + increy
                    xextremo1 = xini
                    yextremo1 = yini
                    xextremo2 = xfin
                    yextremo2 = yfin
                    realx = xini
                    realy = yini
                    realxfinal = xfin
                    realyfinal = yfin
                    pintacolor = colorcotas
                    pintatipolinea = 1
                    ' Bitmap y grows downward, so the scaled y is subtracted from the control
                    ' height to keep larger world values higher on screen.
                    yextremo1 = ventaalza.Height - yextremo1
                    yextremo2 = ventaalza.Height - yextremo2
                    pinta_recta()
                    ' FormatoTexto_Clip fills the shared cadenatext and its last character is
                    ' dropped. The label moves left 4 px per character and right 60 px, so a
                    ' 6-character label ends up 36 px right of the line. It is placed 45 px below
                    ' the flipped start.
                    FormatoTexto_Clip(cot1, cadenatext)
                    cadenatext = Mid(cadenatext, 1, Len(cadenatext) - 1)
                    realx = realx - (Len(cadenatext) * 4) + 60
                    realy = ventaalza.Height - realy + 27 + 18
                    realyfinal = ventaalza.Height - realyfinal + 27 + 18
                    pinta_texto22(realx, realy, realxfinal, realyfinal, 10)
                    GoTo 10
                End If
            End If
            'horizontal
            If gridya <> 0 Then
13:                 cot2 = cot2 + tramomallay
11:                 If cot2 < yminfijo Then GoTo 13
                ' Horizontal lines follow the same pattern using labels 13 and 11 and gridya.
                ' Unlike the vertical lines, they are lifted 3 px, and each is labelled with cot2
                ' rounded to 3 decimals after a leading space, 29 px below the line.
                If cot2 < ymaxfijo Then
                    xinicial1 = xminfijo
                    yinicial1 = cot2
                    xfinal1 = xmaxfijo
                    yfinal1 = cot2
                    xinicial2 = xinicial1 - xmin
                    yinicial2 = yinicial1 - ymin
                    xini = xinicial2 * escalax + increx
                    yini = yinicial2 * escalay + increy
                    xinicial2 = xfinal1 - xmin
                    yinicial2 = yfinal1 - ymin
                    xfin = xinicial2 * escalax + increx
                    yfin = yinicial2 * escalay + increy
                    xextremo1 = xini
                    yextremo1 = yini
                    xextremo2 = xfin
                    yextremo2 = yfin
                    realx = xini
                    realy = yini
                    realxfinal = xfin
                    realyfinal = yfin
                    pintacolor = colorcotas
                    pintatipolinea = 1
                    xextremo1 = xextremo1
                    xextremo2 = xextremo2
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    pinta_recta()
                    'ajuste decimales

                    cadenatext = " " & Str(Math.Round(cot2, 3))
                    realy = ventaalza.Height - realy + 27 + 2
                    realyfinal = ventaalza.Height - realyfinal + 27 + 2
                    pinta_texto22(realx, realy, realxfinal, realyfinal, 10)
                    GoTo 13
                End If
            End If
        End If

' The grid code jumps here when the spacing is NaN; the border below depends only on activagrida.
saltagrid:
        ''grid

        If activagrida Then
            ' The border is four lines around the bitmap edges. The right and bottom lines sit 3
            ' px inside, so they fall within the image, which runs from 0 to Width - 1.
            pintacolor = colorcotas
            pintatipolinea = 1
            xextremo1 = 0
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = ventaalza.Height
            pinta_recta()
            xextremo1 = 0
            yextremo1 = ventaalza.Height - 3
            xextremo2 = ventaalza.Width - 3
            yextremo2 = ventaalza.Height - 3
            pinta_recta()
            xextremo1 = ventaalza.Width - 3
            yextremo1 = ventaalza.Height
            xextremo2 = ventaalza.Width - 3
            yextremo2 = 0
            pinta_recta()
            xextremo1 = ventaalza.Width - 3
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = 0
            pinta_recta()
        End If

        ' Records from 4 onward exist only when totmedio is above 3. The scan keeps the last
        ' selected row among rows 0 to totregistro; if none is selected, registroselec keeps its
        ' earlier value. Column 0 of that row becomes dist2, which is compared, rounded to 3
        ' decimals, with record apk values to choose what is highlighted.
        If totmedio > 3 Then
            For x = 0 To totregistro
                If Datagrid1.Item(0, x).Selected = True Then
                    registroselec = x
                End If
            Next
            dist2 = Datagrid1.Item(0, registroselec).Value
            ' Each record draws a dashed line from its point (apk, acota) to the next record's
            ' point. For the last record, pkfinveneto still holds what the previous pass read,
            ' which is this same record, so that line has zero length. With only record 4, nothing
            ' sets it, which is why it is copied below.
            For x = 4 To totmedio
                FileGet(numfichmedio, regmedioalza, x)
                pkinitram = regmedioalza.apk
                pktrans = regmedioalza.acota
                anginter = regmedioalza.alongi
                penentra = regmedioalza.apenentra
                pensale = regmedioalza.apensale

                If x < totmedio Then
                    FileGet(numfichmedio, regmedioalza, x + 1)
                    pkfinveneto = regmedioalza.apk
                    cotafinveneto = regmedioalza.acota
                End If

                xinicial1 = pkinitram
                yinicial1 = pktrans
                xfinal1 = pkfinveneto
                yfinal1 = cotafinveneto
                If totmedio = 4 Then
                    xfinal1 = xinicial1
                    yfinal1 = yinicial1
                End If

                xinicial2 = xinicial1 - xmin
                yinicial2 = yinicial1 - ymin
                xini = xinicial2 * escalax + increx
                yini = yinicial2 * escalay + increy
                xinicial2 = xfinal1 - xmin
                yinicial2 = yfinal1 - ymin
                xfin = xinicial2 * escalax + increx
                yfin = yinicial2 * escalay + increy

                ' When dist2 matches the end point, the line is drawn from end to start instead.
                ' Only the direction changes, and this can matter for the dashed style set below.
                If Math.Round(dist2, 3) <> Math.Round(pkfinveneto, 3) Then
                    xextremo1 = xini
                    yextremo1 = yini
                    xextremo2 = xfin
                    yextremo2 = yfin
                Else
                    xextremo1 = xfin
                    yextremo1 = yfin
                    xextremo2 = xini
                    yextremo2 = yini
                End If

                pintacolor = colormedio
                pintatipolinea = 2 ' punteada
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta()
                ' Every point gets a 4 px radius circle at both ends. The point whose apk matches
                ' dist2 also gets a 6 px circle in the highlight colour, drawn with style 100.
                radio = 4
                pintatipolinea = 1
                xextremo1 = xini
                yextremo1 = yini
                yextremo1 = ventaalza.Height - yextremo1 - 3
                pinta_circulo()
                xextremo1 = xfin
                yextremo1 = yfin
                yextremo1 = ventaalza.Height - yextremo1 - 3
                pinta_circulo()

                If Math.Round(dist2, 3) = Math.Round(pkinitram, 3) Then
                    pintacolor = colorfondo
                    pintatipolinea = 100
                    radio = 6
                    xextremo1 = xini
                    yextremo1 = yini
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    pinta_circulo()
                    pintatipolinea = 1
                End If
            Next

            ' The arc pass needs at least records 4 and 5. At record 4 there is no previous
            ' record, so pkfinaltramo and ztramo2e are still the zero they start with.
            If totmedio > 4 Then
                For x = 4 To totmedio
                    If x > 4 Then
                        FileGet(numfichmedio, regmedioalza, x - 1)
                        pkfinaltramo = regmedioalza.apk
                        ztramo2e = regmedioalza.acota
                    End If
                    FileGet(numfichmedio, regmedioalza, x)
                    pkinitram = regmedioalza.apk
                    pktrans = regmedioalza.acota
                    anginter = regmedioalza.alongi
                    penentra = regmedioalza.apenentra
                    pensale = regmedioalza.apensale
                    pkinicialtramo = regmedioalza.apkinitram
                    pkfintram = regmedioalza.apkfintram
                    Kv = regmedioalza.akv
                    If x < totmedio Then
                        FileGet(numfichmedio, regmedioalza, x + 1)
                        pkfinveneto = regmedioalza.apk
                        cotafinveneto = regmedioalza.acota
                    End If

                    ' A record with alongi above 0 gets an arc. yinter1 extends the previous point
                    ' along the incoming percent slope to the arc start. For example, a point at
                    ' 100 with elevation 50, an arc start at 180 and a slope of 2 give 50 + 80 ×
                    ' 0.02 = 51.6. yinter2 extends this point along the outgoing slope to the arc
                    ' end.
                    If anginter > 0 Then
                        yinter1 = ztramo2e + (pkinicialtramo - pkfinaltramo) * (penentra / 100)
                        yinter2 = pktrans + (pkfintram - pkinitram) * (pensale / 100)

                        posi = 1
                        matintervalos(posi, 1) = pkinicialtramo
                        matintervalos(posi, 2) = yinter1
                        ' First half: 15 equal steps from the arc start to this record's point.
                        ' Each y is the incoming tangent through yinter1 plus d²/(2·Kv); for d =
                        ' 30 and Kv = 3000 that adds 900 / 6000 = 0.15.
                        separica = (pkinitram - pkinicialtramo) / 15
                        For i = 1 To 15
                            xinter2 = yinter1 + (i * separica) * (penentra / 100)
                            longiinter = (((i * separica) ^ 2) / (2 * Kv))
                            posi = posi + 1
                            matintervalos(posi, 1) = pkinicialtramo + (i * separica)
                            matintervalos(posi, 2) = xinter2 + longiinter
                        Next
                        ' Second half: 15 steps from the point to the arc end along the outgoing
                        ' tangent, plus ((alongi/2) - d)²/(2·Kv). The added offset shrinks as d
                        ' approaches alongi/2. posi ends at 31 rows.
                        separica = (pkfintram - pkinitram) / 15
                        For i = 1 To 15
                            xinter2 = pktrans + (i * separica) * (pensale / 100)
                            longiinter = (((anginter / 2) - (i * separica)) ^ 2) / (2 * Kv)
                            posi = posi + 1
                            matintervalos(posi, 1) = pkinitram + (i * separica)
                            matintervalos(posi, 2) = xinter2 + longiinter
                        Next

                        'pinta las lineas
                        For i = 1 To posi - 1

                            xinicial1 = matintervalos(i, 1)
                            yinicial1 = matintervalos(i, 2)
                            xfinal1 = matintervalos(i + 1, 1)
                            yfinal1 = matintervalos(i + 1, 2)
                            xinicial2 = xinicial1 - xmin
                            yinicial2 = yinicial1 - ymin
                            xini = xinicial2 * escalax + increx
                            yini = yinicial2 * escalay + increy
                            xinicial2 = xfinal1 - xmin
                            yinicial2 = yfinal1 - ymin
                            xfin = xinicial2 * escalax + increx
                            yfin = yinicial2 * escalay + increy

                            xextremo1 = xini
                            yextremo1 = yini
                            xextremo2 = xfin
                            yextremo2 = yfin

                            If Math.Round(dist2, 3) = Math.Round(pkinitram, 3) Then
                                pintacolor = colorfondo
                                pintatipolinea = 11 ' punteada invertida fondo
                            Else
                                pintacolor = colorvert
                                pintatipolinea = 1
                            End If
                            yextremo1 = ventaalza.Height - yextremo1 - 3
                            yextremo2 = ventaalza.Height - yextremo2 - 3
                            pinta_recta()

                            'si es el primer o el ultimo punto

                            If i = 1 Then
                                xextremo1 = xini
                                yextremo1 = yini
                                xextremo2 = xini
                                yextremo2 = yini
                                yextremo1 = ventaalza.Height - yextremo1 - 3 + 10
                                yextremo2 = ventaalza.Height - yextremo2 - 3 - 10
                                pintacolor = colorvert
                                pinta_recta()
                            End If
                            If i = posi - 1 Then
                                xextremo1 = xfin
                                yextremo1 = yfin
                                xextremo2 = xfin
                                yextremo2 = yfin
                                yextremo1 = ventaalza.Height - yextremo1 - 3 + 10
                                yextremo2 = ventaalza.Height - yextremo2 - 3 - 10
                                pintacolor = colorvert
                                pinta_recta()
                            End If
                        Next

                        ' For the highlighted arc, circles mark the straight-line start and end
                        ' computed from the slopes, and dashed lines join this record's point to
                        ' each of them.
                        If Math.Round(dist2, 3) = Math.Round(pkinitram, 3) Then
                            xinicial1 = pkinicialtramo
                            yinicial1 = yinter1
                            xfinal1 = pkfintram
                            yfinal1 = yinter2
                            xvertice = pkinitram
                            yvertice = pktrans
                            xinicial2 = xinicial1 - xmin
                            yinicial2 = yinicial1 - ymin
                            xini = xinicial2 * escalax + increx
                            yini = yinicial2 * escalay + increy
                            xinicial2 = xfinal1 - xmin
                            yinicial2 = yfinal1 - ymin
                            xfin = xinicial2 * escalax + increx
                            yfin = yinicial2 * escalay + increy
                            xinicial2 = xvertice - xmin
                            yinicial2 = yvertice - ymin
                            xinic = xinicial2 * escalax + increx
                            yinic = yinicial2 * escalay + increy
                            pintacolor = colorfondo
                            pintatipolinea = 1
                            radio = 4
                            xextremo1 = xini
                            yextremo1 = yini
                            yextremo1 = ventaalza.Height - yextremo1 - 3
                            pinta_circulo()
                            xextremo1 = xfin
                            yextremo1 = yfin
                            yextremo1 = ventaalza.Height - yextremo1 - 3
                            pinta_circulo()
                            pintatipolinea = 1
                            pintacolor = colorfondo

                            pintatipolinea = 2 ' punteada
                            xextremo1 = xinic
                            yextremo1 = yinic
                            xextremo2 = xini
                            yextremo2 = yini
                            yextremo1 = ventaalza.Height - yextremo1 - 3
                            yextremo2 = ventaalza.Height - yextremo2 - 3
                            pinta_recta()

                            xextremo1 = xinic
                            yextremo1 = yinic
                            xextremo2 = xfin
                            yextremo2 = yfin
                            yextremo1 = ventaalza.Height - yextremo1 - 3
                            yextremo2 = ventaalza.Height - yextremo2 - 3
                            pinta_recta()
                        End If
                    End If
                Next

                'carga los puntos para los vertices de las entradas
                posi = 0
                ' Copies every record's point into rows 1 onward of the shared matvertices array
                ' and stores the count in totvertices.
                For x = 4 To totmedio
                    FileGet(numfichmedio, regmedioalza, x)
                    pkinitram = regmedioalza.apk
                    pktrans = regmedioalza.acota
                    posi = posi + 1
                    matvertices(posi, 1) = pkinitram
                    matvertices(posi, 2) = pktrans
                Next
                totvertices = posi

                ' The third pass draws the straight connections. pkbuscado is set before each
                ' halla_cota call and cotabuscada is read after it, so every call needs its own
                ' set-then-read pair.
                For x = 4 To totmedio
                    If x > 4 Then
                        FileGet(numfichmedio, regmedioalza, x - 1)
                        pkfinaltramo = regmedioalza.apk
                        ztramo2e = regmedioalza.acota
                        pkenlace1 = regmedioalza.alongi
                        pkfintramant = regmedioalza.apkfintram
                    End If
                    FileGet(numfichmedio, regmedioalza, x)
                    pkinitram = regmedioalza.apk
                    pktrans = regmedioalza.acota
                    anginter = regmedioalza.alongi
                    penentra = regmedioalza.apenentra
                    pensale = regmedioalza.apensale
                    pkinicialtramo = regmedioalza.apkinitram
                    pkfintram = regmedioalza.apkfintram
                    Kv = regmedioalza.akv
                    If x < totmedio Then
                        FileGet(numfichmedio, regmedioalza, x + 1)
                        pkfinveneto = regmedioalza.apk
                        cotafinveneto = regmedioalza.acota
                    End If
                    'pinta los vertices de entrada y salida del tramo
                    If anginter = 0 Then
                        ' A record without an arc draws two solid lines: from (apkinitram,
                        ' elevation found by halla_cota) to its point, then from its point to
                        ' (apkfintram, elevation found).
                        pkbuscado = pkinicialtramo
                        Call halla_cota()
                        xinicial1 = pkinicialtramo
                        yinicial1 = cotabuscada
                        xfinal1 = pkinitram
                        yfinal1 = pktrans
                        pkbuscado = pkfintram
                        Call halla_cota()
                        xvertice = pkfintram
                        yvertice = cotabuscada

                        xinicial2 = xinicial1 - xmin
                        yinicial2 = yinicial1 - ymin
                        xini = xinicial2 * escalax + increx
                        yini = yinicial2 * escalay + increy
                        xinicial2 = xfinal1 - xmin
                        yinicial2 = yfinal1 - ymin
                        xfin = xinicial2 * escalax + increx
                        yfin = yinicial2 * escalay + increy
                        xinicial2 = xvertice - xmin
                        yinicial2 = yvertice - ymin
                        xinic = xinicial2 * escalax + increx
                        yinic = yinicial2 * escalay + increy

                        xextremo1 = xini
                        yextremo1 = yini
                        xextremo2 = xfin
                        yextremo2 = yfin
                        pintacolor = colorvert
                        pintatipolinea = 1
                        yextremo1 = ventaalza.Height - yextremo1 - 3
                        yextremo2 = ventaalza.Height - yextremo2 - 3
                        pinta_recta()
                        xextremo1 = xfin
                        yextremo1 = yfin
                        xextremo2 = xinic
                        yextremo2 = yinic
                        pintacolor = colorvert
                        pintatipolinea = 1
                        yextremo1 = ventaalza.Height - yextremo1 - 3
                        yextremo2 = ventaalza.Height - yextremo2 - 3
                        pinta_recta()

                    End If
                    ' For a record with an arc whose previous record has a nonzero alongi, a line
                    ' joins the previous record's apkfintram to this record's apkinitram, each at
                    ' the elevation from halla_cota. pkenlace1 is zero at record 4, so this is
                    ' skipped there.
                    If pkenlace1 <> 0 And anginter <> 0 Then
                        pkbuscado = pkfintramant
                        Call halla_cota()
                        xinicial1 = pkfintramant
                        yinicial1 = cotabuscada
                        pkbuscado = pkinicialtramo
                        Call halla_cota()
                        xfinal1 = pkinicialtramo
                        yfinal1 = cotabuscada

                        xinicial2 = xinicial1 - xmin
                        yinicial2 = yinicial1 - ymin
                        xini = xinicial2 * escalax + increx
                        yini = yinicial2 * escalay + increy
                        xinicial2 = xfinal1 - xmin
                        yinicial2 = yfinal1 - ymin
                        xfin = xinicial2 * escalax + increx
                        yfin = yinicial2 * escalay + increy

                        xextremo1 = xini
                        yextremo1 = yini
                        xextremo2 = xfin
                        yextremo2 = yfin
                        pintacolor = colorvert
                        pintatipolinea = 1
                        yextremo1 = ventaalza.Height - yextremo1 - 3
                        yextremo2 = ventaalza.Height - yextremo2 - 3
                        pinta_recta()

                    End If

                Next
            End If
        End If

        ' Segments are drawn after the profile, so they sit on top of it. Each item runs from
        ' (fx1, fy1) to (fx2, fy2) through the same transform and is drawn with the style from
        ' record 14.
        If alistLongi.Count <> 0 And verlongitudinal Then
            For x = 0 To alistLongi.Count - 1
                regisfondo = alistLongi.Item(x)
                xinicial1 = regisfondo.fx1
                yinicial1 = regisfondo.fy1
                xfinal1 = regisfondo.fx2
                yfinal1 = regisfondo.fy2

                xinicial2 = xinicial1 - xmin
                yinicial2 = yinicial1 - ymin
                xini = xinicial2 * escalax + increx
                yini = yinicial2 * escalay + increy

                xinicial2 = xfinal1 - xmin
                yinicial2 = yfinal1 - ymin
                xfin = xinicial2 * escalax + increx
                yfin = yinicial2 * escalay + increy

                xextremo1 = xini
                yextremo1 = yini
                xextremo2 = xfin
                yextremo2 = yfin

                pintatipolinea = 1
                pintacolor = colorcalle
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3

                pinta_recta_fondo(tipolinea)

            Next
        End If

        ' Called last, so whatever it draws goes over everything drawn above.
        rut_dibuja_NoPermanentes()

    End Sub

End Class
