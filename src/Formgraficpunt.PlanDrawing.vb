' Renders the plan view of an alignment into the ventapunt picture box. It reads display settings
' from a random-access config file, updates the view limits for the requested zoom mode, then
' paints the grid, the alignment elements, the element-start ticks with their labels and the
' regular station ticks onto a fresh bitmap. The alignment comes from records 4 to totmedio of
' file numfichmedio: record i holds the type, chainage, coordinates, azimuth, radius, length and
' parameter of the element starting there, and record i+1 gives its end. Geometry is delegated to
' analiza_recta, analiza_circulo and analiza_rep_clotoide, which read form fields such as xtraz,
' ytraz, aztraz and longitraz and return a point in xsal, ysal and azsal, so those fields must be
' set right before each call. Station positions are computed once and cached in matdibupla and
' matdibuplatip, guarded by calculadografpla, and the station-tick pass at the end reads only that
' cache.
Partial Public Class Formgraficpunt
    Inherits Form

    ''' <summary>
    ''' World-to-screen mapping used throughout: screen x = (X − xmin)·escala + increx, and screen y
    ''' = Height − ((Y − ymin)·escala + increy) − 3, so world Y grows upwards on screen. Azimuths
    ''' are in grads (400 per turn): adding or subtracting 100 gives the two perpendicular
    ''' directions, and multiplying by 0.9 converts to degrees.
    ''' </summary>
    Private Sub dibuja_puntos()
        Dim regis As regisconfig 'registro de configuracion

        Dim tampu, c, divgridp As Integer

        Dim i As Integer

        Dim tipopk As Integer

        Dim pkp, pkp2, xxpk, yypk, xxpk2, yypk2 As Double

        Dim azimutpk, azimutpk2, radiopk, radiopk2, longipk, parampk As Double

        Dim almeno1, almeno2, y1pk2, y2pk2 As Double

        Dim alignroto, longitrapul As Double

        Dim xinicio, yinicio, xingreso, yingreso, xantpendiente, yantpendiente As Double

        Dim difiX, difiY As Double

        Dim grados As Single

        Dim xcad1, ycad1, azcad1 As Double

        Dim ipkp, longsegpk, pkant, pkrecorrido As Double

        Dim razim, razimy As Double

        Dim xminantre, xmaxantre, yminantre, ymaxantre, escalaantre As Double

        Dim var, var2 As Double

        Dim diferpto1, diferpto2, menordif As Double

        Dim gridxy, auxiliar As Single

        Dim xinicial, yinicial, xavance, yavance, deci As Double

        Dim difxgrid1, difygrid1 As Double

        Dim xgrid1, ygrid1, xgrid2, ygrid2 As Single

        Dim xtic1, ytic1, xtic2, ytic2 As Double

        Dim cadena1, Cadena2, Cadena3, cadena4 As String

        Dim obtpk As Double

        Dim centro As Single

        Dim azlado1, azlado2, longtexto, longdesplaza As Double

        Dim brushText As SolidBrush

        Dim fuentetext As Font

        Dim longcadena As Integer

        Dim varfuente1 As Double

        Dim cadenapk As String

        Dim centro2 As Single

        Dim azlado3, azimutantPK, longtexto2, longdesplaza2 As Double

        Dim brushText2 As SolidBrush

        Dim fuentetext2 As Font

        Dim longcadena2 As Integer

        Dim nummuestreantPK, pkant2, nummuestreoF, div, longsegpk2, ipkp2, varfuente2 As Double

        Dim cadenakp As String

        Dim punno As Boolean

        Dim difx, dify As Double

        Dim color2, color3, colorext1, colorint1, colorint2 As Color

        ' A zero-size picture box cannot back a Bitmap, and a view whose four limits are all zero
        ' has no extent, so nothing is drawn in either case.
        If ventapunt.Width = 0 Or ventapunt.Height = 0 Then
            Exit Sub
        End If

        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then
            Exit Sub
        End If

        ' With totmedio below 4 there is no record 4, which is where every alignment loop below
        ' starts.
        If totmedio < 4 Then Exit Sub

        ' Len of the structure sets the record length of the random-access file, so each record
        ' number in FileGet and FilePut addresses one whole regisconfig record.
        tampu = Len(regis)
        c = FreeFile()

        FileOpen(c, direccionbase + "\dataconvert.cfg", OpenMode.Random, _
        OpenAccess.ReadWrite, , tampu)
        ' Writing record 100 makes the file at least 100 records long. Record 1 is then written
        ' with its ccheck1 flag set, before the settings in records 8 to 10 are read.
        FilePut(c, regis, 100)
        regis.ccheck1 = True
        FilePut(c, regis, 1)

        ' Record 8 holds the grid settings: the on/off flag, the fixed spacing in cd1, and in cd2
        ' the number of divisions used for automatic spacing.
        FileGet(c, regis, 8)

        activagridp = regis.ccheck1

        gridxyp = regis.cd1

        divgridp = regis.cd2

        ' Record 9 holds the automatic-grid flag and two ARGB colours: the background (cd1) and
        ' the alignment line colour (cd2).
        FileGet(c, regis, 9)

        autogridp = regis.ccheck1

        color2 = Color.FromArgb(regis.cd1)

        color3 = Color.FromArgb(regis.cd2)

        ' Record 10 holds the label settings: element-start labels on/off, font size and name, the
        ' two station-tick flags in ci2 and ci3 (value 1 means on), the station font, the major
        ' and minor station intervals, and three more colours.
        FileGet(c, regis, 10)

        dibupkp = regis.ccheck1

        tamtextop = regis.ci1

        fuentep = Trim(regis.cs1)

        If regis.ci2 = 1 Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If

        If regis.ci3 = 1 Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If

        tamtextop2 = regis.ci4

        fuentep2 = Trim(regis.cs2)

        distamaestras = regis.ci5
        distanormales = regis.ci6

        ' The intervals are clamped to at least 100 (major) and 10 (minor), and each clamped value
        ' is written back to record 10. Re-reading record 10 first keeps regis holding that
        ' record, so the colours read below still come from record 10.
        If distamaestras < 100 Then
            distamaestras = 100
            FileGet(c, regis, 10)
            regis.ci5 = distamaestras
            FilePut(c, regis, 10)
        End If

        If distanormales < 10 Then
            distanormales = 10
            FileGet(c, regis, 10)
            regis.ci6 = distanormales
            FilePut(c, regis, 10)
        End If

        colorext1 = Color.FromArgb(regis.cd1)
        colorint1 = Color.FromArgb(regis.cd2)

        colorint2 = Color.FromArgb(regis.cd3)

        FileClose(c)

        ' When the background and line colours come out equal the plan would be invisible, so a
        ' fixed palette replaces the background, line, highlight and grid colours. colorint2, used
        ' for text, is not replaced.
        If color2 = color3 Then
            color2 = Color.Black
            color3 = Color.Lime
            colorext1 = Color.Magenta
            colorint1 = Color.Gray
        End If

        If totmedio = 0 Then
            Exit Sub
        End If

        ventapunt.BackColor = color2

        ' Everything is drawn through g into this bitmap, which is then shown as the picture box
        ' image. A new bitmap is made on every call, so each redraw starts from a blank image.
        bmp = New Bitmap(ventapunt.Width, ventapunt.Height)
        g = Graphics.FromImage(bmp)


        ventapunt.Image = bmp
        gmom = ventapunt.CreateGraphics()

        ' Station points are computed only while calculadografpla is False, and the flag is set
        ' afterwards. Later redraws therefore reuse matdibupla, and the table is rebuilt only
        ' after something clears the flag.
        If calculadografpla = False Then

            If dibupkp2 = True Then

                ' The start chainage comes from record 4 and the end chainage from the last
                ' record, totmedio.
                FileGet(numfichmedio, regmedioplan, 4)

                ipkp = regmedioplan.ppk

                FileGet(numfichmedio, regmedioplan, totmedio)

                longsegpk = regmedioplan.ppk

                ' The first station is snapped to a whole multiple of the major interval. With
                ' distamaestras 100: a start of 1234.5 gives Int 1234, then Int(12.34)·100 = 1200.
                ' A start of 50 becomes 100, and a start of 0 stays 0.
                pkant = Int(ipkp)

                If dibupkp2 = True Then
                    If pkant < distamaestras And pkant <> 0 Then pkant = distamaestras
                    If pkant > distamaestras Then pkant = Int(pkant / distamaestras) * distamaestras
                End If

                ' With minor ticks also on, a non-zero start below distanormales is raised to
                ' distanormales before the same rounding rule is applied.
                If dibupkp3 = True Then
                    If pkant < distanormales And pkant <> 0 Then pkant = distanormales
                    If pkant > distanormales Then pkant = Int(pkant / distamaestras) * distamaestras
                End If

                ' pkrecorrido is the chainage being placed; each pass of the Do loop places one
                ' station and then advances it.
                pkrecorrido = pkant

                conta = 0

                Do

                    ' Every element is scanned for the open range pkp < pkrecorrido < pkp2. A
                    ' station lying exactly on an element boundary therefore falls in no range and
                    ' gets no row in the table.
                    For i = 4 To totmedio - 1

                        FileGet(numfichmedio, regmedioplan, i)

                        tipopk = regmedioplan.ptipo

                        pkp = regmedioplan.ppk

                        xxpk = regmedioplan.pxx

                        yypk = regmedioplan.pyy

                        azimutpk = regmedioplan.paz

                        radiopk = regmedioplan.pradio

                        longipk = regmedioplan.plongi

                        parampk = regmedioplan.pparam

                        FileGet(numfichmedio, regmedioplan, i + 1)

                        pkp2 = regmedioplan.ppk

                        xxpk2 = regmedioplan.pxx

                        yypk2 = regmedioplan.pyy

                        ' Rounding to six decimals keeps tiny float noise in the stored chainage
                        ' from shifting an element boundary.
                        pkp = Math.Round(pkp, 6)

                        If pkp < pkrecorrido And pkrecorrido < pkp2 Then

                            ' For each element type, the station point is found by walking
                            ' longitraz = pkrecorrido − pkp from the element start with the
                            ' matching routine. Zero-length elements are skipped.
                            If tipopk = 1 Then 'RECTA

                                If longipk = 0 Then Continue For

                                pktraz = pkp
                                xtraz = xxpk
                                ytraz = yypk
                                aztraz = azimutpk
                                alignroto = longipk
                                radiotraz = radiopk

                                xinicio = xxpk
                                yinicio = yypk
                                xingreso = xxpk
                                yingreso = yypk
                                longitraz = pkrecorrido - pkp
                                analiza_recta()

                                xcad1 = xsal
                                ycad1 = ysal
                                azcad1 = azsal

                                trazoant = "recta"

                                ' Each station found appends one row. matdibupla holds chainage,
                                ' x, y and azimuth in columns 0 to 3, and matdibuplatip holds the
                                ' element type 1, 2 or 3. conta is the row count read later by the
                                ' station-tick pass.
                                conta = conta + 1
                                matdibuplatip(conta) = 1
                                matdibupla(conta, 0) = pkrecorrido
                                matdibupla(conta, 1) = xcad1
                                matdibupla(conta, 2) = ysal
                                matdibupla(conta, 3) = azsal

                            End If

                            If tipopk = 2 Then  'DAMOS POR HECHO QUE ES UN ARCO

                                If longipk = 0 Then Continue For

                                pktraz = pkp
                                xtraz = xxpk
                                ytraz = yypk
                                aztraz = azimutpk
                                alignroto = longipk
                                radiotraz = radiopk

                                xinicio = xxpk
                                yinicio = yypk
                                xingreso = xxpk
                                yingreso = yypk
                                longitraz = pkrecorrido - pkp
                                analiza_circulo()

                                xcad1 = xsal
                                ycad1 = ysal
                                azcad1 = azsal

                                trazoant = "arco"

                                conta = conta + 1
                                matdibuplatip(conta) = 2
                                matdibupla(conta, 0) = pkrecorrido
                                matdibupla(conta, 1) = xcad1
                                matdibupla(conta, 2) = ysal
                                matdibupla(conta, 3) = azsal

                            End If

                            ' A spiral's shape depends on its neighbours. The previous record
                            ' supplies radioanttraz, paramanttraz and trazoant, and the next
                            ' record supplies the post values and trazopos; both must be set
                            ' before analiza_rep_clotoide is called.
                            If tipopk = 3 Then  'DAMOS POR HECHO QUE ES UNA CLOTOIDE

                                If longipk = 0 Then Continue For

                                pktraz = pkp
                                xtraz = xxpk
                                ytraz = yypk
                                aztraz = azimutpk
                                alignroto = longipk
                                radiotraz = radiopk
                                paramtraz = parampk

                                xinicio = xxpk
                                yinicio = yypk

                                If i > 4 Then   'PARA CALCULOS EN PENDIENTE FUTUROS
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

                                ' The last element has nothing after it, so trazopos is taken as
                                ' the opposite of the previous element. After a straight it
                                ' becomes an arc with this spiral's radius; after an arc it
                                ' becomes a straight with zero radius.
                                If i <> totmedio - 1 Then

                                    If regmedioplan.ptipo = 1 Then trazopos = "recta"
                                    If regmedioplan.ptipo = 2 Then trazopos = "arco"
                                    If regmedioplan.ptipo = 3 Then trazopos = "clotoide"

                                Else
                                    If trazoant = "recta" Then
                                        trazopos = "arco"
                                        radiopostraz = radiopk
                                        parampostraz = 0
                                    End If
                                    If trazoant = "arco" Then
                                        trazopos = "recta"
                                        radiopostraz = 0
                                        parampostraz = 0
                                    End If
                                End If
                                xingreso = xxpk
                                yingreso = yypk


                                ' aztraz, radiotraz and paramtraz are set again right before the
                                ' call, so the spiral is evaluated from this element's own start
                                ' values.
                                longitraz = pkrecorrido - pkp
                                aztraz = azimutpk
                                radiotraz = radiopk
                                paramtraz = parampk

                                analiza_rep_clotoide()

                                xcad1 = xsal
                                ycad1 = ysal
                                azcad1 = azsal

                                trazoant = "clotoide"

                                conta = conta + 1
                                matdibuplatip(conta) = 3
                                matdibupla(conta, 0) = pkrecorrido
                                matdibupla(conta, 1) = xcad1
                                matdibupla(conta, 2) = ysal
                                matdibupla(conta, 3) = azsal

                            End If

                        End If

                    Next i

                    ' The step is the minor interval when both tick kinds are on, otherwise the
                    ' major interval, and the loop stops once the chainage reaches the end
                    ' chainage. Example: start 1200, minor 20 and end 1290 give stations 1200,
                    ' 1220, 1240, 1260 and 1280.
                    If dibupkp2 = True And dibupkp3 = True Then

                        pkrecorrido = pkrecorrido + distanormales

                        If pkrecorrido < longsegpk Then Continue Do

                    End If

                    If dibupkp2 = True And dibupkp3 = False Then

                        pkrecorrido = pkrecorrido + distamaestras

                        If pkrecorrido < longsegpk Then Continue Do

                    End If

                    Exit Do

                Loop

            End If

            calculadografpla = True

        End If


        ' zoom selects how the view window changes. Mode 0 fits the whole plan extent (xminplan to
        ' ymaxplan), stores the fitted result as the fixed window and keeps that scale in
        ' escalatot.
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

        ' Mode 1 zooms in to the middle half of the fixed window. With xminfijo 0 and xmaxfijo
        ' 400, razim is 100 and the new range is 100 to 300. The fitted result in xminventa to
        ' ymaxventa becomes the new fixed window.
        If zoom = 1 Then

            xminantre = xmin
            yminantre = ymin
            xmaxantre = xmax
            ymaxantre = ymax
            escalaantre = escala

            razim = (xmaxfijo - xminfijo) / 4
            razimy = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + razim
            xmax = xmaxfijo - razim
            ymin = yminfijo + razimy
            ymax = ymaxfijo - razimy

            calculo_tamaño_proporcional()

            ' A window narrower than 0.01 units is rejected; the previous view is restored and
            ' the fixed window stays as it was.
            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa

            Else
                xmin = xminantre
                ymin = yminantre
                xmax = xmaxantre
                ymax = ymaxantre
                escala = escalaantre
            End If

        End If

        ' Mode 2 zooms out to twice the size around the same centre: 0 to 400 becomes −200 to 600.
        ' It is skipped when escala is negative, and unlike the zoom-in modes it has no
        ' minimum-size rollback.
        If zoom = 2 Then

            If Not (escala < 0) Then

                razim = (xmaxfijo - xminfijo) / 2
                razimy = (ymaxfijo - yminfijo) / 2
                xmin = xminfijo - razim
                xmax = xmaxfijo + razim
                ymin = yminfijo - razimy
                ymax = ymaxfijo + razimy

                calculo_tamaño_proporcional()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa

            End If

        End If

        ' Mode 3 fits the box cxxmin to cyymax, with the same 0.01 size check and the same restore
        ' of the previous view as mode 1.
        If zoom = 3 Then

            xminantre = xmin
            yminantre = ymin
            xmaxantre = xmax
            ymaxantre = ymax
            escalaantre = escala

            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax

            calculo_tamaño_proporcional()

            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa

            Else
                xmin = xminantre
                ymin = yminantre
                xmax = xmaxantre
                ymax = ymaxantre
                escala = escalaantre

            End If

        End If

        ' Mode 4 pans by the offsets xxxx2 and yyyy2, in world units, and then refits
        ' proportionally.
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

        ' Mode 5 zooms in around the point (coordenadax, coordenaday). Each distance from that
        ' point to a window edge is halved and escala is doubled, so the point keeps its screen
        ' position. Example: point x 300 in a 0 to 400 window gives 150 to 350.
        If zoom = 5 Then

            xminantre = xmin
            yminantre = ymin
            xmaxantre = xmax
            ymaxantre = ymax
            escalaantre = escala

            var = (coordenadax - xminfijo) / 2
            xmin = coordenadax - var

            var = (xmaxfijo - coordenadax) / 2

            xmax = coordenadax + var
            var2 = (coordenaday - yminfijo) / 2

            ymin = coordenaday - var2

            var2 = (ymaxfijo - coordenaday) / 2

            ymax = coordenaday + var2

            escala = escala * 2

            calculo_tamaño_rueda()

            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa

            Else
                xmin = xminantre
                ymin = yminantre
                xmax = xmaxantre
                ymax = ymaxantre
                escala = escalaantre

            End If

            ' Resetting zoom to −1 stops a later repaint from applying the same step again.
            zoom = -1

        End If

        ' Mode 6 is the inverse of mode 5: edge distances from the point are doubled and escala is
        ' halved. zoom is reset to −1 only when the step was actually applied.
        If zoom = 6 Then

            If Not (escala < 0) Then

                var = (coordenadax - xminfijo) * 2
                xmin = coordenadax - var

                var = (xmaxfijo - coordenadax) * 2

                xmax = coordenadax + var
                var2 = (coordenaday - yminfijo) * 2

                ymin = coordenaday - var2

                var2 = (ymaxfijo - coordenaday) * 2

                ymax = coordenaday + var2

                escala = escala / 2

                calculo_tamaño_rueda()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa

                zoom = -1

            End If

        End If

        ' Mode 7 restores zoomant and changes no limits in this call.
        If zoom = 7 Then

            zoom = zoomant

        End If

        ' The grid spacing is derived from the shorter side of the fixed window.
        If activagridp = True Then

            diferpto1 = xmaxfijo - xminfijo
            diferpto2 = ymaxfijo - yminfijo
            If diferpto1 < diferpto2 Then
                menordif = diferpto1
            Else
                menordif = diferpto2
            End If


            If autogridp = True Then

                ' Automatic spacing divides the shorter side by divgridp and snaps the result to
                ' 1, 2 or 5 times a power of ten. Example: a side of 1500 with 10 divisions gives
                ' 150, which lies in 130 to 300 and becomes 200. Values of 1000 or more are cut
                ' down to whole thousands, so 2750 becomes 2000.
                gridxy = menordif / divgridp

                If gridxy >= 1000 Then
                    gridxy = Fix(gridxy / 1000)
                    gridxy = gridxy * 1000
                Else
                    If gridxy < 1000 And gridxy >= 100 Then
                        If gridxy < 130 Then
                            gridxy = 100
                        End If
                        If gridxy >= 130 And gridxy <= 300 Then
                            gridxy = 200
                        End If
                        If gridxy > 300 And gridxy < 800 Then
                            gridxy = 500
                        End If
                        If gridxy >= 800 Then
                            gridxy = 1000
                        End If
                    Else
                        If gridxy < 100 And gridxy >= 10 Then
                            If gridxy < 13 Then
                                gridxy = 10
                            End If
                            If gridxy >= 13 And gridxy <= 30 Then
                                gridxy = 20
                            End If
                            If gridxy > 30 And gridxy < 80 Then
                                gridxy = 50
                            End If
                            If gridxy >= 80 Then
                                gridxy = 100
                            End If
                        Else
                            If gridxy < 10 And gridxy >= 1 Then
                                If gridxy < 1.3 Then
                                    gridxy = 1
                                End If
                                If gridxy >= 1.3 And gridxy <= 3 Then
                                    gridxy = 2
                                End If
                                If gridxy > 3 And gridxy < 8 Then
                                    gridxy = 5
                                End If
                                If gridxy >= 8 Then
                                    gridxy = 10
                                End If
                            Else
                                If gridxy < 1 And gridxy >= 0.1 Then
                                    If gridxy < 0.13 Then
                                        gridxy = 0.1
                                    End If
                                    If gridxy >= 0.13 And gridxy <= 0.3 Then
                                        gridxy = 0.2
                                    End If
                                    If gridxy > 0.3 And gridxy < 0.8 Then
                                        gridxy = 0.5
                                    End If
                                    If gridxy >= 0.8 Then
                                        gridxy = 1
                                    End If
                                Else
                                    If gridxy < 0.1 And gridxy >= 0.01 Then
                                        If gridxy < 0.013 Then
                                            gridxy = 0.01
                                        End If
                                        If gridxy >= 0.013 And gridxy <= 0.03 Then
                                            gridxy = 0.02
                                        End If
                                        If gridxy > 0.03 And gridxy < 0.08 Then
                                            gridxy = 0.05
                                        End If
                                        If gridxy >= 0.08 Then
                                            gridxy = 0.1
                                        End If
                                    Else
                                        ' A spacing below 0.01 is too fine to draw, so the whole
                                        ' grid is skipped.
                                        GoTo saltopunt
                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

                ' Start at the multiple of the spacing at or below the window edge. The loop adds
                ' one step before drawing and skips lines below the window, so with xminfijo
                ' 1234 and spacing 100 the first line is at 1300.
                xinicial = Math.Floor(xminfijo / gridxy)
                xinicial = Math.Floor(xinicial * gridxy)
                xavance = gridxy
                yinicial = Math.Floor(yminfijo / gridxy)
                yinicial = Math.Floor(yinicial * gridxy)
                yavance = gridxy

            Else

                ' A fixed spacing gridxyp starts one step below the multiple at or under the
                ' window edge. With gridxyp 0, xavance and yavance keep their zero value and the
                ' check below skips the grid.
                If gridxyp <> 0 Then

                    xavance = gridxyp
                    yavance = gridxyp
                    auxiliar = Fix(xminfijo / xavance)
                    xinicial = (auxiliar - 1) * xavance
                    deci = Fix(xinicial / xavance)
                    xinicial = deci * xavance
                    auxiliar = Fix(yminfijo / yavance)
                    yinicial = (auxiliar - 1) * yavance
                    deci = Fix(yinicial / yavance)
                    yinicial = deci * yavance

                End If

            End If

            ' A non-positive step would make the Do loops below run forever.
            If xavance <= 0 Or yavance <= 0 Then GoTo saltopunt

            ' Vertical lines: each pass advances one step, skips positions left of the window and
            ' stops at the right edge. Each line spans the full window height.
            Do
                xinicial = xinicial + xavance
                If xinicial < xminfijo Then Continue Do
                If xinicial >= xmaxfijo Then Exit Do
                xxpk = xinicial
                yypk = yminfijo
                xxpk2 = xinicial
                yypk2 = ymaxfijo

                difxgrid1 = xxpk - xmin
                difygrid1 = yypk - ymin
                xgrid1 = difxgrid1 * escala + increx
                ygrid1 = difygrid1 * escala + increy
                difxgrid1 = xxpk2 - xmin
                difygrid1 = yypk2 - ymin
                xgrid2 = difxgrid1 * escala + increx
                ygrid2 = difygrid1 * escala + increy
                xextremo1 = xgrid1
                yextremo1 = ygrid1
                xextremo2 = xgrid2
                yextremo2 = ygrid2
                pintacolor = colorint1
                pintatipolinea = 1
                ' Screen y is flipped because world Y grows upwards and bitmap y grows downwards.
                ' The extra 3 pixels shift all geometry by the same amount.
                yextremo1 = ventapunt.Height - yextremo1 - 3
                yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()
                ' The coordinate is labelled in chainage style. Format gives three decimals, the
                ' last four characters are split off, and a plus is inserted before the last three
                ' digits of the integer part. Example: 1300 gives 1300.000, then 1+300.000; 45.5
                ' gives 0+045.500.
                cadenatext = Format(xinicial, "0.000")
                cadena1 = cadenatext
                cadena4 = ""
                Cadena2 = Mid(cadena1, 1, Len(cadena1) - 4)
                Cadena3 = Mid(cadena1, Len(cadena1) - 3, 4)
                If Len(Cadena2) > 3 Then
                    cadena4 = Mid(Cadena2, 1, Len(Cadena2) - 3) & "+" & Mid(Cadena2, Len(Cadena2) - 2, 3)
                End If
                If Len(Cadena2) = 3 Then
                    cadena4 = "0+" & Cadena2
                End If
                If Len(Cadena2) = 2 Then
                    cadena4 = "0+0" & Cadena2
                End If
                If Len(Cadena2) = 1 Then
                    cadena4 = "0+00" & Cadena2
                End If
                cadena1 = cadena4 & Cadena3


                cadenatext = cadena1


                pinta_texto()


            Loop

            ' Horizontal lines follow the same pattern along Y, each spanning the full window
            ' width.
            Do
                yinicial = yinicial + yavance
                If yinicial < yminfijo Then Continue Do
                If yinicial >= ymaxfijo Then Exit Do
                xxpk = xminfijo
                yypk = yinicial
                xxpk2 = xmaxfijo
                yypk2 = yinicial

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                difxgrid1 = xxpk2 - xmin

                difygrid1 = yypk2 - ymin

                xgrid2 = difxgrid1 * escala + increx

                ygrid2 = difygrid1 * escala + increy

                xextremo1 = xgrid1

                yextremo1 = ygrid1

                xextremo2 = xgrid2
                yextremo2 = ygrid2

                pintacolor = colorint1

                pintatipolinea = 1

                yextremo1 = ventapunt.Height - yextremo1 - 3
                yextremo2 = ventapunt.Height - yextremo2 - 3

                pinta_recta()

                cadenatext = Format(yinicial, "0.000")


                cadena1 = cadenatext
                cadena4 = ""

                Cadena2 = Mid(cadena1, 1, Len(cadena1) - 4)

                Cadena3 = Mid(cadena1, Len(cadena1) - 3, 4)


                If Len(Cadena2) > 3 Then
                    cadena4 = Mid(Cadena2, 1, Len(Cadena2) - 3) & "+" & Mid(Cadena2, Len(Cadena2) - 2, 3)
                End If
                If Len(Cadena2) = 3 Then
                    cadena4 = "0+" & Cadena2
                End If
                If Len(Cadena2) = 2 Then
                    cadena4 = "0+0" & Cadena2
                End If
                If Len(Cadena2) = 1 Then
                    cadena4 = "0+00" & Cadena2
                End If
                cadena1 = cadena4 & Cadena3

                cadenatext = cadena1

                pinta_texto()

            Loop

        End If

saltopunt:


        ' The selected comboNP entry is placed in palabra and passed through rutina_punto. Its
        ' numeric value, obtpk, picks the element to highlight.
        palabra = comboNP.Text
        rutina_punto()
        obtpk = Val(palabra)


        ' Each element is drawn from record i to record i+1, with a perpendicular tick at its
        ' start. The loop stops at totmedio − 1 because record totmedio has no following point.
        For i = 4 To totmedio - 1

            FileGet(numfichmedio, regmedioplan, i)

            tipopk = regmedioplan.ptipo

            pkp = regmedioplan.ppk

            xxpk = regmedioplan.pxx

            yypk = regmedioplan.pyy

            azimutpk = regmedioplan.paz

            radiopk = regmedioplan.pradio

            longipk = regmedioplan.plongi

            parampk = regmedioplan.pparam

            FileGet(numfichmedio, regmedioplan, i + 1)

            xxpk2 = regmedioplan.pxx

            yypk2 = regmedioplan.pyy

            azimutpk2 = regmedioplan.paz


            radiopk2 = regmedioplan.pradio


            ' For the first element, a zero radius is replaced by the next element's radius, so
            ' its start tick points the same way as the curve that follows.
            If i = 4 And radiopk = 0 Then radiopk = radiopk2

            ' almeno1 and almeno2 are the two perpendicular directions at the element start, and
            ' y1pk2 and y2pk2 those at its end, each wrapped into 0 to 400. Example: azimuth 350
            ' gives 50 and 250.
            almeno1 = azimutpk + 100

            If almeno1 >= 400 Then almeno1 = almeno1 - 400

            almeno2 = azimutpk - 100

            If almeno2 < 0 Then almeno2 = almeno2 + 400

            y1pk2 = azimutpk2 + 100

            If y1pk2 >= 400 Then y1pk2 = y1pk2 - 400

            y2pk2 = azimutpk2 - 100

            If y2pk2 < 0 Then y2pk2 = y2pk2 + 400


            pkp = Math.Round(pkp, 6)

            ' A straight is drawn as one line from its start to the next record's point.
            If tipopk = 1 Then 'REPLANTEO EN RECTA

                If longipk = 0 Then Continue For

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                difxgrid1 = xxpk2 - xmin

                difygrid1 = yypk2 - ymin

                xgrid2 = difxgrid1 * escala + increx

                ygrid2 = difygrid1 * escala + increy

                xextremo1 = xgrid1

                yextremo1 = ygrid1

                xextremo2 = xgrid2
                yextremo2 = ygrid2

                ' The element whose rounded start chainage equals obtpk exactly is drawn in the
                ' highlight colour with line type 11; all others use the line colour and type 1.
                If obtpk = pkp Then
                    pintacolor = colorext1
                    pintatipolinea = 11
                Else

                    pintacolor = color3
                    pintatipolinea = 1
                End If

                yextremo1 = ventapunt.Height - yextremo1 - 3
                yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()

                ' The tick of a straight uses the radius of the element before it, so its long arm
                ' lands on the same side as the preceding curve.
                If i > 4 Then

                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radiopk = regmedioplan.pradio

                End If

                ' Ticks are built in screen coordinates, so their arm lengths are pixels. From the
                ' projected start point, analiza_recta steps 60 pixels along one perpendicular and
                ' 8 along the other. The long arm goes on the almeno1 side for a radius of zero or
                ' more, and on the almeno2 side for a negative radius.
                If dibupkp = True Then

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk >= 0 Then
                        aztraz = almeno1
                        longitraz = 60
                    Else
                        aztraz = almeno1
                        longitraz = 8
                    End If

                    analiza_recta()

                    xtic1 = xsal

                    ytic1 = ysal

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk >= 0 Then
                        aztraz = almeno2
                        longitraz = 8
                    Else
                        aztraz = almeno2
                        longitraz = 60
                    End If

                    analiza_recta()

                    xtic2 = xsal
                    ytic2 = ysal

                    xextremo1 = xtic1

                    yextremo1 = ventapunt.Height - ytic1 - 3
                    xextremo2 = xtic2
                    yextremo2 = ventapunt.Height - ytic2 - 3

                    pinta_recta()

                End If

            End If

            ' An arc is drawn as 30 chords. Each pass evaluates the arc at longitraz from its
            ' start, draws from the previous point xingreso to the new one, and advances one
            ' thirtieth of the length. Example: length 90 gives chords 3 long, ending at 3, 6, …
            ' 90.
            If tipopk = 2 Then   'REPLANTEO EN CURVA CIRCULAR

                If longipk = 0 Then Continue For

                pktraz = pkp
                xtraz = xxpk
                ytraz = yypk
                aztraz = azimutpk
                alignroto = longipk
                radiotraz = radiopk

                xinicio = xxpk
                yinicio = yypk
                longitrapul = alignroto / 30

                xingreso = xxpk
                yingreso = yypk
                longitraz = longitrapul

0:                  analiza_circulo()

                difiX = xsal
                difiY = ysal

                xxpk = xingreso
                yypk = yingreso
                xxpk2 = difiX
                yypk2 = difiY


                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                difxgrid1 = xxpk2 - xmin

                difygrid1 = yypk2 - ymin

                xgrid2 = difxgrid1 * escala + increx

                ygrid2 = difygrid1 * escala + increy

                xextremo1 = xgrid1

                yextremo1 = ygrid1

                xextremo2 = xgrid2
                yextremo2 = ygrid2

                If obtpk = pkp Then
                    pintacolor = colorext1
                    pintatipolinea = 11
                Else

                    pintacolor = color3
                    pintatipolinea = 1
                End If

                yextremo1 = ventapunt.Height - yextremo1 - 3
                yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()

                xingreso = difiX
                yingreso = difiY
                xantpendiente = difiX
                yantpendiente = difiY
                longitraz = longitraz + longitrapul

                ' The small tolerance lets the last chord, at the full length, be drawn even when
                ' the summed steps come out slightly above alignroto.
                If longitraz <= alignroto + 0.000001 Then GoTo 0


                trazoant = "arco"

                difxgrid1 = xinicio - xmin

                difygrid1 = yinicio - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                ' The start tick of an arc or spiral tests radius > 0 for the long arm on the
                ' almeno1 side. A zero radius therefore puts it on the other side, unlike a
                ' straight.
                If dibupkp = True Then

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk > 0 Then
                        aztraz = almeno1
                        longitraz = 60
                    Else
                        aztraz = almeno1
                        longitraz = 8
                    End If

                    analiza_recta()

                    xtic1 = xsal

                    ytic1 = ysal

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk > 0 Then
                        aztraz = almeno2
                        longitraz = 8
                    Else
                        aztraz = almeno2
                        longitraz = 60
                    End If

                    analiza_recta()

                    xtic2 = xsal
                    ytic2 = ysal

                    xextremo1 = xtic1

                    yextremo1 = ventapunt.Height - ytic1 - 3
                    xextremo2 = xtic2
                    yextremo2 = ventapunt.Height - ytic2 - 3

                    pinta_recta()

                End If

            End If

            ' A spiral gets the same neighbour setup as in the station pass and is drawn as 30
            ' chords, like an arc.
            If tipopk = 3 Then  'REPLANTEO EN CLOTOIDE

                If longipk = 0 Then Continue For

                pktraz = pkp
                xtraz = xxpk
                ytraz = yypk
                aztraz = azimutpk
                alignroto = longipk
                radiotraz = radiopk
                paramtraz = parampk

                xinicio = xxpk
                yinicio = yypk

                If i > 4 Then   'PARA CALCULOS EN PENDIENTE FUTUROS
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
                ' Two substitutions apply here that the station pass does not make. A straight
                ' followed by a spiral treats the next element as an arc of this radius, and a
                ' spiral followed by a straight treats the previous element as an arc.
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


                longitrapul = alignroto / 30
                xingreso = xxpk
                yingreso = yypk
                longitraz = longitrapul

1:                  aztraz = azimutpk
                ' aztraz, radiotraz and paramtraz are restored on each pass, so every point is
                ' computed from the spiral start with the growing longitraz.
                radiotraz = radiopk
                paramtraz = parampk

                analiza_rep_clotoide()

                difiX = xsal
                difiY = ysal
                grados = azsal

                xxpk = xingreso
                yypk = yingreso
                xxpk2 = difiX
                yypk2 = difiY

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                difxgrid1 = xxpk2 - xmin

                difygrid1 = yypk2 - ymin

                xgrid2 = difxgrid1 * escala + increx

                ygrid2 = difygrid1 * escala + increy

                xextremo1 = xgrid1

                yextremo1 = ygrid1

                xextremo2 = xgrid2
                yextremo2 = ygrid2

                If obtpk = pkp Then
                    pintacolor = colorext1
                    pintatipolinea = 11
                Else

                    pintacolor = color3
                    pintatipolinea = 1
                End If

                yextremo1 = ventapunt.Height - yextremo1 - 3
                yextremo2 = ventapunt.Height - yextremo2 - 3
                pinta_recta()

                xingreso = difiX
                yingreso = difiY
                xantpendiente = difiX
                yantpendiente = difiY
                longitraz = longitraz + longitrapul

                If longitraz <= alignroto + 0.000001 Then GoTo 1

                trazoant = "clotoide"

                difxgrid1 = xinicio - xmin

                difygrid1 = yinicio - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                If dibupkp = True Then

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk > 0 Then
                        aztraz = almeno1
                        longitraz = 60
                    Else
                        aztraz = almeno1
                        longitraz = 8
                    End If

                    analiza_recta()

                    xtic1 = xsal

                    ytic1 = ysal

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk > 0 Then
                        aztraz = almeno2
                        longitraz = 8
                    Else
                        aztraz = almeno2
                        longitraz = 60
                    End If

                    analiza_recta()

                    xtic2 = xsal
                    ytic2 = ysal

                    xextremo1 = xtic1

                    yextremo1 = ventapunt.Height - ytic1 - 3
                    xextremo2 = xtic2
                    yextremo2 = ventapunt.Height - ytic2 - 3

                    pinta_recta()

                End If

            End If

            ' After the last element, a tick is also drawn at the end point, record totmedio. It
            ' uses the perpendiculars of that record's azimuth and the radius of the last element,
            ' or of the one before it when that radius is zero.
            If i = totmedio - 1 Then

                FileGet(numfichmedio, regmedioplan, i)

                radiopk = regmedioplan.pradio

                If radiopk = 0 And i > 4 Then

                    FileGet(numfichmedio, regmedioplan, i - 1)

                    radiopk = regmedioplan.pradio

                End If

                FileGet(numfichmedio, regmedioplan, i + 1)

                xxpk = regmedioplan.pxx

                yypk = regmedioplan.pyy

                azimutpk = regmedioplan.paz

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                If dibupkp = True Then

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk >= 0 Then
                        aztraz = y1pk2
                        longitraz = 60
                    Else
                        aztraz = y1pk2
                        longitraz = 8
                    End If

                    analiza_recta()

                    xtic1 = xsal

                    ytic1 = ysal

                    xtraz = xgrid1
                    ytraz = ygrid1

                    If radiopk >= 0 Then
                        aztraz = y2pk2
                        longitraz = 8
                    Else
                        aztraz = y2pk2
                        longitraz = 60
                    End If

                    analiza_recta()

                    xtic2 = xsal
                    ytic2 = ysal

                    xextremo1 = xtic1

                    yextremo1 = ventapunt.Height - ytic1 - 3
                    xextremo2 = xtic2
                    yextremo2 = ventapunt.Height - ytic2 - 3

                    pinta_recta()

                End If

            End If

        Next i

        ' Later passes draw their ticks with the line colour.
        pintacolor = color3


        ' Every record from 4 to totmedio, including the end point, is labelled with its chainage,
        ' and the text is rotated to lie across the alignment.
        If dibupkp = True Then

            fuentetext = New Font(fuentep, tamtextop)

            brushText = New SolidBrush(colorint2)

            For i = 4 To totmedio

                FileGet(numfichmedio, regmedioplan, i)

                pkp = regmedioplan.ppk

                xxpk = regmedioplan.pxx

                yypk = regmedioplan.pyy

                azimutpk = regmedioplan.paz

                radiopk = regmedioplan.pradio

                If radiopk = 0 And i > 4 Then

                    FileGet(numfichmedio, regmedioplan, i - 1)

                    radiopk = regmedioplan.pradio

                End If


                ' The chainage is rounded to three decimals and formatted like the grid labels,
                ' with a leading space. Example: 1234.5 becomes " 1+234.500".
                pkp = Math.Round(pkp, 3)

                cadenapk = Format(pkp, "0.000")

                cadena1 = cadenapk
                cadena4 = ""

                Cadena2 = Mid(cadena1, 1, Len(cadena1) - 4)

                Cadena3 = Mid(cadena1, Len(cadena1) - 3, 4)

                If Len(Cadena2) > 3 Then
                    cadena4 = Mid(Cadena2, 1, Len(Cadena2) - 3) & "+" & Mid(Cadena2, Len(Cadena2) - 2, 3)
                End If
                If Len(Cadena2) = 3 Then
                    cadena4 = "0+" & Cadena2
                End If
                If Len(Cadena2) = 2 Then
                    cadena4 = "0+0" & Cadena2
                End If
                If Len(Cadena2) = 1 Then
                    cadena4 = "0+00" & Cadena2
                End If
                cadena1 = cadena4 & Cadena3

                cadenapk = " " & cadena1

                ' longcadena is the character count plus one. It estimates the text length in
                ' world units when the label is placed on the negative-radius side.
                longcadena = Len(cadenapk) + 1

                ' Text angle: the azimuth in grads times 0.9 gives degrees, plus 270 wrapped once
                ' past 360, plus 90. Example: azimuth 200 gives 180, then 450, wrapped to 90, then
                ' 180.
                centro = azimutpk * 0.9
                centro = centro + 270

                If centro > 360 Then
                    centro = centro - 360
                End If
                centro = centro + 90


                ' The end-point record has no element of its own. Its side is therefore taken from
                ' the previous element's radius, or from the one before that when it is zero and
                ' at least six records exist.
                If totmedio > 4 And i = totmedio Then

                    FileGet(numfichmedio, regmedioplan, i - 1)
                    radiopk = regmedioplan.pradio

                    If radiopk = 0 And totmedio >= 6 Then

                        FileGet(numfichmedio, regmedioplan, i - 2)
                        radiopk = regmedioplan.pradio

                    End If

                End If


                ' Here analiza_recta works on world coordinates, so pixel offsets are divided by
                ' escala. The anchor first moves 6 pixels forward along the azimuth, then 60
                ' pixels sideways.
                longdesplaza = 6 / escala

                xtraz = xxpk
                ytraz = yypk
                aztraz = azimutpk
                longitraz = longdesplaza

                analiza_recta()

                xxpk = xsal

                yypk = ysal


                longtexto = 60 / escala


                ' For a radius of zero or more, the text starts 60 pixels to the almeno1 side.
                ' Otherwise it goes to the opposite side and is pushed further by the estimated
                ' text length, longcadena · tamtextop / 1.3333333 / escala.
                If radiopk >= 0 Then
                    azlado1 = azimutpk + 100
                    If azlado1 > 400 Then azlado1 = azlado1 - 400

                    xtraz = xxpk
                    ytraz = yypk
                    aztraz = azlado1
                    longitraz = longtexto

                Else

                    varfuente1 = tamtextop / 1.3333333
                    azlado2 = azimutpk - 100
                    If azlado2 < 0 Then azlado2 = azlado2 + 400

                    xtraz = xxpk
                    ytraz = yypk
                    aztraz = azlado2
                    longitraz = (longtexto + longcadena * varfuente1 / escala)

                End If

                analiza_recta()
                xxpk = xsal
                yypk = ysal

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                xextremo1 = xgrid1
                yextremo1 = ygrid1

                yextremo1 = ventapunt.Height - yextremo1 - 3

                ' The label is drawn on g at the projected anchor, using the angle computed above.
                DrawRotatedText(g, fuentetext, brushText, cadenapk, xextremo1, yextremo1, centro)


            Next i

            ' The font and brush are created once before the loop and released after it.
            fuentetext.Dispose()
            brushText.Dispose()

        End If

        'TRAZADO DE KP2

        If dibupkp2 = True Then

            ' Station ticks read positions only from the cached table. They step through chainages
            ' with the same start and step rules as the station pass, so each lookup compares
            ' values produced by identical arithmetic.
            fuentetext2 = New Font(fuentep2, tamtextop2)
            brushText2 = New SolidBrush(colorint2)

            punno = False
            pintacolor = color3

            FileGet(numfichmedio, regmedioplan, 4)

            ipkp2 = regmedioplan.ppk

            FileGet(numfichmedio, regmedioplan, totmedio)

            longsegpk2 = regmedioplan.ppk

            ' nummuestreoF keeps the unsnapped start chainage. When the snapped start equals it,
            ' the station sits on record 4 itself, which the table never holds, so the first
            ' lookup is skipped. Example: start 100 with interval 100 stays 100 and is skipped.
            pkant2 = Int(ipkp2)
            nummuestreoF = ipkp2

            If dibupkp2 = True Then
                If pkant2 < distamaestras And pkant2 <> 0 Then pkant2 = distamaestras
                If pkant2 > distamaestras Then pkant2 = Int(pkant2 / distamaestras) * distamaestras
            End If

            If dibupkp3 = True Then
                If pkant2 < distanormales And pkant2 <> 0 Then pkant2 = distanormales
                If pkant2 > distanormales Then pkant2 = Int(pkant2 / distamaestras) * distamaestras
            End If

            nummuestreantPK = pkant2

            If nummuestreantPK = nummuestreoF Then GoTo Salto4

' Salto3 to Salto4 form a loop built from GoTo. It looks up the current chainage in rows 1 to
' conta and draws it if found; Salto4 then steps the chainage and jumps back while it is below the
' end chainage.
Salto3:

            For i = 1 To conta

                If nummuestreantPK = matdibupla(i, 0) Then
                    tipopk = matdibuplatip(i)
                    difx = matdibupla(i, 1)
                    dify = matdibupla(i, 2)
                    azimutantPK = matdibupla(i, 3)
                    GoTo Salto2

                End If

            Next

            ' A chainage with no row, such as one on an element boundary or before the first
            ' element, is stepped over without drawing.
            GoTo Salto4

Salto2:
            ' punno is True when the chainage is a whole multiple of the major interval. Example:
            ' with major 100, chainage 1220 gives div 1200 and a remainder, so a short tick; 1300
            ' gives a major tick and a label.
            div = Int(nummuestreantPK / distamaestras) * distamaestras

            If nummuestreantPK - div = 0 Then
                punno = True
            Else
                punno = False
            End If

            almeno1 = azimutantPK + 100

            If almeno1 >= 400 Then almeno1 = almeno1 - 400

            almeno2 = azimutantPK - 100

            If almeno2 < 0 Then almeno2 = almeno2 + 400


            difxgrid1 = difx - xmin

            difygrid1 = dify - ymin

            xgrid1 = difxgrid1 * escala + increx

            ygrid1 = difygrid1 * escala + increy

            ' The tick is built in screen coordinates. Major stations get arms of 8 and 33 pixels;
            ' other stations get 4 pixels on each side.
            xtraz = xgrid1
            ytraz = ygrid1
            aztraz = almeno1

            If punno = True Then
                longitraz = 8
            Else
                longitraz = 4
            End If


            analiza_recta()

            xtic1 = xsal

            ytic1 = ysal

            xtraz = xgrid1
            ytraz = ygrid1
            aztraz = almeno2

            If punno = True Then
                longitraz = 33
            Else
                longitraz = 4
            End If


            analiza_recta()

            xtic2 = xsal
            ytic2 = ysal

            xextremo1 = xtic1

            yextremo1 = ventapunt.Height - ytic1 - 3
            xextremo2 = xtic2
            yextremo2 = ventapunt.Height - ytic2 - 3

            pinta_recta()

            ' Only major stations are labelled. The label is shifted 6 pixels forward, then placed
            ' on the almeno2 side at 33 pixels plus the estimated text length, and the angle
            ' follows the same rule as the element labels.
            If punno = True Then

                nummuestreantPK = Math.Round(nummuestreantPK, 3)

                cadenakp = Format(nummuestreantPK, "0.000")

                cadena1 = cadenakp
                cadena4 = ""

                Cadena2 = Mid(cadena1, 1, Len(cadena1) - 4)

                Cadena3 = Mid(cadena1, Len(cadena1) - 3, 4)

                If Len(Cadena2) > 3 Then
                    cadena4 = Mid(Cadena2, 1, Len(Cadena2) - 3) & "+" & Mid(Cadena2, Len(Cadena2) - 2, 3)
                End If
                If Len(Cadena2) = 3 Then
                    cadena4 = "0+" & Cadena2
                End If
                If Len(Cadena2) = 2 Then
                    cadena4 = "0+0" & Cadena2
                End If
                If Len(Cadena2) = 1 Then
                    cadena4 = "0+00" & Cadena2
                End If


                cadena1 = cadena4 & Cadena3

                cadenakp = " " & cadena1

                longcadena2 = Len(cadenakp) + 1

                centro2 = azimutantPK * 0.9
                centro2 = centro2 + 270

                If centro2 > 360 Then
                    centro2 = centro2 - 360
                End If
                centro2 = centro2 + 90

                longdesplaza2 = 6 / escala


                xtraz = difx
                ytraz = dify
                aztraz = azimutantPK
                longitraz = longdesplaza2

                analiza_recta()

                difx = xsal

                dify = ysal


                longtexto2 = 33 / escala

                varfuente2 = tamtextop2 / 1.3333333
                azlado3 = azimutantPK - 100
                If azlado3 < 0 Then azlado3 = azlado3 + 400

                xtraz = difx
                ytraz = dify
                aztraz = azlado3
                longitraz = (longtexto2 + longcadena2 * varfuente2 / escala)

                analiza_recta()
                xxpk = xsal
                yypk = ysal

                difxgrid1 = xxpk - xmin

                difygrid1 = yypk - ymin

                xgrid1 = difxgrid1 * escala + increx

                ygrid1 = difygrid1 * escala + increy

                xextremo1 = xgrid1
                yextremo1 = ygrid1

                yextremo1 = ventapunt.Height - yextremo1 - 3

                DrawRotatedText(g, fuentetext2, brushText2, cadenakp, xextremo1, yextremo1, centro2)

            End If

Salto4:


            ' This step must stay equal to the one in the station pass, so the chainages keep
            ' matching the stored rows.
            If dibupkp2 = True And dibupkp3 = True Then

                nummuestreantPK = nummuestreantPK + distanormales

                If nummuestreantPK < longsegpk2 Then GoTo Salto3

            End If

            If dibupkp2 = True And dibupkp3 = False Then

                nummuestreantPK = nummuestreantPK + distamaestras

                If nummuestreantPK < longsegpk2 Then GoTo Salto3

            End If

            ' The station font and brush are released once all stations are processed.
            fuentetext2.Dispose()
            brushText2.Dispose()

        End If

    End Sub

End Class
