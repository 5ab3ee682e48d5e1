' Renders the horizontal alignment into the plan picture box and loads tunnel cross-section points
' for the selected stations. dibuja_planta reads display settings from a random-access
' configuration file and recomputes the visible world window for the current zoom mode. It then
' walks the alignment records, drawing straights as single segments and arcs and clothoids as 30
' chords each, and finally marks the first selected station. organiza_dibuja_cortes matches each
' selected station's template name against the template list, copies that template's points from
' the tunnel section file into matcortes, and passes them on to gen_vertices and dibuja_seccion_4.
' Both routines share form-level state: open file numbers, matrices, scale, offsets and window
' limits.
Imports System.Windows.Forms.Cursors
Imports System.Drawing.Drawing2D
Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the whole plan into a fresh bitmap. Settings are read first, then the window is
    ''' adjusted by the zoom mode, and only then is geometry projected, because every drawn point
    ''' uses xmin, ymin and escala as they stand after the zoom step.
    ''' </summary>
    Private Sub dibuja_planta()

        Dim regconfig As New Modul_variables.regisconfig
        Dim az As Double
        Dim pp As Double
        Dim p As Integer
        Dim numreg As Integer
        Dim amaplan As Integer
        Dim tipotrazo As Integer
        Dim x As Single
        Dim y As Single
        Dim xx1 As Double
        Dim yy1 As Double
        Dim xx2 As Double
        Dim yy2 As Double
        Dim colorter1 As Color
        Dim colorter2 As Color
        Dim colorter3 As Color
        Dim colorter4 As Color
        Dim colorter5 As Color
        Dim distseg As Double
        Dim distseg2 As Double
        Dim xxm As Single
        Dim yym As Single
        Dim longi As Double
        Dim param1 As Double
        Dim radioop As Double
        Dim numreg2 As Integer
        Dim u As Integer
        Dim longitotal As Double
        Dim distseg1 As Double
        Dim xtsal As Double
        Dim ytsal As Double
        Dim xsal1 As Double
        Dim ysal1 As Double
        Dim xxm1 As Double
        Dim yym1 As Double
        Dim xfin As Double
        Dim yfin As Double
        Dim xsal11 As Double
        Dim ysal11 As Double
        Dim xsal12 As Double
        Dim ysal12 As Double
        ' The random-access record length is the size of the structure, so each record number maps
        ' to one full regisconfig slot in dataconvert.cfg.
        numreg2 = Len(regconfig)
        numreg = FreeFile()
        FileOpen(numreg, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , numreg2)
        ' Record 100 receives the structure as it is first created, and record 1 receives the same
        ' structure with ccheck1 set to True; both writes happen before any settings are read.
        FilePut(numreg, regconfig, 100)
        regconfig.ccheck1 = True
        FilePut(numreg, regconfig, 1)
        ' Record 8 holds the grid switch and grid spacing; cd2 is copied into the local u.
        FileGet(numreg, regconfig, 8)
        activagridp = regconfig.ccheck1
        gridxyp = regconfig.cd1
        u = regconfig.cd2
        ' Record 9 stores colours as ARGB integers: cd1 becomes the background colour and cd2 the
        ' alignment line colour.
        FileGet(numreg, regconfig, 9)
        autogridp = regconfig.ccheck1
        colorter1 = Color.FromArgb(regconfig.cd1)
        colorter2 = Color.FromArgb(regconfig.cd2)
        ' Record 10 holds the station-label options. The integer flags ci2 and ci3 count as True
        ' only when they equal exactly 1.
        FileGet(numreg, regconfig, 10)
        dibupkp = regconfig.ccheck1
        tamtextop = regconfig.ci1
        fuentep = Trim$(regconfig.cs1)
        If regconfig.ci2 = 1 Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If
        If regconfig.ci3 = 1 Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If
        tamtextop2 = regconfig.ci4
        fuentep2 = Trim$(regconfig.cs2)
        colorter3 = Color.FromArgb(regconfig.cd1)
        colorter4 = Color.FromArgb(regconfig.cd2)
        colorter5 = Color.FromArgb(regconfig.cd3)
        FileClose(numreg)
        ' When the stored background and line colours are equal, the alignment would be invisible,
        ' so a fixed black, lime, magenta and gray scheme replaces them.
        If colorter1 = colorter2 Then
            colorter1 = Color.Black
            colorter2 = Color.Lime
            colorter3 = Color.Magenta
            colorter4 = Color.Gray
        End If

        ' Returns when there are no alignment records, leaving the previous picture untouched,
        ' because the drawing loop needs at least records 4 and 5.
        If totmedioplan = 0 Then
            Exit Sub
        End If

        ventaplan.BackColor = colorter1

        ' The old image is kept so it can be disposed only after the new bitmap is assigned to the
        ' picture box, so the control never holds a disposed image.
        Dim imgant As System.Drawing.Image = ventaplan.Image
        If g IsNot Nothing Then g.Dispose()
        If gmom IsNot Nothing Then gmom.Dispose()
        bmp = New Bitmap(ventaplan.Width, ventaplan.Height)
        g = Drawing.Graphics.FromImage(bmp)
        ventaplan.Image = bmp
        If imgant IsNot Nothing Then imgant.Dispose()
        ' gmom draws straight onto the control surface, while g draws into the bitmap that stays
        ' attached as the control's image.
        gmom = ventaplan.CreateGraphics()

        ' Mode 0 fits the full plan extent. The resulting window and scale are stored as the
        ' reference values that zoom out and wheel zoom out compare against.
        If zoom = 0 Then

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

        ' Zoom in keeps the middle half of the current fixed window. For example, xminfijo 0 and
        ' xmaxfijo 400 give distseg 100, so the new x range is 100 to 300.
        If zoom = 1 Then
            Dim xminant As Double = xmin
            Dim yminant As Double = ymin
            Dim xmaxant As Double = xmax
            Dim ymaxant As Double = ymax
            Dim escalaant As Double = escala
            distseg = (xmaxfijo - xminfijo) / 4
            distseg2 = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + distseg
            xmax = xmaxfijo - distseg
            ymin = yminfijo + distseg2
            ymax = ymaxfijo - distseg2

            calculo_tamaño_proporcional()

            ' A window narrower than 0.01 in either axis is not accepted, and the previous extent
            ' and scale are restored.
            If (xmaxventa - xminventa) > 0.01 And (ymaxventa - yminventa) > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escala = escalaant
            End If
        End If

        ' Zoom out doubles the window around its centre. For example, 100 to 300 gives distseg
        ' 100, so the new range is 0 to 400. It is refused once escala is below half of escalatot.
        If zoom = 2 Then
            If Not (escala < escalatot / 2) Then
                distseg = (xmaxfijo - xminfijo) / 2
                distseg2 = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - distseg
                xmax = xmaxfijo + distseg
                ymin = yminfijo - distseg2
                ymax = ymaxfijo + distseg2

                calculo_tamaño_proporcional()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If
        End If

        ' Mode 3 uses the rectangle in cxxmin..cyymax and keeps the same 0.01 minimum-size check
        ' as zoom in, restoring the old window on failure.
        If zoom = 3 Then
            Dim xminant As Double = xmin
            Dim yminant As Double = ymin
            Dim xmaxant As Double = xmax
            Dim ymaxant As Double = ymax
            Dim escalaant As Double = escala

            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax

            calculo_tamaño_proporcional()

            If (xmaxventa - xminventa) > 0.01 And (ymaxventa - yminventa) > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escala = escalaant
            End If

        End If

        ' Pan shifts all four limits by the offsets xxxx2 and yyyy2, so the window size does not
        ' change.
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

        ' The distances from the cursor to each edge are halved, so the point under the cursor
        ' stays fixed on screen. For example, cursor x 100 with edges 0 and 400 gives 50 to 250,
        ' and escala doubles to match.
        If zoom = 5 Then  'rueda raton arriba

            Dim xminant As Double = xmin
            Dim yminant As Double = ymin
            Dim xmaxant As Double = xmax
            Dim ymaxant As Double = ymax
            Dim escalaant As Double = escala

            distseg = (coordenadax - xminfijo) / 2
            xmin = coordenadax - distseg
            distseg = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + distseg

            distseg = (coordenaday - yminfijo) / 2
            ymin = coordenaday - distseg
            distseg = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + distseg

            escala = escala * 2

            calculo_tamaño_rueda()

            If (xmaxventa - xminventa) > 0.01 And (ymaxventa - yminventa) > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = xminant
                ymin = yminant
                xmax = xmaxant
                ymax = ymaxant
                escala = escalaant
            End If
        End If

        ' This is the inverse of wheel up: edge distances from the cursor are doubled and escala
        ' is halved. For example, cursor 100 with edges 50 and 250 gives 0 to 400. It has the same
        ' lower limit as zoom out.
        If zoom = 6 Then  'rueda raton abajo
            If Not (escala < escalatot / 2) Then

                distseg = (coordenadax - xminfijo) * 2
                xmin = coordenadax - distseg
                distseg = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + distseg

                distseg = (coordenaday - yminfijo) * 2
                ymin = coordenaday - distseg
                distseg = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + distseg

                escala = escala / 2

                calculo_tamaño_rueda()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If

        End If
        ' Mode 7 leaves the window unchanged and only restores the previous zoom mode.
        If zoom = 7 Then
            zoom = zoomant
        End If

        ' Alignment elements start at record 4. Each record p supplies its start point and
        ' parameters, and record p+1 supplies the next start point, so the loop stops one short of
        ' totmedioplan.
        For p = 4 To totmedioplan - 1

            FileGet(numfichmedioplan, regmedioplan, p)

            tipotrazo = regmedioplan.ptipo
            radioop = regmedioplan.pradio
            longi = regmedioplan.plongi
            param1 = regmedioplan.pparam
            pp = regmedioplan.ppk
            xx1 = regmedioplan.pxx
            yy1 = regmedioplan.pyy
            az = regmedioplan.paz

            ' Reading p+1 overwrites the shared regmedioplan buffer, which is why every field of
            ' record p was copied into locals first.
            FileGet(numfichmedioplan, regmedioplan, p + 1)

            xx2 = regmedioplan.pxx
            yy2 = regmedioplan.pyy

            ' The station is rounded to three decimals before it is handed to the arc and clothoid
            ' routines as pktraz.
            pp = Math.Round(pp, 3)
            If tipotrazo = 1 Then
                ' Elements with zero length are skipped entirely, including their endpoint
                ' markers.
                If longi = 0 Then
                    GoTo siguientereg
                End If
                ' World to pixel mapping is (coordinate - min) * escala + offset. For example, x
                ' 1100 with xmin 1000, escala 0.5 and increx 10 gives pixel 60.
                xsal11 = xx1 - xmin
                ysal11 = yy1 - ymin
                xsal12 = xx2 - xmin
                ysal12 = yy2 - ymin
                x = xsal11 * escala + increx
                y = ysal11 * escala + increy
                xxm = xsal12 * escala + increx
                yym = ysal12 * escala + increy

                xextremo1 = x
                yextremo1 = y
                xextremo2 = xxm
                yextremo2 = yym
                pintacolor = colorter2
                pintatipolinea = 1
                ' Screen y grows downward, so y is flipped against the control height with a
                ' 3-pixel margin. For example, height 400 and y 60 gives 337.
                yextremo1 = ventaplan.Height - yextremo1 - 3
                yextremo2 = ventaplan.Height - yextremo2 - 3
                pinta_recta()

                ' Small circles of radius 2 mark both ends of each element.
                radio = 2
                xextremo1 = x
                yextremo1 = y
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
                xextremo1 = xxm
                yextremo1 = yym
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
            End If

            If tipotrazo = 2 Then
                If longi = 0 Then
                    GoTo siguientereg
                End If
                ' The arc routine reads its input from shared fields: start station, start point,
                ' azimuth, radius, and longitraz as the distance along the arc. It returns the
                ' point in xsal and ysal.
                pktraz = pp
                xtraz = xx1
                ytraz = yy1
                aztraz = az
                longitotal = longi
                radiotraz = radioop
                xxm1 = xtraz
                yym1 = ytraz
                ' The arc is drawn as 30 equal chords. For example, length 90 gives steps of 3,
                ' evaluated at 3, 6, up to 90.
                distseg1 = longitotal / 30
                xtsal = xtraz
                ytsal = ytraz
                longitraz = distseg1
                ' Each pass draws a chord from the previous point (xtsal, ytsal) to the newly
                ' evaluated point, then advances. xfin and yfin keep the last point for the end
                ' marker.
                While True
                    analiza_circulo()

                    xsal1 = xsal
                    ysal1 = ysal
                    xx1 = xtsal
                    yy1 = ytsal
                    xx2 = xsal1
                    yy2 = ysal1
                    xsal11 = xx1 - xmin
                    ysal11 = yy1 - ymin
                    xsal12 = xx2 - xmin
                    ysal12 = yy2 - ymin
                    x = xsal11 * escala + increx
                    y = ysal11 * escala + increy
                    xxm = xsal12 * escala + increx
                    yym = ysal12 * escala + increy
                    xextremo1 = x
                    yextremo1 = y
                    xextremo2 = xxm
                    yextremo2 = yym
                    pintacolor = colorter2
                    pintatipolinea = 1
                    yextremo1 = ventaplan.Height - yextremo1 - 3
                    yextremo2 = ventaplan.Height - yextremo2 - 3
                    pinta_recta()

                    xtsal = xsal1
                    ytsal = ysal1
                    xfin = xsal1
                    yfin = ysal1
                    longitraz = longitraz + distseg1
                    ' The 1e-6 tolerance lets the step that lands at the full length still be
                    ' drawn despite accumulated floating error. The next step, for example 93
                    ' after 90, ends the loop.
                    If longitraz > longitotal + 0.000001 Then
                        Exit While
                    End If
                End While

                ' trazoant is a shared field, so the value set here is what the next clothoid sees
                ' as the type of the element before it.
                trazoant = "arco"
                ' The end markers use the stored start point and the last evaluated chord point,
                ' not record p+1.
                xsal11 = xxm1 - xmin
                ysal11 = yym1 - ymin
                xsal12 = xfin - xmin
                ysal12 = yfin - ymin
                x = xsal11 * escala + increx
                y = ysal11 * escala + increy
                xxm = xsal12 * escala + increx
                yym = ysal12 * escala + increy
                radio = 2
                xextremo1 = x
                yextremo1 = y
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
                xextremo1 = xxm
                yextremo1 = yym
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
            End If

            ' A clothoid needs both neighbouring elements, so their radius, parameter and type are
            ' read into the ant and pos fields before sampling.
            If tipotrazo = 3 Then

                If longi = 0 Then
                    GoTo siguientereg
                End If
                pktraz = pp
                xtraz = xx1
                ytraz = yy1
                aztraz = az
                longitotal = longi
                radiotraz = radioop
                paramtraz = param1
                xxm1 = xtraz
                yym1 = ytraz
                ' For the first element (p = 4) no previous record is read, and trazoant keeps
                ' whatever value was left from earlier drawing.
                If p > 4 Then
                    FileGet(numfichmedioplan, regmedioplan, p - 1)
                    radioanttraz = regmedioplan.pradio
                    paramanttraz = regmedioplan.pparam
                    If regmedioplan.ptipo = 1 Then trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                End If
                FileGet(numfichmedioplan, regmedioplan, p + 1)
                pkpostraz = regmedioplan.ppk
                radiopostraz = regmedioplan.pradio
                parampostraz = regmedioplan.pparam
                xpostraz = regmedioplan.pxx
                ypostraz = regmedioplan.pyy
                azpostraz = regmedioplan.paz
                If regmedioplan.ptipo = 1 Then trazopos = "recta"
                If regmedioplan.ptipo = 2 Then trazopos = "arco"
                If regmedioplan.ptipo = 3 Then trazopos = "clotoide"

                ' A straight followed by a clothoid treats the following element as an arc with
                ' this clothoid's radius and parameter 0.
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If

                ' In the mirror case, a clothoid before a straight treats the previous element as
                ' an arc with this radius.
                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If
                distseg = longitotal / 30
                xtsal = xtraz
                ytsal = ytraz
                longitraz = distseg
                While True
                    ' The start azimuth, radius and parameter are reloaded on every pass, so each
                    ' call sees the element's own values whatever the previous call left in those
                    ' shared fields.
                    aztraz = az
                    radiotraz = radioop
                    paramtraz = param1
                    analiza_rep_clotoide()
                    xsal1 = xsal
                    ysal1 = ysal
                    xx1 = xtsal
                    yy1 = ytsal
                    xx2 = xsal1
                    yy2 = ysal1
                    xsal11 = xx1 - xmin
                    ysal11 = yy1 - ymin
                    xsal12 = xx2 - xmin
                    ysal12 = yy2 - ymin
                    x = xsal11 * escala + increx
                    y = ysal11 * escala + increy
                    xxm = xsal12 * escala + increx
                    yym = ysal12 * escala + increy
                    xextremo1 = x
                    yextremo1 = y
                    xextremo2 = xxm
                    yextremo2 = yym
                    pintacolor = colorter2
                    pintatipolinea = 1
                    yextremo1 = ventaplan.Height - yextremo1 - 3
                    yextremo2 = ventaplan.Height - yextremo2 - 3
                    pinta_recta()
                    xtsal = xsal1
                    ytsal = ysal1
                    xfin = xsal1
                    yfin = ysal1
                    longitraz = longitraz + distseg
                    If longitraz > longitotal + 0.000001 Then
                        Exit While
                    End If
                End While

                ' The element is recorded as a clothoid so the following element can read its type
                ' from trazoant.
                trazoant = "clotoide"
                xsal11 = xxm1 - xmin
                ysal11 = yym1 - ymin
                xsal12 = xfin - xmin
                ysal12 = yfin - ymin
                x = xsal11 * escala + increx
                y = ysal11 * escala + increy
                xxm = xsal12 * escala + increx
                yym = ysal12 * escala + increy
                radio = 2
                xextremo1 = x
                yextremo1 = y
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
                xextremo1 = xxm
                yextremo1 = yym
                yextremo1 = ventaplan.Height - yextremo1 - 3
                pinta_circulo()
            End If
siguientereg:
        Next p
        ' The marker uses the first selected station. The string columns 1, 2 and 3 of
        ' matcorteejestr hold its azimuth, x and y, and Val converts them.
        valorazp = Val(matcorteejestr(matpkplano(1), 1))
        valorxp = Val(matcorteejestr(matpkplano(1), 2))
        valoryp = Val(matcorteejestr(matpkplano(1), 3))
        Dim x1general As Double = (valorxp - xmin)
        Dim y1general As Double = (valoryp - ymin)
        Dim xxm3 As Single = (x1general * escala) + increx
        Dim yym3 As Single = (y1general * escala) + increy
        xextremo1 = xxm3
        yextremo1 = yym3
        radio = 2
        ' Line style 2 and magenta set the marker apart from the alignment end circles.
        pintacolor = Color.Magenta
        pintatipolinea = 2
        xextremo1 = xxm3
        yextremo1 = yym3
        yextremo1 = ventaplan.Height - yextremo1 - 3
        pinta_circulo()

        ' Str gives positive numbers a leading space; values are rounded to three decimals before
        ' display.
        txtx.Text = Str(Math.Round(valorxp, 3))
        txty.Text = Str(Math.Round(valoryp, 3))
        txtaz.Text = Str(Math.Round(valorazp, 3))
        textazplantilla.Text = Str(Math.Round(valorazp, 3))

    End Sub
    ''' <summary>
    ''' For each selected station, this loads the points of its cross-section template into
    ''' matcortes and draws the section. The section index xaux is passed on so the vertex and
    ''' drawing routines know which one they are handling.
    ''' </summary>
    Private Sub organiza_dibuja_cortes()

        Dim regg As New Modul_variables.regismediosecctunel
        Dim numtunel As Integer
        Dim altura As Double
        Dim tipocorte As String
        Dim letracom As String
        Dim pkcorte As Integer
        Dim pkpk As Integer
        Dim fillapk As Integer
        Dim i As Double
        Dim x As Double
        Dim nombreplanttraz As String = ""
        Dim nombreplant As String
        Dim pk As Integer
        Dim xaux As Integer

        ' Selected stations occupy matpkplano(1..ns). Column 4 of the station row in
        ' matcorteejestr holds the template name used for matching.
        For xaux = 1 To ns
            pkpk = matpkplano(xaux)
            nombreplanttraz = matcorteejestr(pkpk, 4)
            ' Every template list row is tested. If more than one row has the same name, each
            ' match reloads matcortes and calls gen_vertices again, and the last one wins.
            For fillapk = 1 To totlistapk
                pk = matlistapkpk(fillapk, 0)
                x = matlistapkpk(fillapk, 1)
                i = matlistapkpk(fillapk, 2)
                nombreplant = matlistaplantilla(fillapk)
                If nombreplanttraz = nombreplant Then
                    ' Record pk is a header with the station, the number of points and the
                    ' template name. The points follow in records pk+1 to pk+numtunel.
                    FileGet(numfichmediotu, regmediosecctu, pk)
                    x = regmediosecctu.setupk
                    numtunel = regmediosecctu.setunumpun
                    nombreplant = Trim(regmediosecctu.setuplantilla)
                    ' pkcorte - pk turns file record numbers into rows 1 to numtunel of matcortes.
                    ' For example, pk 40 with 3 points fills rows 1 to 3 from records 41 to 43.
                    For pkcorte = pk + 1 To pk + numtunel
                        Dim d As Double
                        Dim a As Double
                        FileGet(numfichmediotu, regmediosecctu, pkcorte)
                        d = regmediosecctu.setudista
                        a = regmediosecctu.setucota
                        i = regmediosecctu.setupendiente
                        altura = regmediosecctu.setuangulo
                        ' radio is the form-level field that pinta_circulo also reads, so loading
                        ' a section replaces the marker radius left by dibuja_planta.
                        radio = regmediosecctu.seturadio
                        tipocorte = Trim(regmediosecctu.setutipo)
                        letracom = Trim(regmediosecctu.setucomplement)

                        ' Numeric columns 1 to 5 hold distance, elevation, slope, angle and
                        ' radius. The string columns hold the point type and the complement
                        ' letter.
                        matcortes(pkcorte - pk, 1) = d   'distancia
                        matcortes(pkcorte - pk, 2) = a   'cota
                        matcortes(pkcorte - pk, 3) = i
                        matcortes(pkcorte - pk, 4) = altura  'angulo
                        matcortes(pkcorte - pk, 5) = radio  'radio
                        matcortesstr(pkcorte - pk, 1) = tipocorte
                        matcortesstr(pkcorte - pk, 2) = letracom
                    Next
                    ' totcortes tells later routines how many matcortes rows belong to this
                    ' template. Rows beyond it may still hold data from a longer template.
                    totcortes = numtunel
                    If xaux = 1 Then
                        textplantilla.Text = nombreplant
                    End If
                    ' Vertices are generated only when a template matched, using the station's
                    ' matcorteejestr row pkpk.
                    gen_vertices(xaux, pkpk)
                End If
            Next fillapk
            ' The section is drawn after the whole template list has been scanned, even when no
            ' name matched, in which case matcortes and totcortes still hold the previous data.
            dibuja_seccion_4(xaux)
        Next xaux
    End Sub

End Class
