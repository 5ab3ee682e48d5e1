' Finds where a picked point falls on a horizontal alignment made of elements typed as straight,
' arc or clothoid ("recta", "arco", "clotoide"), snaps a pick to the nearest alignment or
' background vertex, toggles a capture mode and copies alignment records for a DXF export dialog.
' The projection routine scans the element list alisteje, keeps the nearest candidate and returns
' its signed offset, station, azimuth, radius and parameter. Before calling analiza_recta or
' analiza_rep_clotoide it writes class-level fields such as pktraz, xtraz and longitraz, then
' reads their outputs xp, yp, xsal, ysal and azsal, so those fields must be set first. The
' snapping and export code read the random-access file numfichmedio through the shared record
' regmedioplan, which each FileGet overwrites. Angles are centesimal, with 400 to a full turn.
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Projects (xxpun, yypun) onto each element from index 0 to toteje-2 and keeps the one with
    ''' the smallest absolute offset. Element contaeje+1 is read as the neighbour, so the last list
    ''' entry is only ever a neighbour. Outputs change only when a nearer candidate is found. If
    ''' nothing projects inside any element, xproyec, yproyec, Ntrazo and pkproyec stay 0 and dista
    ''' becomes 0, while acimutproyec, radioproyec, paramproyec and tipoelementproyec keep the
    ''' caller's values. With toteje below 2 the loop does not run and dista is not assigned.
    ''' </summary>
    Sub rutlocaliza_dista_xyproyec(ByVal xxpun As Double, ByVal yypun As Double, ByRef dista As Double, ByRef xproyec As Double, ByRef yproyec As Double, ByRef Ntrazo As Integer, ByRef pkproyec As Double, ByRef acimutproyec As Double, ByRef radioproyec As Double, ByRef paramproyec As Double, ByRef tipoelementproyec As Integer)
        ' Marks that no candidate has been found yet; any real offset is smaller in absolute
        ' value, and the end-of-pass test turns it into 0.
        Dim distap As Double = 999999999
        Dim acimutpuntoaxy As Double
        Dim acimutaxpunto As Double
        Dim acimperp As Double
        Dim acimutobs As Double
        Dim acimutarco As Double
        Dim vuelta As Double
        Dim parcialgon As Double
        Dim anglongit As Double

        Dim tipotrazoant As Integer
        Dim radioant, paramant, xtrazoant, ytrazoant, azant As Double
        Dim tipotrazopos As Integer
        Dim radiopos, parampos, xtrazopos, ytrazopos, azpos, pkpos As Double
        Dim tipotraz As Integer
        Dim pktrazo, xtrazo, ytrazo, aztrazo, longitrazo, radiotrazo, paramtrazo As Double
        Dim xtraz2, ytraz2, xcentrotraz, ycentrotraz, mtraz, ntraz, azperpen1traz, azperpen2traz As Double

        Dim PendienteObs, nObs, xibs, yibs, dist As Double
        Dim despl, long1, long2, long3 As Double
        Dim xxsal, yysal, azsal1, dist1 As Double
        Dim xxsal2, yysal2, azsal2, dist2 As Double
        Dim azimuproyec As Double
        Dim contapasos As Integer

        xproyec = 0
        yproyec = 0
        Ntrazo = 0
        pkproyec = 0

        For contaeje As Integer = 0 To toteje - 2
            ' Previous-element values are read only from the second element on. For index 0 they
            ' stay at their default 0, so the later tests on the previous type match nothing and
            ' trazoant keeps whatever it held before.
            If contaeje <> 0 Then
                elementoeje = alisteje.Item(contaeje - 1)
                tipotrazoant = elementoeje.protipo
                radioant = elementoeje.proradio
                paramant = elementoeje.proparam
                xtrazoant = elementoeje.proX
                ytrazoant = elementoeje.proY
                azant = elementoeje.proAz
            End If
            ' elementoeje is a shared field reused for three reads; the current element is read
            ' last so the fields below come from it.
            elementoeje = alisteje.Item(contaeje + 1)
            tipotrazopos = elementoeje.protipo
            radiopos = elementoeje.proradio
            parampos = elementoeje.proparam
            xtrazopos = elementoeje.proX
            ytrazopos = elementoeje.proY
            azpos = elementoeje.proAz
            pkpos = elementoeje.propk
            elementoeje = alisteje.Item(contaeje)
            tipotraz = elementoeje.protipo
            pktrazo = elementoeje.propk
            xtrazo = elementoeje.proX
            ytrazo = elementoeje.proY
            aztrazo = elementoeje.proAz
            longitrazo = elementoeje.prolongitud
            radiotrazo = elementoeje.proradio
            paramtrazo = elementoeje.proparam
            xtraz2 = elementoeje.proX2
            ytraz2 = elementoeje.proY2
            xcentrotraz = elementoeje.proxcentro
            ycentrotraz = elementoeje.proycentro
            mtraz = elementoeje.proM
            ntraz = elementoeje.proN
            azperpen1traz = elementoeje.proAzperpen1
            azperpen2traz = elementoeje.proAzperpen2

            ' Straight element stored as y = mtraz*x + ntraz. The foot is where the line of slope
            ' -1/m through the point meets it; zero slope is handled apart to avoid dividing by
            ' zero. E.g. m=1, n=0, point (0,2): nObs=2, xibs=(0-2)/(-1-1)=1, yibs=1.
            If tipotraz = 1 Then
                If mtraz = 0 Then
                    xibs = xxpun
                    yibs = ntraz
                Else
                    PendienteObs = -1 / mtraz
                    nObs = yypun - PendienteObs * xxpun
                    xibs = (ntraz - nObs) / (PendienteObs - mtraz)
                    yibs = ntraz + mtraz * xibs
                End If
                ' The foot counts only if it lies inside the box spanned by the element's two
                ' endpoints, so points beyond either end are not projected onto this element.
                If (xtrazo <= xibs And xibs <= xtraz2 Or xtrazo >= xibs And xibs >= xtraz2) And (ytrazo <= yibs And yibs <= ytraz2 Or ytrazo >= yibs And yibs >= ytraz2) Then
                    dist = Math.Sqrt((xxpun - xibs) ^ 2 + (yypun - yibs) ^ 2)
                    If Math.Abs(dist) < Math.Abs(distap) Then
                        ' Offset sign: the azimuth from foot to point, turned back a quarter
                        ' (100), is compared with the element azimuth. Within 1 grad, modulo 400,
                        ' the offset is positive, otherwise negative. E.g. element azimuth 100 and
                        ' point azimuth 200 give 100-100=0, positive; point azimuth 0 gives
                        ' |-100-100|=200, negative.
                        halla_angulo_centesimal(xibs, yibs, xxpun, yypun, acimutpuntoaxy)
                        acimperp = acimutpuntoaxy - 100
                        If acimperp >= 400 Then
                            acimperp = acimperp - 400
                        End If
                        acimutobs = Math.Abs(acimperp - aztrazo)
                        If acimutobs < 0 Then
                            acimutobs = acimutobs + 400
                        End If
                        If acimutobs >= 400 Then
                            acimutobs = acimutobs - 400
                        End If
                        If acimutobs >= 399 Or acimutobs <= 1 Then
                            distap = dist
                        Else
                            distap = -dist
                        End If
                        xproyec = xibs
                        yproyec = yibs
                        Ntrazo = contaeje
                        acimutproyec = aztrazo
                        radioproyec = 0
                        paramproyec = 0
                        tipoelementproyec = 1
                        ' Station is the element's start station plus the straight distance from
                        ' its start point to the foot.
                        pkproyec = pktrazo + Math.Sqrt((xtrazo - xibs) ^ 2 + (ytrazo - yibs) ^ 2)
                    End If
                End If
            End If
            ' Arc element: the point belongs to it only if its direction from the centre falls
            ' between the two end radii azperpen1traz and azperpen2traz.
            If tipotraz = 2 Then
                halla_angulo_centesimal(xcentrotraz, ycentrotraz, xxpun, yypun, acimutpuntoaxy)
                acimutaxpunto = acimutpuntoaxy
                ' Rotates all three azimuths so the end radius the sweep starts from lands on 0:
                ' the first one for a positive radius, the second for a negative one. This removes
                ' the 400/0 wrap from the range test. E.g. radius > 0, ends 350 and 30, point 380:
                ' vuelta 50 gives 0, 80 and 30, so the point is inside.
                If radiotrazo > 0 Then
                    If azperpen1traz <= 200 Then
                        vuelta = -azperpen1traz
                    End If
                    If azperpen1traz > 200 Then
                        vuelta = 400 - azperpen1traz
                    End If
                Else
                    If azperpen2traz <= 200 Then
                        vuelta = -azperpen2traz
                    End If
                    If azperpen2traz > 200 Then
                        vuelta = 400 - azperpen2traz
                    End If
                End If
                azperpen1traz = azperpen1traz + vuelta
                azperpen2traz = azperpen2traz + vuelta
                acimutaxpunto = acimutaxpunto + vuelta
                If azperpen1traz < 0 Then
                    azperpen1traz = azperpen1traz + 400
                End If
                If azperpen1traz >= 400 Then
                    azperpen1traz = azperpen1traz - 400
                End If
                If azperpen2traz < 0 Then
                    azperpen2traz = azperpen2traz + 400
                End If
                If azperpen2traz >= 400 Then
                    azperpen2traz = azperpen2traz - 400
                End If
                If acimutaxpunto < 0 Then
                    acimutaxpunto = acimutaxpunto + 400
                End If
                If acimutaxpunto >= 400 Then
                    acimutaxpunto = acimutaxpunto - 400
                End If
                ' Rounding to 4 decimals lets a point lying exactly on an end radius pass despite
                ' floating-point noise.
                azperpen1traz = Math.Round(azperpen1traz, 4)
                azperpen2traz = Math.Round(azperpen2traz, 4)
                acimutaxpunto = Math.Round(acimutaxpunto, 4)
                ' A positive radius needs an increasing sweep that contains the point; a negative
                ' radius needs a decreasing one.
                If radiotrazo > 0 And azperpen1traz < azperpen2traz And azperpen1traz <= acimutaxpunto And acimutaxpunto <= azperpen2traz Or radiotrazo < 0 And azperpen1traz > azperpen2traz And azperpen1traz >= acimutaxpunto And acimutaxpunto >= azperpen2traz Then
                    dist = Math.Sqrt((xxpun - xcentrotraz) ^ 2 + (yypun - ycentrotraz) ^ 2)  'este es el verdadero radio
                    ' Signed offset from the arc: with a positive radius, a point outside the
                    ' circle is negative and one inside is positive; a negative radius reverses
                    ' this. E.g. radius 100 with the point 110 from the centre gives -10.
                    If dist > Math.Abs(radiotrazo) Then
                        If radiotrazo > 0 Then
                            dist = -(dist - Math.Abs(radiotrazo))
                        Else
                            dist = dist - Math.Abs(radiotrazo)
                        End If
                    Else
                        If radiotrazo > 0 Then
                            dist = Math.Abs(radiotrazo) - dist
                        Else
                            dist = -(Math.Abs(radiotrazo) - dist)
                        End If
                    End If
                    ' Fills the shared inputs of analiza_recta with a ray from the centre toward
                    ' the point, of length |radius| and with zero radius and parameter. Its
                    ' outputs xp and yp are taken as the foot on the arc.
                    pktraz = 0
                    aztraz = acimutpuntoaxy
                    xtraz = xcentrotraz
                    ytraz = ycentrotraz
                    radiotraz = 0
                    paramtraz = 0
                    longitraz = Math.Abs(radiotrazo)
                    analiza_recta()
                    xibs = xp
                    yibs = yp
                    ' Arc length from the element start: the rotated angle between the first end
                    ' radius and the point, as a fraction of 400, times 2*pi*radius, made
                    ' positive. E.g. radius 100 with the point rotated to 50: parcialgon -50,
                    ' length about 78.54.
                    parcialgon = azperpen1traz - acimutaxpunto
                    anglongit = 2 * pi * radiotrazo * parcialgon / 400
                    If anglongit < 0 Then
                        anglongit = -anglongit
                    End If
                    'ACIMUT TRAZADO EN EL PUNTO PROYECTADO
                    If radiotrazo > 0 Then
                        ' Tangent azimuth at the foot is the radial direction turned a quarter,
                        ' forward for a positive radius and backward for a negative one.
                        acimutarco = acimutpuntoaxy + 100
                        If acimutarco > 400 Then
                            acimutarco = acimutarco - 400
                        End If
                    End If
                    If radiotrazo < 0 Then
                        acimutarco = acimutpuntoaxy - 100
                        If acimutarco < 0 Then
                            acimutarco = acimutarco + 400
                        End If
                    End If
                    ' The arc keeps the sign set above as it is, whereas the straight and clothoid
                    ' cases derive it again from azimuths.
                    If Math.Abs(dist) < Math.Abs(distap) Then
                        distap = dist
                        xproyec = xibs
                        yproyec = yibs
                        Ntrazo = contaeje
                        pkproyec = pktrazo + anglongit
                        acimutproyec = acimutarco
                        radioproyec = radiotrazo
                        paramproyec = 0
                        tipoelementproyec = 2
                    End If
                End If
            End If
            ' Clothoid element: the same centre-and-end-radii range test as the arc, followed by a
            ' numeric search along its length for the nearest point.
            If tipotraz = 3 Then
                halla_angulo_centesimal(xcentrotraz, ycentrotraz, xxpun, yypun, acimutpuntoaxy)
                acimutaxpunto = acimutpuntoaxy
                If radiotrazo > 0 Then
                    If azperpen1traz <= 200 Then
                        vuelta = -azperpen1traz
                    End If
                    If azperpen1traz > 200 Then
                        vuelta = 400 - azperpen1traz
                    End If
                Else
                    If azperpen2traz <= 200 Then
                        vuelta = -azperpen2traz
                    End If
                    If azperpen2traz > 200 Then
                        vuelta = 400 - azperpen2traz
                    End If
                End If
                azperpen1traz = azperpen1traz + vuelta
                azperpen2traz = azperpen2traz + vuelta
                acimutaxpunto = acimutaxpunto + vuelta
                If azperpen1traz < 0 Then
                    azperpen1traz = azperpen1traz + 400
                End If
                If azperpen1traz >= 400 Then
                    azperpen1traz = azperpen1traz - 400
                End If
                If azperpen2traz < 0 Then
                    azperpen2traz = azperpen2traz + 400
                End If
                If azperpen2traz >= 400 Then
                    azperpen2traz = azperpen2traz - 400
                End If
                If acimutaxpunto < 0 Then
                    acimutaxpunto = acimutaxpunto + 400
                End If
                If acimutaxpunto >= 400 Then
                    acimutaxpunto = acimutaxpunto - 400
                End If
                azperpen1traz = Math.Round(azperpen1traz, 4)
                azperpen2traz = Math.Round(azperpen2traz, 4)
                acimutaxpunto = Math.Round(acimutaxpunto, 4)
                If radiotrazo > 0 And azperpen1traz < azperpen2traz And azperpen1traz <= acimutaxpunto And acimutaxpunto <= azperpen2traz Or radiotrazo < 0 And azperpen1traz > azperpen2traz And azperpen1traz >= acimutaxpunto And acimutaxpunto >= azperpen2traz Then
                    ' Loads the shared fields read by analiza_rep_clotoide with this element and
                    ' its neighbours; the neighbour types are passed as the strings that routine
                    ' compares.
                    pktraz = pktrazo
                    xtraz = xtrazo
                    ytraz = ytrazo
                    aztraz = aztrazo
                    radiotraz = radiotrazo
                    paramtraz = paramtrazo
                    radioanttraz = radioant
                    paramanttraz = paramant
                    If tipotrazoant = 1 Then
                        trazoant = "recta"
                    End If
                    If tipotrazoant = 2 Then
                        trazoant = "arco"
                    End If
                    If tipotrazoant = 3 Then
                        trazoant = "clotoide"
                    End If
                    pkpostraz = pkpos
                    radiopostraz = radiopos
                    parampostraz = parampos
                    xpostraz = xtrazopos
                    ypostraz = ytrazopos
                    azpostraz = azpos
                    If tipotrazopos = 1 Then
                        trazopos = "recta"
                    End If
                    If tipotrazopos = 2 Then
                        trazopos = "arco"
                    End If
                    If tipotrazopos = 3 Then
                        trazopos = "clotoide"
                    End If
                    ' Beside a straight, a clothoid neighbour is presented as an arc with this
                    ' element's radius and zero parameter.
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
                    ' Arc-clothoid-arc where the next arc bends opposite to both the previous arc
                    ' and this element: the next neighbour is presented as a straight with zero
                    ' radius.
                    If tipotrazoant = 2 And radioant < 0 And tipotraz = 3 And radiotrazo < 0 And tipotrazopos = 2 And radiopos > 0 Or tipotrazoant = 2 And radioant > 0 And tipotraz = 3 And radiotrazo > 0 And tipotrazopos = 2 And radiopos < 0 Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    ' Arc-clothoid-arc where the previous arc bends opposite to both this element
                    ' and the next arc: the previous neighbour is presented as a straight instead.
                    If tipotrazoant = 2 And radioant < 0 And tipotraz = 3 And radiotrazo > 0 And tipotrazopos = 2 And radiopos > 0 Or tipotrazoant = 2 And radioant > 0 And tipotraz = 3 And radiotrazo < 0 And tipotrazopos = 2 And radiopos < 0 Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    ' Search starts at mid-length with a step of a quarter length; e.g. length 80
                    ' tests 40, then 20 and 60. A nearer side becomes the new centre, and when
                    ' neither side is nearer the step halves. Trial lengths are clamped to the
                    ' range 0 to the element length.
                    despl = longitrazo / 4
                    long1 = longitrazo / 2
                    longitraz = long1
                    ' analiza_rep_clotoide reads longitraz and returns the position xsal, ysal and
                    ' the azimuth azsal at that length.
                    analiza_rep_clotoide()
                    dist = Math.Sqrt((xxpun - xsal) ^ 2 + (yypun - ysal) ^ 2)
                    azimuproyec = azsal
                    contapasos = 0
                    Do
                        long2 = long1 - despl
                        longitraz = long2
                        If longitraz < 0 Then
                            longitraz = 0
                        End If
                        analiza_rep_clotoide()
                        xxsal = xsal
                        yysal = ysal
                        azsal1 = azsal
                        dist1 = Math.Sqrt((xxpun - xxsal) ^ 2 + (yypun - yysal) ^ 2)
                        long3 = long1 + despl
                        longitraz = long3
                        If longitraz > longitrazo Then
                            longitraz = longitrazo
                        End If
                        analiza_rep_clotoide()
                        xxsal2 = xsal
                        yysal2 = ysal
                        azsal2 = azsal
                        dist2 = Math.Sqrt((xxpun - xxsal2) ^ 2 + (yypun - yysal2) ^ 2)
                        If Math.Abs(dist1) < Math.Abs(dist) Then
                            dist = dist1
                            long1 = long2
                            xibs = xxsal
                            yibs = yysal
                            azimuproyec = azsal1
                            contapasos = contapasos + 1
                            ' More than 40 steps ends the search with the best point found so far,
                            ' which bounds the loop.
                            If contapasos > 40 Then
                                GoTo 254
                            End If
                        ElseIf Math.Abs(dist2) < Math.Abs(dist) Then
                            dist = dist2
                            long1 = long3
                            xibs = xxsal2
                            yibs = yysal2
                            azimuproyec = azsal2
                            contapasos = contapasos + 1
                            If contapasos > 40 Then
                                GoTo 254
                            End If
                        ElseIf Math.Abs(dist1) >= Math.Abs(dist) And Math.Abs(dist2) >= Math.Abs(dist) Then
                            despl = despl / 2
                            contapasos = contapasos + 1
                            If contapasos > 40 Then
                                GoTo 254
                            End If
                        Else
                            ' Reached only if the comparisons fail both ways, as with NaN
                            ' distances; it leaves the search.
                            GoTo 254
                        End If
                    Loop
254:                If Math.Abs(dist) < Math.Abs(distap) Then
                        ' Applies the same sign rule as for straights, using the tangent azimuth
                        ' at the found point. The station adds the found length long1 to the start
                        ' station.
                        halla_angulo_centesimal(xibs, yibs, xxpun, yypun, acimutpuntoaxy)
                        acimperp = acimutpuntoaxy - 100
                        If acimperp >= 400 Then
                            acimperp = acimperp - 400
                        End If
                        acimutobs = Math.Abs(acimperp - azimuproyec)
                        If acimutobs < 0 Then
                            acimutobs = acimutobs + 400
                        End If
                        If acimutobs >= 400 Then
                            acimutobs = acimutobs - 400
                        End If
                        If acimutobs >= 399 Or acimutobs <= 1 Then
                            distap = dist
                        Else
                            distap = -dist
                        End If
                        xproyec = xibs
                        yproyec = yibs
                        Ntrazo = contaeje
                        pkproyec = pktrazo + long1
                        acimutproyec = azimuproyec
                        radioproyec = radiotrazo
                        paramproyec = paramtrazo
                        tipoelementproyec = 3
                    End If
                End If
            End If
            ' Written on every pass, so dista always holds the best candidate so far; 0 means
            ' nothing projected.
            If distap = 999999999 Then
                dista = 0
            Else
                dista = distap
            End If
        Next contaeje
    End Sub

    ''' <summary>
    ''' Toggles capture mode and swaps the button image between the resources named by AAcaptura2
    ''' (on) and AAcaptura (off).
    ''' </summary>
    Private Sub ToolCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub

    ''' <summary>
    ''' Snaps a picked coordinate to the nearest vertex. It checks axis records 4 to totmedio of the
    ''' file and, when the background is shown, both ends of background elements typed "recta".
    ''' Strict comparisons keep the first of equal candidates, so axis records win ties. Both
    ''' outputs are 99999 when nothing is near enough.
    ''' </summary>
    Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)
        Dim contaeje As Integer
        Dim distap As Double
        Dim dist As Double
        Dim asigdist As Integer
        Dim asigdist2 As Integer
        Dim tiptrazopl As String
        Dim tipoelementoobtenido As String
        Dim xejeefe, yejeefe As Double
        Dim xxtrazo1, yytrazo1, zztrazo1, xxtrazo2, yytrazo2, zztrazo2 As Double

        tipoelementoobtenido = ""
        Xextrem = 99999
        Yextrem = 99999
        dist = 99999
        distap = 99999
        asigdist = 0
        asigdist2 = -1

        ' Each FileGet overwrites regmedioplan, so the winner is remembered by record number and
        ' read again afterwards.
        For contaeje = 4 To totmedio
            FileGet(numfichmedio, regmedioplan, contaeje)
            xejeefe = regmedioplan.pxx
            yejeefe = regmedioplan.pyy
            dist = Math.Sqrt((coordenadax - xejeefe) ^ 2 + (coordenaday - yejeefe) ^ 2)
            If dist < distap Then
                distap = dist
                asigdist = contaeje
                tipoelementoobtenido = "eje"
            End If
        Next contaeje
        If enseñafondo = True Then
            If alist.Count <> 0 Then
                For contaeje = 0 To alist.Count - 1
                    elemento = alist.Item(contaeje)
                    tiptrazopl = elemento.ftipo
                    xxtrazo1 = elemento.fx1
                    yytrazo1 = elemento.fy1
                    zztrazo1 = elemento.fz1
                    xxtrazo2 = elemento.fx2
                    yytrazo2 = elemento.fy2
                    zztrazo2 = elemento.fz2
                    If tiptrazopl = "recta" Then
                        dist = Math.Sqrt((coordenadax - xxtrazo1) ^ 2 + (coordenaday - yytrazo1) ^ 2)
                        If dist < distap Then
                            distap = dist
                            asigdist2 = contaeje
                            tipoelementoobtenido = "fondo1"
                        End If
                        dist = Math.Sqrt((coordenadax - xxtrazo2) ^ 2 + (coordenaday - yytrazo2) ^ 2)
                        If dist < distap Then
                            distap = dist
                            asigdist2 = contaeje
                            tipoelementoobtenido = "fondo2"
                        End If
                    End If
                Next contaeje
            End If
        End If
        ' Nearness is judged on screen: the distance times escala must be under Npixels. E.g.
        ' escala 2 and Npixels 10 snap at distance 4 (8) but not at distance 6 (12).
        If escala * Math.Abs(distap) < Npixels Then
            If tipoelementoobtenido = "eje" Then
                FileGet(numfichmedio, regmedioplan, asigdist)
                Xextrem = regmedioplan.pxx
                Yextrem = regmedioplan.pyy
            End If
            If tipoelementoobtenido = "fondo1" Then
                elemento = alist.Item(asigdist2)
                Xextrem = elemento.fx1
                Yextrem = elemento.fy1
            End If
            If tipoelementoobtenido = "fondo2" Then
                elemento = alist.Item(asigdist2)
                Xextrem = elemento.fx2
                Yextrem = elemento.fy2
            End If
        Else 'Si se ha pinzado fuera de los vértices del trazado en planta
            ' 99999 in both coordinates is the no-vertex result, the same value the outputs start
            ' with.
            Xextrem = 99999
            Yextrem = 99999
        End If
    End Sub

    ''' <summary>
    ''' Copies records 3 to totmedio of the open file into intermedioDXF.mpl under direccionbase,
    ''' using the same record length, then shows the DXF dialog modally.
    ''' </summary>
    Private Sub ExportarDXFtoolMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarDXFtoolMenu.Click
        Dim formdxf As New Formdxf_eje
        Dim longregm As Integer
        Dim numfich As Integer
        Dim config As regisconfig

        Panel1.Focus()
        ' The random-access record length must equal the size of the record structure so that each
        ' FilePut lands at the same slot number it was read from.
        longregm = Len(regmedioplan)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longregm)
        For i As Integer = 3 To totmedio
            FileGet(numfichmedio, regmedioplan, i)
            FilePut(numfich, regmedioplan, i)
        Next i
        ' totmedioplandxf holds the number of the last record written. Opening in Random mode does
        ' not shorten an existing file, so records past this number may remain from an earlier
        ' export.
        totmedioplandxf = totmedio
        ' Closed before the dialog is shown, so the copied records are written to disk first.
        FileClose(numfich)
        formdxf.ShowDialog()
        ' Dispose is needed because a form shown with ShowDialog is not disposed when it closes.
        formdxf.Dispose()
    End Sub

End Class
