' Simplifies the run of elements in matplanta, from index 4 on, by merging or re-joining
' neighbouring elements of type 1 or 11. unir_rectas_seguidas checks each pair of such elements.
' If their directions nearly agree it fuses them into one; otherwise it moves their shared point
' to where their two lines cross. examinarRectas_FijoMovilFijo finds a type 1/11 element, then
' types 3, 2, 3, then another 1/11 element with almost the same azimuth, and replaces the middle
' three with one crossing point. Both methods edit matplanta in place, shift later entries down
' when removing elements, and lower the caller's totmedio; analiza_recta reads xtraz, ytraz,
' aztraz, longitraz and radiotraz and leaves an end point in xsal and ysal, so those fields are
' set just before each call.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' totmedio is ByRef so the caller sees the reduced count after merges; the shift loop reads
    ''' index totmedio, so that entry must exist in matplanta.
    ''' </summary>
    Private Sub unir_rectas_seguidas(ByRef totmedio As Int32)
        Dim h, deltanum1, deltanum2 As Double
        Dim tip1, tip2 As Integer
        Dim xc, yc, al, az1, xc1, yc1, al1, az2 As Double
        Dim xt, yt, az1a, xt1, yt1, az2a As Double
        Dim m1, b1, m2, b2, nx, ny As Double
        ' The For limit is fixed on entry, so the check below ends the loop once totmedio has
        ' dropped.
        For i = 4 To totmedio - 1
            If i >= totmedio Then Exit For
            tip1 = matplanta(i).pmtipo
            xc = matplanta(i).pmxx
            yc = matplanta(i).pmyy
            al = matplanta(i).pmlongi
            az1 = matplanta(i).pmaz

            tip2 = matplanta(i + 1).pmtipo
            xc1 = matplanta(i + 1).pmxx
            yc1 = matplanta(i + 1).pmyy
            al1 = matplanta(i + 1).pmlongi
            az2 = matplanta(i + 1).pmaz
            ' Only pairs where both elements are of type 1 or 11 are changed; any other pair is
            ' left as it is.
            If (tip1 = 1) Or (tip1 = 11) Then
                If (tip2 = 1) Or (tip2 = 11) Then
                    ' With radius 0, analiza_recta gives the element's end point; the azimuth is
                    ' then measured from start to that end rather than taken from the stored pmaz.
                    xtraz = xc
                    ytraz = yc
                    aztraz = az1
                    longitraz = al
                    radiotraz = 0
                    analiza_recta()
                    xt = xsal
                    yt = ysal
                    halla_angulo_centesimal(xc, yc, xt, yt, h)
                    az1a = h
                    xtraz = xc1
                    ytraz = yc1
                    aztraz = az2
                    longitraz = al1
                    radiotraz = 0
                    analiza_recta()
                    xt1 = xsal
                    yt1 = ysal
                    halla_angulo_centesimal(xc1, yc1, xt1, yt1, h)
                    az2a = h
                    ' Both third-argument values 1 and -1 are tried, so the pair counts as aligned
                    ' when either difference is below 1.
                    calcula_dif_ang(az1a, az2a, 1, deltanum1)
                    calcula_dif_ang(az1a, az2a, -1, deltanum2)
                    If (deltanum1 < 1) Or (deltanum2 < 1) Then
                        ' The merged element runs from the start of i to the end of i+1, and its
                        ' length and azimuth are recomputed from those two points.
                        al = Math.Sqrt((xc - xt1) ^ 2 + (yc - yt1) ^ 2)
                        halla_angulo_centesimal(xc, yc, xt1, yt1, h)
                        az1 = h
                        matplanta(i).pmlongi = al
                        matplanta(i).pmaz = az1
                        ' Removes entry i+1 by copying each later entry one place down, up to
                        ' index totmedio; only the fields listed here move, and entry totmedio
                        ' keeps its old values.
                        For j = i + 2 To totmedio
                            matplanta(j - 1).pmpk = matplanta(j).pmpk
                            matplanta(j - 1).pmxx = matplanta(j).pmxx
                            matplanta(j - 1).pmyy = matplanta(j).pmyy
                            matplanta(j - 1).pmradio = matplanta(j).pmradio
                            matplanta(j - 1).pmparam = matplanta(j).pmparam
                            matplanta(j - 1).pmaz = matplanta(j).pmaz
                            matplanta(j - 1).pmlongi = matplanta(j).pmlongi
                            matplanta(j - 1).pmtipo = matplanta(j).pmtipo
                            matplanta(j - 1).pmxxV = matplanta(j).pmxxV
                            matplanta(j - 1).pmyyV = matplanta(j).pmyyV
                            matplanta(j - 1).pmXo = matplanta(j).pmXo
                            matplanta(j - 1).pmTT = matplanta(j).pmTT
                            matplanta(j - 1).pmTT1 = matplanta(j).pmTT1
                            matplanta(j - 1).pmTT2 = matplanta(j).pmTT2
                            matplanta(j - 1).pmTaucen = matplanta(j).pmTaucen
                            matplanta(j - 1).pmlongiori = matplanta(j).pmlongiori
                            matplanta(j - 1).pmradioori = matplanta(j).pmradioori
                            matplanta(j - 1).pminicio = matplanta(j).pminicio
                            matplanta(j - 1).pmfinal = matplanta(j).pmfinal
                            matplanta(j - 1).pmXcentro = matplanta(j).pmXcentro
                            matplanta(j - 1).pmYcentro = matplanta(j).pmYcentro
                            matplanta(j - 1).pminiclox = matplanta(j).pminiclox
                            matplanta(j - 1).pminicloy = matplanta(j).pminicloy
                            matplanta(j - 1).pminicloaz = matplanta(j).pminicloaz
                        Next j
                        totmedio -= 1
                        ' Stepping i back makes the next Next revisit the same index, so the
                        ' merged element is compared with its new neighbour and a run of aligned
                        ' elements collapses into one.
                        i -= 1
                    Else
                        ' Not aligned: the end of each element is found again so the two lines
                        ' they lie on can be intersected.
                        xtraz = xc
                        ytraz = yc
                        aztraz = az1
                        longitraz = al
                        radiotraz = 0
                        analiza_recta()
                        xt = xsal
                        yt = ysal

                        xtraz = xc1
                        ytraz = yc1
                        aztraz = az2
                        longitraz = al1
                        radiotraz = 0
                        analiza_recta()
                        xt1 = xsal
                        yt1 = ysal

                        ' Slope and y-intercept of each line through its start and end; b = (x1*y2
                        ' - x2*y1)/(x1 - x2) equals y1 - m*x1, and a vertical line makes these
                        ' Double divisions give infinity or NaN instead of raising an error.
                        m1 = (yc - yt) / (xc - xt)
                        b1 = (xc * yt - xt * yc) / (xc - xt)

                        m2 = (yc1 - yt1) / (xc1 - xt1)
                        b2 = (xc1 * yt1 - xt1 * yc1) / (xc1 - xt1)

                        ' For a vertical first line, the crossing lies at its x on the second
                        ' line; the next branch does the same when the second line is vertical.
                        If xc = xt Then
                            nx = xc
                            ny = b2 + m2 * nx
                        ElseIf xc1 = xt1 Then
                            nx = xc1
                            ny = b1 + m1 * nx
                        Else
                            ' Example: the first line from (0,0) to (10,0) gives m1=0, b1=0; the
                            ' second from (10,2) to (20,12) gives m2=1, b2=-8; then nx=(0+8)/1=8,
                            ' ny=0, so al=8 and al1=sqrt(12^2+12^2)≈16.97.
                            nx = (b1 - b2) / (m2 - m1)
                            ny = b1 + m1 * nx
                        End If
                        al = Math.Sqrt((xc - nx) ^ 2 + (yc - ny) ^ 2)
                        al1 = Math.Sqrt((xt1 - nx) ^ 2 + (yt1 - ny) ^ 2)
                        ' Element i now ends, and element i+1 now starts, at the crossing; the
                        ' count of elements does not change.
                        matplanta(i).pmlongi = al
                        matplanta(i + 1).pmxx = nx
                        matplanta(i + 1).pmyy = ny
                        matplanta(i + 1).pmlongi = al1
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like unir_rectas_seguidas, this lowers the caller's totmedio, here by 3 for each group it
    ''' replaces.
    ''' </summary>
    Private Sub examinarRectas_FijoMovilFijo(ByRef totmedio As Int32)
        ' busca en el eje 4 curvas seguidas 3-2-(1,11) fijo-movil-fijo
        Dim difang As Double
        Dim tip1, tip2, tip3, tip4, tip5, tip6 As Integer
        Dim xc, yc, az1, xc1, yc1, l1, r, xc2, yc2, az2, l2, xc3, yc3, l3 As Double
        Dim m1, b1, m2, b2, nx, ny As Double
        For i = 4 To totmedio - 1
            ' This test reads the current totmedio, so it still holds i in range after removals
            ' have left the fixed For limit too high; it also keeps index i+5, read below, within
            ' the count.
            If (i + 4) < totmedio Then
                tip1 = matplanta(i).pmtipo
                tip2 = matplanta(i + 1).pmtipo
                tip3 = matplanta(i + 2).pmtipo
                tip4 = matplanta(i + 3).pmtipo
                tip5 = matplanta(i + 4).pmtipo

                ' The pattern needed at i..i+4 is type 1 or 11, then 3, 2, 3, then 1 or 11.
                If (tip1 = 1) Or (tip1 = 11) Then
                    If (tip2 = 3) Then
                        If (tip3 = 2) Then
                            If (tip4 = 3) Then
                                If (tip5 = 1) Or (tip5 = 11) Then
                                    xc = matplanta(i).pmxx
                                    yc = matplanta(i).pmyy
                                    az1 = matplanta(i).pmaz
                                    xc1 = matplanta(i + 1).pmxx
                                    yc1 = matplanta(i + 1).pmyy
                                    l1 = matplanta(i + 1).pmlongi
                                    r = matplanta(i + 2).pmradio
                                    xc2 = matplanta(i + 4).pmxx
                                    yc2 = matplanta(i + 4).pmyy
                                    az2 = matplanta(i + 4).pmaz
                                    l2 = matplanta(i + 4).pmlongi
                                    tip6 = matplanta(i + 5).pmtipo
                                    xc3 = matplanta(i + 5).pmxx
                                    yc3 = matplanta(i + 5).pmyy
                                    l3 = matplanta(i + 5).pmlongi
                                    ' The middle element's radius is passed as the third argument;
                                    ' the group is replaced only when the azimuths of the two
                                    ' outer elements differ by less than 0.5.
                                    calcula_dif_ang(az1, az2, r, difang)
                                    If difang < 0.5 Then
                                        m1 = (yc - yc1) / (xc - xc1)
                                        b1 = (xc * yc1 - xc1 * yc) / (xc - xc1)

                                        m2 = (yc2 - yc3) / (xc2 - xc3)
                                        b2 = (xc2 * yc3 - xc3 * yc2) / (xc2 - xc3)

                                        nx = (b1 - b2) / (m2 - m1)
                                        ny = b1 + m1 * nx
                                        ' New lengths run from the start of i to the crossing, and
                                        ' from the crossing to the start of i+5.
                                        l1 = Math.Sqrt((xc - nx) ^ 2 + (yc - ny) ^ 2)
                                        l2 = Math.Sqrt((xc3 - nx) ^ 2 + (yc3 - ny) ^ 2)

                                        matplanta(i).pmlongi = l1
                                        matplanta(i + 4).pmxx = nx
                                        matplanta(i + 4).pmyy = ny
                                        matplanta(i + 4).pmlongi = l2

                                        ' Shifts entries i+4..totmedio down three places, so the
                                        ' adjusted element i+4 lands at i+1 and the three between
                                        ' are dropped; i is not stepped back, so the scan moves on
                                        ' to the next index.
                                        For j = i + 4 To totmedio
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
                                        Next j
                                        totmedio -= 3
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub
End Class
