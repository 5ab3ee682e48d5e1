' Computes plane coordinates and azimuths along a road axis made of straights, circular arcs and
' clothoids, with angles in gons (400 per turn, turned into radians by the factor 0.01570796327).
' Each element routine fills the shared state pko, azo, pkc, d, an and t. rcl1440 then turns the
' chord length d and its deflection an into the next point, appends it to pk, x, y and az at index
' q+1, and the element routine tags the element in tp. Clothoid chords come from the series in
' rcl1530. The analiza_ routines repeat this geometry for one element described by the *traz
' fields and return xsal, ysal and azsal without touching the arrays.
Partial Module Modul_rutinas
    'sentido clotoide
    Sub retroces()
        ' Clothoid leaving the arc of radius r(q-1) towards zero curvature, with acl(q) acting as
        ' parameter A since length = A²/|R|. For example, A=100 and R=200 give ll=50 and t=0.125
        ' rad≈7.96 gon; pko is the origin station at the far end and azo is the tangent azimuth
        ' there.
        Dim r0 As Double
        r0 = r(q - 1)
        pki = pk(q)
        ll = acl(q) ^ 2 / Math.Abs(r0)
        t = (ll ^ 2) / ((acl(q) ^ 2) * 2) / 0.01570796327
        pko = pki + ll
        pkff = pko
        If acl(q) > 0 Then
            azo = az(q) + t
        Else
            azo = az(q) - t
        End If
        ' The first rcl1530 relies on pkc still equal to pk(q), as left by the previous rcl1440,
        ' so ll = pk(q) − pko is negative and the chord runs from the origin to the start.
        rcl1530()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
        ' Taking start minus that chord moves xac, yac from the start point to the clothoid
        ' origin.
        xac = xac * 2 - xp
        yac = yac * 2 - yp
        ' With pkc = pko the second rcl1530 gets ll = 0, so d = 0 and t = 0, and rcl1440 appends
        ' the origin itself with azimuth azo.
        pkc = pkff
        rcl1530()
        rcl1440()
        ' rcl1440 has already advanced q, so q − 1 is the index where this element starts.
        tp(q - 1) = "clr"
    End Sub
    ''' <summary>
    ''' Clothoid between arcs of radius r(q-1) and r(q+1): ll = A²/R0 and pki2 = A²/R1 are the
    ''' distances from the clothoid origin to start and end. For example, A=100, R0=400 and R1=200
    ''' give ll=25 and pki2=50; since R1&lt;R0, ll becomes −25, so pko = pk(q)−25 and pkff =
    ''' pk(q)+25.
    ''' </summary>
    Sub transici()
        Dim pki1 As Double
        Dim pki0 As Double
        Dim pki2 As Double
        Dim r0 As Double = r(q + 1)
        pki1 = Math.Abs(r0)
        pki0 = Math.Abs(r(q - 1))
        pki2 = acl(q) ^ 2 / pki1
        t = (acl(q) ^ 2) / ((pki0 ^ 2) * 2) / 0.01570796327
        ll = acl(q) ^ 2 / pki0
        ' When curvature grows the origin lies behind the start and the tangent angle is
        ' subtracted; otherwise it lies ahead and the end is reached by going back pki2. A
        ' negative acl(q) flips the offset again.
        If pki1 < pki0 Then
            ll = -ll
            t = -t
        Else
            pki2 = -pki2
        End If
        If acl(q) < 0 Then t = -t
        pko = pk(q) + ll
        azo = az(q) + t
        pkff = pko + pki2
        pki = pk(q)
        ' As in retroces, the first call uses pkc left at pk(q) to get the origin-to-start chord,
        ' the reflection moves xac, yac to the origin, and the second call measures from there to
        ' pkff.
        rcl1530()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
        xac = xac * 2 - xp
        yac = yac * 2 - yp
        pkc = pkff
        rcl1530()
        rcl1440()
        tp(q - 1) = "clt"
    End Sub
    'final sentido clotoide
    Sub recta()
        ' Straight of length l(q): the chord equals the length, with no deflection and no turn.
        pkff = l(q)
        pkff = pk(q) + pkff
        pko = pk(q)
        azo = az(q)
        pkc = pkff
        d = pkc - pko
        t = 0
        an = 0
        rcl1440()
        tp(q - 1) = "rec"
    End Sub
    ''' <summary>
    ''' Arc from pk(q) to pkf(q) with signed radius r(q): t = L/R is the turn in gons, the chord
    ''' deflects by half of it, and its length is 2R·sin(t/2). For example, R=200 and L=100 give
    ''' t≈31.83, an≈15.92 and d≈98.96. A negative r(q) makes t and an negative while d stays
    ''' positive.
    ''' </summary>
    Sub circulo()
        pko = pk(q)
        azo = az(q)
        pkc = pkf(q)
        t = (pkc - pko) / r(q) / 0.01570796327
        an = t / 2
        'angulo central
        d = r(q) * Math.Sin(an * 0.01570796327) * 2
        rcl1440()
        tp(q - 1) = "cir"
    End Sub
    ''' <summary>
    ''' Finds the clothoid chord at arc length ll = pkc − pko from the origin, with parameter
    ''' acl(q). t = ll²/(2A²) is the tangent angle in radians. The loop sums x =
    ''' Σ±t^(2n−2)/((2n−2)!(4n−3)) and y = Σ±t^(2n−1)/((2n−1)!(4n−1)) and scales both by ll. It
    ''' outputs the chord d, its deflection an from azo, and the turn t, both angles in gons.
    ''' </summary>
    Sub rcl1530()
        Dim n1, n2, n3, n4, d4, t4, d1 As Double
        xp = 0
        yp = 0
        ll = pkc - pko
        If ll = 0 Then
            d = 0
            t = 0
        Else
            t = (ll ^ 2) / ((acl(q) ^ 2) * 2)
            n = 0
            Do
                n += 1
                n1 = n + 1
                n2 = n * 2 - 2
                d = n * 4 - 3
                n3 = n * 2 - 1
                n4 = n * 4 - 1
                d4 = 1
                ' d4 and t4 become (2n−2)! and (2n−1)!; for n = 1 both loops run zero times and
                ' the values stay 1.
                For n5 As Double = 1 To n2 - 1 Step 1
                    d4 = d4 * (n5 + 1)
                Next
                t4 = 1
                For n5 As Double = 1 To n3 - 1 Step 1
                    t4 = t4 * (n5 + 1)
                Next
                d1 = t ^ n2 / (d4 * d)
                m = t ^ n3 / (t4 * n4)
                xp = ((-1) ^ (n + 1)) * d1 + xp
                yp = ((-1) ^ (n + 1)) * m + yp
            Loop Until Math.Abs(d1) <= 0.00001
            xp = xp * ll
            yp = yp * ll
            an = Math.Atan(yp / xp)
            an = an / 0.01570796327
            d = xp / Math.Cos(an * 0.01570796327)
            ' For negative ll both sums scale negative, so an and t come out positive and d is
            ' negative. The flips make an and t negative whenever acl and ll differ in sign.
            If acl(q) > 0 And ll <= 0 Then
                an = -an
                t = -t
            ElseIf acl(q) <= 0 And ll > 0 Then
                an = -an
                t = -t
            End If
            t = t / 0.01570796327
        End If
    End Sub
    ''' <summary>
    ''' Adds the chord d at azimuth azo+an to the running relative point xac, yac and sets azm = azo
    ''' + t. Only one 400 is added or removed, so the wrap covers values within one turn of the
    ''' range. It appends station pkc and the absolute point (the relative point plus base x(z),
    ''' y(z)) at q+1, which chains consecutive elements.
    ''' </summary>
    Sub rcl1440()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
        azm = t + azo
        If azm < 0 Then
            azm = azm + 400
        ElseIf azm > 400 Then
            azm = azm - 400
        End If
        xac = xp
        yac = yp
        q += 1
        pk(q) = pkc
        x(q) = xac + x(z)
        y(q) = yac + y(z)
        az(q) = azm
        m = pkc
    End Sub
    ''' <summary>
    ''' Straight of length longitraz from pktraz at azimuth aztraz, starting at xtraz, ytraz; the
    ''' end goes to xsal, ysal, azsal.
    ''' </summary>
    Sub analiza_recta()
        pkff = pktraz + longitraz
        pko = pktraz
        azo = aztraz
        pkc = pkff
        d = longitraz
        t = 0
        an = 0
        xac = xtraz
        yac = ytraz
        analiza_rcl1440()
        xsal = xp
        ysal = yp
        azsal = azm
    End Sub
    ''' <summary>
    ''' Same arc geometry as circulo, using radiotraz and longitraz.
    ''' </summary>
    Sub analiza_circulo()
        pko = pktraz
        azo = aztraz
        pkc = pktraz + longitraz
        t = (pkc - pko) / radiotraz / 0.01570796327
        an = t / 2
        d = radiotraz * Math.Sin(an * 0.01570796327) * 2
        xac = xtraz
        yac = ytraz
        analiza_rcl1440()
        xsal = xp
        ysal = yp
        azsal = azm
    End Sub
    ''' <summary>
    ''' Chooses the construction from the neighbours' kinds. After a straight or clothoid and before
    ''' an arc, the clothoid starts at its origin; after an arc and before a straight or clothoid,
    ''' it ends there; between two arcs it is a transition. paramtraz is made negative when the
    ''' touching arc's radius is negative. For other pairs no branch runs, and the outputs copy
    ''' whatever xp, yp and azm already hold.
    ''' </summary>
    Sub analiza_clotoide()
        If trazoant = "recta" And trazopos = "arco" And radiopostraz < 0 And paramtraz > 0 Then
            paramtraz = paramtraz * -1
        End If
        If trazoant = "recta" And trazopos = "arco" Then
            If radiopostraz < 0 And paramtraz > 0 Then
                paramtraz = paramtraz * -1
            End If
            analiza_avance()
        ElseIf trazoant = "arco" And trazopos = "recta" Then
            If radioanttraz < 0 And paramtraz > 0 Then
                paramtraz = paramtraz * -1
            End If
            analiza_retroces()
        ElseIf trazoant = "clotoide" And trazopos = "arco" Then
            If radiopostraz < 0 And paramtraz > 0 Then
                paramtraz = paramtraz * -1
            End If
            analiza_avance()
        ElseIf trazoant = "arco" And trazopos = "clotoide" Then
            If radioanttraz < 0 And paramtraz > 0 Then
                paramtraz = paramtraz * -1
            End If
            analiza_retroces()
        ElseIf trazoant = "arco" And trazopos = "arco" Then
            If radiopostraz < 0 And paramtraz > 0 Then
                paramtraz = paramtraz * -1
            End If
            analiza_transici()
        End If
        ' analiza_transici can leave azm = azo unwrapped, so the wrap is repeated here.
        If azm < 0 Then azm = azm + 400
        If azm > 400 Then azm = azm - 400
        xsal = xp
        ysal = yp
        azsal = azm
    End Sub
    ''' <summary>
    ''' Same placement as rcl1440, but only xp, yp and azm change; xac, yac, q and the arrays stay
    ''' put.
    ''' </summary>
    Sub analiza_rcl1440()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
        azm = t + azo
        If azm < 0 Then
            azm = azm + 400
        ElseIf azm > 400 Then
            azm = azm - 400
        End If
    End Sub
    ''' <summary>
    ''' Same series as rcl1530, with paramtraz as the parameter.
    ''' </summary>
    Sub analiza_rcl1530()
        Dim n1, n2, n3, n4, d4, t4, d1 As Double
        xp = 0 : yp = 0 : ll = pkc - pko
        If ll = 0 Then
            d = 0 : t = 0
        Else
            t = (ll ^ 2) / ((paramtraz ^ 2) * 2)
            n = 0
            Do
                n = n + 1 : n1 = n + 1 : n2 = n * 2 - 2 : d = n * 4 - 3
                n3 = n * 2 - 1 : n4 = n * 4 - 1 : d4 = 1
                For n5 As Double = 1 To n2 - 1 Step 1
                    d4 = d4 * (n5 + 1)
                Next
                t4 = 1
                For n5 As Double = 1 To n3 - 1 Step 1
                    t4 = t4 * (n5 + 1)
                Next
                d1 = t ^ n2 / (d4 * d) : m = t ^ n3 / (t4 * n4)
                xp = ((-1) ^ (n + 1)) * d1 + xp : yp = ((-1) ^ (n + 1)) * m + yp
            Loop Until Math.Abs(d1) <= 0.00001
            xp = xp * ll : yp = yp * ll
            an = Math.Atan(yp / xp) : an = an / 0.01570796327
            d = xp / Math.Cos(an * 0.01570796327)
            If paramtraz > 0 And ll <= 0 Then
                an = -an : t = -t
            ElseIf paramtraz <= 0 And ll > 0 Then
                an = -an : t = -t
            End If
            t = t / 0.01570796327
        End If
    End Sub
    ''' <summary>
    ''' Locates station pkc on a clothoid between arcs of radius radioanttraz and radiopostraz, from
    ''' start pko, azimuth azo and point xo, yo. The origin offsets follow transici: the chord from
    ''' origin to pktraz is subtracted to move xo, yo to the origin, then the chord to the saved pkc
    ''' gives the point.
    ''' </summary>
    Sub analiza_rcl1750() 'transicion entre 2 clotoides
        Dim pki1 As Double
        Dim pki2 As Double
        Dim pki0 As Double
        Dim pkc0 As Double
        pki1 = radiopostraz : pki1 = Math.Abs(pki1)
        pki0 = radioanttraz : pki0 = Math.Abs(pki0)
        pki2 = paramtraz ^ 2 / pki1
        t = (paramtraz ^ 2) / ((pki0 ^ 2) * 2) / 0.01570796327
        ll = paramtraz ^ 2 / pki0
        pkc0 = pkc
        If pki1 < pki0 Then
            ll = -ll : t = -t
        Else
            pki2 = -pki2
        End If
        If paramtraz < 0 Then t = -t
        pko = pko + ll : azo = azo + t
        pkff = pko + pki2
        pkc = pktraz
        analiza_rcl1530()
        xo = xo - d * Math.Sin((an + azo) * 0.01570796327)
        pkc = pkc0
        yo = yo - d * Math.Cos((an + azo) * 0.01570796327)
        pkff = pkpostraz
        analiza_rcl1530()
        analiza_rcl2700()
    End Sub
    ''' <summary>
    ''' Like analiza_rcl1440, but the chord starts from xo, yo.
    ''' </summary>
    Sub analiza_rcl2700()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xo
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yo
        azm = t + azo
        If azm < 0 Then
            azm = azm + 400
        ElseIf azm > 400 Then
            azm = azm - 400
        End If
    End Sub
    ''' <summary>
    ''' The clothoid starts at its origin on pktraz and runs the full A²/|radiopostraz| (not
    ''' longitraz) to reach the following radius.
    ''' </summary>
    Sub analiza_avance()
        Dim r0 As Double = radiopostraz
        pkff = (paramtraz ^ 2 / Math.Abs(r0)) + pktraz
        pko = pktraz
        azo = aztraz
        pkc = pkff
        xac = xtraz
        yac = ytraz
        analiza_rcl1530()
        analiza_rcl1440()
    End Sub
    ''' <summary>
    ''' The clothoid ends at its origin: length longitraz, origin station pktraz + longitraz,
    ''' tangent azimuth aztraz ± t. pkc is set to the start explicitly before the same reflection as
    ''' retroces, so the result is the origin with azimuth azo.
    ''' </summary>
    Sub analiza_retroces()
        Dim r0 As Double = radioanttraz
        pki = pktraz
        ll = longitraz
        t = (ll ^ 2) / ((paramtraz ^ 2) * 2) / 0.01570796327
        pko = pki + ll : pkff = pko : pkc = pki
        If paramtraz > 0 Then
            azo = aztraz + t
        Else
            azo = aztraz - t
        End If
        xac = xtraz
        yac = ytraz
        analiza_rcl1530()
        xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
        yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
        xac = xac * 2 - xp
        yac = yac * 2 - yp
        pkc = pkff
        analiza_rcl1530()
        analiza_rcl1440()
    End Sub
    ''' <summary>
    ''' Equal-sign radii use the two-step origin construction of transici. For opposite signs, if
    ''' radiotraz equals the following radius the element starts at its origin; if it equals the
    ''' previous one it ends there, with azo's offset sign reversed from analiza_retroces and azm
    ''' then set to azo. A zero radius passes neither sign test.
    ''' </summary>
    Sub analiza_transici()
        Dim pki1 As Double
        Dim pki2 As Double
        Dim pki3 As Double
        Dim pki4 As Double
        Dim pki5 As Double
        Dim pki6 As Double
        Dim r0 As Double = radiopostraz
        pki1 = Math.Abs(r0)
        pki2 = Math.Abs(radioanttraz)
        If radioanttraz < 0 And radiopostraz < 0 Or radioanttraz > 0 And radiopostraz > 0 Then
            pki3 = paramtraz ^ 2 / pki1
            t = (paramtraz ^ 2) / ((pki2 ^ 2) * 2) / 0.01570796327
            ll = paramtraz ^ 2 / pki2
            If pki1 < pki2 Then
                ll = -ll : t = -t
            Else
                pki3 = -pki3
            End If
            If paramtraz < 0 Then t = -t
            pko = pktraz + ll : azo = aztraz + t : pkff = pko + pki3
            pki = pktraz : pkc = pktraz : xac = xtraz : yac = ytraz
            analiza_rcl1530()
            xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
            yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
            xac = xac * 2 - xp : yac = yac * 2 - yp : pkc = pkff
            analiza_rcl1530() : analiza_rcl1440()
        End If
        If radioanttraz < 0 And radiopostraz > 0 Or radioanttraz > 0 And radiopostraz < 0 Then
            pki4 = radiopostraz
            pkff = (paramtraz ^ 2 / Math.Abs(pki4)) + pktraz
            pki3 = pkff - pktraz
            If radiotraz = radiopostraz Then
                pki4 = radiopostraz
                pkff = longitraz + pktraz
                pko = pktraz
                azo = aztraz
                pkc = pkff
                xac = xtraz
                yac = ytraz
                analiza_rcl1530()
                analiza_rcl1440()
            ElseIf radioanttraz = radiotraz Then
                pki5 = radioanttraz
                pki = pktraz
                pki6 = paramtraz ^ 2 / Math.Abs(pki5) 'intermedia
                ll = longitraz
                t = (ll ^ 2) / ((paramtraz ^ 2) * 2) / 0.01570796327
                pko = pki + ll : pkff = pko : pkc = pki
                If paramtraz < 0 Then
                    azo = aztraz + t
                Else
                    azo = aztraz - t
                End If
                xac = xtraz : yac = ytraz
                analiza_rcl1530()
                xp = d * Math.Sin((an + azo) * 0.01570796327) + xac
                yp = d * Math.Cos((an + azo) * 0.01570796327) + yac
                xac = xac * 2 - xp : yac = yac * 2 - yp : pkc = pkff
                analiza_rcl1530() : analiza_rcl1440()
                azm = azo
            Else
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Sets pkc to the element end pktraz + longitraz and lets analiza_rcl1750 locate it.
    ''' </summary>
    Sub analiza_rep_transici()
        pko = pktraz
        azo = aztraz
        xo = xtraz : yo = ytraz
        pkff = pkpostraz : pkc = pktraz + longitraz
        analiza_rcl1750()
    End Sub
    ''' <summary>
    ''' The origin is at the element start; the caller must already have set pkc to the station to
    ''' locate.
    ''' </summary>
    Sub analiza_rep_avance()
        pko = pktraz : azo = aztraz
        xo = xtraz : yo = ytraz
        analiza_rcl1530()
        analiza_rcl2700()
    End Sub
    ''' <summary>
    ''' The origin is taken at the following element's start. A caller's pkc before pkpostraz gives
    ''' negative ll, so the series walks back from it.
    ''' </summary>
    Sub analiza_rep_retroceso()
        pko = pkpostraz
        azo = azpostraz
        xo = xpostraz
        yo = ypostraz
        analiza_rcl1530()
        analiza_rcl2700()
    End Sub
End Module
