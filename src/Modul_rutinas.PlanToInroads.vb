' Converts a horizontal alignment, held as fixed-length records in an open random-access file,
' into an InRoads geometry XML report with one HorizontalLine, HorizontalCircle or
' HorizontalSpiral element per record. Records from 4 onward are first copied to intermedio3.mpl,
' dropping near-zero straights, and the smallest absolute circle radius goes to tablas_velocidad
' to obtain one design speed for every circle. A second pass reads each record with its neighbours
' and derives circle centers, PIs and spiral offsets from the coordinates, using the module-level
' helpers analiza_circulo and halla_angulo_radianes through shared module variables, then prints
' the XML. The last copied record only supplies the end point of the element before it. Depending
' on cerrarfichsal, the document is either closed and a message shown, or left open with its file
' number returned to the caller.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module Modul_rutinas
    ''' <summary>
    ''' numfichmedio must already be open in Random mode with records of the regismedioplanta
    ''' layout, and totinterPlan is the last record number read from it; records 1 to 3 are never
    ''' read. fichPlan is created or emptied and receives the XML. When cerrarfichsal is False,
    ''' numfichsal receives the still-open output file number and the XML stops after the
    ''' HorizontalElements closing tag, so the caller must write the remaining closing tags and
    ''' close the file.
    ''' </summary>
    Public Sub converplan_a_INROADS(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, _
                                    ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)
        Dim numfichsal2, fbas, faux, pos_lee1, lotn As Integer
        Dim tipo_curva1, tipo_plano, curva_aux As Integer
        Dim totinterPl As Integer
        Dim fic As regismedioplanta

        Dim ppk, xx, yy, aux_azim, aux_inter1, aux_alfa, y As Double
        Dim xdere, ydere, dere2 As Double
        Dim ppk2, xp_cir, yp_cir, aux_azim2, aux_inter2, aux_alfa2, y2 As Double
        Dim xor1, yor1 As Double
        Dim auu, d_e As Double

        Dim xm1, ym1, x_invar1, y_invar1, x_invar2, y_invar2 As Double
        Dim w, d, s, k, z, aux As Double
        Dim xm2, ym2, xm_ant2, ym_ant2 As Double
        Dim tangen_alzar, n11, tangen, ordenada, xcru3, ycru3, xmi4, ymi4 As Double
        Dim radio_cur1, radio_fin, delta, grado_curva, cuerda, dist_tangente, ordenada_media, dist_externa As Double
        Dim angulo_tang, angulo, deflexion, pk_pi As Double

        Dim ang_h, seno100, coseno100, x_aux, y_aux As Double
        Dim pend1, orden1, pend2, orden2, pend_ref, orden_ref, x_ref, y_ref, x_opu, y_opu As Double
        Dim pend_perp, orden_perp, x_pie, y_pie, xs_dist, ys_dist, ks_dist, p_retran, theta As Double
        Dim tang_larga, tang_corta, cuerda_larga, dir_tang_ini, dir_tang_fin, x_clot, y_clot, long_clot, dir_clot As Double

        Dim frase_aviso, frase_aviso_avi As String
        Dim ss4 As String
        Dim frase_tipo, frase_tipo1, frase_tipo2, frase_tipo2p, frase_tipo2c, peralt As String
        Dim s_radio, s_delta, s_grado, s_longitud, s_cuerda, s_tangente, s_ordenada, s_externa As String
        Dim s_dir_tang_ini, s_dir_rad_ini, s_dir_cuerda, s_dir_rad_fin, s_dir_tang_fin, s_deflexion, s_velocidad As String
        Dim s_pi_norte, s_pi_este, s_pk_pi, s_centro_este, s_centro_norte As String
        Dim s_radio_fin, s_theta, s_parametro, s_tang_larga, s_tipo_espiral, s_compuesta, s_tang_corta, s_cuerda_larga As String
        Dim s_xs, s_ys, s_p, s_clot_x, s_clot_y, s_ks, s_clot_long, s_clot_dir As String
        Dim escrit1, escrit2, escrit3, escrit4, escrit5, escrit6, escrit7, escrit8 As String
        Dim escrit9, escrit10, escrit11, escrit12, escrit13, escrit14, escrit16, escrit18 As String

        ' Local constant used for every grads/radians conversion in this routine; a full turn of
        ' 400 grads maps to 2 * pi.
        Dim pi As Double = 3.1415926535

        ' Both labels are read once up front and used only for the final message when the output
        ' is closed here.
        frase_aviso = leeretiqueta("conver_ejes", "frase0")

        frase_aviso_avi = leeretiqueta("conver_ejes", "frase157")

        totinterPl = totinterPlan


        ' The scratch file's record length equals the size of regismedioplanta, so FilePut and
        ' FileGet on both files move whole records of the same layout.
        lotn = Len(fic)
        numfichsal2 = FreeFile()
        ' Opening in Random mode does not clear the file, so records beyond faux from an earlier
        ' run may remain; every later loop stops at faux and never reads them.
        FileOpen(numfichsal2, direccionbase + "\intermedio3.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lotn)
        fbas = FreeFile()
        ' OpenMode.Output creates fichPlan or empties an existing file.
        FileOpen(fbas, fichPlan, OpenMode.Output)


        'fichero base  numfichsal2
        faux = 3
        'SE TRASPASA LOS DATOS BASICOS
        For pos_lee1 = 4 To totinterPl
            FileGet(numfichmedio, fic, pos_lee1)
            ppk = fic.ppk
            xx = fic.pxx
            yy = fic.pyy
            aux_azim = fic.paz
            aux_inter1 = fic.pradio
            aux_alfa = fic.pparam
            y = fic.plongi
            tipo_curva1 = fic.ptipo
            ' Straights (type 1) of length 0.001 or less are dropped, so they produce no element;
            ' circles and spirals are kept whatever their length. Example: with input records 4, 5
            ' and 6, where 5 is a straight of length 0.0005, records 4 and 6 become scratch
            ' records 4 and 5.
            If tipo_curva1 = 1 And y <= 0.001 Then GoTo linea500
            faux = faux + 1
            ' The fields are copied back unchanged before FilePut, so each kept record is written
            ' exactly as read.
            fic.ppk = ppk
            fic.pxx = xx
            fic.pyy = yy
            fic.paz = aux_azim
            fic.pradio = aux_inter1
            fic.pparam = aux_alfa
            fic.plongi = y
            fic.ptipo = tipo_curva1
            FilePut(numfichsal2, fic, faux)
linea500:
        Next pos_lee1
        'SE BUSCA EL COEFICIENTE MAYOR DE LAS CURVAS

        auu = 999999999999.0#
        ' auu ends as the smallest absolute radius among circle records (type 2), with signs
        ' ignored. With no circle it stays at 999999999999. Example: radii -350 and 800 give 350.
        For pos_lee1 = 4 To faux
            FileGet(numfichsal2, fic, pos_lee1)
            aux_inter1 = fic.pradio
            tipo_curva1 = fic.ptipo
            If aux_inter1 < 0 Then aux_inter1 = -aux_inter1
            If tipo_curva1 = 2 And aux_inter1 < auu Then
                auu = aux_inter1
            End If
        Next pos_lee1


        aux_inter1 = auu

        ' d_e, as left by tablas_velocidad, is later written as the designSpeed of every circle,
        ' so all circles share one value derived from the tightest radius.
        tablas_velocidad(aux_inter1, d_e)


        'Sr incluyen las campos planta
        frase_tipo = ""
        frase_tipo1 = ""
        s_radio = ""
        s_delta = ""
        s_grado = ""
        s_longitud = ""
        s_cuerda = ""
        s_tangente = ""
        s_ordenada = ""
        s_externa = ""
        s_dir_tang_ini = ""
        s_dir_rad_ini = ""
        s_dir_cuerda = ""
        s_dir_rad_fin = ""
        s_dir_tang_fin = ""
        s_deflexion = ""
        s_velocidad = ""
        s_pi_norte = ""
        s_pi_este = ""
        s_pk_pi = ""
        s_centro_este = ""
        s_centro_norte = ""
        s_radio_fin = ""
        s_theta = ""
        s_parametro = ""
        s_tang_larga = ""
        s_tipo_espiral = ""
        s_compuesta = ""
        s_tang_corta = ""
        s_cuerda_larga = ""
        s_xs = ""
        s_ys = ""
        s_p = ""
        s_clot_x = ""
        s_clot_y = ""
        s_ks = ""
        s_clot_long = ""
        s_clot_dir = ""

        ' Chr(34) is the double quote; every attribute value in the output is wrapped in it the
        ' same way.
        ss4 = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "iso-8859-1" + Chr(34) + " ?>"
        PrintLine(fbas, ss4)

        ' The root and project attributes are fixed text; nothing from the records goes into them.
        ss4 = "<InRoads productName=" + Chr(34) + "Bentley Rail Track Suite XM Edition" + Chr(34) + " productVersion=" + Chr(34) + _
        "08.09.02.16" + Chr(34) + " outputGridScaleFactor=" + Chr(34) + "1.00000000" + Chr(34) + _
        " inputGridScaleFactor=" + Chr(34) + "1.00000000" + Chr(34) + " linearUnits=" + Chr(34) + _
        "Metric" + Chr(34) + " angularUnits=" + Chr(34) + "Grads" + Chr(34) + " gauge=" + Chr(34) + _
        "1.740000" + Chr(34) + " equilibriumConstant=" + Chr(34) + "13.700000" + Chr(34) + " commandName=" + Chr(34) + _
        "Geometry Report" + Chr(34) + ">"

        PrintLine(fbas, ss4)

        ss4 = "  <GeometryProject name=" + Chr(34) + "----" + Chr(34) + " file=" + Chr(34) + "----" + Chr(34) + " lastRevisedDate=" + Chr(34) + _
                "--/--/---- --:--:--" + Chr(34) + " lastRevisedBy=" + Chr(34) + _
                "----" + Chr(34) + ">"

        PrintLine(fbas, ss4)

        ' A single alignment named EJE receives all elements; its closing tag is written only when
        ' cerrarfichsal is True.
        ss4 = "    <HorizontalAlignment name=" + Chr(34) + "EJE" + Chr(34) + " style=" + Chr(34) + "Eje" + Chr(34) + " curvatureDefinition=" + Chr(34) + "arc" + Chr(34) + " lastRevisedDate=" + Chr(34) + _
            "--/--/---- --:--:--" + Chr(34) + " lastRevisedBy=" + Chr(34) + _
            "----" + Chr(34) + " closingDistance=" + Chr(34) + "0.000000" + Chr(34) + " closingDirection=" + Chr(34) + _
             "0.000000000" + Chr(34) + " closingPrecision=" + Chr(34) + _
            "0.000000" + Chr(34) + " northingClosingError=" + Chr(34) + "0.000000" + Chr(34) + _
            " eastingClosingError=" + Chr(34) + "0.000000" + Chr(34) + " fromFeature=" + _
            Chr(34) + "false" + Chr(34) + ">"

        PrintLine(fbas, ss4)

        ss4 = "      <HorizontalElements>"
        PrintLine(fbas, ss4)

        ' cont_elem_eje numbers elements from 1 in loop order. It is incremented on the last
        ' record too, which writes nothing, so the written elements stay consecutive.
        Dim cont_elem_eje As Integer = 0
        peralt = ""
        ' Each pass reads up to four consecutive scratch records: previous, current, next and the
        ' one after. When a neighbour does not exist, its variables keep the values from the
        ' earlier pass rather than being cleared. On the first pass tipo_plano is still 0.
        For pos_lee1 = 4 To faux
            If pos_lee1 > 4 Then
                FileGet(numfichsal2, fic, pos_lee1 - 1)

                ' Of the previous record only the start point, radius and type are used. The start
                ' point defines an incoming straight, and the radius gives the spiral start radius
                ' and decides whether a saved circle center is reused.
                xdere = fic.pxx
                ydere = fic.pyy
                dere2 = fic.pradio
                tipo_plano = fic.ptipo
            End If

            FileGet(numfichsal2, fic, pos_lee1)
            ppk = fic.ppk
            xx = fic.pxx
            yy = fic.pyy
            aux_azim = fic.paz
            aux_inter1 = fic.pradio
            aux_alfa = fic.pparam
            y = fic.plongi
            tipo_curva1 = fic.ptipo
            ' The next record's start is this element's end point and station, and its radius,
            ' azimuth and type describe what the element runs into.
            If pos_lee1 < faux Then
                FileGet(numfichsal2, fic, pos_lee1 + 1)

                ppk2 = fic.ppk
                xp_cir = fic.pxx
                yp_cir = fic.pyy
                aux_azim2 = fic.paz
                aux_inter2 = fic.pradio
                aux_alfa2 = fic.pparam
                y2 = fic.plongi
                curva_aux = fic.ptipo
            End If
            ' Only the start point of the record after next is used; it is the second point of a
            ' following straight, or a further point on a following circle.
            If pos_lee1 <= faux - 2 Then
                FileGet(numfichsal2, fic, pos_lee1 + 2)
                xor1 = fic.pxx
                yor1 = fic.pyy
            End If

            ' The last record marks the end of the alignment. Forcing its type to 5 makes it skip
            ' every element branch and point-type rule below, so it serves only as the end of the
            ' element before it.
            If pos_lee1 = faux Then
                tipo_curva1 = 5
            End If

            ' Circle branch: the center is found from three points on the arc, and the PI from
            ' where the tangents at start and end cross; all other circle attributes follow from
            ' these and the stored radius, length and azimuths.
            If tipo_curva1 = 2 Then
                ' analiza_circulo takes its input from these module-level variables and leaves
                ' results in module-level ones such as xp, yp and azm, so all of them must be set
                ' before each call. The length passed is half the arc.
                pktraz = ppk
                aztraz = aux_azim
                longitraz = y / 2
                xtraz = xx
                ytraz = yy
                radiotraz = aux_inter1
                ' Negative stations are handed to analiza_circulo as positive.
                If pktraz < 0 Then pktraz *= -1

                analiza_circulo()

                ' PRIMER CÁLCULO
                xm1 = xp
                ym1 = yp

                x_invar1 = xx
                y_invar1 = yy
                x_invar2 = xp_cir
                y_invar2 = yp_cir

                ' Equating squared distances from the unknown center (X, Y) to (xm1, ym1) and to
                ' the end, and to the start and to the end, gives two linear equations: w = 2X(xm1
                ' - x2) + dY and s = 2X(x1 - x2) + kY. The next two lines solve them by
                ' elimination, so (xm2, ym2) is equidistant from all three points. Three collinear
                ' points make the divisor zero and leave no finite center.
                w = xm1 ^ 2 - x_invar2 ^ 2 + ym1 ^ 2 - y_invar2 ^ 2
                d = 2 * ym1 - 2 * y_invar2

                s = x_invar1 ^ 2 - x_invar2 ^ 2 + y_invar1 ^ 2 - y_invar2 ^ 2
                k = 2 * y_invar1 - 2 * y_invar2

                z = k * 2 * x_invar2 - k * 2 * xm1
                aux = d * 2 * x_invar2 - d * 2 * x_invar1

                xm2 = (w * k - d * s) / (aux - z)
                ym2 = (w + 2 * xm2 * (x_invar2 - xm1)) / (2 * ym1 - 2 * y_invar2)

                ' The center is saved so that a spiral on the next pass can reuse it for its start
                ' tangent and radial direction.
                xm_ant2 = xm2
                ym_ant2 = ym2

                ' m and n are module-level variables. m is the slope of the radius from the center
                ' to the start; the start tangent is perpendicular to it, with slope -1/m, and
                ' passes through (xx, yy). A radius parallel to either axis makes one of these
                ' slopes infinite.
                m = (yy - ym2) / (xx - xm2)
                n = (xx * ym2 - xm2 * yy) / (xx - xm2)

                tangen_alzar = -1 / m

                n11 = yy - tangen_alzar * xx

                ' SEGUNDO PUNTO
                m = (yp_cir - ym2) / (xp_cir - xm2)
                n = (xp_cir * ym2 - xm2 * yp_cir) / (xp_cir - xm2)
                tangen = -1 / m
                ordenada = yp_cir - tangen * xp_cir
                xcru3 = (n11 - ordenada) / (tangen - tangen_alzar)
                ycru3 = n11 + tangen_alzar * xcru3
                xmi4 = xcru3
                ymi4 = ycru3

                ' Each value is formatted with six decimals, passed through rutpunto and wrapped
                ' in quotes to become an attribute value; the same three steps repeat for every
                ' attribute below.
                s_centro_este = Format(xm2, "####0.000000")
                rutpunto(s_centro_este)
                s_centro_este = Chr(34) + s_centro_este + Chr(34)
                s_centro_norte = Format(ym2, "####0.000000")
                rutpunto(s_centro_norte)
                s_centro_norte = Chr(34) + s_centro_norte + Chr(34)
                s_pi_este = Format(xcru3, "####0.000000")
                rutpunto(s_pi_este)
                s_pi_este = Chr(34) + s_pi_este + Chr(34)
                s_pi_norte = Format(ycru3, "####0.000000")
                rutpunto(s_pi_norte)
                s_pi_norte = Chr(34) + s_pi_norte + Chr(34)

                ' The sign of the stored radius gives the turning direction: negative is written
                ' as ccw, zero or positive as cw.
                If aux_inter1 < 0 Then
                    peralt = Chr(34) + "ccw" + Chr(34)
                Else
                    peralt = Chr(34) + "cw" + Chr(34)
                End If

                If aux_inter1 < 0 Then
                    radio_cur1 = -aux_inter1
                Else
                    radio_cur1 = aux_inter1
                End If
                s_radio = Format(radio_cur1, "####0.000000")
                rutpunto(s_radio)
                s_radio = Chr(34) + s_radio + Chr(34)

                ' For the last circle the next record is the alignment end, so the end azimuth is
                ' taken as azm from analiza_circulo over the full arc length, not from that
                ' record.
                If pos_lee1 = faux - 1 Then
                    pktraz = ppk
                    aztraz = aux_azim
                    longitraz = y
                    xtraz = xx
                    ytraz = yy
                    radiotraz = aux_inter1
                    If pktraz < 0 Then pktraz *= -1
                    analiza_circulo()
                    aux_azim2 = azm
                End If

                ' Azimuths are in grads, with 400 to a full turn. Example: 50 grads times pi/200
                ' is 0.785398 rad. Delta is measured the way the arc turns, across 400/0 too.
                delta = aux_azim2 - aux_azim
                ' Example: a negative radius with start 10 and end 390 gives 380, negated to -380,
                ' plus 400 is 20 grads, which is 0.314159 rad. A positive radius with start 390
                ' and end 10 gives the same 20 grads.
                If aux_inter1 < 0 Then delta = -delta
                If delta < 0 Then delta += 400
                delta = delta * pi / 200
                If delta < 0 Then delta = -delta
                s_delta = Format(delta, "0.000000000")
                rutpunto(s_delta)
                s_delta = Chr(34) + s_delta + Chr(34)

                ' Degree of curve here is 100 divided by the radius; for example, a radius of 500
                ' gives 0.2.
                grado_curva = 100 / radio_cur1
                s_grado = Format(grado_curva, "0.000000000")
                rutpunto(s_grado)
                s_grado = Chr(34) + s_grado + Chr(34)

                s_longitud = Format(y, "0.000000")
                rutpunto(s_longitud)
                s_longitud = Chr(34) + s_longitud + Chr(34)

                ' Chord is the straight distance from start to end; the tangent length below is
                ' the distance from the start to the PI.
                cuerda = Sqrt((xp_cir - xx) ^ 2 + (yp_cir - yy) ^ 2)
                s_cuerda = Format(cuerda, "0.000000")
                rutpunto(s_cuerda)
                s_cuerda = Chr(34) + s_cuerda + Chr(34)

                dist_tangente = Sqrt((xx - xcru3) ^ 2 + (yy - ycru3) ^ 2)
                s_tangente = Format(dist_tangente, "0.000000")
                rutpunto(s_tangente)
                s_tangente = Chr(34) + s_tangente + Chr(34)

                ' Middle ordinate is R(1 - cos(delta / 2)). Example: R = 500 and delta = 0.314159
                ' give 500 x (1 - 0.987688) = 6.156. It is written with five decimals, unlike the
                ' other lengths.
                ordenada_media = radio_cur1 * (1 - Cos(delta / 2))
                s_ordenada = Format(ordenada_media, "0.00000")
                rutpunto(s_ordenada)
                s_ordenada = Chr(34) + s_ordenada + Chr(34)

                ' External distance is the distance from the center to the PI, less the absolute
                ' radius.
                dist_externa = Sqrt((xm2 - xcru3) ^ 2 + (ym2 - ycru3) ^ 2) - Abs(aux_inter1)
                s_externa = Format(dist_externa, "0.000000")
                rutpunto(s_externa)
                s_externa = Chr(34) + s_externa + Chr(34)

                angulo_tang = aux_azim * pi / 200
                s_dir_tang_ini = Format(angulo_tang, "0.000000000")
                rutpunto(s_dir_tang_ini)
                s_dir_tang_ini = Chr(34) + s_dir_tang_ini + Chr(34)

                ' halla_angulo_radianes takes the angle from (xcen, ycen) to (xcir, ycir) through
                ' module variables and returns it in angcir. conver_pi_cen converts angconvert in
                ' place, and the pi / 200 factor treats its result as grads. For a positive radius
                ' the direction is turned half a turn and wrapped back into 0 to 2 pi.
                xcen = xm2
                ycen = ym2
                xcir = xx
                ycir = yy
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                angulo = angconvert * pi / 200
                If aux_inter1 > 0 Then
                    angulo -= pi
                    If angulo < 0 Then angulo += 2 * pi
                End If
                s_dir_rad_ini = Format(angulo, "0.000000000")
                rutpunto(s_dir_rad_ini)
                s_dir_rad_ini = Chr(34) + s_dir_rad_ini + Chr(34)

                ' Chord direction runs from the start to the end, with no turn added for either
                ' rotation.
                xcen = xx
                ycen = yy
                xcir = xp_cir
                ycir = yp_cir
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                angulo = angconvert * pi / 200
                s_dir_cuerda = Format(angulo, "0.000000000")
                rutpunto(s_dir_cuerda)
                s_dir_cuerda = Chr(34) + s_dir_cuerda + Chr(34)

                ' The end radial direction uses the same center and the same half-turn rule as the
                ' start.
                xcen = xm2
                ycen = ym2
                xcir = xp_cir
                ycir = yp_cir
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                angulo = angconvert * pi / 200
                If aux_inter1 > 0 Then
                    angulo -= pi
                    If angulo < 0 Then angulo += 2 * pi
                End If
                s_dir_rad_fin = Format(angulo, "0.000000000")
                rutpunto(s_dir_rad_fin)
                s_dir_rad_fin = Chr(34) + s_dir_rad_fin + Chr(34)

                angulo_tang = aux_azim2 * pi / 200
                s_dir_tang_fin = Format(angulo_tang, "0.000000000")
                rutpunto(s_dir_tang_fin)
                s_dir_tang_fin = Chr(34) + s_dir_tang_fin + Chr(34)

                ' Deflection angle is half the central angle; for example, delta 0.314159 gives
                ' 0.157080.
                deflexion = delta / 2
                s_deflexion = Format(deflexion, "0.000000000")
                rutpunto(s_deflexion)
                s_deflexion = Chr(34) + s_deflexion + Chr(34)

                s_velocidad = Format(d_e, "0.000000000")
                rutpunto(s_velocidad)
                s_velocidad = Chr(34) + s_velocidad + Chr(34)

                ' The PI station is the start station plus the tangent length along the incoming
                ' tangent.
                pk_pi = ppk + dist_tangente
                s_pk_pi = Format(pk_pi, "0.000000")
                rutpunto(s_pk_pi)
                s_pk_pi = Chr(34) + s_pk_pi + Chr(34)
            End If

            ' Spiral branch: the tangent lines at the spiral's start and end are built from what
            ' lies before (tipo_plano) and after (curva_aux). Their crossing gives the SPI, and
            ' offsets are measured from the tangent on the straight or spiral side.
            If tipo_curva1 = 3 Then
                ' For the last spiral the next record is the alignment end, so the far side is
                ' assumed. After a straight, the spiral is treated as ending on a circle of its
                ' own radius; after a circle, as ending on a straight. After another spiral,
                ' curva_aux keeps the end record's type.
                If pos_lee1 = faux - 1 Then
                    If tipo_plano = 1 Then
                        curva_aux = 2
                        aux_inter2 = aux_inter1
                    End If
                    If tipo_plano = 2 Then curva_aux = 1
                End If

                ' When the previous circle has the same radius as this spiral, its saved center is
                ' used as the circle this spiral leaves.
                If tipo_plano = 2 And dere2 = aux_inter1 Then
                    xm2 = xm_ant2
                    ym2 = ym_ant2
                End If

                ' When the next record is a circle of the same radius, its center is found now
                ' with the same three-point construction as in the circle branch. It uses that
                ' circle's start, the start of the record after it and the half-length point from
                ' analiza_circulo, and is saved for the tangent and radial directions below.
                If curva_aux = 2 And aux_inter2 = aux_inter1 Then
                    pktraz = ppk2
                    aztraz = aux_azim2
                    longitraz = y2 / 2
                    xtraz = xp_cir
                    ytraz = yp_cir
                    radiotraz = aux_inter2
                    If pktraz < 0 Then pktraz *= -1

                    analiza_circulo()

                    xm1 = xp
                    ym1 = yp

                    x_invar1 = xp_cir
                    y_invar1 = yp_cir
                    x_invar2 = xor1
                    y_invar2 = yor1

                    w = xm1 ^ 2 - x_invar2 ^ 2 + ym1 ^ 2 - y_invar2 ^ 2
                    d = 2 * ym1 - 2 * y_invar2

                    s = x_invar1 ^ 2 - x_invar2 ^ 2 + y_invar1 ^ 2 - y_invar2 ^ 2
                    k = 2 * y_invar1 - 2 * y_invar2

                    z = k * 2 * x_invar2 - k * 2 * xm1
                    aux = d * 2 * x_invar2 - d * 2 * x_invar1

                    xm2 = (w * k - d * s) / (aux - z)
                    ym2 = (w + 2 * xm2 * (x_invar2 - xm1)) / (2 * ym1 - 2 * y_invar2)

                    xm_ant2 = xm2
                    ym_ant2 = ym2
                End If

                ' Start tangent after a straight: the line through the previous record's start and
                ' this start.
                If tipo_plano = 1 Then
                    pend1 = (yy - ydere) / (xx - xdere)
                    orden1 = (xx * ydere - xdere * yy) / (xx - xdere)
                End If

                ' Start tangent after a circle: perpendicular to the radius from the saved circle
                ' center to this start.
                If tipo_plano = 2 Then
                    m = (yy - ym_ant2) / (xx - xm_ant2)
                    n = (xx * ym_ant2 - xm_ant2 * yy) / (xx - xm_ant2)
                    pend1 = -1 / m
                    orden1 = yy - pend1 * xx
                End If

                ' Start tangent after a spiral: a second point 100 units from the start is built
                ' from the azimuth. Each quadrant's choice of ang_h and signs puts it at (xx + 100
                ' cos a, yy + 100 sin a), with a the converted angle, so the slope is tan a.
                ' Example: a = 0.785398 gives offsets of 70.710678 and slope 1.
                If tipo_plano = 3 Then
                    angconvert = aux_azim
                    conver_cen_pi()
                    If aux_azim < 100 Then ang_h = angconvert
                    If aux_azim >= 100 And aux_azim < 200 Then ang_h = 2 * pi - angconvert
                    If aux_azim >= 200 And aux_azim < 300 Then ang_h = angconvert - pi
                    If aux_azim >= 300 And aux_azim <= 400 Then ang_h = pi - angconvert
                    seno100 = 100 * Sin(ang_h)
                    coseno100 = 100 * Cos(ang_h)
                    If aux_azim < 100 Then
                        x_aux = xx + coseno100
                        y_aux = yy + seno100
                    End If
                    If aux_azim >= 100 And aux_azim < 200 Then
                        x_aux = xx + coseno100
                        y_aux = yy - seno100
                    End If
                    If aux_azim >= 200 And aux_azim < 300 Then
                        x_aux = xx - coseno100
                        y_aux = yy - seno100
                    End If
                    If aux_azim >= 300 And aux_azim <= 400 Then
                        x_aux = xx - coseno100
                        y_aux = yy + seno100
                    End If
                    pend1 = (yy - y_aux) / (xx - x_aux)
                    orden1 = (xx * y_aux - x_aux * yy) / (xx - x_aux)
                End If

                ' End tangent before a straight: the line through this element's end and the start
                ' of the record after next.
                If curva_aux = 1 Then
                    pend2 = (yp_cir - yor1) / (xp_cir - xor1)
                    orden2 = (xp_cir * yor1 - xor1 * yp_cir) / (xp_cir - xor1)
                End If

                ' End tangent before a circle: perpendicular to the radius from the saved center
                ' to the end point.
                If curva_aux = 2 Then
                    m = (yp_cir - ym_ant2) / (xp_cir - xm_ant2)
                    n = (xp_cir * ym_ant2 - xm_ant2 * yp_cir) / (xp_cir - xm_ant2)
                    pend2 = -1 / m
                    orden2 = yp_cir - pend2 * xp_cir
                End If

                ' End tangent before a spiral: the same 100-unit construction, from the end point
                ' and the next record's azimuth.
                If curva_aux = 3 Then
                    angconvert = aux_azim2
                    conver_cen_pi()
                    If aux_azim2 < 100 Then ang_h = angconvert
                    If aux_azim2 >= 100 And aux_azim2 < 200 Then ang_h = 2 * pi - angconvert
                    If aux_azim2 >= 200 And aux_azim2 < 300 Then ang_h = angconvert - pi
                    If aux_azim2 >= 300 And aux_azim2 <= 400 Then ang_h = pi - angconvert
                    seno100 = 100 * Sin(ang_h)
                    coseno100 = 100 * Cos(ang_h)
                    If aux_azim2 < 100 Then
                        x_aux = xp_cir + coseno100
                        y_aux = yp_cir + seno100
                    End If
                    If aux_azim2 >= 100 And aux_azim2 < 200 Then
                        x_aux = xp_cir + coseno100
                        y_aux = yp_cir - seno100
                    End If
                    If aux_azim2 >= 200 And aux_azim2 < 300 Then
                        x_aux = xp_cir - coseno100
                        y_aux = yp_cir - seno100
                    End If
                    If aux_azim2 >= 300 And aux_azim2 <= 400 Then
                        x_aux = xp_cir - coseno100
                        y_aux = yp_cir + seno100
                    End If
                    pend2 = (yp_cir - y_aux) / (xp_cir - x_aux)
                    orden2 = (xp_cir * y_aux - x_aux * yp_cir) / (xp_cir - x_aux)
                End If

                ' Crossing point of the two tangents, the SPI; parallel tangents make pend2 -
                ' pend1 zero and leave it without a finite value.
                xcru3 = (orden1 - orden2) / (pend2 - pend1)
                ycru3 = orden1 + pend1 * xcru3
                xmi4 = xcru3
                ymi4 = ycru3

                ' The reference tangent is the one on the straight or spiral side; when both sides
                ' qualify, the end side, set second, wins. xs is the distance along it from the
                ' reference point to the foot of the perpendicular dropped from the opposite end,
                ' and ys is the length of that perpendicular.
                If tipo_plano = 1 Or tipo_plano = 3 Then
                    pend_ref = pend1
                    orden_ref = orden1
                    x_ref = xx
                    y_ref = yy
                    x_opu = xp_cir
                    y_opu = yp_cir
                End If
                If curva_aux = 1 Or curva_aux = 3 Then
                    pend_ref = pend2
                    orden_ref = orden2
                    x_ref = xp_cir
                    y_ref = yp_cir
                    x_opu = xx
                    y_opu = yy
                End If
                pend_perp = -1 / pend_ref
                orden_perp = y_opu - pend_perp * x_opu
                x_pie = (orden_ref - orden_perp) / (pend_perp - pend_ref)
                y_pie = orden_ref + pend_ref * x_pie
                xs_dist = Sqrt((x_ref - x_pie) ^ 2 + (y_ref - y_pie) ^ 2)
                ys_dist = Sqrt((x_opu - x_pie) ^ 2 + (y_opu - y_pie) ^ 2)

                ' The same reference tangent is chosen again, but now the perpendicular is dropped
                ' from the circle center (xm2, ym2). ks is the distance along the tangent from the
                ' reference point to its foot, and p is the center-to-foot distance less the
                ' radius.
                If tipo_plano = 1 Or tipo_plano = 3 Then
                    pend_ref = pend1
                    orden_ref = orden1
                    x_ref = xx
                    y_ref = yy
                End If
                If curva_aux = 1 Or curva_aux = 3 Then
                    pend_ref = pend2
                    orden_ref = orden2
                    x_ref = xp_cir
                    y_ref = yp_cir
                End If
                pend_perp = -1 / pend_ref
                orden_perp = ym2 - pend_perp * xm2
                x_pie = (orden_ref - orden_perp) / (pend_perp - pend_ref)
                y_pie = orden_ref + pend_ref * x_pie
                ks_dist = Sqrt((x_ref - x_pie) ^ 2 + (y_ref - y_pie) ^ 2)

                ' The radius used for p is the spiral's own radius, taken as absolute, when either
                ' adjacent circle has that same radius.
                If tipo_plano = 2 And dere2 = aux_inter1 Then radio_cur1 = aux_inter1
                If curva_aux = 2 And aux_inter2 = aux_inter1 Then radio_cur1 = aux_inter1
                If radio_cur1 < 0 Then radio_cur1 = -radio_cur1
                p_retran = Sqrt((xm2 - x_pie) ^ 2 + (ym2 - y_pie) ^ 2) - radio_cur1

                s_pi_este = Format(xcru3, "####0.000000")
                rutpunto(s_pi_este)
                s_pi_este = Chr(34) + s_pi_este + Chr(34)
                s_pi_norte = Format(ycru3, "####0.000000")
                rutpunto(s_pi_norte)
                s_pi_norte = Chr(34) + s_pi_norte + Chr(34)

                s_tipo_espiral = "Clothoid"
                s_tipo_espiral = Chr(34) + s_tipo_espiral + Chr(34)

                If aux_inter1 < 0 Then
                    peralt = Chr(34) + "ccw" + Chr(34)
                Else
                    peralt = Chr(34) + "cw" + Chr(34)
                End If

                s_compuesta = Chr(34) + "false" + Chr(34)

                ' Start radius is 0 after a spiral, otherwise the absolute radius of the previous
                ' record. End radius is 0 before a spiral, otherwise the absolute radius of the
                ' next record.
                If tipo_plano = 3 Then
                    radio_cur1 = 0
                Else
                    If dere2 < 0 Then
                        radio_cur1 = -dere2
                    Else
                        radio_cur1 = dere2
                    End If
                End If
                s_radio = Format(radio_cur1, "####0.000000")
                rutpunto(s_radio)
                s_radio = Chr(34) + s_radio + Chr(34)

                If curva_aux = 3 Then
                    radio_fin = 0
                Else
                    If aux_inter2 < 0 Then
                        radio_fin = -aux_inter2
                    Else
                        radio_fin = aux_inter2
                    End If
                End If
                s_radio_fin = Format(radio_fin, "####0.000000")
                rutpunto(s_radio_fin)
                s_radio_fin = Chr(34) + s_radio_fin + Chr(34)

                s_longitud = Format(y, "0.000000")
                rutpunto(s_longitud)
                s_longitud = Chr(34) + s_longitud + Chr(34)

                If tipo_plano = 2 And dere2 = aux_inter1 Then radio_cur1 = aux_inter1
                If curva_aux = 2 And aux_inter2 = aux_inter1 Then radio_cur1 = aux_inter1
                If radio_cur1 < 0 Then radio_cur1 = -radio_cur1
                ' Spiral angle theta = L / (2R); for example, L = 60 and R = 300 give 0.1 rad.
                theta = y / (2 * radio_cur1)
                s_theta = Format(theta, "0.000000000")
                rutpunto(s_theta)
                s_theta = Chr(34) + s_theta + Chr(34)

                ' aConstant is the record's pparam value, written unchanged.
                s_parametro = Format(aux_alfa, "0.000000")
                rutpunto(s_parametro)
                s_parametro = Chr(34) + s_parametro + Chr(34)

                ' Long and short tangents depend on the direction of travel. Leaving a circle
                ' toward a straight, a spiral or a larger radius, the long tangent runs from the
                ' end to the SPI and the short one from the start. Entering a circle from a
                ' straight, a spiral or a larger radius, the two swap. In other combinations
                ' neither pair runs and the strings keep their earlier values.
                If tipo_plano = 2 And (curva_aux = 1 Or curva_aux = 3) Or tipo_plano = 2 And curva_aux = 2 And Abs(dere2) < Abs(aux_inter2) Then
                    tang_larga = Sqrt((xp_cir - xcru3) ^ 2 + (yp_cir - ycru3) ^ 2)
                    s_tang_larga = Format(tang_larga, "0.000000")
                    rutpunto(s_tang_larga)
                    s_tang_larga = Chr(34) + s_tang_larga + Chr(34)
                End If

                If (tipo_plano = 1 Or tipo_plano = 3) And curva_aux = 2 Or tipo_plano = 2 And curva_aux = 2 And Abs(dere2) > Abs(aux_inter2) Then
                    tang_larga = Sqrt((xx - xcru3) ^ 2 + (yy - ycru3) ^ 2)
                    s_tang_larga = Format(tang_larga, "0.000000")
                    rutpunto(s_tang_larga)
                    s_tang_larga = Chr(34) + s_tang_larga + Chr(34)
                End If

                If tipo_plano = 2 And (curva_aux = 1 Or curva_aux = 3) Or tipo_plano = 2 And curva_aux = 2 And Abs(dere2) < Abs(aux_inter2) Then
                    tang_corta = Sqrt((xx - xcru3) ^ 2 + (yy - ycru3) ^ 2)
                    s_tang_corta = Format(tang_corta, "0.000000")
                    rutpunto(s_tang_corta)
                    s_tang_corta = Chr(34) + s_tang_corta + Chr(34)
                End If

                If (tipo_plano = 1 Or tipo_plano = 3) And curva_aux = 2 Or tipo_plano = 2 And curva_aux = 2 And Abs(dere2) > Abs(aux_inter2) Then
                    tang_corta = Sqrt((xp_cir - xcru3) ^ 2 + (yp_cir - ycru3) ^ 2)
                    s_tang_corta = Format(tang_corta, "0.000000")
                    rutpunto(s_tang_corta)
                    s_tang_corta = Chr(34) + s_tang_corta + Chr(34)
                End If

                ' Long chord is the straight distance between the spiral's start and end.
                cuerda_larga = Sqrt((xp_cir - xx) ^ 2 + (yp_cir - yy) ^ 2)
                s_cuerda_larga = Format(cuerda_larga, "0.000000")
                rutpunto(s_cuerda_larga)
                s_cuerda_larga = Chr(34) + s_cuerda_larga + Chr(34)

                s_xs = Format(xs_dist, "0.000000")
                rutpunto(s_xs)
                s_xs = Chr(34) + s_xs + Chr(34)

                s_ys = Format(ys_dist, "0.000000")
                rutpunto(s_ys)
                s_ys = Chr(34) + s_ys + Chr(34)

                s_p = Format(p_retran, "0.000000")
                rutpunto(s_p)
                s_p = Chr(34) + s_p + Chr(34)

                s_ks = Format(ks_dist, "0.000000")
                rutpunto(s_ks)
                s_ks = Chr(34) + s_ks + Chr(34)

                dir_tang_ini = aux_azim * pi / 200
                s_dir_tang_ini = Format(dir_tang_ini, "0.000000000")
                rutpunto(s_dir_tang_ini)
                s_dir_tang_ini = Chr(34) + s_dir_tang_ini + Chr(34)

                ' Start radial direction: next to a straight or spiral it is the start tangent
                ' turned a quarter turn, to the side set by the radius sign, with opposite sides
                ' for the straight and spiral cases. After a circle it is the angle from the saved
                ' center, turned half a turn for a positive radius. Each result is wrapped into 0
                ' to 2 pi.
                If tipo_plano = 1 Then
                    If aux_inter1 > 0 Then
                        angulo = aux_azim * pi / 200 + pi / 2
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                    If aux_inter1 < 0 Then
                        angulo = aux_azim * pi / 200 - pi / 2
                        If angulo < 0 Then angulo += 2 * pi
                    End If
                End If

                If tipo_plano = 2 Then
                    xcen = xm_ant2
                    ycen = ym_ant2
                    xcir = xx
                    ycir = yy
                    halla_angulo_radianes()
                    angconvert = angcir
                    conver_pi_cen()
                    angulo = angconvert * pi / 200
                    If aux_inter1 > 0 Then
                        angulo += pi
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                End If

                If tipo_plano = 3 Then
                    If aux_inter1 > 0 Then
                        angulo = aux_azim * pi / 200 - pi / 2
                        If angulo < 0 Then angulo += 2 * pi
                    End If
                    If aux_inter1 < 0 Then
                        angulo = aux_azim * pi / 200 + pi / 2
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                End If
                s_dir_rad_ini = Format(angulo, "0.000000000")
                rutpunto(s_dir_rad_ini)
                s_dir_rad_ini = Chr(34) + s_dir_rad_ini + Chr(34)

                ' Chord direction runs from the spiral's start to its end, as for circles.
                xcen = xx
                ycen = yy
                xcir = xp_cir
                ycir = yp_cir
                halla_angulo_radianes()
                angconvert = angcir
                conver_pi_cen()
                angulo = angconvert * pi / 200
                s_dir_cuerda = Format(angulo, "0.000000000")
                rutpunto(s_dir_cuerda)
                s_dir_cuerda = Chr(34) + s_dir_cuerda + Chr(34)

                ' End radial direction mirrors the start rules on the end tangent. When the spiral
                ' meets a circle, a half turn is added to the angle from the center before the
                ' grads conversion.
                If curva_aux = 1 Then
                    If aux_inter1 > 0 Then
                        angulo = aux_azim2 * pi / 200 - pi / 2
                        If angulo < 0 Then angulo += 2 * pi
                    End If
                    If aux_inter1 < 0 Then
                        angulo = aux_azim2 * pi / 200 + pi / 2
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                End If

                If curva_aux = 2 Then
                    xcen = xm2
                    ycen = ym2
                    xcir = xp_cir
                    ycir = yp_cir
                    halla_angulo_radianes()
                    angcir += pi
                    If angcir > 2 * pi Then angcir -= 2 * pi
                    angconvert = angcir
                    conver_pi_cen()
                    angulo = angconvert * pi / 200
                    If aux_inter1 < 0 Then
                        angulo += pi
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                End If

                If curva_aux = 3 Then
                    If aux_inter1 > 0 Then
                        angulo = aux_azim2 * pi / 200 + pi / 2
                        If angulo > 2 * pi Then angulo -= 2 * pi
                    End If
                    If aux_inter1 < 0 Then
                        angulo = aux_azim2 * pi / 200 - pi / 2
                        If angulo < 0 Then angulo += 2 * pi
                    End If
                End If
                s_dir_rad_fin = Format(angulo, "0.000000000")
                rutpunto(s_dir_rad_fin)
                s_dir_rad_fin = Chr(34) + s_dir_rad_fin + Chr(34)

                dir_tang_fin = aux_azim2 * pi / 200
                s_dir_tang_fin = Format(dir_tang_fin, "0.000000000")
                rutpunto(s_dir_tang_fin)
                s_dir_tang_fin = Chr(34) + s_dir_tang_fin + Chr(34)

                ' The clothoid starts at this start after a straight or spiral, or at the end
                ' point before a straight or spiral.
                If (tipo_plano = 1 Or tipo_plano = 3) And tipo_curva1 = 3 Then x_clot = xx
                ' When both sides are straight or spiral, the end point set here replaces the
                ' start point.
                If (curva_aux = 1 Or curva_aux = 3) And tipo_curva1 = 3 Then x_clot = xp_cir
                s_clot_x = Format(x_clot, "0.000000")
                rutpunto(s_clot_x)
                s_clot_x = Chr(34) + s_clot_x + Chr(34)

                If (tipo_plano = 1 Or tipo_plano = 3) And tipo_curva1 = 3 Then y_clot = yy
                If (curva_aux = 1 Or curva_aux = 3) And tipo_curva1 = 3 Then y_clot = yp_cir
                s_clot_y = Format(y_clot, "0.000000")
                rutpunto(s_clot_y)
                s_clot_y = Chr(34) + s_clot_y + Chr(34)

                ' Clothoid length is A^2 / R with the sign dropped; for example, A = 150 and R =
                ' -300 give 75. A zero radius gives no finite value.
                long_clot = aux_alfa ^ 2 / aux_inter1
                If long_clot < 0 Then long_clot = -long_clot
                s_clot_long = Format(long_clot, "0.000000")
                rutpunto(s_clot_long)
                s_clot_long = Chr(34) + s_clot_long + Chr(34)

                ' Clothoid start direction is the start azimuth or, when the clothoid starts from
                ' the end, the end azimuth reversed by half a turn.
                If (tipo_plano = 1 Or tipo_plano = 3) And tipo_curva1 = 3 Then dir_clot = aux_azim * pi / 200
                If (curva_aux = 1 Or curva_aux = 3) And tipo_curva1 = 3 Then
                    dir_clot = aux_azim2 * pi / 200
                    dir_clot += pi
                    If dir_clot > 2 * pi Then dir_clot -= 2 * pi
                End If
                s_clot_dir = Format(dir_clot, "0.000000000")
                rutpunto(s_clot_dir)
                s_clot_dir = Chr(34) + s_clot_dir + Chr(34)

                ' The SPI station is the start station plus the long tangent when entering a
                ' circle, or plus the short tangent when leaving one; in both cases that is the
                ' start-to-SPI distance. Between two circles it is not recomputed.
                If (tipo_plano = 1 Or tipo_plano = 3) And curva_aux = 2 Then pk_pi = ppk + tang_larga
                If tipo_plano = 2 And (curva_aux = 1 Or curva_aux = 3) Then pk_pi = ppk + tang_corta
                s_pk_pi = Format(pk_pi, "0.000000")
                rutpunto(s_pk_pi)
                s_pk_pi = Chr(34) + s_pk_pi + Chr(34)
            End If

            ' T, C and S stand for record types 1, 2 and 3, as previous type followed by current
            ' type. On the first element tipo_plano is 0, so none match and the pos_lee1 = 4
            ' checks below set the start type.
            If tipo_plano = 1 And tipo_curva1 = 1 Then frase_tipo = Chr(34) + "TT" + Chr(34)
            If tipo_plano = 2 And tipo_curva1 = 1 Then frase_tipo = Chr(34) + "CT" + Chr(34)
            If tipo_plano = 3 And tipo_curva1 = 1 Then frase_tipo = Chr(34) + "ST" + Chr(34)
            If tipo_plano = 1 And tipo_curva1 = 2 Then frase_tipo = Chr(34) + "TC" + Chr(34)
            If tipo_plano = 2 And tipo_curva1 = 2 Then frase_tipo = Chr(34) + "CC" + Chr(34)
            If tipo_plano = 3 And tipo_curva1 = 2 Then frase_tipo = Chr(34) + "SC" + Chr(34)
            If tipo_plano = 1 And tipo_curva1 = 3 Then frase_tipo = Chr(34) + "TS" + Chr(34)
            If tipo_plano = 2 And tipo_curva1 = 3 Then frase_tipo = Chr(34) + "CS" + Chr(34)
            If tipo_plano = 3 And tipo_curva1 = 3 Then frase_tipo = Chr(34) + "SS" + Chr(34)

            ' The end point type pairs the current type with the next one; for example, a circle
            ' followed by a straight gives CT.
            If tipo_curva1 = 1 And curva_aux = 1 Then
                frase_tipo1 = Chr(34) + "TT" + Chr(34)
            End If

            If tipo_curva1 = 1 And curva_aux = 2 Then
                frase_tipo1 = Chr(34) + "TC" + Chr(34)
            End If

            If tipo_curva1 = 1 And curva_aux = 3 Then
                frase_tipo1 = Chr(34) + "TS" + Chr(34)
            End If

            If tipo_curva1 = 2 And curva_aux = 1 Then
                frase_tipo1 = Chr(34) + "CT" + Chr(34)
            End If

            If tipo_curva1 = 2 And curva_aux = 2 Then
                frase_tipo1 = Chr(34) + "CC" + Chr(34)
            End If

            If tipo_curva1 = 2 And curva_aux = 3 Then
                frase_tipo1 = Chr(34) + "CS" + Chr(34)
            End If

            If tipo_curva1 = 3 And curva_aux = 1 Then
                frase_tipo1 = Chr(34) + "ST" + Chr(34)
            End If

            If tipo_curva1 = 3 And curva_aux = 2 Then
                frase_tipo1 = Chr(34) + "SC" + Chr(34)
            End If

            If tipo_curva1 = 3 And curva_aux = 3 Then
                frase_tipo1 = Chr(34) + "SS" + Chr(34)
            End If

            ' These override the pairs above: the end of the last written element is PT, and the
            ' start of the first element is PT, PC or PS according to its own type.
            If pos_lee1 = faux - 1 Then
                frase_tipo1 = Chr(34) + "PT" + Chr(34)
            End If

            If (pos_lee1 = 4) And tipo_curva1 = 1 Then
                frase_tipo = Chr(34) + "PT" + Chr(34)
            End If

            If (pos_lee1 = 4) And tipo_curva1 = 2 Then
                frase_tipo = Chr(34) + "PC" + Chr(34)
            End If

            If (pos_lee1 = 4) And tipo_curva1 = 3 Then
                frase_tipo = Chr(34) + "PS" + Chr(34)
            End If

            ' Fixed point types for the circle PI, the spiral SPI and the circle center.
            frase_tipo2 = Chr(34) + "PI" + Chr(34)
            frase_tipo2p = Chr(34) + "SPI" + Chr(34)
            frase_tipo2c = Chr(34) + "CC" + Chr(34)

            If aux_inter1 < 0 Then aux_inter1 = -aux_inter1

            ' Station, coordinates and length are written with six decimals and the start azimuth
            ' in radians with ten; the end point and end station come from the next record.
            escrit1 = Format(ppk, "0.000000")
            rutpunto(escrit1)
            escrit2 = Format(xx, "0.000000")
            rutpunto(escrit2)
            escrit3 = Format(yy, "0.000000")
            rutpunto(escrit3)
            escrit4 = Format(aux_azim * pi / 200, "0.0000000000")
            rutpunto(escrit4)
            escrit9 = Format(aux_inter1, "0.00000")
            rutpunto(escrit9)
            escrit11 = Format(aux_alfa, "0.000000")
            rutpunto(escrit11)
            escrit12 = Format(y, "0.000000")
            rutpunto(escrit12)
            escrit13 = Format(ppk2, "0.000000")
            rutpunto(escrit13)
            escrit14 = Format(xp_cir, "0.000000")
            rutpunto(escrit14)
            escrit16 = Format(yp_cir, "0.000000")
            rutpunto(escrit16)

            escrit1 = Chr(34) + escrit1 + Chr(34)
            escrit2 = Chr(34) + escrit2 + Chr(34)
            escrit3 = Chr(34) + escrit3 + Chr(34)
            escrit4 = Chr(34) + escrit4 + Chr(34)
            escrit9 = Chr(34) + escrit9 + Chr(34)
            escrit11 = Chr(34) + escrit11 + Chr(34)
            escrit12 = Chr(34) + escrit12 + Chr(34)
            escrit13 = Chr(34) + escrit13 + Chr(34)
            escrit14 = Chr(34) + escrit14 + Chr(34)
            escrit16 = Chr(34) + escrit16 + Chr(34)

            escrit5 = Chr(34) + "Eje" + Chr(34)

            ' Elevation, offset and superelevation are always written as zero.
            escrit6 = Chr(34) + "0.000000" + Chr(34)
            escrit7 = Chr(34) + "0.000000" + Chr(34)

            escrit8 = Chr(34) + "0.000000000" + Chr(34)

            escrit10 = Chr(34) + "0.000000" + Chr(34)

            cont_elem_eje = cont_elem_eje + 1
            ' Trim removes the leading space Str adds to non-negative numbers, so the first
            ' element is written as "1".
            escrit18 = Chr(34) + Trim(Str(cont_elem_eje)) + Chr(34)

            ' A straight writes its length and direction plus its start and end points, each with
            ' its station.
            If tipo_curva1 = 1 Then
                ss4 = "        <HorizontalLine style=" + escrit5 + " length=" + escrit12 + " direction=" + escrit4 + " elementNumber=" + escrit18 + ">"
                PrintLine(fbas, ss4)
                ss4 = "          <Start style=" + escrit5 + " northing=" + escrit3 + " easting=" + escrit2 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit1 + " externalStation=" + escrit1 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </Start>"
                PrintLine(fbas, ss4)
                ss4 = "          <End style=" + escrit5 + " northing=" + escrit16 + " easting=" + escrit14 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo1 + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit13 + " externalStation=" + escrit13 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </End>"
                PrintLine(fbas, ss4)
                ss4 = "        </HorizontalLine>"
                PrintLine(fbas, ss4)
            End If

            ' A circle also writes its PI, with the PI station, and its center, which has no
            ' station.
            If tipo_curva1 = 2 Then
                ss4 = "        <HorizontalCircle style=" + escrit5 + " rotationDirection=" + peralt + " radius=" + s_radio + " delta=" + s_delta + _
                      " degreeOfCurve=" + s_grado + " length=" + s_longitud + " chord=" + s_cuerda + " tangentLength=" + s_tangente + _
                      " middleOrdinate=" + s_ordenada + " externalDistance=" + s_externa + " tangentialDirectionStart=" + s_dir_tang_ini + _
                      " radialDirectionStart=" + s_dir_rad_ini + " chordDirection=" + s_dir_cuerda + " radialDirectionEnd=" + s_dir_rad_fin + _
                      " tangentialDirectionEnd=" + s_dir_tang_fin + " deflectionAngle=" + s_deflexion + " designSpeed=" + s_velocidad + _
                      " superelevation=" + escrit8 + " elementNumber=" + escrit18 + ">"
                PrintLine(fbas, ss4)
                ss4 = "          <Start style=" + escrit5 + " northing=" + escrit3 + " easting=" + escrit2 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit1 + " externalStation=" + escrit1 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </Start>"
                PrintLine(fbas, ss4)
                ss4 = "          <PI northing=" + s_pi_norte + " easting=" + s_pi_este + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo2 + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + s_pk_pi + " externalStation=" + s_pk_pi + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </PI>"
                PrintLine(fbas, ss4)
                ss4 = "          <Center style=" + escrit5 + " northing=" + s_centro_norte + " easting=" + s_centro_este + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo2c + " type=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          <End style=" + escrit5 + " northing=" + escrit16 + " easting=" + escrit14 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo1 + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit13 + " externalStation=" + escrit13 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </End>"
                PrintLine(fbas, ss4)
                ss4 = "        </HorizontalCircle>"
                PrintLine(fbas, ss4)
            End If

            ' A spiral writes the same point layout as a circle, but with an SPI and no center.
            If tipo_curva1 = 3 Then
                ss4 = "        <HorizontalSpiral style=" + escrit5 + " type=" + s_tipo_espiral + " rotationDirection=" + peralt + " compound=" + s_compuesta + _
                      " startRadius=" + s_radio + " endRadius=" + s_radio_fin + " length=" + s_longitud + " thetaAngle=" + s_theta + _
                      " aConstant=" + s_parametro + " longTangent=" + s_tang_larga + " shortTangent=" + s_tang_corta + " longChord=" + s_cuerda_larga + _
                      " xs=" + s_xs + " ys=" + s_ys + " p=" + s_p + " ks=" + s_ks + " tangentialDirectionStart=" + s_dir_tang_ini + _
                      " radialDirectionStart=" + s_dir_rad_ini + " chordDirection=" + s_dir_cuerda + " radialDirectionEnd=" + s_dir_rad_fin + _
                      " tangentialDirectionEnd=" + s_dir_tang_fin + " clothoidStartX=" + s_clot_x + " clothoidStartY=" + s_clot_y + _
                      " clothoidLength=" + s_clot_long + " clothoidStartDirection=" + s_clot_dir + " elementNumber=" + escrit18 + ">"
                PrintLine(fbas, ss4)
                ss4 = "          <Start style=" + escrit5 + " northing=" + escrit3 + " easting=" + escrit2 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit1 + " externalStation=" + escrit1 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </Start>"
                PrintLine(fbas, ss4)
                ss4 = "          <PI style=" + escrit5 + " northing=" + s_pi_norte + " easting=" + s_pi_este + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo2p + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + s_pk_pi + " externalStation=" + s_pk_pi + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </PI>"
                PrintLine(fbas, ss4)
                ss4 = "          <End style=" + escrit5 + " northing=" + escrit16 + " easting=" + escrit14 + " elevation=" + escrit6 + " offset=" + escrit7 + " pointType=" + frase_tipo1 + " type=" + Chr(34) + Chr(34) + ">"
                PrintLine(fbas, ss4)
                ss4 = "            <station internalStation=" + escrit13 + " externalStation=" + escrit13 + " externalStationName=" + Chr(34) + Chr(34) + "/>"
                PrintLine(fbas, ss4)
                ss4 = "          </End>"
                PrintLine(fbas, ss4)
                ss4 = "        </HorizontalSpiral>"
                PrintLine(fbas, ss4)
            End If

        Next pos_lee1

        ' The elements block is always closed here, after the last record; the outer tags depend
        ' on cerrarfichsal.
        ss4 = "      </HorizontalElements>"
        PrintLine(fbas, ss4)

        If cerrarfichsal Then
            ss4 = "    </HorizontalAlignment>"
            PrintLine(fbas, ss4)
            ss4 = "  </GeometryProject>"
            PrintLine(fbas, ss4)
            ss4 = "</InRoads>"
            PrintLine(fbas, ss4)
            ' Both files are released here, and the message uses the two labels read at the start.
            FileClose(numfichsal2)
            FileClose(fbas)
            mensaje(frase_aviso_avi, "A", frase_aviso, respuesta)
        Else
            ' The output stays open and its file number is handed back through numfichsal, so the
            ' caller writes the outer closing tags; the scratch file is closed in both paths.
            FileClose(numfichsal2)
            numfichsal = fbas
        End If

    End Sub

End Module
