Imports System.Math

Partial Public Class formgraficplan
    Inherits Form

    ''' <summary>
    ''' Draws into bmp through g, so everything drawn here becomes the image shown by ventaplan. It
    ''' expects numfichmedio to be open, with records 4 through totmedio present; the segment loops
    ''' read record i + 1, so the last segment ends at record totmedio. Azimuths are in grads
    ''' throughout: a full turn is 400 and a right angle is 100.
    ''' </summary>
    Private Sub dibuja_planta()

        Dim i As Integer
        Dim xpunto1, ypunto1 As Single
        Dim xpunto2, ypunto2 As Single
        Dim xx1, yy1, xx2, yy2, radiot As Double
        Dim ang1, ang2 As Double
        Dim angularco As Single
        Dim pkazp1, pkazp2 As Double
        Dim xlocal1, ylocal1, xlocal2, ylocal2, pk1, pk2 As Double
        Dim cadena1 As String
        Dim cadena2 As String
        Dim coljalon, colsalon, colrasante, coldibujo As Color
        Dim colblock, colbloqcu, colbloqtexto As Color
        Dim colorgridp, colorgridday, colorcarrp, colorbermap, colormedianap, colortextop As Color
        Dim minx2, miny2, maxx2, maxy2, difx, dify As Double
        Dim escalaact As Double
        Dim tamaños As Double
        Dim fichero As String = "", estilotext As String
        Dim grosor As Double
        Dim encr As Integer
        Dim transpafondo, xxxxgposi As Integer
        Dim coi1, coi2, coi3 As Integer
        Dim derecha, izq, decimales As String
        Dim angu As Double
        Dim angtexto As Single
        Dim tipofondo As String
        Dim coste As Double
        Dim referenciax, referenciay As Double
        Dim longi As Double
        Dim factormaestras As Boolean
        Dim pkraya, azraya As Double
        Dim xray, yray As Double
        Dim tamtext, grosortext As Single
        Dim compensax As Single, compensay As Double
        Dim longialign, radioalign As Double
        Dim altralign As Double
        Dim cadenaeli, cadenaeli2, azeli As Double
        Dim cadenapk, cadenat1 As String
        Dim colreftext As Color
        Dim kktipo As Integer
        Dim x_med1, y_med1, z_med1, x_med2, y_med2, z_med2 As Double
        Dim az_med1, radio_med1, longit_med1, paramet_med1, az_med2, paramet_med2 As Double
        Dim azi_mas100, azi_menos100, azi_mas100m2, azi_menos100m2 As Double
        Dim xext1_pk, yext1_pk, xext2_pk, yext2_pk As Double
        Dim tipoplanta As Integer
        Dim pk_med1, pk_med2, pkprol, radioantprol, paramantprol As Double
        Dim pk_med1prol As Double
        Dim co1, co2, co3, cont1prol As Double
        Dim pk_punto, paso_long, longtramo As Double
        Dim trazoantprol As String
        Dim minx1, maxx1, miny1, maxy1 As Double
        Dim dist_repla As Double
        Dim area As Double
        Dim xareamax, xareamin, yareamax, yareamin As Double
        Dim anchoplatabla, xtabla, ytabla As Double
        Dim cx, cy _
            As Object

        Dim compi, compf As Object
        Dim tipoalign As Object
        Dim dxmin, dymin, dxmax, dymax, dz As Double
        Dim xmax2, ymax2, xmin2, ymin2 As Double
        Dim longialignabs, azialign As Double
        Dim equi As New Modul_variables.regisconfig
        Dim xedi, yedi, rota, altrtext, grostext, zx, zy, zrota As Double
        Dim cara As Single
        Dim angimagen, radian As Double
        Dim gridp As Single
        Dim pasada, saltos As Integer


        ' A zero-sized box cannot back a bitmap, all-zero extents mean no plan has been loaded,
        ' and fewer than four records means there is no first segment record to start from.
        If ventaplan.Width = 0 Or ventaplan.Height = 0 Then Exit Sub
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If totmedio < 4 Then Exit Sub

        ' Both grid panels are hidden so they do not cover the plan drawn below.
        If graficgridEje.Visible = True Then graficgridEje.Visible = False
        If graficgridcarto.Visible = True Then graficgridcarto.Visible = False
        Dim longreg, numreg, xori, yori, anchotexto As Integer

        ' The configuration file is random access with a record length equal to the size of the
        ' settings structure, so each FileGet and FilePut below moves one whole settings record by
        ' its number.
        longreg = Len(equi)
        numreg = FreeFile()
        FileOpen(numreg, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
        ' Writing the freshly constructed record as record 100 makes the file at least 100 records
        ' long before any settings are read.
        FilePut(numreg, equi, 100)
        equi.ccheck1 = True
        ' Record 1 is overwritten with the new record's default values, except that its first
        ' check flag is set to True.
        FilePut(numreg, equi, 1)
        ' Record 8 holds the grid and background settings: grid on or off, fixed grid spacing, the
        ' divisor used by the automatic grid, whether background entities are shown (any nonzero
        ' ci1 counts as shown), and the background transparency.
        FileGet(numreg, equi, 8)
        activagridp = equi.ccheck1
        gridxyp = equi.cd1
        xxxxgposi = CInt(equi.cd2)
        If equi.ci1 = 0 Then
            enseñafondo = False
        Else
            enseñafondo = True
        End If
        transpafondo = equi.ci2
        ' Record 41 supplies a path kept in camino; record 9 then supplies the automatic-grid flag
        ' and the background and main line colours as ARGB integers.
        FileGet(numreg, equi, 41)
        camino = Trim(equi.cs3)
        FileGet(numreg, equi, 9)
        autogridp = equi.ccheck1
        colorgridp = Color.FromArgb(equi.cd1)
        colorgridday = Color.FromArgb(equi.cd2)
        ' Record 10 holds the station-label settings: label ticks on or off, label font and size,
        ' and whether interval marks are drawn at master spacing (ci2 = 1) or also at the smaller
        ' normal spacing (ci3 = 1).
        FileGet(numreg, equi, 10)
        dibupkp = equi.ccheck1
        tamtextop = equi.ci1
        fuentep = Trim(equi.cs1)
        If equi.ci2 = 1 Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If
        If equi.ci3 = 1 Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If
        tamtextop2 = equi.ci4
        fuentep2 = Trim(equi.cs2)

        distamaestras = equi.ci5
        distanormales = equi.ci6
        ' The master spacing is raised to at least 100 and written back into record 10 so the
        ' stored value stays usable. Record 10 is read again first, so the other fields of that
        ' record are written back unchanged.
        If distamaestras < 100 Then
            distamaestras = 100
            'grabamos mayor que 100 porque sino no tiene sentido
            FileGet(numreg, equi, 10)
            equi.ci5 = distamaestras
            FilePut(numreg, equi, 10)
        End If
        ' The normal spacing is likewise held at a minimum of 10 and saved. Because equi is left
        ' holding record 10, the colours read next still come from that record.
        If distanormales < 10 Then
            distanormales = 10
            'grabamos mayor que 10 porque sino no tiene sentido
            FileGet(numreg, equi, 10)
            equi.ci6 = distanormales
            FilePut(numreg, equi, 10)
        End If

        colorcarrp = Color.FromArgb(equi.cd1)
        colorbermap = Color.FromArgb(equi.cd2)
        colormedianap = Color.FromArgb(equi.cd3)

        FileClose(numreg)

        ' If the background colour and the main line colour are equal, lines would be invisible,
        ' so a fixed palette of black background, lime lines, magenta highlight and gray grid is
        ' used for this drawing.
        If colorgridp = colorgridday Then
            colorgridp = Color.Black
            colorgridday = Color.Lime
            colorcarrp = Color.Magenta
            colorbermap = Color.Gray
        End If

        coljalon = Color.LightSalmon
        ' This font and brush are used only for the grid coordinate labels and are disposed at
        ' fin_grid.
        Dim f As New Font("Arial", 8) 'Dice que f es una nueva fuente. Arial, de 8
        Dim fondo As New SolidBrush(colorbermap)

        If totmedio = 0 Then
            Exit Sub
        End If


        ' The old Graphics objects are disposed before new ones replace them. The new bitmap is
        ' assigned to the box before the previous image is disposed, so the box never holds a
        ' disposed image.
        ventaplan.BackColor = colorgridp
        If g IsNot Nothing Then g.Dispose()
        If gmom IsNot Nothing Then gmom.Dispose()
        ' Only the bitmap this box shows is released; other graphic windows may still show theirs.
        Dim bmpant As Image = ventaplan.Image
        bmp = New Bitmap(ventaplan.Width, ventaplan.Height)
        g = Graphics.FromImage(bmp)
        ventaplan.Image = bmp
        If bmpant IsNot Nothing Then bmpant.Dispose()
        ' gmom paints straight onto the window surface, unlike g, which paints into the bitmap.
        gmom = ventaplan.CreateGraphics

        Dim contado As Integer
        ' Interval station points are computed only on the first drawing after calculadografpla is
        ' cleared; later redraws and zooms reuse matdibupla.
        If calculadografpla = False Then
            If dibupkp2 = True Then
                FileGet(numfichmedio, regmedioplan, 4)
                co1 = regmedioplan.ppk
                FileGet(numfichmedio, regmedioplan, totmedio)
                co2 = regmedioplan.ppk
                ' The first interval station is the start station cut down to whole units and then
                ' to a multiple of the master spacing. For example, a start of 1234.5 with spacing
                ' 100 gives 1234 and then 1200, while a start of 37 is raised to 100. A start of 0
                ' stays 0.
                co3 = Int(co1)
                If dibupkp2 = True Then
                    If co3 < distamaestras And co3 <> 0 Then co3 = distamaestras
                    If co3 > distamaestras Then co3 = Int(co3 / distamaestras) * distamaestras
                End If
                If dibupkp3 = True Then
                    If co3 < distanormales And co3 <> 0 Then co3 = distanormales
                    If co3 > distanormales Then co3 = Int(co3 / distamaestras) * distamaestras
                End If
                ' cont1prol walks the stations, and conta counts the entries filled in matdibupla,
                ' starting again from zero.
                cont1prol = co3
                conta = 0
ini_calculo:
                ' Every pass scans all segments for the one whose start and end stations strictly
                ' enclose cont1prol. A station exactly equal to a segment start is therefore not
                ' stored, and the whole scan repeats for each station.
                For i = 4 To totmedio - 1
                    FileGet(numfichmedio, regmedioplan, i)
                    kktipo = regmedioplan.ptipo
                    pk_med1 = regmedioplan.ppk
                    x_med1 = regmedioplan.pxx
                    y_med1 = regmedioplan.pyy
                    az_med1 = regmedioplan.paz
                    radio_med1 = regmedioplan.pradio
                    longit_med1 = regmedioplan.plongi
                    paramet_med1 = regmedioplan.pparam
                    FileGet(numfichmedio, regmedioplan, i + 1)
                    pk_med2 = regmedioplan.ppk
                    x_med2 = regmedioplan.pxx
                    y_med2 = regmedioplan.pyy
                    ' Rounding the start to six decimals keeps tiny binary residues from moving a
                    ' station to the wrong side of the strict comparison.
                    pk_med1 = Round(pk_med1, 6)
                    If pk_med1 < cont1prol And cont1prol < pk_med2 Then
                        If kktipo = 1 Then
                            If longit_med1 = 0 Then GoTo noptopla
                            pktraz = pk_med1
                            xtraz = x_med1
                            ytraz = y_med1
                            aztraz = az_med1
                            longtramo = longit_med1
                            radiotraz = radio_med1
                            minx1 = x_med1
                            miny1 = y_med1
                            maxx1 = x_med1

                            maxy1 = y_med1
                            ' The distance from the segment start to the station is how far along
                            ' the segment analiza_recta, analiza_circulo or analiza_rep_clotoide
                            ' is asked to move.
                            longitraz = cont1prol - pk_med1
                            Call analiza_recta()
                            cadenaeli = xsal
                            cadenaeli2 = ysal
                            azeli = azsal
                            trazoant = "recta"
                            conta = conta + 1
                            ' For each stored station, matdibupla keeps four values: column 0 is
                            ' the station, 1 and 2 are its world x and y, and 3 is the azimuth
                            ' there. matdibuplatip keeps the segment type (1 straight, 2 arc, 3
                            ' clothoid).
                            matdibuplatip(conta) = 1
                            matdibupla(conta, 0) = cont1prol
                            matdibupla(conta, 1) = cadenaeli
                            matdibupla(conta, 2) = ysal
                            matdibupla(conta, 3) = azsal
                        End If

                        If kktipo = 2 Then
                            If longit_med1 = 0 Then GoTo noptopla
                            pktraz = pk_med1
                            xtraz = x_med1
                            ytraz = y_med1
                            aztraz = az_med1
                            longtramo = longit_med1
                            radiotraz = radio_med1
                            minx1 = x_med1
                            miny1 = y_med1
                            maxx1 = x_med1

                            maxy1 = y_med1
                            longitraz = cont1prol - pk_med1
                            Call analiza_circulo()
                            cadenaeli = xsal
                            cadenaeli2 = ysal
                            azeli = azsal
                            trazoant = "arco"
                            conta = conta + 1
                            matdibuplatip(conta) = 2
                            matdibupla(conta, 0) = cont1prol
                            matdibupla(conta, 1) = cadenaeli
                            matdibupla(conta, 2) = ysal
                            matdibupla(conta, 3) = azsal
                        End If

                        If kktipo = 3 Then
                            If longit_med1 = 0 Then GoTo noptopla
                            pktraz = pk_med1
                            xtraz = x_med1
                            ytraz = y_med1
                            aztraz = az_med1
                            longtramo = longit_med1
                            radiotraz = radio_med1
                            paramtraz = paramet_med1
                            minx1 = x_med1
                            miny1 = y_med1
                            ' For a clothoid, the type, radius and parameter of the previous and
                            ' next records are placed in the shared neighbour fields before the
                            ' call. The previous record is read only when one exists after record
                            ' 4; otherwise trazoant keeps whatever value it already had.
                            If i > 4 Then
                                FileGet(numfichmedio, regmedioplan, i - 1)
                                radioanttraz = regmedioplan.pradio
                                paramanttraz = regmedioplan.pparam
                                If regmedioplan.ptipo = 1 Then trazoant = "recta"
                                If regmedioplan.ptipo = 2 Then trazoant = "arco"
                                If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                            End If

                            FileGet(numfichmedio, regmedioplan, i + 1)
                            pkpostraz = regmedioplan.ppk
                            radiopostraz = regmedioplan.pradio
                            parampostraz = regmedioplan.pparam
                            xpostraz = regmedioplan.pxx
                            ypostraz = regmedioplan.pyy
                            azpostraz = regmedioplan.paz
                            ' The last segment has no real successor record, so its successor is
                            ' made up: after a straight it is taken as an arc with this segment's
                            ' radius, and after an arc it is taken as a straight.
                            If i <> totmedio - 1 Then
                                If regmedioplan.ptipo = 1 Then trazopos = "recta"
                                If regmedioplan.ptipo = 2 Then trazopos = "arco"
                                If regmedioplan.ptipo = 3 Then trazopos = "clotoide"
                            Else

                                If trazoant = "recta" Then
                                    trazopos = "arco"
                                    radiopostraz = radio_med1
                                    parampostraz = 0
                                End If
                                If trazoant = "arco" Then
                                    trazopos = "recta"
                                    radiopostraz = 0
                                    parampostraz = 0
                                End If

                            End If
                            maxx1 = x_med1
                            maxy1 = y_med1
                            longitraz = cont1prol - pk_med1
                            aztraz = az_med1
                            radiotraz = radio_med1
                            paramtraz = paramet_med1
                            Call analiza_rep_clotoide()
                            cadenaeli = xsal
                            cadenaeli2 = ysal
                            azeli = azsal
                            trazoant = "clotoide"
                            conta = conta + 1
                            matdibuplatip(conta) = 3
                            matdibupla(conta, 0) = cont1prol
                            matdibupla(conta, 1) = cadenaeli
                            matdibupla(conta, 2) = ysal
                            matdibupla(conta, 3) = azsal
                        End If
                    End If
noptopla:
                Next
                ' The step between stations is the normal spacing when both mark kinds are on,
                ' otherwise the master spacing. Stepping stops once the station reaches the last
                ' record's station, co2.
                If dibupkp2 = True And dibupkp3 = True Then
                    cont1prol = cont1prol + distanormales
                    If cont1prol < co2 Then
                        GoTo ini_calculo
                    End If
                End If
                If dibupkp2 = True And dibupkp3 = False Then
                    cont1prol = cont1prol + distamaestras
                    If cont1prol < co2 Then
                        GoTo ini_calculo
                    End If
                End If


            End If
            ' The flag is set even when interval marks are off, so this block runs again only
            ' after other code clears it.
            calculadografpla = True
        End If ' de haber hecho solo una vez el calculo 

        ' Zoom mode 0 shows the whole plan. The computed window becomes the fixed reference window
        ' that the other modes start from, and its scale is kept in escalatot.
        If zoom = 0 Then
            xmin = xminplan
            xmax = xmaxplan
            ymin = yminplan
            ymax = ymaxplan
            Call calculo_tamaño_visu()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
            escalatot = escala
        End If

        ' Zooms in around the centre by taking a quarter of the width and height off each side, so
        ' a view 0..1000 becomes 250..750. If the result would be 0.05 units or less across,
        ' the previous extents and scale are restored.
        If zoom = 1 Then 'zoom
            minx2 = xmin
            miny2 = ymin
            maxx2 = xmax
            maxy2 = ymax
            escalaact = escala
            difx = (xmaxfijo - xminfijo) / 4
            dify = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + difx
            xmax = xmaxfijo - difx
            ymin = yminfijo + dify
            ymax = ymaxfijo - dify
            Call calculo_tamaño_proporcional()
            If (xmaxventa - xminventa) > 0.05 And (ymaxventa - yminventa) > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = minx2
                ymin = miny2
                xmax = maxx2
                ymax = maxy2
                escala = escalaact
            End If
        End If

        ' Zooming out adds half the reference width to each side, so a view 0..1000 becomes
        ' −500..1500. It is skipped once the scale has dropped below 0.00001.
        If zoom = 2 Then 'zoom
            If escala < 0.00001 Then
            Else
                difx = (xmaxfijo - xminfijo) / 2
                dify = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - difx
                xmax = xmaxfijo + difx
                ymin = yminfijo - dify
                ymax = ymaxfijo + dify
                Call calculo_tamaño_proporcional()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' Mode 3 fits the window rectangle held in cxxmin..cyymax. Like mode 1, it restores the
        ' previous window if the result would be 0.05 units or less across.
        If zoom = 3 Then 'zoom
            minx2 = xmin
            miny2 = ymin
            maxx2 = xmax
            maxy2 = ymax
            escalaact = escala

            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax
            Call calculo_tamaño_proporcional()
            If (xmaxventa - xminventa) > 0.05 And (ymaxventa - yminventa) > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = minx2
                ymin = miny2
                xmax = maxx2
                ymax = maxy2
                escala = escalaact
            End If
        End If

        ' Mode 4 pans by shifting both extents by the offsets xxxx2 and yyyy2 without changing
        ' their size.
        If zoom = 4 Then
            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2
            Call calculo_tamaño_proporcional()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If

        ' The wheel zoom halves the distance from the cursor point to each edge. For a view of
        ' 0..1000 with the cursor at 200, this gives 100..600, and the scale is doubled to match.
        If zoom = 5 Then
            minx2 = xmin
            miny2 = ymin
            maxx2 = xmax
            maxy2 = ymax
            escalaact = escala
            difx = (coordenadax - xminfijo) / 2
            xmin = coordenadax - difx
            difx = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + difx
            dify = (coordenaday - yminfijo) / 2
            ymin = coordenaday - dify
            dify = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + dify
            escala = escala * 2
            Call calculo_tamaño_rueda()
            If (xmaxventa - xminventa) > 0.05 And (ymaxventa - yminventa) > 0.05 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = minx2
                ymin = miny2
                xmax = maxx2
                ymax = maxy2
                escala = escalaact
            End If
            ' Resetting to −1 stops the wheel step from being applied again on the next redraw.
            zoom = -1
        End If

        If zoom = 6 Then 'zoom
            If escala < 0.00001 Then
            Else
                ' The outward wheel zoom doubles the distance from the cursor to each edge, so a
                ' view of 100..600 with the cursor at 200 becomes 0..1000, and the scale is
                ' halved.
                difx = (coordenadax - xminfijo) * 2
                xmin = coordenadax - difx
                difx = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + difx
                dify = (coordenaday - yminfijo) * 2
                ymin = coordenaday - dify
                dify = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + dify
                escala = escala / 2
                Call calculo_tamaño_rueda()
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
                zoom = -1
            End If
        End If

        ' Mode 7 brings back the previous zoom mode so its window is rebuilt.
        If zoom = 7 Then
            zoom = zoomant
        End If

        'dibujo del GRID
        If activagridp = True Then
            Dim distx, disty As Double
            Dim cogx, cogy As Double
            ' The grid spacing is based on the smaller of the window's width and height.
            difx = xmaxfijo - xminfijo
            dify = ymaxfijo - yminfijo
            If difx < dify Then
                distx = difx
            Else
                distx = dify
            End If
            Dim difxori, difyori As Double
            If autogridp = True Then
                ' The automatic spacing is rounded into a 1-2-5 series. For example, a span of
                ' 1500 with divisor 10 gives 150, which lies between 130 and 300 and becomes 200.
                ' Values of 1000 or more are cut to whole thousands, so 3700 becomes 3000. Below
                ' 0.01, no grid is drawn.
                gridp = distx / xxxxgposi
                If gridp >= 1000 Then
                    gridp = Fix(gridp / 1000)
                    gridp = gridp * 1000
                ElseIf gridp < 1000 And gridp >= 100 Then
                    If gridp < 130 Then gridp = 100
                    If gridp >= 130 And gridp <= 300 Then gridp = 200
                    If gridp > 300 And gridp < 800 Then gridp = 500
                    If gridp >= 800 Then gridp = 1000
                ElseIf gridp < 100 And gridp >= 10 Then
                    If gridp < 13 Then gridp = 10
                    If gridp >= 13 And gridp <= 30 Then gridp = 20
                    If gridp > 30 And gridp < 80 Then gridp = 50
                    If gridp >= 80 Then gridp = 100
                ElseIf gridp < 10 And gridp >= 1 Then
                    If gridp < 1.3 Then gridp = 1
                    If gridp >= 1.3 And gridp <= 3 Then gridp = 2
                    If gridp > 3 And gridp < 8 Then gridp = 5
                    If gridp >= 8 Then gridp = 10
                ElseIf gridp < 1 And gridp >= 0.1 Then
                    If gridp < 0.13 Then gridp = 0.1
                    If gridp >= 0.13 And gridp <= 0.3 Then gridp = 0.2
                    If gridp > 0.3 And gridp < 0.8 Then gridp = 0.5
                    If gridp >= 0.8 Then gridp = 1
                ElseIf gridp < 0.1 And gridp >= 0.01 Then
                    If gridp < 0.013 Then gridp = 0.01
                    If gridp >= 0.013 And gridp <= 0.03 Then gridp = 0.02
                    If gridp > 0.03 And gridp < 0.08 Then gridp = 0.05
                    If gridp >= 0.08 Then gridp = 0.1
                Else
                    GoTo fin_grid
                End If
                ' The starting coordinate is cut to a multiple of the spacing; the loops add one
                ' spacing before drawing anything.
                cogx = Fix(xminfijo / gridp)
                cogx = Fix(cogx * gridp)
                distx = gridp
                cogy = Fix(yminfijo / gridp)
                cogy = Fix(cogy * gridp)
                disty = gridp
            Else
                ' For a fixed spacing, the start is set one step below the multiple under the
                ' window edge. For example, a left edge of 1234 with spacing 100 gives 1100. The
                ' loop then tries 1200, skips it as lying outside, and draws 1300 first. A spacing
                ' of 0 draws no grid.
                If gridxyp <> 0 Then
                    distx = gridxyp
                    disty = gridxyp
                    compensax = Fix(xminfijo / distx)
                    cogx = (compensax - 1) * distx
                    compensay = Fix(cogx / distx)
                    cogx = compensay * distx
                    compensax = Fix(yminfijo / disty)
                    cogy = (compensax - 1) * disty
                    compensay = Fix(cogy / disty)
                    cogy = compensay * disty
                Else
                    GoTo fin_grid
                End If
            End If

            ' Each vertical grid line runs the full window height at x = cogx, and the loop ends
            ' once x reaches the right edge.
            Do
                cogx = cogx + distx
                If cogx < xminfijo Then Continue Do
                If Not cogx < xmaxfijo Then Exit Do
                x_med1 = cogx
                y_med1 = yminfijo
                x_med2 = cogx
                y_med2 = ymaxfijo
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                ' World to pixel mapping: for example, x = 150 with xmin 100, escala 2 and increx
                ' 10 lands at pixel 110.
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                'y luego con la finxx e yy calculamos el otro extremo
                referenciax = x_med2 - xmin
                referenciay = y_med2 - ymin
                xpunto2 = CSng(referenciax * escala + increx)
                ypunto2 = CSng(referenciay * escala + increy)
                ' pinta_recta takes no arguments, so the endpoints, colour and line type reach it
                ' through these shared fields.
                xextremo1 = xpunto1
                yextremo1 = ypunto1
                xextremo2 = xpunto2
                yextremo2 = ypunto2

                pintacolor = colorbermap
                pintatipolinea = 1

                ' Screen y grows downward, so y is flipped against the box height with a 3-pixel
                ' margin. For example, 110 in a 500-pixel-high box becomes 387.
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                pinta_recta()
                cadenatext = Format(cogx, "0.000")
                ' The x value is written with three decimals, rotated 270 degrees, at the lower
                ' end of the line.
                Call DrawRotatedText(g, f, fondo, cadenatext, xextremo1, yextremo1, 270)
            Loop

            ' The horizontal lines mirror the vertical ones, with level labels at their left ends.
            Do
                cogy = cogy + disty
                If cogy < yminfijo Then Continue Do
                If Not cogy < ymaxfijo Then Exit Do
                x_med1 = xminfijo
                y_med1 = cogy
                x_med2 = xmaxfijo
                y_med2 = cogy
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                'y luego con la finxx e yy calculamos el otro extremo
                referenciax = x_med2 - xmin
                referenciay = y_med2 - ymin
                xpunto2 = CSng(referenciax * escala + increx)
                ypunto2 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1
                xextremo2 = xpunto2
                yextremo2 = ypunto2

                pintacolor = colorbermap
                pintatipolinea = 1

                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                pinta_recta()
                cadenatext = Format(cogy, "0.000")
                Call DrawRotatedText(g, f, fondo, cadenatext, xextremo1, yextremo1, _
                0)
            Loop

        End If
fin_grid:
        ' Every path that leaves the grid block, including the GoTo jumps, passes through here, so
        ' the grid font and brush are released before the alignment is drawn.
        f.Dispose()
        fondo.Dispose()
        'hay un punto?
        palabra = ToolComboPK.Text
        ' The station typed in ToolComboPK is passed through rutina_punto, and Val turns the
        ' result into a number. A segment whose rounded start equals that number is drawn
        ' highlighted below.
        Call rutina_punto()
        pk_punto = Val(palabra)

        'PASAMOS A DIBUJAR 
        For i = 4 To totmedio - 1

            ' The alignment is drawn segment by segment: record i supplies the start and the
            ' segment data, and record i + 1 supplies the end point and end azimuth.
            FileGet(numfichmedio, regmedioplan, i)
            kktipo = regmedioplan.ptipo
            pk_med1 = regmedioplan.ppk
            x_med1 = regmedioplan.pxx
            y_med1 = regmedioplan.pyy
            az_med1 = regmedioplan.paz
            radio_med1 = regmedioplan.pradio
            longit_med1 = regmedioplan.plongi
            paramet_med1 = regmedioplan.pparam
            FileGet(numfichmedio, regmedioplan, i + 1)
            x_med2 = regmedioplan.pxx
            y_med2 = regmedioplan.pyy
            az_med2 = regmedioplan.paz
            ' paramet_med2 here holds the next record's radius, not a parameter. It stands in for
            ' a zero radius on the very first record.
            paramet_med2 = regmedioplan.pradio
            If i = 4 And radio_med1 = 0 Then
                radio_med1 = paramet_med2
            End If

            ' The two perpendicular directions at the start and at the end are the azimuth plus
            ' and minus 100 grads, wrapped into 0..400. For example, 350 + 100 becomes 50.
            azi_mas100 = az_med1 + 100
            If azi_mas100 >= 400 Then
                azi_mas100 = azi_mas100 - 400
            End If
            azi_menos100 = az_med1 - 100
            If azi_menos100 < 0 Then
                azi_menos100 = azi_menos100 + 400
            End If
            azi_mas100m2 = az_med2 + 100
            If azi_mas100m2 >= 400 Then
                azi_mas100m2 = azi_mas100m2 - 400
            End If
            azi_menos100m2 = az_med2 - 100
            If azi_menos100m2 < 0 Then
                azi_menos100m2 = azi_menos100m2 + 400
            End If
            pk_med1 = Round(pk_med1, 6)
            ' A straight segment is one line from its start point to the next record's point. A
            ' segment of zero length is skipped entirely, tick included.
            If kktipo = 1 Then
                If longit_med1 = 0 Then GoTo noplanote
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                'y luego con la finxx e yy calculamos el otro extremo
                referenciax = x_med2 - xmin
                referenciay = y_med2 - ymin
                xpunto2 = CSng(referenciax * escala + increx)
                ypunto2 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1
                xextremo2 = xpunto2
                yextremo2 = ypunto2

                ' The selected segment gets the highlight colour and line type 11; every other
                ' segment uses the main colour and line type 1.
                If pk_punto = pk_med1 Then
                    pintacolor = colorcarrp
                    pintatipolinea = 11
                Else
                    pintacolor = colorgridday
                    pintatipolinea = 1
                End If
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3

                pinta_recta()

                ' The tick side is chosen from the previous record's radius: a radius of zero or
                ' more puts the long arm on the plus-100 side.
                If i > 4 Then
                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radio_med1 = regmedioplan.pradio
                End If
                If dibupkp = True Then
                    ' The tick is built in pixel space, starting from the unflipped pixel point.
                    ' Its arms of 60 and 8 are therefore pixels and keep the same size at every
                    ' zoom.
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 >= 0 Then
                        aztraz = azi_mas100
                        longitraz = 60
                    Else
                        aztraz = azi_mas100
                        longitraz = 8
                    End If

                    Call analiza_recta()
                    xext1_pk = xsal
                    yext1_pk = ysal
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 >= 0 Then
                        aztraz = azi_menos100
                        longitraz = 8
                    Else
                        aztraz = azi_menos100
                        longitraz = 60
                    End If
                    Call analiza_recta()
                    xext2_pk = xsal
                    yext2_pk = ysal
                    xextremo1 = xext1_pk
                    yextremo1 = ventaplan.Height - yext1_pk - 3
                    xextremo2 = xext2_pk
                    yextremo2 = ventaplan.Height - yext2_pk - 3
                    pinta_recta()
                End If
            End If
            ' An arc is drawn as 30 chords, each computed by analiza_circulo from the segment
            ' start at an increasing distance along the arc.
            If kktipo = 2 Then
                If longit_med1 = 0 Then GoTo noplanote

                pktraz = pk_med1
                xtraz = x_med1
                ytraz = y_med1
                aztraz = az_med1
                longtramo = longit_med1
                radiotraz = radio_med1
                minx1 = x_med1
                miny1 = y_med1
                ' For example, an arc of length 90 is stepped every 3 units, and each chord starts
                ' where the previous one ended (maxx1, maxy1).
                paso_long = longtramo / 30 'longitud en la que se divide el circulo
                maxx1 = x_med1
                maxy1 = y_med1
                longitraz = paso_long
sigue_nuevo:
                Call analiza_circulo()
                xx2 = xsal
                yy2 = ysal
                x_med1 = maxx1
                y_med1 = maxy1
                x_med2 = xx2
                y_med2 = yy2
                'le restamos el valor minimo del plano
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                'y luego con la finxx e yy calculamos el otro extremo
                referenciax = x_med2 - xmin
                referenciay = y_med2 - ymin
                xpunto2 = CSng(referenciax * escala + increx)
                ypunto2 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1
                xextremo2 = xpunto2
                yextremo2 = ypunto2

                If pk_punto = pk_med1 Then
                    pintacolor = colorcarrp
                    pintatipolinea = 11
                Else
                    pintacolor = colorgridday
                    pintatipolinea = 1
                End If
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3

                pinta_recta()
                maxx1 = xx2
                maxy1 = yy2
                xx1 = xx2
                yy1 = yy2
                longitraz = longitraz + paso_long
                ' The small tolerance keeps the final chord when summing the steps lands just
                ' above the segment length.
                If longitraz <= longtramo + 0.000001 Then GoTo sigue_nuevo
                trazoant = "arco"
                ' xpunto1 is recomputed from the segment start, which is kept in minx1 and miny1,
                ' so the tick is drawn at the start and not at the last chord end.
                referenciax = minx1 - xmin
                referenciay = miny1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)

                ' AQUI DIBUJAMOS LA SEMIRRECTA DE ANGULO IGUAL AL RADIO CUANDO TOCA 
                If dibupkp = True Then
                    xtraz = xpunto1
                    ytraz = ypunto1
                    ' Unlike the straight case, a radius of exactly zero here puts the long arm on
                    ' the minus-100 side.
                    If radio_med1 > 0 Then
                        aztraz = azi_mas100
                        longitraz = 60
                    Else
                        aztraz = azi_mas100
                        longitraz = 8
                    End If

                    Call analiza_recta()
                    xext1_pk = xsal
                    yext1_pk = ysal
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 > 0 Then
                        aztraz = azi_menos100
                        longitraz = 8
                    Else
                        aztraz = azi_menos100
                        longitraz = 60
                    End If
                    Call analiza_recta()
                    xext2_pk = xsal
                    yext2_pk = ysal
                    xextremo1 = xext1_pk
                    yextremo1 = ventaplan.Height - yext1_pk - 3
                    xextremo2 = xext2_pk
                    yextremo2 = ventaplan.Height - yext2_pk - 3
                    pinta_recta()
                End If
            End If
            ' A clothoid is also drawn as 30 chords, but it first needs the type, radius and
            ' parameter of both neighbouring records for analiza_rep_clotoide.
            If kktipo = 3 Then
                If longit_med1 = 0 Then GoTo noplanote

                pktraz = pk_med1
                xtraz = x_med1
                ytraz = y_med1
                aztraz = az_med1
                longtramo = longit_med1
                radiotraz = radio_med1
                paramtraz = paramet_med1
                minx1 = x_med1
                miny1 = y_med1
                If i > 4 Then
                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radioanttraz = regmedioplan.pradio
                    paramanttraz = regmedioplan.pparam

                    If regmedioplan.ptipo = 1 Then trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                End If

                FileGet(numfichmedio, regmedioplan, i + 1)
                pkpostraz = regmedioplan.ppk
                radiopostraz = regmedioplan.pradio
                parampostraz = regmedioplan.pparam
                xpostraz = regmedioplan.pxx
                ypostraz = regmedioplan.pyy
                azpostraz = regmedioplan.paz
                If i <> totmedio - 1 Then
                    If regmedioplan.ptipo = 1 Then trazopos = "recta"
                    If regmedioplan.ptipo = 2 Then trazopos = "arco"
                    If regmedioplan.ptipo = 3 Then trazopos = "clotoide"
                Else
                    If trazoant = "recta" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "arco" Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If

                End If
                ' Two neighbour pairs are rewritten before the call: a straight followed by a
                ' clothoid pretends the next segment is an arc of this radius, and a clothoid
                ' ahead of a straight pretends the previous segment is such an arc.
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If
                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If
                paso_long = longtramo / 30 'longitud en la que se divide el circulo
                maxx1 = x_med1
                maxy1 = y_med1
                longitraz = paso_long
sigue_nueva_cloto:
                ' The segment's start azimuth, radius and parameter are reloaded on every step, so
                ' each chord is computed from the clothoid start rather than from the previous
                ' chord.
                aztraz = az_med1
                radiotraz = radio_med1
                paramtraz = paramet_med1
                Call analiza_rep_clotoide()
                xx2 = xsal
                yy2 = ysal
                angularco = azsal
                x_med1 = maxx1
                y_med1 = maxy1
                x_med2 = xx2
                y_med2 = yy2
                'le restamos el valor minimo del plano
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                'y luego con la finxx e yy calculamos el otro extremo
                referenciax = x_med2 - xmin
                referenciay = y_med2 - ymin
                xpunto2 = CSng(referenciax * escala + increx)
                ypunto2 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1
                xextremo2 = xpunto2
                yextremo2 = ypunto2
                If pk_punto = pk_med1 Then
                    pintacolor = colorcarrp
                    pintatipolinea = 11
                Else
                    pintacolor = colorgridday
                    pintatipolinea = 1
                End If
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                pinta_recta()
                maxx1 = xx2
                maxy1 = yy2
                xx1 = xx2
                yy1 = yy2
                longitraz = longitraz + paso_long
                If longitraz <= longtramo + 0.000001 Then GoTo sigue_nueva_cloto
                ' trazoant now holds "clotoide", ready for the next clothoid's neighbour logic.
                trazoant = "clotoide"
                referenciax = minx1 - xmin
                referenciay = miny1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)



                ' AQUI DIBUJAMOS LA SEMIRRECTA DE ANGULO IGUAL AL RADIO CUANDO TOCA 
                If dibupkp = True Then
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 > 0 Then
                        aztraz = azi_mas100
                        longitraz = 60
                    Else
                        aztraz = azi_mas100
                        longitraz = 8
                    End If

                    Call analiza_recta()
                    xext1_pk = xsal
                    yext1_pk = ysal
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 > 0 Then
                        aztraz = azi_menos100
                        longitraz = 8
                    Else
                        aztraz = azi_menos100
                        longitraz = 60
                    End If
                    Call analiza_recta()
                    xext2_pk = xsal
                    yext2_pk = ysal
                    xextremo1 = xext1_pk
                    yextremo1 = ventaplan.Height - yext1_pk - 3
                    xextremo2 = xext2_pk
                    yextremo2 = ventaplan.Height - yext2_pk - 3
                    pinta_recta()
                End If
            End If 'de tipo 3 clotoide
            ' The last segment gets an extra tick at its end point, record totmedio, using the end
            ' azimuth. If this record's radius is zero, the previous record's radius picks the
            ' side.
            If i = totmedio - 1 Then ' sacamos rayita pk final sin que tenga radio eso
                FileGet(numfichmedio, regmedioplan, i)
                radio_med1 = regmedioplan.pradio
                If radio_med1 = 0 And i >= 6 Then
                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radio_med1 = regmedioplan.pradio
                End If
                FileGet(numfichmedio, regmedioplan, i + 1)
                x_med1 = regmedioplan.pxx
                y_med1 = regmedioplan.pyy
                az_med1 = regmedioplan.paz
                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)

                If dibupkp = True Then
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 >= 0 Then
                        aztraz = azi_mas100m2
                        longitraz = 60
                    Else
                        aztraz = azi_mas100m2
                        longitraz = 8
                    End If

                    Call analiza_recta()
                    xext1_pk = xsal
                    yext1_pk = ysal
                    xtraz = xpunto1
                    ytraz = ypunto1
                    If radio_med1 >= 0 Then
                        aztraz = azi_menos100m2
                        longitraz = 8
                    Else
                        aztraz = azi_menos100m2
                        longitraz = 60
                    End If
                    Call analiza_recta()
                    xext2_pk = xsal
                    yext2_pk = ysal
                    xextremo1 = xext1_pk
                    yextremo1 = ventaplan.Height - yext1_pk - 3
                    xextremo2 = xext2_pk
                    yextremo2 = ventaplan.Height - yext2_pk - 3
                    pinta_recta()

                End If
            End If
noplanote:
        Next
        pintacolor = colorgridday
        ' With station labels on, every record start from 4 to totmedio, the last point included,
        ' gets a text label.
        If dibupkp = True Then

            Dim fuent As New Font(fuentep, tamtextop)
            Dim fondopk As New SolidBrush(colormedianap)
            For i = 4 To totmedio
                FileGet(numfichmedio, regmedioplan, i)
                pk_med1 = regmedioplan.ppk
                x_med1 = regmedioplan.pxx
                y_med1 = regmedioplan.pyy
                az_med1 = regmedioplan.paz
                radio_med1 = regmedioplan.pradio
                ' A record with zero radius takes its side from the previous record, so a straight
                ' is labelled on the side of the curve before it.
                If radio_med1 = 0 And i > 4 Then
                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radio_med1 = regmedioplan.pradio
                End If

                'redondeamos a milimetros
                pk_med1 = Round(pk_med1, 3)

                ' Station labels use the chainage form: 1234.5678 rounds to "1234.568", splits
                ' into "1234" and ".568", and becomes "1+234.568". 45.2 becomes "0+045.200".
                cadenapk = Format(pk_med1, "0.000")

                cadena2 = cadenapk
                derecha = ""
                izq = Mid(cadena2, 1, Len(cadena2) - 4) ' *no cogemos el punto*

                decimales = Mid(cadena2, Len(cadena2) - 3, 4)
                If Len(izq) > 3 Then derecha = Mid(izq, 1, Len(izq) - 3) + "+" + Mid(izq, Len(izq) - 2, 3)
                If Len(izq) = 3 Then derecha = "0" + "+" + izq
                If Len(izq) = 2 Then derecha = "0" + "+" + "0" + izq
                If Len(izq) = 1 Then derecha = "0" + "+" + "0" + "0" + izq
                cadena2 = derecha + decimales

                cadenapk = " " + cadena2
                coi3 = Len(cadenapk) + 1
                ' The azimuth in grads is turned into degrees (× 0.9), then 270 is added, 360 is
                ' taken off when the sum exceeds 360, and 90 is added. For example, 150 grads
                ' gives 135, then 405, then 45, then 135.
                angtexto = (az_med1 * 0.9)
                angtexto = angtexto + 270
                If angtexto > 360 Then
                    angtexto = angtexto - 360
                End If
                angtexto = angtexto + 90
                ' For the final record, the side comes from the radius of the record before it, or
                ' the one before that if that radius is zero.
                If totmedio > 4 And i = totmedio Then
                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radio_med1 = regmedioplan.pradio
                    If radio_med1 = 0 And totmedio >= 6 Then
                        FileGet(numfichmedio, regmedioplan, i - 2)
                        radio_med1 = regmedioplan.pradio
                    End If
                End If
                ' Dividing pixels by escala turns them into world units: the label anchor moves 6
                ' pixels forward along the azimuth, then 60 pixels sideways.
                longi = 6 / escala
                xtraz = x_med1
                ytraz = y_med1
                aztraz = az_med1
                longitraz = longi
                Call analiza_recta()
                x_med1 = xsal
                y_med1 = ysal

                longi = (60 / escala)
                If radio_med1 >= 0 Then
                    angu = az_med1 + 100
                    If angu > 400 Then
                        angu = angu - 400
                    End If
                    xtraz = x_med1
                    ytraz = y_med1
                    aztraz = angu
                    longitraz = longi
                Else
                    ' On the minus-100 side, the anchor is pushed further out by the label length.
                    ' For example, font size 8 gives 6.0, and " 1+234.568" has 10 characters, so
                    ' coi3 is 11. That adds 66 pixels, making 126 in all.
                    altralign = tamtextop / 1.3333333
                    angu = az_med1 - 100
                    If angu < 0 Then
                        angu = angu + 400
                    End If
                    xtraz = x_med1
                    ytraz = y_med1
                    aztraz = angu
                    longitraz = longi + (coi3 * altralign / escala)
                End If
                Call analiza_recta()
                x_med1 = xsal
                y_med1 = ysal

                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1

                yextremo1 = ventaplan.Height - yextremo1 - 3

                Call DrawRotatedText(g, fuent, fondopk, cadenapk, xextremo1, yextremo1, angtexto)
            Next
            fuent.Dispose()
            fondopk.Dispose()
        End If

        ' Interval marks are placed at fixed station steps. Their points are looked up in
        ' matdibupla, and nothing is computed again here.
        If dibupkp2 = True Then
            ' vamos dibujando con pk cada 100

            Dim fuentpk As New Font(fuentep2, tamtextop2)
            Dim fondopk2 As New SolidBrush(colormedianap)
            Dim pk3 As Double
            Dim azimu3 As Double
            Dim larguero2 As Integer
            Dim esmayor As Boolean
            esmayor = False
            'buscamos el primer punto
            pintacolor = colorgridday
            FileGet(numfichmedio, regmedioplan, 4)
            co1 = regmedioplan.ppk
            FileGet(numfichmedio, regmedioplan, totmedio)
            co2 = regmedioplan.ppk
            ' The first station is derived exactly as in the one-time calculation above, so the
            ' stepped values match the stored stations exactly.
            co3 = Int(co1)
            pk3 = co1
            If dibupkp2 = True Then
                If co3 < distamaestras And co3 <> 0 Then co3 = distamaestras
                If co3 > distamaestras Then co3 = Int(co3 / distamaestras) * distamaestras
            End If
            If dibupkp3 = True Then
                If co3 < distanormales And co3 <> 0 Then co3 = distanormales
                If co3 > distanormales Then co3 = Int(co3 / distamaestras) * distamaestras
            End If
            cont1prol = co3

            ' A first station equal to the start station has no stored entry, because stations at
            ' a segment start are never stored, so the code goes straight to stepping.
            If cont1prol = pk3 Then GoTo noda
            'buscamos el pk punto  en el array
cont2prol:
            ' Stations are matched by exact equality; a station with no stored entry is skipped
            ' without a mark.
            For i = 1 To conta
                If cont1prol = matdibupla(i, 0) Then
                    kktipo = matdibuplatip(i)
                    x_med1 = matdibupla(i, 1)
                    y_med1 = matdibupla(i, 2)
                    az_med1 = matdibupla(i, 3)
                    GoTo fijo17
                End If
            Next
            GoTo noda
fijo17:
            'corregimos distancia maestras solo varia si solo despleg2 
            pk_med1prol = Int(cont1prol / distamaestras) * distamaestras
            If cont1prol - pk_med1prol = 0 Then
                esmayor = True
            Else
                esmayor = False
            End If
            azi_mas100 = az_med1 + 100
            If azi_mas100 >= 400 Then
                azi_mas100 = azi_mas100 - 400
            End If
            azi_menos100 = az_med1 - 100
            If azi_menos100 < 0 Then
                azi_menos100 = azi_menos100 + 400
            End If
            referenciax = x_med1 - xmin
            referenciay = y_med1 - ymin
            xpunto1 = CSng(referenciax * escala + increx)
            ypunto1 = CSng(referenciay * escala + increy)
            xtraz = xpunto1
            ytraz = ypunto1
            aztraz = azi_mas100
            ' A major mark is a tick of 8 and 33 pixels; a minor mark is 4 pixels each way.
            If esmayor = True Then
                longitraz = 8
            Else
                longitraz = 4
            End If
            Call analiza_recta()
            xext1_pk = xsal
            yext1_pk = ysal

            xtraz = xpunto1
            ytraz = ypunto1
            aztraz = azi_menos100
            If esmayor = True Then
                longitraz = 33
            Else
                longitraz = 4
            End If
            Call analiza_recta()
            xext2_pk = xsal
            yext2_pk = ysal
            xextremo1 = xext1_pk
            yextremo1 = ventaplan.Height - yext1_pk - 3
            xextremo2 = xext2_pk
            yextremo2 = ventaplan.Height - yext2_pk - 3
            pinta_recta()

            ' Only major marks get a label, formatted in the same chainage form as the record
            ' labels.
            If esmayor = True Then
                cont1prol = Round(cont1prol, 3)
                cadenat1 = Format(cont1prol, "0.000")
                cadena2 = cadenat1
                derecha = ""
                izq = Mid(cadena2, 1, Len(cadena2) - 4) ' *no cogemos el punto*

                decimales = Mid(cadena2, Len(cadena2) - 3, 4)
                If Len(izq) > 3 Then derecha = Mid(izq, 1, Len(izq) - 3) + "+" + Mid(izq, Len(izq) - 2, 3)
                If Len(izq) = 3 Then derecha = "0" + "+" + izq
                If Len(izq) = 2 Then derecha = "0" + "+" + "0" + izq
                If Len(izq) = 1 Then derecha = "0" + "+" + "0" + "0" + izq
                cadena2 = derecha + decimales

                cadenat1 = " " + cadena2
                larguero2 = Len(cadenat1) + 1

                angtexto = (az_med1 * 0.9)
                angtexto = angtexto + 270
                If angtexto > 360 Then
                    angtexto = angtexto - 360
                End If
                angtexto = angtexto + 90
                longi = 6 / escala
                xtraz = x_med1
                ytraz = y_med1
                aztraz = az_med1
                longitraz = longi
                Call analiza_recta()
                x_med1 = xsal
                y_med1 = ysal
                longi = 33 / escala

                altralign = tamtextop2 / 1.3333333

                angu = az_med1 - 100
                If angu < 0 Then
                    angu = angu + 400
                End If
                xtraz = x_med1
                ytraz = y_med1
                aztraz = angu
                ' These labels always go on the minus-100 side: 33 pixels plus the label-length
                ' allowance, with font size divided by 1.3333333 per character.
                longitraz = longi + (larguero2 * altralign / escala)
                Call analiza_recta()
                x_med1 = xsal
                y_med1 = ysal

                referenciax = x_med1 - xmin
                referenciay = y_med1 - ymin
                xpunto1 = CSng(referenciax * escala + increx)
                ypunto1 = CSng(referenciay * escala + increy)
                xextremo1 = xpunto1
                yextremo1 = ypunto1

                yextremo1 = ventaplan.Height - yextremo1 - 3

                Call DrawRotatedText(g, fuentpk, fondopk2, cadenat1, xextremo1, yextremo1, angtexto)
            End If

noda:
            ' The stepping mirrors the one-time calculation, with the normal spacing when both
            ' mark kinds are on and the master spacing otherwise, until the last station is
            ' reached.
            If dibupkp2 = True And dibupkp3 = True Then
                cont1prol = cont1prol + distanormales
                If cont1prol < co2 Then
                    GoTo cont2prol
                End If
            End If
            If dibupkp2 = True And dibupkp3 = False Then
                cont1prol = cont1prol + distamaestras
                If cont1prol < co2 Then
                    GoTo cont2prol
                End If
            End If
            fuentpk.Dispose()
            fondopk2.Dispose()
        End If


        ' PASAMOS A DIBUJAR EL FONDO
        If enseñafondo = True Then
            ' Background entities come from alist as regisfondo items and are drawn only when
            ' shown and the list is not empty.
            If alist.Count <> 0 Then

                ' When the text colour matches a white or black background, it is switched to the
                ' opposite colour so it stays readable.
                If colorgridp = colortextop And colorgridp = Color.White Then
                    colortextop = Color.Black
                End If
                If colorgridp = colortextop And colorgridp = Color.Black Then
                    colortextop = Color.White
                End If

                Dim fuente As New Font(fuentep, tamtextop)
                ' Two passes are made, first over even indices and then over odd ones, with a
                ' refresh between them, so the whole background appears in coarse form before it
                ' fills in.
                pasada = 0
                saltos = 2
                vcadena1 = ""
                Do

                    For i = pasada To alist.Count - 1 Step saltos

                        elemento = DirectCast(alist.Item(i), regisfondo)
                        x_med1 = elemento.fx1
                        y_med1 = elemento.fy1
                        z_med1 = elemento.fz1
                        x_med2 = elemento.fx2
                        y_med2 = elemento.fy2
                        z_med2 = elemento.fz2
                        tipofondo = elemento.ftipo
                        cadena1 = elemento.ftexto
                        grosor = elemento.fgrosor
                        encr = elemento.fnumcolor
                        fichero = elemento.fcapa
                        angu = elemento.frotacion

                        'hacemos todo plano pues viene de un dwf
                        colblock = Color.White
                        estilotext = "AutoCad-VB"

                        Call rut_equivalencia_colores(estilotext, encr, colblock)

                        coldibujo = colblock
                        colbloqcu = coldibujo
                        colbloqtexto = colblock

                        ' The brush alpha is the configured transparency, so background text is
                        ' drawn with that transparency.
                        Dim fondo2 As New SolidBrush(Color.FromArgb(transpafondo, colbloqtexto))
                        If tipofondo = "recta" Then
                            referenciax = x_med1 - xmin
                            referenciay = y_med1 - ymin
                            xpunto1 = CSng(referenciax * escala + increx)
                            ypunto1 = CSng(referenciay * escala + increy)
                            'y luego con la finxx e yy calculamos el otro extremo
                            referenciax = x_med2 - xmin
                            referenciay = y_med2 - ymin
                            xpunto2 = CSng(referenciax * escala + increx)
                            ypunto2 = CSng(referenciay * escala + increy)
                            xextremo1 = xpunto1
                            yextremo1 = ypunto1
                            xextremo2 = xpunto2
                            yextremo2 = ypunto2
                            ' The stored thickness picks the line type: below 26 gives 1, 26 to 99
                            ' gives 11, and 100 or more gives 111.
                            If grosor < 26 Then
                                pintacolor = colbloqcu
                                pintatipolinea = 1
                            End If
                            If grosor >= 26 And grosor < 100 Then
                                pintacolor = colbloqcu
                                pintatipolinea = 11
                            End If
                            If grosor >= 100 Then
                                pintacolor = colbloqcu
                                pintatipolinea = 111
                            End If

                            yextremo1 = ventaplan.Height - yextremo1 - 3
                            yextremo2 = ventaplan.Height - yextremo2 - 3

                            pinta_recta_fondo(transpafondo)

                        End If
                        If tipofondo = "circulo" Then

                            referenciax = x_med1 - xmin
                            referenciay = y_med1 - ymin
                            xpunto1 = CSng(referenciax * escala + increx)
                            ypunto1 = CSng(referenciay * escala + increy)
                            ' For a circle, the second x field holds the radius, and it is scaled
                            ' to pixels.
                            radio = x_med2 * escala

                            xextremo1 = xpunto1
                            yextremo1 = ypunto1
                            xextremo2 = xpunto2
                            yextremo2 = ypunto2

                            If grosor < 26 Then
                                pintacolor = colbloqcu
                                pintatipolinea = 1
                            Else
                                pintacolor = colbloqcu
                                pintatipolinea = 11
                            End If

                            yextremo1 = ventaplan.Height - yextremo1 - 3

                            yextremo2 = ventaplan.Height - yextremo2 - 3


                            pinta_circulo_fondo(transpafondo)

                        End If
                        ' TEXTO CON ROTACION
                        If tipofondo = "texto" Then
                            referenciax = x_med1 - xmin
                            referenciay = y_med1 - ymin
                            xpunto1 = CSng(referenciax * escala + increx)
                            ypunto1 = CSng(referenciay * escala + increy)
                            xextremo1 = xpunto1
                            yextremo1 = ypunto1


                            ' Plain text uses its own rotation, which imagen_angul converts to a
                            ' screen angle.
                            cara = angu
                            Call imagen_angul(cara, angimagen)

                            yextremo1 = ventaplan.Height - yextremo1 - 3
                            ' Texts whose anchor falls outside the box are not drawn, which saves
                            ' rotating text that cannot be seen.
                            If xextremo1 > 0 And xextremo1 < ventaplan.Width And yextremo1 > 0 And yextremo1 < ventaplan.Height Then
                                Call DrawRotatedText(g, fuente, fondo2, cadena1, xextremo1, yextremo1, angimagen)
                            End If
                        End If
                        If tipofondo = "Mtexto" Then
                            referenciax = x_med1 - xmin
                            referenciay = y_med1 - ymin
                            xpunto1 = CSng(referenciax * escala + increx)
                            ypunto1 = CSng(referenciay * escala + increy)
                            xextremo1 = xpunto1
                            yextremo1 = ypunto1

                            ' Multiline text has no stored rotation. Its angle is taken from the
                            ' direction vector held in the second point, converted from radians to
                            ' degrees.
                            Call halla_ang_rad(0, 0, x_med2, y_med2, radian)
                            cara = CSng((radian * 360) / (2 * pi))
                            Call imagen_angul(cara, angimagen)

                            yextremo1 = ventaplan.Height - yextremo1 - 3
                            If xextremo1 > 0 And xextremo1 < ventaplan.Width And yextremo1 > 0 And yextremo1 < ventaplan.Height Then
                                Call DrawRotatedText(g, fuente, fondo2, cadena1, xextremo1, yextremo1, angimagen)
                            End If
                        End If
                        ' TEXTO CON ROTACION
                        If tipofondo = "texto_cota" Then
                            ' texto_cota has no rotation of its own, so it is drawn level.
                            cara = 0
                            referenciax = x_med1 - xmin
                            referenciay = y_med1 - ymin
                            xpunto1 = CSng(referenciax * escala + increx)
                            ypunto1 = CSng(referenciay * escala + increy)
                            xextremo1 = xpunto1
                            yextremo1 = ypunto1
                            yextremo1 = ventaplan.Height - yextremo1 - 3
                            ' Level texts are prefixed with "_ " and drawn horizontally.
                            cadena1 = "_ " + cadena1
                            If xextremo1 > 0 And xextremo1 < ventaplan.Width And yextremo1 > 0 And yextremo1 < ventaplan.Height Then
                                Call DrawRotatedText(g, fuente, fondo2, cadena1, xextremo1, yextremo1, cara)
                            End If
                        End If
                        fondo2.Dispose()
                        ' In action 1009, if the mouse has moved since coorXant and coorYant were
                        ' recorded, the drawing is abandoned at once. vcadena1 then stays empty,
                        ' and rut_dibuja_NoPermanentes is not called.
                        If accion = 1009 Then
                            xpunto1 = Control.MousePosition.X
                            ypunto1 = Control.MousePosition.Y
                            If xpunto1 <> coorXant Or ypunto1 <> coorYant Then fuente.Dispose() : Exit Sub
                        End If
                    Next
                    ' Refreshing and yielding after each pass shows the partial picture and lets
                    ' pending input, such as the mouse move checked above, be processed.
                    ventaplan.Refresh()
                    Application.DoEvents()
                    If Not pasada + 1 < saltos Then Exit Do
                    pasada = pasada + 1
                Loop
                fuente.Dispose()

                ' vcadena1 signals that every background pass finished.
                vcadena1 = "dibucompletado"
            End If
        End If
        ' Runs after all the drawing above, on every path that reaches the end of the routine.
        Call rut_dibuja_NoPermanentes()

    End Sub

End Class
