' Replaces the group of three records k+1 to k+3 in matplanta, which lie between record k and
' record k+4, with plain points of type 11, and keeps the array packed through the ByRef count
' totmedio. The group's pminicio/pmfinal values select a range of rlist entries, and each entry is
' tested by azimuth, in centesimal units of 400 per turn, from both neighbouring records. If no
' entry passes, the group collapses into one vertex where the line k→k+1 meets the line k+4→k+5.
' If some entries pass, the tail of matplanta is shifted first and the chosen rlist points are
' then written in order. Every coordinate that is read is first copied into locals, because the
' shifts overwrite those slots.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' descomponer Puntos curvos Y de borde a Puntos Regulares
    ''' </summary>

    Private Sub rut_descomponer_en_puntos(ByVal regRec1 As Integer, ByVal regRec2 As Integer, ByRef totmedio As Integer)

        Dim pmaz3, pmaz2, pmaz1, pmaz4, pmaz5, pmaz0 As Double

        Dim i1, i2 As Integer
        Dim crp As Modul_variables.regismatregre
        Dim cen As Boolean
        cen = False

        Dim k As Integer

        Dim pmxx1, pmxx2, pmxx4, pmxx5 As Double
        ' Record k is the one before the group and keeps its slot; record k+4 is the first record
        ' after the group.
        k = regRec1
        Dim rp1, inici, final As Integer

        Dim x1, x2, y1, y2, m1, m2, b1, b2, xi, yi, xn, yn As Double
        Dim j, i, w, meds As Integer
        Dim pkref, d1, d2, c2, c1 As Double
        Dim pteam, ptea As Integer

        ' Records k, k+1, k+4 and k+5 are read here, before any shift, because both branches below
        ' move other records into these slots.
        pmxx1 = matplanta(k).pmxx
        Dim pmyy1, pmxx0, pmyy0, pmxx3, pmyy3, pmyy4, pmyy2, pmyy5 As Double

        pmyy1 = matplanta(k).pmyy
        pmxx0 = matplanta(k + 1).pmxx
        pmyy0 = matplanta(k + 1).pmyy
        pmxx3 = matplanta(k + 4).pmxx
        pmyy3 = matplanta(k + 4).pmyy
        pmxx4 = matplanta(k + 5).pmxx
        pmyy4 = matplanta(k + 5).pmyy
        rp1 = k + 1 ' registro proximo al pi
        i2 = k + 3

        Dim totalp As Integer
        ' This is true when record k+4 is the last used slot.
        If k + 4 = totmedio Then
            cen = True '  es punto de Control en Generado
        End If

        ' inici and final bound the rlist entries that the three group records cover; -2 marks a
        ' record with no entries.
        inici = matplanta(rp1).pminicio
        final = matplanta(i2).pmfinal

        ' If the first group record has no range, the start is taken from the next group record.
        ' If all three are -2, inici stays -2.
        If matplanta(rp1).pminicio = -2 Then
            If Not matplanta(rp1 + 1).pminicio = -2 Then
                inici = matplanta(rp1 + 1).pminicio
            Else
                If Not matplanta(rp1 + 2).pminicio = -2 Then
                    inici = matplanta(rp1 + 2).pminicio
                Else
                    inici = -2
                End If
            End If
        End If
        ' The end is found the same way, walking back from the third group record; final becomes
        ' -2 only if all three are -2.
        If matplanta(i2).pmfinal = -2 Then
            If Not matplanta(i2 - 1).pmfinal = -2 Then
                final = matplanta(i2 - 1).pmfinal
            Else
                If Not matplanta(i2 - 2).pmfinal = -2 Then
                    final = matplanta(i2 - 2).pmfinal
                Else
                    final = -2
                End If
            End If
        End If

        pmxx2 = matplanta(k + 1).pmxx
        pmyy2 = matplanta(k + 1).pmyy
        pmaz1 = matplanta(k).pmaz

        pmxx5 = matplanta(k + 4).pmxx
        pmyy5 = matplanta(k + 4).pmyy
        pmaz5 = matplanta(k + 4).pmaz
        ' This reverses the azimuth of record k+4 by half a turn, wrapping past 400: an azimuth of
        ' 350 becomes 550 and then 150.
        pmaz5 = pmaz5 + 200

        If pmaz5 > 400 Then
            pmaz5 = pmaz5 - 400
        End If

        ' pteam -1 means no rlist entry has passed yet; it later decides which branch runs.
        pteam = -1
        ptea = 0

        ' With no range, the scan is skipped, pteam stays -1 and the group is always collapsed
        ' into an intersection.
        If inici = -2 Then
        Else

            For i = inici To final
                crp = rlist(i)

                pkref = crp.mrpk

                xi = crp.mrxx
                yi = crp.mryy
                pmaz0 = crp.mrac2

                ' A point equal to record k+1 at 3 decimals is skipped, because an azimuth from a
                ' point to itself has no direction.
                If Math.Round(pmxx2, 3) = Math.Round(xi, 3) And Math.Round(pmyy2, 3) = Math.Round(yi, 3) Then
                Else

                    Modul_rutinas.halla_angulo_centesimal(pmxx2, pmyy2, xi, yi, pmaz2)
                    pmaz3 = pmaz2
                    ' The angle between azimuth pmaz1 and the direction from record k+1 to the
                    ' point is measured both ways round (+1 and -1).
                    Modul_rutinas.calcula_dif_ang(pmaz1, pmaz3, 1, d1)
                    c2 = d1
                    Modul_rutinas.calcula_dif_ang(pmaz1, pmaz3, -1, d1)
                    c1 = d1

                    ' The point passes when one of those two differences is under 80 and the other
                    ' is over 320. That is, its direction lies close to pmaz1 on either side.
                    If (c2 < 80 And c1 > 320) Or (c2 > 320 And c1 < 80) Then
                        Modul_rutinas.halla_angulo_centesimal(pmxx5, pmyy5, xi, yi, pmaz2)
                        pmaz4 = pmaz2
                        Modul_rutinas.calcula_dif_ang(pmaz5, pmaz4, 1, d1)
                        c2 = d1
                        Modul_rutinas.calcula_dif_ang(pmaz5, pmaz4, -1, d1)
                        c1 = d1
                        ' The second test repeats the check from record k+4 against the reversed
                        ' azimuth. A point must pass both tests to count.
                        If (c2 < 80 And c1 > 320) Or (c2 > 320 And c1 < 80) Then
                            If pteam = -1 Then
                                pteam = i
                            End If
                            ptea = i
                        End If
                    End If

                End If
            Next

            ' totalp covers every entry from the first passing point to the last one, so entries
            ' in between that failed are still included. For example, pteam 12 and ptea 15 give 4.
            totalp = ptea - pteam + 1
        End If

        If pteam = -1 Then

            ' Collapse case: records k+4 to totmedio move up 3 slots, removing k+1 to k+3. A
            ' forward loop is safe here because each destination lies below its source.
            For j = k + 4 To totmedio 'desplazar arriba 
                matplanta(j - 3).pmanali = matplanta(j).pmanali
                matplanta(j - 3).pmradio3vari = matplanta(j).pmradio3vari
                matplanta(j - 3).pmiterable = matplanta(j).pmiterable
                matplanta(j - 3).pmpk = matplanta(j).pmpk
                matplanta(j - 3).pmxx = matplanta(j).pmxx
                matplanta(j - 3).pmyy = matplanta(j).pmyy
                matplanta(j - 3).pmradio = matplanta(j).pmradio
                matplanta(j - 3).pmparam = matplanta(j).pmparam
                matplanta(j - 3).pmaz = matplanta(j).pmaz
                matplanta(j - 3).pmlongi = matplanta(j).pmlongi
                matplanta(j - 3).pmtipo = matplanta(j).pmtipo
                matplanta(j - 3).pmxxV = matplanta(j).pmxxV
                matplanta(j - 3).pmyyV = matplanta(j).pmyyV
                matplanta(j - 3).pmXo = matplanta(j).pmXo
                matplanta(j - 3).pmTT = matplanta(j).pmTT
                matplanta(j - 3).pmTT1 = matplanta(j).pmTT1
                matplanta(j - 3).pmTT2 = matplanta(j).pmTT2
                matplanta(j - 3).pmTaucen = matplanta(j).pmTaucen
                matplanta(j - 3).pmlongiori = matplanta(j).pmlongiori
                matplanta(j - 3).pmradioori = matplanta(j).pmradioori
                matplanta(j - 3).pminicio = matplanta(j).pminicio
                matplanta(j - 3).pmfinal = matplanta(j).pmfinal
                matplanta(j - 3).pmXcentro = matplanta(j).pmXcentro
                matplanta(j - 3).pmYcentro = matplanta(j).pmYcentro
                matplanta(j - 3).pminiclox = matplanta(j).pminiclox
                matplanta(j - 3).pminicloy = matplanta(j).pminicloy
                matplanta(j - 3).pminicloaz = matplanta(j).pminicloaz
            Next

            totmedio = totmedio - 3

            ' Each line is written as y = m·x + b, with m and b taken from the saved pairs (k,
            ' k+1) and (k+4, k+5). Neither line may be vertical, and the two must not be parallel,
            ' or the divisions give infinite or NaN values.
            x1 = (pmyy1 - pmyy0)
            x2 = (pmxx1 - pmxx0)
            m1 = x1 / x2 'pendiente
            b1 = (pmxx1 * pmyy0 - pmxx0 * pmyy1) / (pmxx1 - pmxx0) ' constante 
            y1 = (pmyy3 - pmyy4)
            y2 = pmxx3 - pmxx4
            m2 = y1 / y2
            b2 = (pmxx3 * pmyy4 - pmxx4 * pmyy3) / (pmxx3 - pmxx4)
            ' Worked example: k at (0,0), k+1 at (10,10), k+4 at (20,0) and k+5 at (30,-10) give
            ' m1 = 1, b1 = 0, m2 = -1 and b2 = 20. The intersection is then (10,10), with d1 ≈
            ' 14.14 and d2 ≈ 28.28.
            xi = (b1 - b2) / (m2 - m1)
            yi = b1 + (m1 * xi)
            d1 = (xi - pmxx1) ^ 2 + (yi - pmyy1) ^ 2
            d1 = Math.Sqrt(d1) ' nuevo lado del pi

            d2 = (xi - pmxx4) ^ 2 + (yi - pmyy4) ^ 2
            d2 = Math.Sqrt(d2)

            ' After the shift, slot k+1 holds the former record k+4. Its point moves to the
            ' intersection, and d2 is its length to the former record k+5, which now sits at k+2.
            matplanta(k).pmlongi = d1
            matplanta(k + 1).pmxx = xi
            matplanta(k + 1).pmyy = yi
            matplanta(k + 1).pmlongi = d2

        Else  ' hay puntos buenos entre el rec anterior y el posterior se incertan los puntos buenos y se hageneral intermedia 
            ' totalp+1 new records replace 3 old ones, and i2 - rp1 is always 2, so meds is totalp
            ' - 2. For example, 5 good points give meds 3.
            meds = totalp - ((i2 - rp1) + 1) + 1

            If meds >= 0 Then

                ' The tail moves down by meds. The loop runs backwards so no source is overwritten
                ' before it is copied, and matplanta must have room up to totmedio + meds. Slots
                ' k+1 to k+3 are copied too, but they are overwritten below.
                For i = totmedio To rp1 Step -1

                    matplanta(i + meds).pmanali = matplanta(i).pmanali
                    matplanta(i + meds).pmpk = matplanta(i).pmpk
                    matplanta(i + meds).pmxx = matplanta(i).pmxx
                    matplanta(i + meds).pmyy = matplanta(i).pmyy
                    matplanta(i + meds).pmradio = matplanta(i).pmradio
                    matplanta(i + meds).pmparam = matplanta(i).pmparam
                    matplanta(i + meds).pmaz = matplanta(i).pmaz
                    matplanta(i + meds).pmlongi = matplanta(i).pmlongi
                    matplanta(i + meds).pmtipo = matplanta(i).pmtipo
                    matplanta(i + meds).pmxxV = matplanta(i).pmxxV
                    matplanta(i + meds).pmyyV = matplanta(i).pmyyV
                    matplanta(i + meds).pmXo = matplanta(i).pmXo
                    matplanta(i + meds).pmTT = matplanta(i).pmTT
                    matplanta(i + meds).pmTT1 = matplanta(i).pmTT1
                    matplanta(i + meds).pmTT2 = matplanta(i).pmTT2
                    matplanta(i + meds).pmTaucen = matplanta(i).pmTaucen

                    matplanta(i + meds).pmradio3vari = matplanta(i).pmradio3vari
                    matplanta(i + meds).pminicio = matplanta(i).pminicio
                    matplanta(i + meds).pmfinal = matplanta(i).pmfinal
                    matplanta(i + meds).pmlongiori = matplanta(i).pmlongiori
                    matplanta(i + meds).pmradioori = matplanta(i).pmradioori
                    matplanta(i + meds).pmXcentro = matplanta(i).pmXcentro
                    matplanta(i + meds).pmYcentro = matplanta(i).pmYcentro
                    matplanta(i + meds).pminiclox = matplanta(i).pminiclox
                    matplanta(i + meds).pminicloy = matplanta(i).pminicloy
                    matplanta(i + meds).pminicloaz = matplanta(i).pminicloaz
                    matplanta(i + meds).pmiterable = matplanta(i).pmiterable

                Next

                totmedio = totmedio + meds


            Else

                ' meds is negative only when totalp is 1, so the tail moves up exactly 1 slot.
                meds = Math.Abs(meds)

                For j = k + 4 To totmedio 'desplazar arriba  ' debemos desplazar los ultimos puntos menos Los anteriores a la cantidad de buenos por que ellos se quedaron 
                    matplanta(j - meds).pmanali = matplanta(j).pmanali
                    matplanta(j - meds).pmradio3vari = matplanta(j).pmradio3vari
                    matplanta(j - meds).pmiterable = matplanta(j).pmiterable
                    matplanta(j - meds).pmpk = matplanta(j).pmpk
                    matplanta(j - meds).pmxx = matplanta(j).pmxx
                    matplanta(j - meds).pmyy = matplanta(j).pmyy
                    matplanta(j - meds).pmradio = matplanta(j).pmradio
                    matplanta(j - meds).pmparam = matplanta(j).pmparam
                    matplanta(j - meds).pmaz = matplanta(j).pmaz
                    matplanta(j - meds).pmlongi = matplanta(j).pmlongi
                    matplanta(j - meds).pmtipo = matplanta(j).pmtipo
                    matplanta(j - meds).pmxxV = matplanta(j).pmxxV
                    matplanta(j - meds).pmyyV = matplanta(j).pmyyV
                    matplanta(j - meds).pmXo = matplanta(j).pmXo
                    matplanta(j - meds).pmTT = matplanta(j).pmTT
                    matplanta(j - meds).pmTT1 = matplanta(j).pmTT1
                    matplanta(j - meds).pmTT2 = matplanta(j).pmTT2
                    matplanta(j - meds).pmTaucen = matplanta(j).pmTaucen
                    matplanta(j - meds).pmlongiori = matplanta(j).pmlongiori
                    matplanta(j - meds).pmradioori = matplanta(j).pmradioori
                    matplanta(j - meds).pminicio = matplanta(j).pminicio
                    matplanta(j - meds).pmfinal = matplanta(j).pmfinal
                    matplanta(j - meds).pmXcentro = matplanta(j).pmXcentro
                    matplanta(j - meds).pmYcentro = matplanta(j).pmYcentro
                    matplanta(j - meds).pminiclox = matplanta(j).pminiclox
                    matplanta(j - meds).pminicloy = matplanta(j).pminicloy
                    matplanta(j - meds).pminicloaz = matplanta(j).pminicloaz

                Next

                totmedio = totmedio - meds
            End If

            ' The first new record starts at the chainage where record k ends, its pk plus its
            ' length.
            pkref = matplanta(k).pmpk + matplanta(k).pmlongi ' lo ubica en el pi ref

            ' The first new record keeps the saved point of the old record k+1. Its azimuth and
            ' length point to the first good point.
            crp = rlist(pteam)

            xi = crp.mrxx
            yi = crp.mryy
            dista = Math.Sqrt(((xi - pmxx0) ^ 2) + ((yi - pmyy0) ^ 2))
            Modul_rutinas.halla_angulo_centesimal(pmxx0, pmyy0, xi, yi, pmaz2)

            w = k + 1

            matplanta(w).pmanali = 0
            matplanta(w).pmpk = pkref
            matplanta(w).pmxx = pmxx0
            matplanta(w).pmyy = pmyy0
            matplanta(w).pmradio = 0
            matplanta(w).pmparam = 0
            matplanta(w).pmaz = pmaz2
            matplanta(w).pmlongi = dista
            matplanta(w).pmtipo = 11
            matplanta(w).pmxxV = 0
            matplanta(w).pmyyV = 0
            matplanta(w).pmXo = 0
            matplanta(w).pmTT = 0
            matplanta(w).pmTT1 = 0
            matplanta(w).pmTT2 = 0
            matplanta(w).pmTaucen = 0
            matplanta(w).pmradio3vari = 0
            ' This record's rlist index is set to one before the first good point, not to the
            ' point itself.
            matplanta(w).pminicio = pteam - 1
            matplanta(w).pmfinal = pteam - 1
            matplanta(w).pmlongiori = 0
            matplanta(w).pmradioori = 0
            matplanta(w).pmXcentro = 0
            matplanta(w).pmYcentro = 0
            matplanta(w).pminiclox = 0
            matplanta(w).pminicloy = 0
            matplanta(w).pminicloaz = 0
            matplanta(w).pmiterable = True
            i1 = k + 1
            ' Each good point except the last becomes a record, carrying its own rlist chainage
            ' and index. Its azimuth and length lead to the next rlist entry.
            If totalp > 1 Then

                For i = pteam To ptea - 1
                    crp = rlist(i)
                    pkref = crp.mrpk

                    xi = crp.mrxx
                    yi = crp.mryy
                    pmaz0 = crp.mrac2

                    crp = rlist(i + 1)

                    xn = crp.mrxx
                    yn = crp.mryy

                    dista = Math.Sqrt(((xn - xi) ^ 2) + ((yn - yi) ^ 2))

                    Modul_rutinas.halla_angulo_centesimal(xi, yi, xn, yn, pmaz2)
                    ' i1 moves one slot per point, so after the loop it sits at k+totalp.
                    i1 = i1 + 1

                    matplanta(i1).pmanali = 0
                    matplanta(i1).pmpk = pkref
                    matplanta(i1).pmxx = xi
                    matplanta(i1).pmyy = yi
                    matplanta(i1).pmradio = 0
                    matplanta(i1).pmparam = 0
                    matplanta(i1).pmaz = pmaz2
                    matplanta(i1).pmlongi = dista
                    matplanta(i1).pmtipo = 11
                    matplanta(i1).pmxxV = 0
                    matplanta(i1).pmyyV = 0
                    matplanta(i1).pmXo = 0
                    matplanta(i1).pmTT = 0
                    matplanta(i1).pmTT1 = 0
                    matplanta(i1).pmTT2 = 0
                    matplanta(i1).pmTaucen = 0
                    matplanta(i1).pmradio3vari = 0
                    matplanta(i1).pminicio = i
                    matplanta(i1).pmfinal = i

                    matplanta(i1).pmlongiori = 0
                    matplanta(i1).pmradioori = 0
                    matplanta(i1).pmXcentro = 0
                    matplanta(i1).pmYcentro = 0
                    matplanta(i1).pminiclox = 0
                    matplanta(i1).pminicloy = 0
                    matplanta(i1).pminicloaz = 0
                    matplanta(i1).pmiterable = True
                Next


            End If
            ' The last good point is written at slot k+1+totalp. Its azimuth and length lead to
            ' the saved point of the old record k+4, which the shift has placed directly after it.
            crp = rlist(ptea)
            pkref = crp.mrpk

            xi = crp.mrxx
            yi = crp.mryy


            dista = Math.Sqrt(((xi - pmxx3) ^ 2) + ((yi - pmyy3) ^ 2))

            Modul_rutinas.halla_angulo_centesimal(xi, yi, pmxx3, pmyy3, pmaz2)

            ' Example with totalp 1: the loop is skipped, i1 is k+1, this record lands at k+2, and
            ' the old record k+4 sits at k+3.
            w = i1 + 1

            matplanta(w).pmanali = 0
            matplanta(w).pmpk = pkref
            matplanta(w).pmxx = xi
            matplanta(w).pmyy = yi
            matplanta(w).pmradio = 0
            matplanta(w).pmparam = 0
            matplanta(w).pmaz = pmaz2
            matplanta(w).pmlongi = dista
            matplanta(w).pmtipo = 11
            matplanta(w).pmxxV = 0
            matplanta(w).pmyyV = 0
            matplanta(w).pmXo = 0
            matplanta(w).pmTT = 0
            matplanta(w).pmTT1 = 0
            matplanta(w).pmTT2 = 0
            matplanta(w).pmTaucen = 0
            matplanta(w).pmradio3vari = 0
            matplanta(w).pminicio = ptea
            matplanta(w).pmfinal = ptea

            matplanta(w).pmlongiori = 0
            matplanta(w).pmradioori = 0
            matplanta(w).pmXcentro = 0
            matplanta(w).pmYcentro = 0
            matplanta(w).pminiclox = 0
            matplanta(w).pminicloy = 0
            matplanta(w).pminicloaz = 0
            matplanta(w).pmiterable = True


        End If

    End Sub

End Class
