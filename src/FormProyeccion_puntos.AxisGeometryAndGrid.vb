' Computes plane positions for points given by chainage and offset along a horizontal alignment,
' precomputes per-element geometry for that alignment, interpolates grade-line elevations from a
' vertical alignment, fills the results grid, handles button hover images and reads length and
' direction values from an XML-style alignment file. The geometric routines do not take arguments
' from one another. Instead they load form-level fields such as pktraz, xtraz, ytraz, longitraz,
' aztraz, radiotraz and paramtraz, call analiza_recta, analiza_circulo or analiza_rep_clotoide,
' and read the result back from xsal/ysal/azsal or xp/yp. Azimuths are centesimal: a full turn is
' 400, so adding or subtracting 100 turns a direction by a right angle. The alignment elements
' live in alist (toteje entries), the points in alistpun (totpuntos entries) and the vertical
' vertices in alistalza.
Option Strict Off
Option Explicit On

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the first element i (from 0 to toteje-2) whose chainage range pk1..pk2 contains
    ''' pkproyec, where pk2 is the start chainage of element i+1. The last element in alist is
    ''' therefore never matched itself; it only closes the range of the one before it. The axis
    ''' point comes from the routine for that element's type, and the offset point is then placed
    ''' |dista| along the perpendicular. If no range matches, the outputs set at the top stay at
    ''' zero and the method returns without a point.
    ''' </summary>
    Private Sub rutlocaliza_xyproyec_xy(ByVal pkproyec As Double, ByVal dista As Double, ByRef Xproyec As Double, ByRef Yproyec As Double, ByRef xxpun As Double, ByRef yypun As Double, ByRef Ntrazo As Integer, ByRef acimutproyec As Double, ByRef radioproyec As Double, ByRef paramproyec As Double, ByRef tipoelementproyec As Integer, ByRef pkinitramtrazo As Double, ByRef pkfintramtrazo As Double)
        '
        '        DESCRIPCIÓN DE VARIABLES LOCALES DEL PROC
        '                  tipoelementproyec    tipo de elemento al que pertenece el punto proyectado
        '                                       1 RECTA; 2 ARCO; 3 CLOTOIDE
        '                  acimutproyec         acimut del elemento al que pertenece el punto calculado
        '                  radioproyec          radio del elemento al que pertenece el punto calculado
        '                  paramproyec          parametro del elemento al que pertenece el punto calculado
        '                  pkinitramtrazo       Pk inicial del tramo de trazo al que pertenece el punto calculado
        '                  pkfintramtrazo       Pk final del tramo de trazo al que pertenece el punto calculado
        '                  Ntrazo               Numero del tramo de trazo al que pertenece el punto calculado
        '                                       Si Ntrazo=0 el punto no pertenece a ningún tramo de trazo
        '                                       se trata de un punto estacionamiento
        '                  acimutperpen         acimut perpendicular a la tangente , del punto calculado
        Dim acimutperpen As Double
        Dim tipoelem, tipoant, tipopos As Integer
        Dim pk1, long1 As Double
        Dim pk2, long2, param1, param2, az2, rad1, rad2, az1, x1, y1, x2, y2, m1, n1, xcent, ycent, az3, az4 As Double
        Dim radant, paramant, xant, yant, azant, xpos, ypos As Double

        ' Only these outputs are reset. radioproyec, paramproyec, pkinitramtrazo and
        ' pkfintramtrazo keep the caller's values when no element matches.
        Xproyec = 0
        Yproyec = 0
        acimutproyec = 0
        xxpun = 0
        yypun = 0
        Ntrazo = 0
        tipoelementproyec = 0
        For i = 0 To toteje - 2
            ' The previous element is only loaded for i > 0. For i = 0, tipoant and the other
            ' locals keep their default of 0, so the clothoid branch below sets no trazoant for
            ' the first element.
            If i <> 0 Then
                elemento = alist(i - 1)
                tipoant = elemento.protipo
                radant = elemento.proradio
                paramant = elemento.proparam
                xant = elemento.proX
                yant = elemento.proY
                azant = elemento.proAz
            End If
            elemento = alist(i + 1)
            tipopos = elemento.protipo
            rad2 = elemento.proradio
            param2 = elemento.proparam
            xpos = elemento.proX
            ypos = elemento.proY
            az2 = elemento.proAz
            pk2 = elemento.propk
            elemento = alist(i)
            tipoelem = elemento.protipo
            pk1 = elemento.propk
            x1 = elemento.proX
            y1 = elemento.proY
            az1 = elemento.proAz
            long1 = elemento.prolongitud
            rad1 = elemento.proradio
            param1 = elemento.proparam
            x2 = elemento.proX2
            y2 = elemento.proY2
            xcent = elemento.proxcentro
            ycent = elemento.proycentro
            m1 = elemento.proM
            n1 = elemento.proN
            az3 = elemento.proAzperpen1
            az4 = elemento.proAzperpen2
            ' Both ends are compared after rounding to 3 decimals, so a chainage within half a
            ' millimetre of an element end counts as inside. A chainage equal to a shared boundary
            ' goes to the earlier element, because the loop exits at the first match.
            If (Math.Round(pk1, 3) <= Math.Round(pkproyec, 3)) And (Math.Round(pkproyec, 3) <= Math.Round(pk2, 3)) Then
                ' Distance from the element start to the requested chainage, passed as longitraz
                ' to the element routine.
                long2 = pkproyec - pk1
                If tipoelem = 1 Then
                    pktraz = pk1
                    xtraz = x1
                    ytraz = y1
                    longitraz = long2
                    aztraz = az1
                    radiotraz = 0
                    analiza_recta()
                    Xproyec = xsal
                    Yproyec = ysal
                    acimutproyec = azsal
                    radioproyec = 0.0#
                    paramproyec = 0.0#
                    tipoelementproyec = 1
                    pkinitramtrazo = pk1
                    pkfintramtrazo = pk2
                    Ntrazo = i
                End If
                If tipoelem = 2 Then
                    pktraz = pk1
                    xtraz = x1
                    ytraz = y1
                    longitraz = long2
                    aztraz = az1
                    radiotraz = rad1
                    paramtraz = param1
                    analiza_circulo()
                    Xproyec = xsal
                    Yproyec = ysal
                    acimutproyec = azsal
                    radioproyec = rad1
                    paramproyec = 0
                    tipoelementproyec = 2
                    pkinitramtrazo = pk1
                    pkfintramtrazo = pk2
                    Ntrazo = i
                End If
                ' A clothoid routine also needs the neighbouring element types and radii. Only
                ' types 1 and 2 set trazoant/trazopos; any other neighbour type leaves those
                ' shared fields as an earlier call set them.
                If tipoelem = 3 Then
                    pkpostraz = pk2
                    azpostraz = az2
                    xpostraz = xpos
                    ypostraz = ypos
                    If tipoant = 1 Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    If tipoant = 2 Then
                        trazoant = "arco"
                        radioanttraz = radant
                        paramanttraz = 0.0#
                    End If
                    ' For the last usable element there is no element after it to read a real type
                    ' from. The next element is taken as the opposite of the previous one: after a
                    ' straight it is an arc with this clothoid's radius, and after an arc it is a
                    ' straight.
                    If i = toteje - 2 Then
                        If tipoant = 1 Then
                            trazopos = "arco"
                            radiopostraz = rad1
                            parampostraz = 0.0#
                        End If
                        If tipoant = 2 Then
                            trazopos = "recta"
                            radiopostraz = 0.0#
                            parampostraz = 0.0#
                        End If
                    Else
                        If tipopos = 1 Then
                            trazopos = "recta"
                            radiopostraz = 0.0#
                            parampostraz = 0.0#
                        End If
                        If tipopos = 2 Then
                            trazopos = "arco"
                            radiopostraz = rad2
                            parampostraz = 0.0#
                        End If
                    End If
                    pktraz = pk1
                    xtraz = x1
                    ytraz = y1
                    longitraz = long2
                    aztraz = az1
                    radiotraz = rad1
                    paramtraz = param1
                    analiza_rep_clotoide()
                    Xproyec = xsal
                    Yproyec = ysal
                    acimutproyec = azsal
                    radioproyec = rad1
                    paramproyec = param1
                    tipoelementproyec = 3
                    pkinitramtrazo = pk1
                    pkfintramtrazo = pk2
                    Ntrazo = i
                End If
                ' Calculo de coordenadas del punto a proyectar sobre la planta
                If dista > 0.0# Then
                    acimutperpen = acimutproyec + 100.0#
                    If acimutperpen > 400.0# Then acimutperpen = acimutperpen - 400.0#
                End If
                If dista < 0.0# Then
                    acimutperpen = acimutproyec - 100.0#
                    If acimutperpen < 0.0# Then acimutperpen = acimutperpen + 400.0#
                End If
                ' analiza_recta is reused to step |dista| from the axis point along the
                ' perpendicular azimuth. The shared tramo fields are overwritten here, after the
                ' element results have already been copied out.
                pktraz = pkproyec
                xtraz = Xproyec
                ytraz = Yproyec
                longitraz = Math.Abs(dista)
                aztraz = acimutperpen
                radiotraz = 0
                analiza_recta()
                xxpun = xsal
                yypun = ysal
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Walks elements 0..toteje-2 and stores derived geometry back into each one. Every element
    ''' gets its end point (proX2/proY2), taken from the start of the next element. Straights also
    ''' get line coefficients, while arcs and clothoids get a centre and the azimuths from that
    ''' centre to the two ends.
    ''' </summary>
    Private Sub rut_calcula_parametros()
        Dim tipoelem As Integer
        Dim x1, y1, x2, y2, az1, az2, az3, az4, rad1, rad2, long1, param1, m1, m2, n1, n2, xcent, ycent, xcent2, ycent2, aztmp1, aztmp2 As Double

        For i = 0 To toteje - 2
            If i <> 0 Then
                elemento = alist(i - 1)
                tipoelem = elemento.protipo
                x1 = elemento.proX
                y1 = elemento.proY
                az1 = elemento.proAz
                rad1 = elemento.proradio
            End If
            ' The next element's start point and azimuth act as this element's end point and end
            ' tangent.
            elemento = alist(i + 1)
            tipoelem = elemento.protipo
            x2 = elemento.proX
            y2 = elemento.proY
            az2 = elemento.proAz
            rad2 = elemento.proradio
            elemento = alist(i)
            tipoelem = elemento.protipo
            x1 = elemento.proX
            y1 = elemento.proY
            az1 = elemento.proAz
            long1 = elemento.prolongitud
            rad1 = elemento.proradio
            param1 = elemento.proparam
            xcent = 0.0#
            ycent = 0.0#
            az3 = 0.0#
            az4 = 0.0#
            m1 = 0.0#
            n1 = 0.0#
            ' Stores the slope m and intercept n of y = m*x + n through the start and end points.
            ' Example: (0,0) to (2,4) gives m = (0-4)/(0-2) = 2 and n = (0*4-2*0)/(0-2) = 0.
            If tipoelem = 1 Then
                m1 = (y1 - y2) / (x1 - x2)
                n1 = (x1 * y2 - x2 * y1) / (x1 - x2)
                elemento.proM = m1
                elemento.proN = n1
            End If
            If tipoelem = 2 Then
                ' The centre lies |rad1| along the normal at the start point, on the side given by
                ' the radius sign: +100 for positive radii and -100 for negative ones. The result
                ' is read from xp/yp.
                If rad1 > 0.0# Then
                    aztmp1 = az1 + 100.0#
                    If aztmp1 > 400.0# Then aztmp1 = aztmp1 - 400.0#
                End If
                If rad1 < 0.0# Then
                    aztmp1 = az1 - 100.0#
                    If aztmp1 < 0.0# Then aztmp1 = aztmp1 + 400.0#
                End If
                pktraz = 0.0#
                aztraz = aztmp1
                xtraz = x1
                ytraz = y1
                radiotraz = 0
                paramtraz = 0.0#
                If rad1 > 0 Then
                    longitraz = rad1
                Else
                    longitraz = -rad1
                End If
                analiza_recta()
                xcent = xp
                ycent = yp
                elemento.proxcentro = xcent
                elemento.proycentro = ycent
                ' az3 and az4 point from the centre outward. They are therefore the opposite
                ' normal (-100 for positive radii, +100 for negative ones) applied to the start
                ' tangent az1 and the end tangent az2.
                If rad1 < 0 Then
                    az3 = az1 + 100.0#
                    If az3 > 400.0# Then az3 = az3 - 400.0#
                End If
                If rad1 > 0 Then
                    az3 = az1 - 100.0#
                    If az3 < 0.0# Then az3 = az3 + 400.0#
                End If
                If rad1 < 0 Then
                    az4 = az2 + 100.0#
                    If az4 > 400 Then
                        az4 = az4 - 400.0#
                    End If
                End If
                If rad1 > 0 Then
                    az4 = az2 - 100.0#
                    If az4 < 0.0# Then
                        az4 = az4 + 400.0#
                    End If
                End If
                elemento.proAzperpen1 = az3
                elemento.proAzperpen2 = az4
            End If
            ' A clothoid has no single centre, so one is built where the normals at its two ends
            ' cross. The length of 100 only provides a second point on each normal to define the
            ' line, and any non-zero length gives the same line.
            If tipoelem = 3 Then
                aztmp1 = az1 + 100.0#
                If aztmp1 > 400.0# Then aztmp1 = aztmp1 - 400.0#
                pktraz = 0.0#
                aztraz = aztmp1
                xtraz = x1
                ytraz = y1
                radiotraz = 0
                paramtraz = 0.0#
                longitraz = 100.0#
                analiza_recta()
                xcent2 = xp
                ycent2 = yp
                m1 = (y1 - ycent2) / (x1 - xcent2)
                n1 = (x1 * ycent2 - xcent2 * y1) / (x1 - xcent2)
                aztmp1 = az2 + 100.0#
                If aztmp1 > 400.0# Then aztmp1 = aztmp1 - 400.0#
                pktraz = 0.0#
                aztraz = aztmp1
                xtraz = x2
                ytraz = y2
                radiotraz = 0
                paramtraz = 0.0#
                longitraz = 100.0#
                analiza_recta()
                xcent2 = xp
                ycent2 = yp
                m2 = (y2 - ycent2) / (x2 - xcent2)
                n2 = (x2 * ycent2 - xcent2 * y2) / (x2 - xcent2)
                ' Intersects y = m1*x + n1 with y = m2*x + n2. Example: m1 = 1, n1 = 0, m2 = -1,
                ' n2 = 4 gives xcent = (0-4)/(-1-1) = 2 and ycent = 0 + 1*2 = 2.
                xcent = (n1 - n2) / (m2 - m1)
                ycent = n1 + m1 * xcent
                elemento.proxcentro = xcent
                elemento.proycentro = ycent
                ' The radial azimuths are measured from the intersection to each end point, rather
                ' than derived from the tangents as for arcs.
                halla_angulo_centesimal(xcent, ycent, x1, y1, aztmp2)
                az3 = aztmp2
                halla_angulo_centesimal(xcent, ycent, x2, y2, aztmp2)
                az4 = aztmp2
                elemento.proAzperpen1 = az3
                elemento.proAzperpen2 = az4
            End If
            elemento.proX2 = x2
            elemento.proY2 = y2
            ' Writes the updated element back into position i of alist, so the fields set above
            ' stay in the list for later readers.
            alist.Item(i) = elemento

        Next i

    End Sub

    ''' <summary>
    ''' Fills Datagrid1 with one row per point in alistpun, in list order. Columns 3, 6 and 9 hold
    ''' the point elevation, the elevation difference and the grade elevation.
    ''' </summary>
    Private Sub rut_llenar_grid()
        Dim i, NUM As Integer
        Dim cadpk As String
        Dim caddist As String
        Dim caddifer As String
        Dim X1 As String
        Dim Y1 As String
        Dim cota1 As String
        Dim cotaproy As String
        Dim Acimu As String
        Dim Xproy As String
        Dim Yproy As String
        Dim radio As String
        Dim param As String
        Dim tipoelem As String
        Dim cadpun As String
        Dim alzadodato As Boolean
        Dim PKNOW, distanow, xproynow, yproynow, zproynow, zknow, acimutnow, paramnow, radionow As Double
        alzadodato = False
        ' With Checkalzado ticked, all three elevation columns are shown. Otherwise only the point
        ' elevation column can appear, and only when at least one point has a non-zero Z. For
        ' example, a file of points with Z = 0 throughout hides it.
        If Checkalzado.Checked = True Then
            Datagrid1.Columns(3).Visible = True
            Datagrid1.Columns(6).Visible = True
            Datagrid1.Columns(9).Visible = True
        Else
            For N = 0 To totpuntos - 1
                elementopun = alistpun.Item(N)
                zknow = elementopun.punproZ
                If zknow <> 0.0# Then alzadodato = True
            Next N
            If alzadodato = True Then
                Datagrid1.Columns(3).Visible = True
            Else
                Datagrid1.Columns(3).Visible = False
            End If
            Datagrid1.Columns(6).Visible = False
            Datagrid1.Columns(9).Visible = False
        End If

        ' Sizing the grid first lets each row be written by index below.
        Datagrid1.RowCount = totpuntos
        For i = 0 To totpuntos - 1
            elementopun = alistpun.Item(i)
            cadpun = elementopun.punproNP
            PKNOW = elementopun.punpropk
            distanow = elementopun.punprodista
            xproynow = elementopun.punproXpro
            yproynow = elementopun.punproYpro
            zproynow = elementopun.punproZpro
            acimutnow = elementopun.punproAcimut
            radionow = elementopun.punproRadio
            paramnow = elementopun.punproParam
            NUM = elementopun.punproTipo
            ' Difference between the point's own elevation and its grade elevation. zknow is
            ' reused here after serving as the plain elevation in the visibility check.
            zknow = elementopun.punproZ - elementopun.punproZpro
            ' Each value is formatted to 3 decimals (the azimuth to 4) and then passed through
            ' rutpunto before it is placed in the grid.
            X1 = Format(elementopun.punproX, "0.000")
            rutpunto(X1)
            Y1 = Format(elementopun.punproY, "0.000")
            rutpunto(Y1)
            cota1 = Format(elementopun.punproZ, "0.000")
            rutpunto(cota1)
            cadpk = Format(PKNOW, "0.000")
            rutpunto(cadpk)
            caddist = Format(distanow, "0.000")
            rutpunto(caddist)
            caddifer = Format(zknow, "0.000")
            rutpunto(caddifer)
            Xproy = Format(xproynow, "0.000")
            rutpunto(Xproy)
            Yproy = Format(yproynow, "0.000")
            rutpunto(Yproy)
            cotaproy = Format(zproynow, "0.000")
            rutpunto(cotaproy)
            Acimu = Format(acimutnow, "0.0000")
            rutpunto(Acimu)
            radio = Format(radionow, "0.000")
            rutpunto(radio)
            param = Format(paramnow, "0.000")
            rutpunto(param)
            ' Type codes 1, 2 and 3 match those set by rutlocaliza_xyproyec_xy. Any other code,
            ' including 0 for a point outside the alignment, leaves the cell empty.
            tipoelem = ""
            If NUM = 1 Then tipoelem = "recta"
            If NUM = 2 Then tipoelem = "arco"
            If NUM = 3 Then tipoelem = "clotoide"
            Datagrid1.Item(0, i).Value = cadpun
            Datagrid1.Item(1, i).Value = X1
            Datagrid1.Item(2, i).Value = Y1
            Datagrid1.Item(3, i).Value = cota1
            Datagrid1.Item(4, i).Value = cadpk
            Datagrid1.Item(5, i).Value = caddist
            Datagrid1.Item(6, i).Value = caddifer
            Datagrid1.Item(7, i).Value = Xproy
            Datagrid1.Item(8, i).Value = Yproy
            Datagrid1.Item(9, i).Value = cotaproy
            Datagrid1.Item(10, i).Value = Acimu
            Datagrid1.Item(11, i).Value = radio
            Datagrid1.Item(12, i).Value = param
            Datagrid1.Item(13, i).Value = tipoelem
        Next i
    End Sub


    ''' <summary>
    ''' Returns in cotabus the grade-line elevation at chainage pkbus from the vertices in
    ''' alistalza. Each vertex carries its chainage, elevation, curve length, incoming and outgoing
    ''' grades in percent, curve start/end chainages and Kv. If no case below matches, cotabus keeps
    ''' the caller's value.
    ''' </summary>
    Private Sub hallar_cota_rasante(ByVal pkbus As Double, ByRef cotabus As Double)
        '
        ' Para calcular la rasante  a utilizar en el caso auxiliar corredor
        '
        Dim kv1, cota2, long2, c, enlce1, enlce2, kini, kfin, lsimetrica, xk, kcq2, cotk As Double
        Dim cota1, kv2, c2, long1, enlce12, enlce22, cotk2, kini2, kfin2, kcq1 As Double
        Dim cotkant, cota3, long3, enlce3, enlce32, kv3 As Double
        Dim punto As Integer
        punto = 0
        elementoalza = alistalza.Item(alistalza.Count - 1)
        cotk = elementoalza.mapk
        ' Chainages past the last vertex (compared to 3 decimals) return 0.
        If Math.Round(pkbus, 3) > Math.Round(cotk, 3) Then
            cotabus = 0.0#
        Else
            For i = punto To alistalza.Count - 1
                ' For i = 0 the previous-vertex values keep their default of 0.
                If i > 0 Then
                    elementoalza = alistalza.Item(i - 1)
                    cotkant = elementoalza.mapk
                    cota1 = elementoalza.macota
                    long1 = elementoalza.malongi
                    enlce1 = elementoalza.mapenentra
                    enlce12 = elementoalza.mapensale
                    kini = elementoalza.mapkinitram
                    kfin = elementoalza.mapkfintram
                    kv1 = elementoalza.makv
                End If
                elementoalza = alistalza.Item(i)
                cotk = elementoalza.mapk
                cota2 = elementoalza.macota
                long2 = elementoalza.malongi
                enlce2 = elementoalza.mapenentra
                enlce22 = elementoalza.mapensale
                kini2 = elementoalza.mapkinitram
                kfin2 = elementoalza.mapkfintram
                kv2 = elementoalza.makv
                If i < alistalza.Count - 1 Then
                    elementoalza = alistalza.Item(i + 1)
                    cotk2 = elementoalza.mapk
                    cota3 = elementoalza.macota
                    long3 = elementoalza.malongi
                    enlce3 = elementoalza.mapenentra
                    enlce32 = elementoalza.mapensale
                    kcq1 = elementoalza.mapkinitram
                    kcq2 = elementoalza.mapkfintram
                    kv3 = elementoalza.makv
                End If
                ' Pendiente sin acuerdo
                If long2 = 0.0# Then
                    If Math.Round(pkbus, 3) = Math.Round(cotk, 3) Then
                        cotabus = cota2
                        Exit Sub
                    End If
                    If (kini2 < pkbus) And (pkbus < kfin2) Then
                        ' Grades are percentages, so each is divided by 100. Example: vertex at
                        ' chainage 500 and elevation 100, outgoing grade 2, pkbus 550 gives 100 +
                        ' 50*0.02 = 101. Before the vertex, the line is measured from the previous
                        ' vertex using the incoming grade.
                        If long1 = 0.0# Then cotabus = cota2 + (pkbus - cotk) * (enlce22 / 100)
                        If pkbus < cotk Then cotabus = cota1 + (pkbus - cotkant) * (enlce2 / 100)
                        If pkbus > cotk Then cotabus = cota2 + (pkbus - cotk) * (enlce22 / 100)
                        punto = i
                        Exit Sub
                    End If
                End If
                ' vertice de acuerdo
                If long2 > 0.0# Then
                    ' c2 is the elevation on the incoming tangent at the curve start, projected
                    ' from the previous vertex.
                    c2 = cota1 + (kini2 - cotkant) * (enlce2 / 100)
                    c = cota2 + (kfin2 - cotk) * (enlce22 / 100)
                    ' At the vertex itself the parabola sits (L/2)²/(2*Kv) away from the tangent
                    ' intersection. Example: L = 100, Kv = 2000 gives 2500/4000 = 0.625. The sign
                    ' of Kv decides whether this is added above or below.
                    If Math.Round(pkbus, 4) = Math.Round(cotk, 4) Then
                        lsimetrica = (long2 / 2) ^ 2 / (2 * kv2)
                        cotabus = cota2 + lsimetrica
                        punto = i
                        Exit Sub
                    End If
                    ' Before the vertex, the offset grows with the square of the distance from the
                    ' curve start. Example: 20 m into the curve with Kv = 2000 gives 400/4000 =
                    ' 0.1.
                    If (kini2 <= pkbus) And (pkbus < cotk) Then
                        xk = c2 + (pkbus - kini2) * (enlce2 / 100)
                        lsimetrica = (pkbus - kini2) ^ 2 / (2 * kv2)
                        cotabus = xk + lsimetrica
                        punto = i
                        Exit Sub
                    End If
                    ' After the vertex, the offset uses the distance remaining to the curve end,
                    ' taken as L/2 - (pkbus - cotk), so the curve is assumed symmetric about the
                    ' vertex.
                    If (cotk < pkbus) And (pkbus <= kfin2) Then
                        xk = cota2 + (pkbus - cotk) * (enlce22 / 100)
                        lsimetrica = (long2 / 2 - (pkbus - cotk)) ^ 2 / (2 * kv2)
                        cotabus = xk + lsimetrica
                        punto = i
                        Exit Sub
                    End If
                    ' Covers the straight stretch between this curve's end and the next curve's
                    ' start, using this vertex's outgoing grade.
                    If (long3 <> 0.0#) And (pkbus > kfin2) And (pkbus < kcq1) Then
                        cotabus = cota2 + (pkbus - cotk) * (enlce22 / 100)
                        punto = i
                        Exit Sub
                    End If
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Hover effect: MouseMove puts up the highlighted image with dark red text each time it fires,
    ''' and MouseLeave restores the image named by AAboton with white text.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Drawing.Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub calcular_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcular.MouseLeave
        calcular.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        calcular.ForeColor = Drawing.Color.White
    End Sub

    Private Sub calcular_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calcular.MouseMove
        calcular.BackgroundImage = My.Resources.boto_2
        calcular.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        generar.ForeColor = Drawing.Color.White
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Drawing.Color.DarkRed
    End Sub

    ''' <summary>
    ''' Same hover swap for the folder-style buttons, whose resting image is the resource named by
    ''' AAcarpeta.
    ''' </summary>
    Private Sub eligepuntos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligepuntos.MouseLeave
        eligepuntos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligepuntos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligepuntos.MouseMove
        eligepuntos.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeplanta_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta.MouseLeave
        eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta.MouseMove
        eligeplanta.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligealzado_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligealzado.MouseLeave
        eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligealzado_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligealzado.MouseMove
        eligealzado.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Reads the length and direction attributes of the current line in lineatxt into longitudstr
    ''' and azimutstr. It then consumes lines from file number numfichasc up to the closing
    ''' HorizontalLine tag, handing start and end style lines to their own routines.
    ''' CompareMethod.Text makes the attribute search ignore case.
    ''' </summary>
    Private Sub procesa_linea(ByVal numfichasc As Integer)

        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Skips the 8 characters of length=" so posicio lands on the first value character. The
        ' value ends at a quote or at the end of the line. The string is only appended to, so it must
        ' be empty on entry.
        posicio = posicio + 8
        While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' Skips the 11 characters of direction=" in the same way. If the word is absent, InStr
        ' returns 0 and reading starts at character 11. azimutstr is only appended to, so it must
        ' also be empty on entry.
        posicio = InStr(1, lineatxt, "direction", CompareMethod.Text)
        posicio = posicio + 11
        While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
            azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While
        ' The closing tag ends the loop whatever whitespace surrounds it. If it never appears,
        ' LineInput reads past the end of the file and raises an error.
        Do Until lineatxt.Trim() = "</HorizontalLine>"
            lineatxt = LineInput(numfichasc)
            ' The style tags are recognised only at a fixed position, with their text starting at
            ' character 11, so lines indented differently are read past without being processed.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If
        Loop
    End Sub

End Class
