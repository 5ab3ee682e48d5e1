' Handles part of an alignment-editing form in four ways. It redoes a stored edit against the
' record file numfichmedio, and it folds azimuths typed in grads into one turn. It projects a
' point onto an axis made of lines, arcs and clothoids, and it picks the nearest straight segment
' from the cartography list alist. Redo reads the undo list ARlist at posicionAR + 1, writes the
' record, then runs a shared refresh sequence that rebuilds the grid and redraws the plan. The
' projection routine passes data to analiza_recta and analiza_rep_clotoide through module-level
' variables (pktraz, xtraz, aztraz, longitraz and others) and reads their results back from xp, yp
' or xsal, ysal, azsal, so each call overwrites those globals. Angles are centesimal throughout,
' with 400 grads per turn.
Imports System.IO.File
Imports System.Xml.XPath
Imports System.Math
Imports System.Convert
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_rutinas
Imports System
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-applies the ARlist entry just after posicionAR to the record file, then advances
    ''' posicionAR and refreshes the plan. Each entry holds the record number plARregistro, the
    ''' action plARaccion, one value set in the plain fields (plARpk, plARxx …) and a second set in
    ''' the …pos fields. The action decides which set is written.
    ''' </summary>
    Private Sub ToolRehacer_Click(sender As System.Object, e As System.EventArgs) Handles ToolRehacer.Click
        Dim postAR As Integer
        Dim accionAR As String
        Dim pkanAR, nnanAR, eeanAR, azanAR, raanAR, liganAR, palanAR As Double
        Dim tipanAR As Integer
        Dim pkamAR, nnamAR, eeamAR, azamAR, raamAR, ligamAR, palamAR As Double
        Dim tipamAR As Integer
        If ARlist.Count > 0 Then
            ' The index is not range-checked here. ToolRehacer is disabled once posicionAR reaches
            ' the last entry, so a click only arrives while posicionAR + 1 is valid. Example: with
            ' Count 3 and posicionAR 0, the click reads item 1; the next click reads item 2, which
            ' sets posicionAR to 2 = Count - 1 and disables redo.
            elementoAR = ARlist.Item(posicionAR + 1)
            postAR = elementoAR.plARregistro
            accionAR = elementoAR.plARaccion
            pkanAR = elementoAR.plARpk
            nnanAR = elementoAR.plARxx
            eeanAR = elementoAR.plARyy
            azanAR = elementoAR.plARaz
            liganAR = elementoAR.plARlongi
            raanAR = elementoAR.plARradio
            palanAR = elementoAR.plARparam
            tipanAR = elementoAR.plARtipo
            pkamAR = elementoAR.plARpkpos
            nnamAR = elementoAR.plARxxpos
            eeamAR = elementoAR.plARyypos
            azamAR = elementoAR.plARazpos
            ligamAR = elementoAR.plARlongipos
            raamAR = elementoAR.plARradiopos
            palamAR = elementoAR.plARparampos
            tipamAR = elementoAR.plARtipopos

            ' For "añadir", the first value set is written as record postAR and totmedio counts
            ' one more record.
            If accionAR = "añadir" Then
                totmedio = totmedio + 1
                regmedioplan.ptipo = tipanAR
                regmedioplan.ppk = pkanAR
                regmedioplan.pxx = nnanAR
                regmedioplan.pyy = eeanAR
                regmedioplan.paz = azanAR
                regmedioplan.plongi = liganAR
                regmedioplan.pradio = raanAR
                regmedioplan.pparam = palanAR
                FilePut(numfichmedio, regmedioplan, postAR)
                posicionAR = posicionAR + 1
                ' Redo switches off when the entry just replayed is the last one in the list. Undo
                ' switches on because posicionAR is now at least 0.
                If posicionAR = ARlist.Count - 1 Then
                    ToolRehacer.Enabled = False
                End If
                If posicionAR >= 0 Then
                    ToolDeshacer.Enabled = True
                End If
                recalcular_trazado()
                Textlon.Text = ""
                Textrad.Text = ""
                Textclot.Text = ""
                rellenar_grid()
                ' Once any record exists (totregistro >= 0), oppkini is disabled and the three
                ' element options oprecta, opcircu and opcloto are offered.
                If totregistro >= 0 Then
                    oppkini.Enabled = False
                    oprecta.Enabled = True
                    opcircu.Enabled = True
                    opcloto.Enabled = True
                End If
                aconseja_elemento_posterior()
                ' calculadografpla is cleared and the extents are recomputed before dibuja_planta,
                ' so the plan is redrawn at zoom 8 from the updated records. The same sequence
                ' closes every action.
                calculadografpla = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_planta()
            End If

            ' For "borrar", record postAR is read, its length, radius and parameter are zeroed,
            ' and that copy is written to record number totmedio; then both counters drop by one.
            ' Unlike the other actions, this one makes no recalcular_trazado call, and posicionAR
            ' advances only after the redraw.
            If accionAR = "borrar" Then
                FileGet(numfichmedio, regmedioplan, postAR)
                regmedioplan.plongi = 0
                regmedioplan.pradio = 0
                regmedioplan.pparam = 0
                FilePut(numfichmedio, regmedioplan, totmedio)
                totmedio = totmedio - 1
                totregistro = totregistro - 1
                Textlon.Text = ""
                Textrad.Text = ""
                Textclot.Text = ""
                rellenar_grid()
                If totregistro >= 0 Then
                    oppkini.Enabled = False
                    oprecta.Enabled = True
                    opcircu.Enabled = True
                    opcloto.Enabled = True
                End If
                aconseja_elemento_posterior()
                calculadografpla = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_planta()
                posicionAR = posicionAR + 1
                If posicionAR >= 0 Then
                    ToolDeshacer.Enabled = True
                End If
                ' Redo stays available while another entry follows the new position. Example: with
                ' Count 4 and posicionAR now 2, 3 < 4 keeps it enabled.
                If posicionAR + 1 < ARlist.Count Then
                    ToolRehacer.Enabled = True
                Else
                    ToolRehacer.Enabled = False
                End If
            End If

            ' For "modificar", the second value set (the …pos fields) is written over record
            ' postAR. Fields not assigned here keep what FileGet read.
            If accionAR = "modificar" Then
                FileGet(numfichmedio, regmedioplan, postAR)
                regmedioplan.ptipo = tipamAR
                regmedioplan.ppk = pkamAR
                regmedioplan.pxx = nnamAR
                regmedioplan.pyy = eeamAR
                regmedioplan.paz = azamAR
                regmedioplan.plongi = ligamAR
                regmedioplan.pradio = raamAR
                regmedioplan.pparam = palamAR
                FilePut(numfichmedio, regmedioplan, postAR)
                posicionAR = posicionAR + 1
                If posicionAR = ARlist.Count - 1 Then
                    ToolRehacer.Enabled = False
                End If
                If posicionAR >= 0 Then
                    ToolDeshacer.Enabled = True
                End If
                recalcular_trazado()
                Textlon.Text = ""
                Textrad.Text = ""
                Textclot.Text = ""
                rellenar_grid()
                If totregistro >= 0 Then
                    oppkini.Enabled = False
                    oprecta.Enabled = True
                    opcircu.Enabled = True
                    opcloto.Enabled = True
                End If
                aconseja_elemento_posterior()
                calculadografpla = False
                recalcula_MaxMin_limitado(5)
                zoom = 8
                dibuja_planta()

            End If

        End If
    End Sub
    ''' <summary>
    ''' Whole turns of 400 grads are removed before rutpunto receives the text, so 850 becomes 450
    ''' and then 50. Negative values are left unchanged. Str puts a leading space before
    ''' non-negative numbers, so rutpunto receives " 50".
    ''' </summary>
    Private Sub Textacimut_LostFocus(sender As Object, e As System.EventArgs) Handles Textacimut.LostFocus
        Do While Val(Textacimut.Text) >= 400
            Textacimut.Text = Str(Val(Textacimut.Text) - 400)
        Loop
        rutpunto(Textacimut.Text)
    End Sub
    ''' <summary>
    ''' Finds the nearest orthogonal projection of (xxpun, yypun) on the axis alisteje by testing
    ''' each element nodo as a line (protipo 1), arc (2) or clothoid (3). A candidate replaces the
    ''' best only when its absolute distance is smaller; minimodistancia keeps that best with a
    ''' sign, so every comparison uses Abs. The ByRef outputs return the foot, element index Ntrazo,
    ''' chainage pkproyec, tangent azimuth, radius, parameter and type of the winner.
    ''' </summary>
    Private Sub rutlocaliza_dista_xyproyec(ByVal xxpun As Double, ByVal yypun As Double, ByRef dista As Double, ByRef xproyec As Double, ByRef yproyec As Double, ByRef Ntrazo As Integer, ByRef pkproyec As Double, ByRef acimutproyec As Double, ByRef radioproyec As Double, ByRef paramproyec As Double, ByRef tipoelementproyec As Integer)
        Dim dist1punproy As Double
        Dim elem0X, elem0Y, elem0pro_az, elem0pro_Radio, elem0pro_param As Double
        Dim elem0prototipo As Integer
        Dim elem1X, elem1X2, elem1Xcentro, elem1Y, elem1Y2, elem1Ycentro, elem1prolongitud, elem1pro_pk, elem1pro_az, elem1pro_az_perpen1pun, elem1pro_az_perpen2pun, elem1pro_Radio, elem1pro_param As Double
        Dim elem1prototipo As Integer
        Dim nodo As Integer
        Dim ponaz, xcorte, ycorte, difcirpun As Double
        Dim distellorig, difggrr, difgr As Double
        Dim acimpun, coort, xcoort, ycoort, parcialclot As Double
        Dim acimtraz As Double
        Dim recta1M, recta1N, acimuproyec1, acimuproyec2, acimuproyec3, banppendi As Double
        Dim doscirX, doscirY, dispun1, disdif1 As Double
        Dim apoyodist, incrdist, segundelem, segundelem1, segundelem2 As Double
        Dim contaiter As Integer
        ' This sentinel exceeds any expected distance, and the end of each pass also uses it to
        ' detect that no element has yet accepted the point.
        Dim minimodistancia As Double = 999999999.0#
        xproyec = 0
        yproyec = 0
        Ntrazo = 0
        pkproyec = 0
        nodo = 0
        Dim donde As Integer = nodo
        ' The loop stops at toteje - 2 because every pass also reads element nodo + 1 as the
        ' following element.
        For nodo = donde To toteje - 2
            ' The previous element (elem0) is loaded only from nodo 1 on. At nodo 0 these
            ' variables still hold their zero defaults.
            If nodo <> 0 Then
                elementoeje = alisteje.Item(nodo - 1)
                elem0prototipo = elementoeje.protipo
                elem0pro_Radio = elementoeje.proradio
                elem0pro_param = elementoeje.proparam
                elem0X = elementoeje.proX
                elem0Y = elementoeje.proY
                elem0pro_az = elementoeje.proAz
            End If
            elementoeje = alisteje.Item(nodo + 1)
            Dim elem2prototipo As Integer = elementoeje.protipo
            Dim elem2pro_Radio As Double = elementoeje.proradio
            Dim elem2pro_param As Double = elementoeje.proparam
            Dim elem2X As Double = elementoeje.proX
            Dim elem2Y As Double = elementoeje.proY
            Dim elem2pro_az As Double = elementoeje.proAz
            Dim elem2pro_pk As Double = elementoeje.propk
            elementoeje = alisteje.Item(nodo)
            elem1prototipo = elementoeje.protipo
            elem1pro_pk = elementoeje.propk
            elem1X = elementoeje.proX
            elem1Y = elementoeje.proY
            elem1pro_az = elementoeje.proAz
            elem1prolongitud = elementoeje.prolongitud
            elem1pro_Radio = elementoeje.proradio
            elem1pro_param = elementoeje.proparam
            elem1X2 = elementoeje.proX2
            elem1Y2 = elementoeje.proY2
            elem1Xcentro = elementoeje.proxcentro
            elem1Ycentro = elementoeje.proycentro
            recta1M = elementoeje.proM
            recta1N = elementoeje.proN
            elem1pro_az_perpen1pun = elementoeje.proAzperpen1
            elem1pro_az_perpen2pun = elementoeje.proAzperpen2

            ' The foot is found on the infinite line y = recta1N + recta1M·x and is kept only if
            ' it lies between the element's two ends.
            If elem1prototipo = 1 Then
                'analiza el eje 1 recta como si fuese recta infinita(para saber el pk en caso de que la proyeccion ortogonal sea la recta y no sobre el extremo

                If recta1M = 0 Then
                    doscirX = xxpun
                    doscirY = recta1N
                Else
                    acimuproyec1 = -1 / recta1M
                    banppendi = yypun - acimuproyec1 * xxpun
                    doscirX = (recta1N - banppendi) / (acimuproyec1 - recta1M)
                    doscirY = recta1N + recta1M * doscirX
                End If
                ' Testing both the x and y ranges confines the foot to the box between (proX,
                ' proY) and (proX2, proY2), so a foot beyond either end is dropped here.
                If elem1X <= doscirX And doscirX <= elem1X2 Or elem1X >= doscirX And doscirX >= elem1X2 Then
                    If elem1Y <= doscirY And doscirY <= elem1Y2 Or elem1Y >= doscirY And doscirY >= elem1Y2 Then
                        dispun1 = Sqrt((xxpun - doscirX) ^ 2.0# + (yypun - doscirY) ^ 2.0#)
                        If Abs(dispun1) < Abs(minimodistancia) Then
                            halla_angulo_centesimal(doscirX, doscirY, xxpun, yypun, acimpun)
                            ' The sign compares the foot-to-point azimuth, minus 100 grads, with
                            ' the line's azimuth. A match within 1 grad (or 399 to 400 after
                            ' wrapping) stores the distance as positive; any other direction
                            ' stores it as negative.
                            difgr = acimpun - 100
                            If difgr >= 400 Then
                                difgr = difgr - 400
                            End If
                            disdif1 = Abs(difgr - elem1pro_az)
                            If disdif1 < 0 Then
                                disdif1 = disdif1 + 400
                            End If
                            If disdif1 >= 400 Then
                                disdif1 = disdif1 - 400
                            End If
                            If disdif1 >= 399 Or disdif1 <= 1 Then
                                minimodistancia = dispun1
                            Else
                                minimodistancia = -dispun1
                            End If
                            xproyec = doscirX
                            yproyec = doscirY
                            Ntrazo = nodo
                            acimutproyec = elem1pro_az
                            radioproyec = 0
                            paramproyec = 0
                            tipoelementproyec = 1
                            ' Chainage is the start pk plus the straight distance from the
                            ' element's start to the foot.
                            pkproyec = elem1pro_pk + Sqrt((elem1X - doscirX) ^ 2.0# + (elem1Y - doscirY) ^ 2.0#)
                        End If
                    End If
                End If
            End If

            If elem1prototipo = 2 Then
                ' The centre-to-point azimuth decides whether the point falls within the arc's
                ' angular span between its two end perpendiculars.
                halla_angulo_centesimal(elem1Xcentro, elem1Ycentro, xxpun, yypun, acimpun)
                acimtraz = acimpun
                If elem1pro_Radio > 0 Then
                    ' ponaz rotates all three azimuths so that the starting perpendicular (perpen1
                    ' for positive radius, perpen2 for negative) lands on 0, which removes the
                    ' wrap at 400 from the range test. Example: R > 0, perpen1 = 380, perpen2 = 20
                    ' gives ponaz = 20, so the ends become 0 and 40, and a point at 10 becomes 30,
                    ' inside the span.
                    If elem1pro_az_perpen1pun <= 200 Then ponaz = -elem1pro_az_perpen1pun
                    If elem1pro_az_perpen1pun > 200 Then ponaz = 400 - elem1pro_az_perpen1pun
                Else
                    If elem1pro_az_perpen2pun <= 200 Then ponaz = -elem1pro_az_perpen2pun
                    If elem1pro_az_perpen2pun > 200 Then ponaz = 400 - elem1pro_az_perpen2pun
                End If
                elem1pro_az_perpen1pun = elem1pro_az_perpen1pun + ponaz
                elem1pro_az_perpen2pun = elem1pro_az_perpen2pun + ponaz
                acimpun = acimpun + ponaz
                If elem1pro_az_perpen1pun < 0 Then elem1pro_az_perpen1pun = elem1pro_az_perpen1pun + 400
                If elem1pro_az_perpen1pun >= 400 Then elem1pro_az_perpen1pun = elem1pro_az_perpen1pun - 400
                If elem1pro_az_perpen2pun < 0 Then elem1pro_az_perpen2pun = elem1pro_az_perpen2pun + 400
                If elem1pro_az_perpen2pun >= 400 Then elem1pro_az_perpen2pun = elem1pro_az_perpen2pun - 400
                If acimpun < 0 Then acimpun = acimpun + 400
                If acimpun >= 400 Then acimpun = acimpun - 400
                elem1pro_az_perpen1pun = Math.Round(elem1pro_az_perpen1pun, 4)  'con esto se controla que si son 400 o 0 las dos perpendculares en el extremo del arco no se pinten los dos arcos de extremo asi
                elem1pro_az_perpen2pun = Math.Round(elem1pro_az_perpen2pun, 4)
                acimpun = Math.Round(acimpun, 4)
                ' With positive radius, the span must run upward from perpen1 to perpen2; with
                ' negative radius, it must run downward. Each sign is tested against its own
                ' ordering.
                If (elem1pro_Radio > 0 And (elem1pro_az_perpen1pun < elem1pro_az_perpen2pun And (elem1pro_az_perpen1pun <= acimpun And acimpun <= elem1pro_az_perpen2pun))) Or (elem1pro_Radio < 0 And (elem1pro_az_perpen1pun > elem1pro_az_perpen2pun And (elem1pro_az_perpen1pun >= acimpun And acimpun >= elem1pro_az_perpen2pun))) Then
                    dist1punproy = Math.Sqrt((xxpun - elem1Xcentro) ^ 2.0# + (yypun - elem1Ycentro) ^ 2.0#)
                    ' For positive radius, the offset is negative outside the circle and positive
                    ' inside; negative radius reverses this. With R = 100, a point 110 from the
                    ' centre gives -10 and a point 90 from the centre gives +10.
                    If dist1punproy > Abs(elem1pro_Radio) Then
                        If elem1pro_Radio > 0 Then
                            dist1punproy = -(dist1punproy - Abs(elem1pro_Radio))
                        Else
                            dist1punproy = dist1punproy - Abs(elem1pro_Radio)
                        End If
                    Else
                        If elem1pro_Radio > 0 Then
                            dist1punproy = Abs(elem1pro_Radio) - dist1punproy
                        Else
                            dist1punproy = -(Abs(elem1pro_Radio) - dist1punproy)
                        End If
                    End If
                    ' analiza_recta receives the centre, the centre-to-point azimuth and |R| as
                    ' length through the shared globals. Its xp, yp are then taken as the foot on
                    ' the arc.
                    pktraz = 0
                    aztraz = acimtraz
                    xtraz = elem1Xcentro
                    ytraz = elem1Ycentro
                    radiotraz = 0
                    paramtraz = 0
                    longitraz = Abs(elem1pro_Radio) 'importante para el analiza_recta(porque analiza_recta y arco son similares)
                    analiza_recta()
                    doscirX = xp
                    doscirY = yp
                    ' Arc length from the start perpendicular to the point is 2πR·Δ/400, made
                    ' positive. With R = 100 and Δ = 20 grads, coort ≈ 31.42, which is added to
                    ' the start pk.
                    parcialclot = elem1pro_az_perpen1pun - acimpun
                    coort = 2 * pi * elem1pro_Radio * parcialclot / 400
                    If coort < 0 Then coort = -coort
                    ' The tangent azimuth at the foot is the radial azimuth plus 100 grads for
                    ' positive radius or minus 100 for negative radius, wrapped back into 0–400.
                    If elem1pro_Radio > 0 Then
                        segundelem = acimtraz + 100
                        If segundelem > 400 Then segundelem = segundelem - 400
                    End If
                    If elem1pro_Radio < 0 Then
                        segundelem = acimtraz - 100
                        If segundelem < 0 Then segundelem = segundelem + 400
                    End If
                    ' Here the signed offset computed above is stored directly, without the
                    ' azimuth side test that lines and clothoids use.
                    If Abs(dist1punproy) < Abs(minimodistancia) Then
                        minimodistancia = dist1punproy
                        xproyec = doscirX
                        yproyec = doscirY
                        Ntrazo = nodo
                        pkproyec = elem1pro_pk + coort
                        acimutproyec = segundelem
                        radioproyec = elem1pro_Radio
                        paramproyec = 0
                        tipoelementproyec = 2
                    End If
                End If
            End If

            '################################## clotoide   (manda el punto a planta clotoide para manejarlo asi y de nuevo a esta rutina )

            If elem1prototipo = 3 Then

                ' The same rotated span test as for arcs, using proxcentro, proycentro and the end
                ' perpendiculars, decides whether this clothoid handles the point.
                halla_angulo_centesimal(elem1Xcentro, elem1Ycentro, xxpun, yypun, acimpun)
                acimtraz = acimpun
                If elem1pro_Radio > 0 Then
                    If elem1pro_az_perpen1pun <= 200 Then ponaz = -elem1pro_az_perpen1pun
                    If elem1pro_az_perpen1pun > 200 Then ponaz = 400 - elem1pro_az_perpen1pun
                Else
                    If elem1pro_az_perpen2pun <= 200 Then ponaz = -elem1pro_az_perpen2pun
                    If elem1pro_az_perpen2pun > 200 Then ponaz = 400 - elem1pro_az_perpen2pun
                End If
                elem1pro_az_perpen1pun = elem1pro_az_perpen1pun + ponaz
                elem1pro_az_perpen2pun = elem1pro_az_perpen2pun + ponaz
                acimpun = acimpun + ponaz
                If elem1pro_az_perpen1pun < 0 Then elem1pro_az_perpen1pun = elem1pro_az_perpen1pun + 400
                If elem1pro_az_perpen1pun >= 400 Then elem1pro_az_perpen1pun = elem1pro_az_perpen1pun - 400
                If elem1pro_az_perpen2pun < 0 Then elem1pro_az_perpen2pun = elem1pro_az_perpen2pun + 400
                If elem1pro_az_perpen2pun >= 400 Then elem1pro_az_perpen2pun = elem1pro_az_perpen2pun - 400
                If acimpun < 0 Then acimpun = acimpun + 400
                If acimpun >= 400 Then acimpun = acimpun - 400
                elem1pro_az_perpen1pun = Math.Round(elem1pro_az_perpen1pun, 4)
                elem1pro_az_perpen2pun = Math.Round(elem1pro_az_perpen2pun, 4)
                acimpun = Math.Round(acimpun, 4)
                If (elem1pro_Radio > 0 And (elem1pro_az_perpen1pun < elem1pro_az_perpen2pun And (elem1pro_az_perpen1pun <= acimpun And acimpun <= elem1pro_az_perpen2pun))) Or (elem1pro_Radio < 0 And (elem1pro_az_perpen1pun > elem1pro_az_perpen2pun And (elem1pro_az_perpen1pun >= acimpun And acimpun >= elem1pro_az_perpen2pun))) Then
                    ' These globals describe the clothoid and its neighbours to
                    ' analiza_rep_clotoide. The previous element's radius, parameter and kind go
                    ' into the …anttraz fields and trazoant; the following element's chainage,
                    ' coordinates, azimuth, radius and kind go into the …postraz fields and
                    ' trazopos.
                    pktraz = elem1pro_pk
                    xtraz = elem1X
                    ytraz = elem1Y
                    aztraz = elem1pro_az
                    radiotraz = elem1pro_Radio
                    paramtraz = elem1pro_param
                    radioanttraz = elem0pro_Radio
                    paramanttraz = elem0pro_param
                    If elem0prototipo = 1 Then trazoant = "recta"
                    If elem0prototipo = 2 Then trazoant = "arco"
                    If elem0prototipo = 3 Then trazoant = "clotoide"
                    pkpostraz = elem2pro_pk
                    radiopostraz = elem2pro_Radio
                    parampostraz = elem2pro_param
                    xpostraz = elem2X
                    ypostraz = elem2Y
                    azpostraz = elem2pro_az
                    If elem2prototipo = 1 Then trazopos = "recta"
                    If elem2prototipo = 2 Then trazopos = "arco"
                    If elem2prototipo = 3 Then trazopos = "clotoide"

                    ' When the clothoid sits between a line and another clothoid, the next
                    ' neighbour is presented as an arc with the clothoid's own radius. The mirror
                    ' case below does the same for the previous neighbour.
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

                    'esta ultima condicion para arreglar algunos fallos a la hora de calcula la trayectoria del punto sobre la rampa , y el punto le viene mas extremo en el trazrppalanterior y en el trazopost puede ser cualquiera (lo vi que peta en esc que con tres ramas resolvia)
                    If elem0prototipo = 2 And elem0pro_Radio < 0 And elem1prototipo = 3 And elem1pro_Radio < 0 And elem2prototipo = 2 And elem2pro_Radio > 0 Or elem0prototipo = 2 And elem0pro_Radio > 0 And elem1prototipo = 3 And elem1pro_Radio > 0 And elem2prototipo = 2 And elem2pro_Radio < 0 Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If elem0prototipo = 2 And elem0pro_Radio < 0 And elem1prototipo = 3 And elem1pro_Radio > 0 And elem2prototipo = 2 And elem2pro_Radio > 0 Or elem0prototipo = 2 And elem0pro_Radio > 0 And elem1prototipo = 3 And elem1pro_Radio < 0 And elem2prototipo = 2 And elem2pro_Radio < 0 Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If

                    ' This is a pattern search on length along the clothoid. It starts at half the
                    ' length with a step of a quarter, tries one step either side (clamped to 0
                    ' and the length), moves to whichever point is closer, and otherwise halves
                    ' the step. Example with length 80: try 20 and 60; if 60 is closer, try 40 and
                    ' 80; if neither beats 60, the step becomes 10 and it tries 50 and 70.
                    incrdist = elem1prolongitud / 4
                    apoyodist = elem1prolongitud / 2
                    longitraz = apoyodist
                    analiza_rep_clotoide()
                    distellorig = Sqrt((xxpun - xsal) ^ 2.0# + (yypun - ysal) ^ 2.0#)
                    acimuproyec1 = azsal
                    contaiter = 0
                    ' contaiter counts moves and halvings alike, so the loop ends after at most 41
                    ' counted passes even if the distance keeps improving.
                    Do While 1 = 1
                        segundelem1 = apoyodist - incrdist
                        longitraz = segundelem1
                        If longitraz < 0 Then longitraz = 0
                        analiza_rep_clotoide()
                        xcoort = xsal
                        ycoort = ysal
                        acimuproyec2 = azsal
                        difcirpun = Sqrt((xxpun - xcoort) ^ 2.0# + (yypun - ycoort) ^ 2.0#)
                        segundelem2 = apoyodist + incrdist
                        longitraz = segundelem2
                        If longitraz > elem1prolongitud Then longitraz = elem1prolongitud
                        analiza_rep_clotoide()
                        xcorte = xsal
                        ycorte = ysal
                        acimuproyec3 = azsal
                        difggrr = Sqrt((xxpun - xcorte) ^ 2.0# + (yypun - ycorte) ^ 2.0#)
                        If Abs(difcirpun) < Abs(distellorig) Then
                            distellorig = difcirpun
                            apoyodist = segundelem1
                            doscirX = xcoort
                            doscirY = ycoort
                            acimuproyec1 = acimuproyec2
                            contaiter = contaiter + 1
                            If contaiter > 40 Then Exit Do
                        Else
                            If Abs(difggrr) < Abs(distellorig) Then
                                distellorig = difggrr
                                apoyodist = segundelem2
                                doscirX = xcorte
                                doscirY = ycorte
                                acimuproyec1 = acimuproyec3
                                contaiter = contaiter + 1
                                If contaiter > 40 Then Exit Do
                            ElseIf Abs(difcirpun) >= Abs(distellorig) And Abs(difggrr) >= Abs(distellorig) Then
                                incrdist = incrdist / 2
                                contaiter = contaiter + 1
                                If contaiter > 40 Then Exit Do
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                    '** aqui distellorig ya es la minima distancia y el apoyodist el cortepk
                    If Abs(distellorig) < Abs(minimodistancia) Then
                        ' The side sign uses the tangent azimuth at the found point, with the same
                        ' 1-grad rule as for lines.
                        halla_angulo_centesimal(doscirX, doscirY, xxpun, yypun, acimpun)
                        difgr = acimpun - 100
                        If difgr >= 400 Then
                            difgr = difgr - 400
                        End If
                        disdif1 = Abs(difgr - acimuproyec1)
                        If disdif1 < 0 Then
                            disdif1 = disdif1 + 400
                        End If
                        If disdif1 >= 400 Then
                            disdif1 = disdif1 - 400
                        End If
                        If disdif1 >= 399 Or disdif1 <= 1 Then
                            minimodistancia = distellorig
                        Else
                            minimodistancia = -distellorig
                        End If
                        xproyec = doscirX
                        yproyec = doscirY
                        Ntrazo = nodo
                        ' Chainage is the start pk plus the length at which the search stopped.
                        pkproyec = elem1pro_pk + apoyodist
                        acimutproyec = acimuproyec1
                        radioproyec = elem1pro_Radio
                        paramproyec = elem1pro_param
                        tipoelementproyec = 3
                    End If
                End If
            End If
            ' dista is rewritten on every pass, so after the loop it holds the best signed
            ' distance, or 0 if no element accepted the point.
            If minimodistancia = 999999999.0# Then
                dista = 0
            Else
                dista = minimodistancia
            End If
        Next
    End Sub
    ''' <summary>
    ''' Selects from alist the straight segment whose orthogonal foot is nearest to the point,
    ''' provided that distance times escala is below 10. It returns that segment's index in
    ''' secmentoselec, or -1 if none qualifies, and stores the foot in the element's fxcorte and
    ''' fycorte. A cheap first pass collects candidates, and a second pass projects exactly.
    ''' </summary>
    Private Sub rut_localizarsecmento_cartografia(ByVal coorXpun As Double, ByVal coorYpun As Double, ByRef secmentoselec As Integer)
        Dim alargasub, disysub, utmxini, utmyini, utmxfin, utmyfin, cota As Double
        Dim distellorig, difmedianordpun, difcirpun, difggrr As Double
        Dim acimini, rr, dx As Double
        Dim idfondoant As String
        Dim y, z, secel As Integer
        ' Candidates go in slots 1 to alist.Count, and slot 0 is unused.
        Dim tablasegmento(alist.Count) As Integer
        Dim distcentromaxdif As Double = 99999.0#
        Dim distcorte, distcorteraster, distysubc, recta1M, recta1N, acimuproyec1, banornum2, redX, redY As Double
        Dim utmxenv, utmyenv, cotaenv, cotafin As Double
        Dim valorminimo As Integer = 10
        Dim acumesegento As Integer = 0
        secmentoselec = -1
        ' A segment becomes a candidate when the sum of the point's distances to both ends is
        ' below twice its length, which is an ellipse around the segment. Example: length 10 with
        ' end distances 6 and 12 gives 18 < 20, so it is kept. A zero-length segment can never
        ' pass, so the squared length divided by below is never zero.
        For z = 0 To alist.Count - 1
            elemento = alist.Item(z) 'recorrer divisiones
            If elemento.ftipo = "recta" Then
                utmxini = elemento.fx1
                utmyini = elemento.fy1
                cota = elemento.fz1
                utmxfin = elemento.fx2
                utmyfin = elemento.fy2
                difcirpun = elemento.fz2
                distellorig = Sqrt((utmxfin - utmxini) ^ 2.0# + (utmyfin - utmyini) ^ 2.0#)
                difmedianordpun = Sqrt((coorXpun - utmxini) ^ 2.0# + (coorYpun - utmyini) ^ 2.0#)
                difggrr = Sqrt((coorXpun - utmxfin) ^ 2.0# + (coorYpun - utmyfin) ^ 2.0#)
                If difmedianordpun + difggrr < 2 * distellorig Then
                    acumesegento = acumesegento + 1
                    tablasegmento(acumesegento) = z
                End If
            End If

        Next

        If acumesegento <> 0 Then
            For z = 1 To acumesegento
                secel = tablasegmento(z)
                elemento = alist.Item(secel)
                idfondoant = elemento.ftipo
                utmxini = elemento.fx1
                utmyini = elemento.fy1
                cota = elemento.fz1
                utmxfin = elemento.fx2
                utmyfin = elemento.fy2
                difcirpun = elemento.fz2
                If idfondoant = "recta" Then
                    ' fraccion is the projection parameter along start→end, and the range checks
                    ' below keep only feet between the ends. With start (0, 0), end (10, 0) and
                    ' point (4, 3), fraccion = 0.4, the foot is (4, 0) and the distance is 3.
                    Dim fraccion As Double = ((coorXpun - utmxini) * (utmxfin - utmxini) + (coorYpun - utmyini) * (utmyfin - utmyini)) / ((utmxfin - utmxini) ^ 2.0# + (utmyfin - utmyini) ^ 2.0#)
                    redX = utmxini + fraccion * (utmxfin - utmxini)
                    redY = utmyini + fraccion * (utmyfin - utmyini)
                    If utmxini <= redX And redX <= utmxfin Or utmxini >= redX And redX >= utmxfin Then
                        If utmyini <= redY And redY <= utmyfin Or utmyini >= redY And redY >= utmyfin Then
                            distcorte = Sqrt((coorXpun - redX) ^ 2.0# + (coorYpun - redY) ^ 2.0#)
                            ' The map distance is scaled by escala before it is compared with
                            ' valorminimo. Example: with escala = 2, 3 × 2 = 6 passes the limit of
                            ' 10.
                            distcorteraster = distcorte * escala
                            If Abs(distcorte) < Abs(distcentromaxdif) And distcorteraster < valorminimo Then
                                secmentoselec = secel
                                distcentromaxdif = distcorte
                                ' The foot is written only when the element becomes the current
                                ' best, and the changed element is then stored back into alist. A
                                ' candidate that is later beaten keeps the foot already written
                                ' for it.
                                elemento = alist.Item(secel)
                                elemento.fxcorte = redX
                                elemento.fycorte = redY
                                alist.Item(secel) = elemento
                            End If
                        End If
                    End If
                End If

                If idfondoant = "circulo" Then
                    alargasub = 2 * pi * rr
                    If alargasub < 0 Then
                        alargasub = -alargasub
                    End If
                    distysubc = distellorig / alargasub * 16
                    distysubc = Truncate(distysubc)
                    If distysubc = 0 Then distysubc = 1
                    disysub = distellorig / distysubc 'segm
                    utmxenv = utmxini
                    utmyenv = utmyini
                    cotaenv = acimini
                    For y = 1 To distysubc
                        pktraz = dx
                        xtraz = utmxenv
                        ytraz = utmyenv
                        aztraz = cotaenv
                        longitraz = disysub
                        radiotraz = rr
                        analiza_circulo()
                        utmxfin = xsal
                        utmyfin = ysal
                        cotafin = azsal
                        recta1M = (utmyenv - utmyfin) / (utmxenv - utmxfin)
                        recta1N = (utmxenv * utmyfin - utmxfin * utmyenv) / (utmxenv - utmxfin)
                        acimuproyec1 = -1 / recta1M
                        banornum2 = coorYpun - acimuproyec1 * coorXpun
                        redX = (recta1N - banornum2) / (acimuproyec1 - recta1M)
                        redY = recta1N + recta1M * redX
                        If utmxenv <= redX And redX <= utmxfin Or utmxenv >= redX And redX >= utmxfin Then
                            If utmyenv <= redY And redY <= utmyfin Or utmyenv >= redY And redY >= utmyfin Then
                                distcorte = Sqrt((coorXpun - redX) ^ 2.0# + (coorYpun - redY) ^ 2.0#)
                                distcorteraster = distcorte * escala
                                If Abs(distcorte) < Abs(distcentromaxdif) And distcorteraster < valorminimo Then
                                    secmentoselec = secel
                                    distcentromaxdif = distcorte
                                    elemento = alist.Item(secel)
                                    elemento.fxcorte = redX
                                    elemento.fycorte = redY
                                    alist.Item(secel) = elemento
                                End If
                            End If
                        End If
                        utmxenv = utmxfin
                        utmyenv = utmyfin
                        cotaenv = cotafin
                    Next
                End If
            Next
        End If
    End Sub
End Class
