' Draws the points held in matcortes as a linked profile on a bitmap shown by the ventasec picture
' box. The drawing adds an optional grid, a vertical line at x = 0, a short marker at height
' cotarasan, and a segment from dist1trans/cota1trans to dist2trans/cota2trans. Resizing, middle
' double-click and the mouse wheel set the shared zoom mode and call dibuja_seccion. Each zoom
' branch rebuilds xmin..ymax and escala, then stores the visible window in xminfijo..ymaxfijo for
' the next step to start from. A world value v maps to the pixel (v - min) * escala + incre, and y
' is flipped against the box height.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub antsec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles antsec.Click
        Panel1.Focus()
        ' Needs at least two points. i is the point before posicortes and d is posicortes itself.
        ' posicortes then moves back to i, so repeated clicks walk toward point 1 and stop once
        ' only point 1 is left.
        If posicortes > 1 Then
            Dim i, d As Integer
            i = posicortes - 1
            d = posicortes
            'INTERIOR
            distai = matcortes(i, 1)
            cotai = matcortes(i, 2)
            codici = matcortesstr(i)
            taludi = CInt(matcortes(i, 3))
            'DERECHA
            distad = matcortes(d, 1)
            cotad = matcortes(d, 2)
            codicd = matcortesstr(d)
            taludd = CInt(matcortes(d, 3))
            'CALCULO PENDIENTES
            If cotad = cotai Then pendiente = 0
            ' The result is a percentage: 100 times the change in absolute height over the
            ' horizontal gap. For example, distai 2, distad 6, cotai 10 and cotad 12 give 100 * 2
            ' / 4 = 50.
            If cotad <> cotai And distad <> distai Then
                If (distai <= 0 And distad <= 0) Or (distai >= 0 And distad >= 0) Then
                    pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs((Math.Abs(distad) - Math.Abs(distai)))
                End If
                ' When the two points lie on opposite sides of zero, the gap is the sum of both
                ' magnitudes. For example, distai -3 and distad 2 give a divisor of 5.
                If distai < 0 And distad > 0 Then
                    pendiente = 100 * (Math.Abs(cotad) - Math.Abs(cotai)) / Math.Abs((Math.Abs(distad) + Math.Abs(distai)))
                End If
            End If
            ' Equal distances would make the divisor zero, so the slope is set to 0 instead.
            If cotad <> cotai And distad = distai Then pendiente = 0
            ' zoomant keeps the current mode. Mode 7 is the branch in dibuja_seccion that only
            ' restores zoomant, so a redraw in this state leaves the window where it is.
            zoomant = zoom
            zoom = 7
            actualiza_lista_datos()
            posicortes = i
        End If
    End Sub
    ''' <summary>
    ''' Used by the wheel zoom after escala has been doubled or halved directly. The offsets are
    ''' zeroed, so the window starts exactly at xmin/ymin and spans the box size divided by escala.
    ''' For example, a width of 800 with escala 4 and xmin 10 gives xmaxventa = 210.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()
        increx = 0
        increy = 0
        increxx = increx
        increyy = increy
        xminventa = (0 - increx) / escala + xmin
        xmaxventa = (ventasec.Width - increx) / escala + xmin
        ' Height - Height is 0, so yminventa equals ymin here.
        yminventa = (ventasec.Height - ventasec.Height - increy) / escala + ymin
        ymaxventa = (ventasec.Height - increy) / escala + ymin
    End Sub
    Private Sub dibuja_seccion()
        Dim x As Double
        Dim y As Double
        Dim pfinxgrid As Double
        Dim pfiniygrid As Double
        Dim xmon1 As Double
        Dim xmon2 As Double
        Dim ymon1 As Double
        Dim ymon2 As Double
        Dim xxx1 As Double
        Dim xxx2 As Double
        Dim yyy1 As Double
        Dim yyy2 As Double
        Dim pasogridy As Integer
        Dim i As Integer
        Dim colorvent, colorgridpp, colorpoligsec1, colorcotarasan, colorseccio, colorlinmat As Color
        Dim xmino, xmaxo, ymino, ymaxo, escalao As Double
        Dim xextremo1o, yextremo1o, xextremo2o, yextremo2o As Single

        Dim registre As regisconfig = Nothing
        colorvent = Nothing
        colorgridpp = Nothing
        colorcotarasan = Nothing
        colorpoligsec1 = Nothing
        colorseccio = Nothing
        colorlinmat = Nothing

        ' The record length for the random-access file is taken from the structure size, so each
        ' FileGet/FilePut number addresses one whole regisconfig.
        Dim renombre As Integer = Len(registre)
        Dim archivo As Integer = FreeFile()
        FileOpen(archivo, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , renombre)

        ' Record 1 is read, its ccheck1 is set to True and it is written back on every redraw,
        ' before the settings records are read.
        FileGet(archivo, registre, 1)
        registre.ccheck1 = True
        FilePut(archivo, registre, 1)

        'COLORES GRID
        FileGet(archivo, registre, 4)
        activagrids = registre.ccheck1
        gridxys = registre.cd1
        pasogridy = registre.cd2

        'COLORES VISUALIZACIO
        FileGet(archivo, registre, 5)
        autogrids = registre.ccheck1
        ' The stored integers are ARGB values, so each one becomes a color with its alpha
        ' included.
        colorvent = Color.FromArgb(registre.cd1)
        colorpoligsec1 = Color.FromArgb(registre.cd2)
        colorcotarasan = Color.FromArgb(registre.cd3)
        colorlinmat = Color.FromArgb(registre.cd4)
        'COLORES POLIGONAL I SECCIO1
        FileGet(archivo, registre, 6)
        colorseccio = Color.FromArgb(registre.cd1)
        colorgridpp = Color.FromArgb(registre.cd2)
        FileClose(archivo)

        ' For numeric variables Nothing means 0, so a zero grid spacing or step count falls back
        ' to 5.
        If gridxys = Nothing Then gridxys = 5
        If pasogridy = Nothing Then pasogridy = 5
        ' With no points the method leaves before the bitmap is replaced, so the box keeps its
        ' previous image.
        If totcortes = Nothing Then Exit Sub

        ventasec.BackColor = colorvent
        ' Both graphics objects are disposed before being created again, because every redraw
        ' builds a new bitmap of the current box size.
        If g IsNot Nothing Then g.Dispose()
        If gmom IsNot Nothing Then gmom.Dispose()
        ' Only the bitmap this box shows is released; other graphic windows may still show theirs.
        Dim bmpant As Image = ventasec.Image
        bmp = New Bitmap(ventasec.Width, ventasec.Height)
        g = Graphics.FromImage(bmp)
        ventasec.Image = bmp
        If bmpant IsNot Nothing Then bmpant.Dispose()
        gmom = ventasec.CreateGraphics

        'POSA ELS VALORS MAXIMS I MINMS DE LA VISUALIZACIO
        'CONEGUEM EL MON
        xmon1 = matcortes(1, 1)
        xmon2 = matcortes(totcortes, 1)
        cotarasan = matcortes(0, 2)
        ' 9999 marks the absence of a cotarasan value. Otherwise the height range starts at
        ' cotarasan, so the marker always falls inside the fitted view.
        If cotarasan <> 9999 Then ymon1 = cotarasan : ymon2 = cotarasan Else ymon1 = matcortes(1, 2) : ymon2 = ymon1
        For i = 1 To totcortes
            'trobem cota minima
            If matcortes(i, 2) < ymon1 Then ymon1 = matcortes(i, 2)
            If matcortes(i, 2) > ymon2 Then ymon2 = matcortes(i, 2)
        Next i
        'VALORS MAX I MIN DE LA VISUALITZACIO
        If zoom = 0 Then
            xmin = xmon1 : xmax = xmon2 : ymin = ymon1 : ymax = ymon2
            calculo_tamaño_visu()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            xminfijotot = xminfijo : xmaxfijotot = xmaxfijo
            escalatot = escala
        End If
        ' Keeps the middle half of the current window. For example, 0..100 becomes 25..75.
        If zoom = 1 Then 'fiteja
            pfinxgrid = (xmaxfijo - xminfijo) / 4
            pfiniygrid = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + pfinxgrid : xmax = xmaxfijo - pfinxgrid : ymin = yminfijo + pfiniygrid : ymax = ymaxfijo - pfiniygrid
            calculo_tamaño_proporcional()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
        End If
        ' Widens each side by half the span, so 0..100 becomes -50..150. This is skipped once
        ' escala has fallen below half of escalatot.
        If zoom = 2 Then 'zoom out
            If Not (escala < escalatot / 2) Then
                pfinxgrid = (xmaxfijo - xminfijo) / 2
                pfiniygrid = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - pfinxgrid : xmax = xmaxfijo + pfinxgrid : ymin = yminfijo - pfiniygrid : ymax = ymaxfijo + pfiniygrid
                calculo_tamaño_proporcional()
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            End If
        End If
        If zoom = 3 Then
            xmin = cxxmin : xmax = cxxmax : ymin = cyymin : ymax = cyymax
            calculo_tamaño_proporcional()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
        End If
        ' Shifts the whole window by xxxx2/yyyy2 without changing its size.
        If zoom = 4 Then
            xmin = xmin + xxxx2 : xmax = xmax + xxxx2 : ymin = ymin + yyyy2 : ymax = ymax + yyyy2
            calculo_tamaño_proporcional()
            xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
        End If
        ' Halves the distance from the cursor point coordenadax/coordenaday to each edge and
        ' doubles escala. Because xminfijo already includes the old offset, that point stays at
        ' the same pixel. For example, window 0..100 with the cursor at 40 becomes 20..70.
        If zoom = 5 Then 'zoom in
            xmino = xmin : ymino = ymin : xmaxo = xmax : ymaxo = ymax : escalao = escala
            pfinxgrid = (coordenadax - xminfijo) / 2
            xmin = coordenadax - pfinxgrid
            pfinxgrid = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + pfinxgrid
            pfiniygrid = (coordenaday - yminfijo) / 2
            ymin = coordenaday - pfiniygrid
            pfiniygrid = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + pfiniygrid
            escala = escala * 2
            calculo_tamaño_rueda()
            ' A window narrower than 0.01 world units on either axis is refused, and the saved
            ' values are put back. This bounds how far the wheel can zoom in.
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            Else
                xmin = xmino : ymin = ymino : xmax = xmaxo : ymax = ymaxo : escala = escalao
            End If
        End If
        ' Doubles each distance from the cursor point and halves escala. For example, window
        ' 0..100 with the cursor at 40 becomes -40..240. The same escalatot limit as mode 2
        ' applies.
        If zoom = 6 Then 'zoom out
            If Not (escala < escalatot / 2) Then
                pfinxgrid = (coordenadax - xminfijo) * 2
                xmin = coordenadax - pfinxgrid
                pfinxgrid = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + pfinxgrid
                pfiniygrid = (coordenaday - yminfijo) * 2
                ymin = coordenaday - pfiniygrid
                pfiniygrid = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + pfiniygrid
                escala = escala / 2
                calculo_tamaño_rueda()
                xminfijo = xminventa : xmaxfijo = xmaxventa : yminfijo = yminventa : ymaxfijo = ymaxventa
            End If
        End If
        If zoom = 7 Then
            zoom = zoomant
        End If

        'PINTA EL GRID
        Dim prgridx, prgridy, pc, pgx, pgy, canvix, canviy, alinea As Double
        Dim pgx2, pgy2 As Single

        If activagrids = True Then
            prgridx = xmaxfijo - xminfijo
            prgridy = ymaxfijo - yminfijo
            ' The grid step is based on the shorter side of the window, so both directions share
            ' one spacing.
            If prgridx < prgridy Then pc = prgridx Else pc = prgridy
            If autogrids = True Then
                ' The raw step is rounded to a 1-2-5 sequence within its power of ten. For
                ' example, a shorter side of 370 with pasogridy 5 gives 74, which becomes 50.
                pgx2 = pc / pasogridy
                ' Steps of 1000 or more are cut down to a whole multiple of 1000, so 2750 becomes
                ' 2000.
                If pgx2 >= 1000 Then
                    pgx2 = Fix(pgx2 / 1000)
                    pgx2 = pgx2 * 1000
                Else
                    If pgx2 < 1000 And pgx2 >= 100 Then
                        If pgx2 < 130 Then pgx2 = 100
                        If pgx2 >= 130 And pgx2 <= 300 Then pgx2 = 200
                        If pgx2 > 300 And pgx2 < 800 Then pgx2 = 500
                        If pgx2 >= 800 Then pgx2 = 1000
                    Else
                        If pgx2 < 100 And pgx2 >= 10 Then
                            If pgx2 < 13 Then pgx2 = 10
                            If pgx2 >= 13 And pgx2 <= 30 Then pgx2 = 20
                            If pgx2 > 30 And pgx2 < 80 Then pgx2 = 50
                            If pgx2 >= 80 Then pgx2 = 100
                        Else
                            If pgx2 < 10 And pgx2 >= 1 Then
                                If pgx2 < 1.3 Then pgx2 = 1
                                If pgx2 >= 1.3 And pgx2 <= 3 Then pgx2 = 2
                                If pgx2 > 3 And pgx2 < 8 Then pgx2 = 5
                                If pgx2 >= 8 Then pgx2 = 10
                            Else
                                If pgx2 < 1 And pgx2 >= 0.1 Then
                                    If pgx2 < 0.13 Then pgx2 = 0.1
                                    If pgx2 >= 0.13 And pgx2 <= 0.3 Then pgx2 = 0.2
                                    If pgx2 > 0.3 And pgx2 < 0.8 Then pgx2 = 0.5
                                    If pgx2 >= 0.8 Then pgx2 = 1
                                Else
                                    If pgx2 < 0.1 And pgx2 >= 0.01 Then
                                        If pgx2 < 0.013 Then pgx2 = 0.01
                                        If pgx2 >= 0.013 And pgx2 <= 0.03 Then pgx2 = 0.02
                                        If pgx2 > 0.03 And pgx2 < 0.08 Then pgx2 = 0.05
                                        If pgx2 >= 0.08 Then pgx2 = 0.1
                                    Else
                                        ' A step below 0.01 skips the whole grid and goes straight
                                        ' to the profile drawing.
                                        GoTo sigsiguiente
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The x start is aligned to the step and placed 50 steps before the window. The
                ' loops below skip values until they reach xminfijo. The y start is placed only 2
                ' steps below.
                pgx = Fix((xminfijo / pgx2)) - 50
                pgx = Fix((pgx * pgx2))
                canvix = pgx2

                pgy = Fix((yminfijo / pgx2)) - 2
                pgy = Fix((pgy * pgx2))
                canviy = pgx2
            Else
                ' Manual mode uses gridxys for both axes and starts one step below the multiple
                ' that lies nearest the window minimum.
                If gridxys <> Nothing Then
                    canvix = gridxys
                    canviy = gridxys
                    pgx2 = Fix((xminfijo / canvix))
                    pgx = (pgx2 - 1) * canvix
                    alinea = Fix((pgx / canvix)) 'alinea
                    pgx = alinea * canvix

                    pgy2 = Fix((yminfijo / canviy))
                    pgy = (pgy2 - 1) * canviy
                    alinea = Fix((pgy / canviy)) 'alinea
                    pgy = alinea * canviy
                End If
            End If
            'color filas punteadas gris
            Do
                pgx = pgx + canvix
                If Not (pgx < xminfijo) Then
                    If pgx < xmaxfijo Then
                        xxx1 = pgx : yyy1 = yminfijo
                        xxx2 = pgx : yyy2 = ymaxfijo
                        'pinta recta
                        x = xxx1 - xmin
                        y = yyy1 - ymin
                        xextremo1o = x * escala + increx
                        yextremo1o = y * escala + increy
                        x = xxx2 - xmin
                        y = yyy2 - ymin
                        xextremo2o = x * escala + increx
                        yextremo2o = y * escala + increy
                        xextremo1 = xextremo1o
                        yextremo1 = yextremo1o
                        xextremo2 = xextremo2o
                        yextremo2 = yextremo2o
                        pintacolor = colorgridpp
                        pintatipolinea = 4
                        ' Screen y grows downward, so the pixel height is measured from the bottom
                        ' of the box, with a further 3-pixel lift.
                        yextremo1 = ventasec.Height - yextremo1 - 3
                        yextremo2 = ventasec.Height - yextremo2 - 3
                        pinta_recta()
                        'pintatexto
                        cadenatext = Math.Round(pgx, 3)
                        pinta_texto()
                    Else
                        Exit Do
                    End If
                End If
            Loop
            'color columnas punteadas gris
            Do
                pgy = pgy + canviy
                If Not (pgy < yminfijo) Then
                    If pgy < ymaxfijo Then
                        xxx1 = xminfijo : yyy1 = pgy
                        xxx2 = xmaxfijo : yyy2 = pgy
                        'pinta recta
                        x = xxx1 - xmin
                        y = yyy1 - ymin
                        xextremo1o = x * escala + increx
                        yextremo1o = y * escala + increy
                        x = xxx2 - xmin
                        y = yyy2 - ymin
                        xextremo2o = x * escala + increx
                        yextremo2o = y * escala + increy
                        xextremo1 = xextremo1o
                        yextremo1 = yextremo1o
                        xextremo2 = xextremo2o
                        yextremo2 = yextremo2o
                        pintacolor = colorgridpp
                        pintatipolinea = 4
                        yextremo1 = ventasec.Height - yextremo1 - 3
                        yextremo2 = ventasec.Height - yextremo2 - 3
                        pinta_recta()
                        'pintatexto
                        cadenatext = Math.Round(pgy, 3)
                        pinta_texto()
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If
sigsiguiente:

        'pinta línea cotarasan
        xxx1 = 0
        yyy1 = ymon1
        xxx2 = 0
        yyy2 = ymon2
        x = xxx1 - xmin
        y = yyy1 - ymin
        xextremo1o = x * escala + increx
        yextremo1o = y * escala + increy
        x = xxx2 - xmin
        y = yyy2 - ymin
        xextremo2o = x * escala + increx
        yextremo2o = y * escala + increy
        xextremo1 = xextremo1o
        yextremo1 = yextremo1o
        xextremo2 = xextremo2o
        yextremo2 = yextremo2o
        pintacolor = colorlinmat
        pintatipolinea = 13
        yextremo1 = ventasec.Height - yextremo1 - 3
        yextremo2 = ventasec.Height - yextremo2 - 3
        pinta_recta()

        'PINTA COTAL RASAN
        If cotarasan <> 0 Then
            xxx1 = -1
            yyy1 = cotarasan
            xxx2 = 1
            yyy2 = cotarasan
            x = xxx1 - xmin
            y = yyy1 - ymin
            xextremo1o = x * escala + increx
            yextremo1o = y * escala + increy
            x = xxx2 - xmin
            y = yyy2 - ymin
            xextremo2o = x * escala + increx
            yextremo2o = y * escala + increy
            xextremo1 = xextremo1o
            yextremo1 = yextremo1o
            xextremo2 = xextremo2o
            yextremo2 = yextremo2o
            pintacolor = colorcotarasan
            pintatipolinea = 1
            yextremo1 = ventasec.Height - yextremo1 - 3
            yextremo2 = ventasec.Height - yextremo2 - 3
            pinta_recta()
        End If

        'PINTA MATERIALES
        For i = 1 To totcortes - 1
            'linea inferior
            xxx1 = matcortes(i, 1)
            yyy1 = matcortes(i, 2)
            xxx2 = matcortes(i + 1, 1)
            yyy2 = matcortes(i + 1, 2)
            x = xxx1 - xmin
            y = yyy1 - ymin
            xextremo1o = x * escala + increx
            yextremo1o = y * escala + increy
            x = xxx2 - xmin
            y = yyy2 - ymin
            xextremo2o = x * escala + increx
            yextremo2o = y * escala + increy
            xextremo1 = xextremo1o
            yextremo1 = yextremo1o
            xextremo2 = xextremo2o
            yextremo2 = yextremo2o
            pintacolor = colorpoligsec1
            If matcortes(i, 3) <> 1 And matcortes(i + 1, 3) <> 1 Then
                pintatipolinea = 1
            Else
                pintatipolinea = 2
            End If
            yextremo1 = ventasec.Height - yextremo1 - 3
            yextremo2 = ventasec.Height - yextremo2 - 3
            pinta_recta()
            'Liena superior punteada
            'cota inferior negativa
            If pintatipolinea = 2 And xxx1 < 0 Then
                xextremo1 = xextremo1o
                yextremo1 = yextremo2o
                xextremo2 = xextremo2o
                yextremo2 = yextremo2o
                pintacolor = colorpoligsec1
                yextremo1 = ventasec.Height - yextremo1 - 3
                yextremo2 = ventasec.Height - yextremo2 - 3
                pinta_recta()
            End If
            'cota inferior positiva
            If pintatipolinea = 2 And xxx2 > 0 Then
                xextremo1 = xextremo1o
                yextremo1 = yextremo1o
                xextremo2 = xextremo2o
                yextremo2 = yextremo1o
                pintacolor = colorpoligsec1
                yextremo1 = ventasec.Height - yextremo1 - 3
                yextremo2 = ventasec.Height - yextremo2 - 3
                pinta_recta()
            End If
            'CIRCULO INTERIOR
            radio = 4
            If matcortes(i, 3) <> 1 Then
                xextremo1 = xextremo1o
                yextremo1 = yextremo1o
                yextremo1 = ventasec.Height - yextremo1 - 3
                pinta_circulo()
            End If
            'CIRCULO EXTERIOR
            If matcortes(i + 1, 3) <> 1 Then
                xextremo1 = xextremo2o
                yextremo1 = yextremo2o
                yextremo1 = ventasec.Height - yextremo1 - 3
                pinta_circulo()
            End If
        Next i

        'PINTA POLIGONAL
        xxx1 = dist1trans
        yyy1 = cota1trans
        xxx2 = dist2trans
        yyy2 = cota2trans
        x = xxx1 - xmin
        y = yyy1 - ymin
        xextremo1o = x * escala + increx
        yextremo1o = y * escala + increy
        x = xxx2 - xmin
        y = yyy2 - ymin
        xextremo2o = x * escala + increx
        yextremo2o = y * escala + increy
        xextremo1 = xextremo1o
        yextremo1 = yextremo1o
        xextremo2 = xextremo2o
        yextremo2 = yextremo2o
        pintacolor = colorseccio
        pintatipolinea = 11
        yextremo1 = ventasec.Height - yextremo1 - 3
        yextremo2 = ventasec.Height - yextremo2 - 3
        pinta_recta()
        'PINTA ELEMENTS NO PERMANENTS
        rut_dibuja_NoPermanentes()
    End Sub
    Private Sub formgraficsec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Any pointer movement over the form moves keyboard focus to Panel1.
        Panel1.Focus()
    End Sub
    Private Sub formgraficsec_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Location is in form coordinates, so it is compared with the box's bounds in the form.
        ' The sign of Delta picks zoom-in or zoom-out, and a zero Delta does nothing.
        If e.Location.X > ventasec.Left And e.Location.X < ventasec.Left + ventasec.Width And e.Location.Y > ventasec.Top And e.Location.Y < ventasec.Top + ventasec.Height Then
            If e.Delta > 0 Then
                zoom = 5
                dibuja_seccion()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_seccion()
            End If
        End If
    End Sub
    Private Sub formgraficsec_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ventasec.Top = 44
        ventasec.Left = 12
        ' The drawing box takes the width left after graficgridsec and the margins, and TrackBar1
        ' and Panel1 are placed from it.
        ventasec.Width = Me.Width - 12 - 4 - graficgridsec.Width - 25
        ventasec.Height = Me.Height - 120 - 25
        Panel3.Top = ventasec.Top + ventasec.Height - 1
        Panel3.Left = 12
        Panel3.Width = ventasec.Width
        Panel3.Height = 31
        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2
        graficgridsec.Top = 44
        graficgridsec.Left = 12 + ventasec.Width + 3
        Panel1.Top = graficgridsec.Top + graficgridsec.Height
        Panel1.Left = graficgridsec.Left
        ' Any resize refits the whole profile, because the old window no longer matches the new
        ' box size.
        zoom = 0
        dibuja_seccion()
    End Sub
    ''' <summary>
    ''' Fits the xmin..xmax, ymin..ymax range into the box with a 20-pixel margin on each side. The
    ''' smaller of the two axis scales is used, so both axes fit and the spare space is split
    ''' evenly. For example, a 800x400 box and a range of 100 by 10 give escala = min(760/100,
    ''' 360/10) = 7.6 and increy = (360 - 76) / 2 + 20 = 162.
    ''' </summary>
    Private Sub calculo_tamaño_visu()
        Dim pendaux, pendauy, pendx, pendy As Object
        pendaux = xmax - xmin
        pendauy = ymax - ymin
        pendx = ventasec.Width - 40
        pendy = ventasec.Height - 40
        Dim escalax, escalay As Object

        escalax = pendx / pendaux
        escalay = pendy / pendauy
        If escalay < escalax Then
            escala = escalay
        Else
            escala = escalax
        End If
        'CALCULO DE LA PRIMERA DIFERENCIA DE COORDENADAS EN PIXELS
        increx = (((pendx - pendaux * escala) / 2)) + 20
        increy = (((pendy - pendauy * escala) / 2)) + 20
        increxx = increx
        increyy = increy
        'CONDICIONES INICIALES
        xminventa = (0 - increx) / escala + xmin
        xmaxventa = (ventasec.Width - increx) / escala + xmin
        yminventa = (ventasec.Height - ventasec.Height - increy) / escala + ymin
        ymaxventa = (ventasec.Height - 0 - increy) / escala + ymin
    End Sub

    ''' <summary>
    ''' Like calculo_tamaño_visu but with no margin, so the requested window fills the box along its
    ''' tighter axis.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional()
        Dim pendaux, pendauy, pendx, pendy As Object
        pendaux = xmax - xmin
        pendauy = ymax - ymin
        pendx = ventasec.Width
        pendy = ventasec.Height
        ' A zero span leaves escala and the window fields unchanged, so the caller stores the
        ' previous window again.
        If pendaux = 0 Or pendauy = 0 Then Exit Sub

        Dim escalax, escalay As Object

        escalax = pendx / pendaux
        escalay = pendy / pendauy
        If escalay < escalax Then
            escala = escalay
        Else
            escala = escalax
        End If
        'CALCULO DE LA PRIMERA DIFERENCIA DE COORDENADAS EN PIXELS
        increy = (((pendy - pendauy * escala) / 2))
        increx = (((pendx - pendaux * escala) / 2))
        increxx = increx
        increyy = increy
        'CONDICIONES INICIALES
        xminventa = (0 - increx) / escala + xmin
        xmaxventa = (ventasec.Width - increx) / escala + xmin
        yminventa = (ventasec.Height - ventasec.Height - increy) / escala + ymin
        ymaxventa = (ventasec.Height - increy) / escala + ymin
    End Sub
    Private Sub ventasec_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventasec.MouseDoubleClick
        ' A middle-button double-click returns to the full fitted view, resets accion and restores
        ' the cross cursor.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Panel1.Focus()
            accion = 0
            zoom = 0
            dibuja_seccion()
            ventasec.Cursor = Cursors.Cross
        End If
    End Sub
End Class
