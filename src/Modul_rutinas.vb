Module Modul_rutinas

    ''' <summary>
    ''' Replaces only the first comma with a period, because Val reads only the period as decimal
    ''' separator. "12,5" becomes "12.5"; in "1,234,5" only the first comma changes.
    ''' </summary>
    Sub rutina_punto()
        Dim pospunto As Integer = 0
        pospunto = InStr(palabra, ",")
        If pospunto <> 0 Then
            Mid(palabra, pospunto, 1) = "."
        End If
    End Sub


    ''' <summary>
    ''' solopath is everything up to and including the first backslash, so "C:\obra\eje.txt" gives
    ''' "C:\". With no backslash InStr returns 0 and solopath becomes empty.
    ''' </summary>
    Sub halla_solo_path()   ' halla el path de un nombre largo con path  sobreentendiendo que todo
        'tiene que ser de uno mismo.
        Dim poci As Integer = 0
        Dim paux As String = nomantmenu
        Dim caracincio As String = " "
        Dim caracbarra As String = "\"
        Dim sacapath As String = ""
        Dim long1 As Integer = 0
        Dim punt As Integer = 0
        Dim poslibre As Integer = 0
        Dim valor1 As Integer = 0

        long1 = Len(nomantmenu)

        poci = InStr(nomantmenu, caracbarra)
        sacapath = Mid(nomantmenu, 1, poci)

        solopath = sacapath

    End Sub

    Sub halla_solo_nom2()  ' halla el nombre al quitar el path, en este caso un nombre mas
        ' de un fichero anterior a ctrl de chivato.
        Dim sacanom As String = ""
        Dim sacanomI As String = ""
        Dim numbarra As Integer = 0
        Dim poscaracbar As Integer = 0
        Dim patron As String = ""
        patron = "\"
        Dim poci As Integer = 0
        Dim paux As String = nomantmenu
        Dim caracincio As String = " "
        Dim punt As Integer = 0
        Dim poslibre As Integer = 0
        Dim valor1 As Integer = 0
        Dim distnom As Integer = 0
        Dim nombarraaux As Integer = 0
        Dim nombarra As Integer = 0
        Dim long1 As Integer = 0
        Dim auxigual As String = ""
        Dim controlnombre As Integer = 0

        long1 = Len(nomantmenu)

        While nombarraaux = nombarra
            nombarraaux = InStr(nomantmenu, "\")
            If nombarraaux = 0 Then

                controlnombre = 1

            End If
        End While
        numbarra = nombarraaux

        Dim polloarr(numbarra + 1) As String
        Dim poscaracbarra(numbarra + 1) As Integer

        While nombarra < numbarra
            nombarra = nombarra + 1
            poscaracbar = poscaracbar + InStr(poscaracbar + 1, nomantmenu, patron)
            poscaracbarra(nombarra) = poscaracbar
        End While

        Dim control As Integer = 0
        While control = 0
            If poscaracbarra(nombarra) = 0 Then
                nombarra = nombarra - 1
            Else
                control = 1
            End If
        End While

        ' The name runs from the character after the chosen backslash to the end. A length of 15
        ' with the backslash at 8 gives 7 characters.
        distnom = long1 - poscaracbarra(nombarra)

        sacanom = Mid(nomantmenu, poscaracbarra(nombarra) + 1, distnom)

        solonom = sacanom

    End Sub


    ''' <summary>
    ''' Sets esint and esdouble to 1 only for a single character "0" to "9". Anything else,
    ''' including an empty or longer string, sets both to 0.
    ''' </summary>
    Sub esdigito(ByVal caract As String)
        If caract = "0" Or caract = "1" Or caract = "2" Or caract = "3" Or caract = "4" Then
            GoTo fin
        End If
        If caract = "5" Or caract = "6" Or caract = "7" Or caract = "8" Or caract = "9" Then
            GoTo fin
        End If

        esint = 0
        esdouble = 0

        Exit Sub
fin:
        esint = 1
        esdouble = 1

    End Sub

    ''' <summary>
    ''' Resets the shared parse state before a new word is read.
    ''' </summary>
    Sub miclear()
        palabra = ""
        esint = 0
        esdouble = 0
        conta = 0
    End Sub

    Sub mibreak()
        puntcomadecimal = "1.000000000000000"
        puntcomadecimal = Format(CDbl(puntcomadecimal), "0.00")
        puntcomadecimal = puntcomadecimal
        While palabra <> puntcomadecimal

        End While
    End Sub

    Sub mibreakdouble()
        puntcomadecimal = "1.000000000000000"
        puntcomadecimal = Format(CDbl(puntcomadecimal), "0.0000000000")
        While palabra <> puntcomadecimal

        End While
    End Sub

    Sub miwait10()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 3000000000

            miwait = miwait + 1
        End While

        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 3000000000

            miwait = miwait + 1
        End While
    End Sub

    Sub miwait5()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 1000000000

            miwait = miwait + 1
        End While
    End Sub

    Sub miwaitmil()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 2000000
            miwait = miwait + 1
        End While
    End Sub

    Sub miwaitmedio()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 1000
            miwait = miwait + 1
        End While
    End Sub

    ''' <summary>
    ''' Blocks the calling thread for 3 seconds. On the UI thread the window stops responding for
    ''' that time.
    ''' </summary>
    Sub miwaitunid()
        System.Threading.Thread.Sleep(3000)
        miwait = 0
    End Sub


    ''' <summary>
    ''' Straight element. The azimuth is measured from the Y axis toward X, in radians, so X takes
    ''' the sine and Y the cosine. From (100, 200) with azimuth π/2 and length 50 the end is (150,
    ''' 200), and the azimuth is unchanged.
    ''' </summary>
    Sub analiza_recta()

        Dim lonitramo As Double = 0
        Dim rumpkini As Double = 0
        Dim papk As Double = 0
        Dim pxpk As Double = 0
        Dim pypk As Double = 0
        Dim azpk As Double = 0
        Dim rumpk As Double = 0

        lonitramo = longitraz
        rumpkini = pktraz
        papk = rumpkini + lonitramo
        pxpk = xtraz + lonitramo * Math.Sin(aztraz)
        pypk = ytraz + lonitramo * Math.Cos(aztraz)
        azpk = aztraz
        rumpk = papk

        Modul_variables.xsal = pxpk
        Modul_variables.ysal = pypk
        Modul_variables.azsal = azpk
        ' pk_lleva is the end station, which is the start station plus the length.
        Modul_variables.pk_lleva = papk
        Modul_variables.az_lleva = azpk

        Dim escribe As String = ""

        Exit Sub

    End Sub


    ''' <summary>
    ''' Circular arc. The end azimuth is the start azimuth plus length over the signed radius, in
    ''' radians. A radius of 0 makes the Double divisions give Infinity or NaN instead of raising an
    ''' error.
    ''' </summary>
    Sub analiza_circulo()
        ' Subrutina que va calculando los puntos cada kilometro del elemento circulo

        Dim numpuntos As Integer = 0
        Dim contador As Integer = 0
        Dim kilomen As Integer = 0
        Dim contador1 As Integer = 0
        Dim acumuladis As Double = 0.001

        Dim rumpk As Double = 0

        Dim radiorumbo As Double = 0
        Dim radioazim As Double = 0
        Dim errorgrado As Double = 0
        Dim aquiaz As Double = 0
        Dim aquirumbo As Double = 0
        Dim sector As String = ""
        Dim rumbodeci As Double = 0
        Dim gradosente As Double = 0
        Dim gradoh As Double = 0
        Dim gradoh2 As Double = 0
        Dim aux10 As Double = 0
        Dim aux2 As Double = 0
        Dim conta As Double = 0
        Dim acumuloa2 As Double = 0
        Dim error1 As Double = 0
        Dim error2 As Double = 0
        Dim intervancho As Double = 0
        Dim radiosign As Double = 0
        Dim longuladec As Double = 0
        Dim errorcalo As Double = 0
        Dim azdeci As Double = 0
        Dim xdeci As Double = 0
        Dim ydeci As Double = 0
        Dim papk As Double = 0
        Dim pxpk As Double = 0
        Dim pypk As Double = 0
        Dim azpk As Double = 0
        Dim intermedio As Double = 0
        Dim radiolimpio As Double = 0
        Dim errorcalo2 As Double = 0

        Dim rumpks As String = ""
        Dim dist_Par_Rec As String = ""

        rumpk = longitraz

        radiorumbo = (radiotraz) * (200 / Math.PI)
        radioazim = (Math.Abs(radiotraz)) * (200 / Math.PI)
        errorgrado = Math.PI / (200 * Math.Abs(radiotraz))

        aquiaz = aztraz
        aquirumbo = aquiaz * 200 / (2 * Math.PI)

        If aquirumbo > 100 Then
            sector = "NO"
        Else
            sector = "NE"
        End If

        rumbodeci = aquirumbo - 50

        gradosente = rumbodeci / (4 * Math.PI)

        gradoh = rumpk / radioazim
        gradoh2 = gradoh * 200 / (2 * Math.PI)

        longuladec = radioazim * gradoh

        error1 = Math.Abs((longuladec + errorcalo) - longitraz)
        error2 = Math.Abs(longuladec - acumuloa2)

        aux2 = error1

        errorcalo = 0
        aux10 = Math.PI / (200 * 100000 * radioazim)

        intervancho = (50 * error1) / longitraz

        radiosign = radiotraz

        azdeci = (-1) * radiosign * (Math.Cos((gradosente * 2 * Math.PI / 200)) - Math.Cos((aquiaz)))
        xdeci = radiosign * (Math.Sin((gradosente * 2 * Math.PI / 200)) - Math.Sin((aquiaz)))

        ' The end station is computed here but not stored. The form adds the length to the start
        ' station itself.
        papk = pktraz + rumpk
        pxpk = xtraz + xdeci
        pypk = ytraz + azdeci

        intermedio = radiosign * (Math.Sin(gradosente * 2 * Math.PI / 200) - Math.Sin(aquiaz))

        radiolimpio = Math.Abs(radiosign)

        errorcalo = aux10 * 20 / intervancho

        ' A positive radius increases the azimuth. Radius 100 and length 50 add 0.5 rad.
        azpk = aztraz + longitraz / radiotraz

        Modul_variables.xsal = pxpk
        Modul_variables.ysal = pypk
        Modul_variables.azsal = azpk

        Exit Sub

    End Sub

    ''' <summary>
    ''' Works out a transition spiral between trazoant and trazopos in two passes, each over half
    ''' the length. It reads radioanttraz, paramanttraz and radiopostraz and writes xsal and ysal.
    ''' The local radiosal and paramsal hide the module fields of the same name, so those fields are
    ''' not written here.
    ''' </summary>
    Sub analiza_clotoide()

        Dim listailo As String = ""
        Dim sectorA As String = ""
        Dim sectorF As String = ""
        Dim gradosentrada As Double = 0
        Dim gradosala As Double = 0
        Dim longuarco As Double = 0
        Dim sectorG As String = ""
        Dim lambda As Double = 0
        Dim rumpk As Double = 0
        Dim otroparam As Double = 0
        Dim radioa As Double = 0
        Dim radiofa As Double = 0
        Dim paramA As Double = 0
        Dim latamo2 As Double = 0
        Dim azimuttraz As Double = 0
        Dim angulotang As Double = 0
        Dim gradosalp As Double = 0
        Dim contil As Integer = 0
        Dim azipantraz As Double = 0
        Dim zcim As Double = 0
        Dim zrump As Double = 0
        Dim disparec As Double = 0
        Dim azmedio As Double = 0
        Dim azdeci As Double = 0
        Dim xdeci As Double = 0
        Dim ydeci As Double = 0
        Dim acu1 As Double = 0
        Dim acu2 As Double = 0
        Dim error1 As Double = 0
        Dim radiosal As Double = 0
        Dim paramsal As Double = 0
        Dim papk As Double = 0
        Dim pxpk As Double = 0
        Dim pypk As Double = 0
        Dim azpk As Double = 0
        Dim ratio As Double = 0
        Dim acumuloa2 As Double = 0
        Dim radoant As Double = 0
        Dim radopost As Double = 0

        Dim rumpks As String = ""
        Dim dist_Par_Rec As String = ""

        Dim caso As Integer = 0
        Dim alar As Double = 0
        Dim latamo As Double = 0
        Dim sectoraux As String = ""
        Dim gradosaux As Double = 0
        Dim a1 As Double = 0
        Dim a2 As Double = 0
        Dim sectorent As String = ""
        Dim azdecA As Double = 0       ' Para azimut de entrada.
        Dim azdecF As Double = 0      '       "           "        salida.
        Dim controlrumbo As Integer = 0
        Dim lonparc As Double = 0
        Dim c_espera As Integer = 0
        Dim alparcial1, alparcial2, acurumpk As Double
        Dim controlmitad As Integer = 0
        Dim acuazimPOS, sigazP, acuazimini, sigazfin, sigxazi As Double
        Dim igualopuesto As String = ""

        rumpk = longitraz

        radioa = Math.Abs(radioanttraz)
        radiofa = Math.Abs(radiopostraz)
        paramA = paramanttraz
        ' Radii are taken as absolute values, so the sign of the radius does not enter. With A 100
        ' and R 200, latamo2 = π·10000/400 ≈ 78.54.
        latamo2 = Math.PI * ((Math.Pow((paramA), 2))) / ((radioa) * 2)

        controlrumbo = 0
        contil = 0

' Entered again once from rutfinmod, after the first half has been applied to the shared aztraz,
' longitraz and pktraz. With longitraz 80 the second pass starts at pktraz + 40 with length 40.
tornacurva:

        ' caso comes from the pair of neighbours. Any pair not listed, such as recta before arco,
        ' leaves caso at 0 and no branch of the Select runs.
        If trazoant = "clotoide" And trazopos = "clotoide" Then
            caso = 1

            GoTo tornada_tipo
        End If

        If trazoant = "clotoide" And trazopos = "arco" Then
            caso = 2

            GoTo tornada_tipo
        End If

        If trazoant = "arco" And trazopos = "clotoide" Then
            caso = 3

            GoTo tornada_tipo
        End If
tornada_tipo:

        Select Case caso

            Case 1

                azimuttraz = aztraz
                ' Each pass uses half the element length, so longitraz 80 gives latamo 40.
                latamo = longitraz / 2

                angulotang = (Math.Pow(latamo, 2)) / (radioa * paramA)
                angulotang = angulotang + ((latamo2 - angulotang) / 2)
                gradosalp = angulotang * 200 / (2 * Math.PI)

                If sectoraux <> "" And contil = 0 Then
                    sectorA = sectoraux
                    gradosentrada = gradosaux
                    GoTo c_cambio
                End If

                If (azimuttraz * 200 / (2 * Math.PI)) > 50 Then
                    azipantraz = azimuttraz - Math.PI
                End If

                gradosentrada = azipantraz * 200 / (2 * Math.PI) + 50

                If gradosentrada < 0 Then
                    gradosentrada = 300 + gradosentrada
                End If

                If contil = 0 Then
                    If gradosentrada > 100 Then
                        sectorA = " SO "
                        gradosentrada = 300 - gradosentrada
                        gradosentrada = gradosentrada
                    Else
                        sectorA = " NE "
                    End If
                End If
c_cambio:

                ' From the clothoid relation tau = l²/(2A²), the arc length is A·sqrt(2·tau). With
                ' A 100 and tau 0.08 this gives 40.
                zcim = paramA * Math.Sqrt(2 * angulotang)
                zrump = (paramA * Math.Pow((2 * angulotang), 1.5) / 3)
                ' hallar el punto en pk2,gradosentrada mas gradosalp:
                'disparec - Distancia paralela con respecto al eje.
                lonparc = latamo2 * paramA / radioa
                ' First three terms of the clothoid series for the distance along the tangent: l −
                ' l⁵/(40A⁴) + l⁹/(3456A⁸).
                disparec = lonparc - (Math.Pow((lonparc), 5)) / (40 * (Math.Pow((paramA), 4)))
                disparec = disparec + (Math.Pow((lonparc), 9)) / (3456 * (Math.Pow(paramA, 8)))
                ' azmedio - Desviacion angular del punto, en radianes.
                azmedio = (Math.Pow((lonparc), 2) / (ratio * 2))
                azmedio = azmedio + (Math.Pow((lonparc), 6)) / (ratio * Math.Pow((paramA), 4) * 48)
                azmedio = azmedio + (Math.Pow((lonparc), 10)) / (ratio * Math.Pow((paramA), 8) * 2688)
                ' rumpk - kilometrico del punto.
                acumuloa2 = (acumuloa2 + (paramA * Math.Pow((2 * angulotang), 0.5)))
                rumpk = (paramA * Math.Pow((2 * angulotang), 0.5))

                ' contil is 0 on the first pass and 1 on the second, so the second pass leaves
                ' here for salirtram instead of advancing again.
                If contil <> 0 Then
                    GoTo salirtram
                End If

                contil = contil + 1

                lambda = Math.Abs(lambda) + lonparc
                a1 = radiofa / latamo2: a2 = lonparc / latamo2
                paramA = Math.Pow(lonparc * radiofa, 5)
                radioa = radiofa

                azimuttraz = azimuttraz + angulotang

                listailo = "recta"
                GoTo rutfinmod
            Case 2
                azimuttraz = aztraz

                latamo = longitraz / 2

                angulotang = (Math.Pow((latamo), 2)) / (radioa * paramA)

                If sectoraux <> "" And contil = 0 Then
                    sectorA = sectoraux
                    gradosalp = angulotang * 200 / (2 * Math.PI)

                    sectorF = " SO "
                    gradosentrada = gradosaux + gradosalp
                    GoTo c_cambio2
                End If

                If (azimuttraz * 200 / (2 * Math.PI)) > 50 Then
                    azipantraz = azimuttraz - Math.PI
                End If

                gradosentrada = azipantraz * 200 / (2 * Math.PI) + 50

                If gradosentrada < 0 Then

                    gradosentrada = 300 + gradosentrada

                End If

                gradosalp = angulotang * 200 / (2 * Math.PI)

                If sectoraux = "" Then
                    If gradosentrada > 100 Then
                        sectorA = " SO "
                        sectorF = " SO "
                        gradosentrada = 300 - gradosentrada
                        gradosentrada = gradosentrada + gradosalp
                    Else
                        sectorA = " NE "
                        sectorF = " NE "
                    End If
                End If
c_cambio2:

                zcim = paramA * Math.Sqrt(2 * angulotang)
                zrump = (paramA * Math.Pow((2 * angulotang), 1.5)) / 3
                ' hallar el punto en pk2,gradosentrada mas gradosalp:
                'disparec - Distancia paralela con respecto al eje.
                lonparc = latamo2 * paramA / radioa
                disparec = lonparc - (Math.Pow((lonparc), 5)) / (40 * (Math.Pow((paramA), 4)))
                disparec = disparec + ((Math.Pow((lonparc), 9)) / (3456 * (Math.Pow((paramA), 8))))
                ' azmedio - Desviacion angular del punto, en radianes.
                azmedio = (Math.Pow((lonparc), 2) / (radiofa * 2))
                azmedio = azmedio + ((Math.Pow((lonparc), 6)) / (radiofa * Math.Pow((paramA), 4) * 48))
                azmedio = azmedio + ((Math.Pow((lonparc), 10)) / (radiofa * Math.Pow((paramA), 8) * 2688))

                ' rumpk - kilometrico del punto.
                acumuloa2 = (acumuloa2 + (paramA * Math.Pow((2 * angulotang), 0.5)))
                rumpk = (paramA * Math.Pow((2 * angulotang), 0.5))

                If contil <> 0 Then
                    GoTo salirtram
                End If

                contil = contil + 1

                alparcial1 = latamo2
                alparcial2 = lonparc
                acurumpk = rumpk

                GoTo rutfinmod
            Case 3

                azimuttraz = aztraz
                latamo = longitraz / 2

                angulotang = (latamo ^ 2) / (radioa * paramA)

                If sectoraux <> "" And contil = 0 Then
                    sectorA = sectoraux
                    gradosentrada = gradosaux
                    GoTo c_cambio3
                End If

                If (azimuttraz * 200 / (2 * Math.PI)) > 50 Then
                    azipantraz = azimuttraz - Math.PI
                End If

                gradosentrada = azipantraz * 200 / (2 * Math.PI)
                gradosentrada = gradosentrada + radiotraz

                If gradosentrada < 0 Then

                    gradosentrada = 300 + gradosentrada

                End If

                If contil = 0 Then
                    If gradosentrada >= 100 Then
                        sectorA = " SO "
                        gradosentrada = 300 - gradosentrada
                    Else
                        sectorA = " NE "
                    End If
                End If
c_cambio3:

                zcim = paramA * Math.Sqrt((2 * angulotang))
                zrump = ((paramA * Math.Pow((2 * angulotang), 1.5)) / 3)

                latamo2 = paramA * Math.Sqrt(2 * angulotang)
                lonparc = latamo2 * paramA / radioa

                ' rumpk - kilometrico del punto.
                acumuloa2 = (acumuloa2 + (paramA * Math.Pow((2 * angulotang), 0.5)))
                rumpk = (paramA * Math.Pow((2 * angulotang), 0.5))

                If contil <> 0 Then
                    GoTo salirtram
                End If

                contil = contil + 1

                alparcial1 = latamo2
                alparcial2 = lonparc
                acurumpk = rumpk

                GoTo rutfinmod
        End Select

rutfinmod:

        ' controlmitad lets the half-step run only once. The second arrival falls through to
        ' salirtram.
        If controlmitad = 0 Then
            controlmitad = 1

            aztraz = azimuttraz
            longitraz = latamo
            pktraz = pktraz + latamo

            radoant = radioa
            radopost = radiofa
            GoTo tornacurva
        End If

        ' Hallando la pk de rumbo.

        Dim primnum As String = ""
        Dim segnum As String = ""
        Dim corneum As Double = 0
        Dim cortnum As String = ""


salirtram:


        ' rumbo de azimut en radianes y decimales
        azdecA = gradosentrada
        ' The tests below compare azdecF with multiples of π/2: up to π/2 is NE, up to π is SE, up
        ' to 3π/2 is SO and up to 2π is NO. A value of 0 or less, or above 2π, matches none of
        ' them and sectorF keeps what it had.
        azdecF = gradosentrada + gradosalp

        acuazimPOS = azdecA + 50
        sigazP = acuazimPOS * 200 / (2 * Math.PI)
        sigazP = sigazP - 200

        acuazimini = sigazP + gradosentrada
        sigazfin = acuazimini * 200 / (2 * Math.PI)
        sigxazi = sigazfin + radiotraz

        ' Quadrants are 100 units wide and a boundary value takes the lower sector, so 100 is NE.
        ' Outside 0 to 400 sectorent stays empty.
        If (sigxazi >= 0) And (sigxazi <= 100) Then
            sectorent = "NE"
        ElseIf (sigxazi > 100) And (sigxazi <= 200) Then
            sectorent = "SE"
        ElseIf (sigxazi > 200) And (sigxazi <= 300) Then
            sectorent = "SO"
        ElseIf (sigxazi > 300) And (sigxazi <= 400) Then
            sectorent = "NO"
        End If

        ' Only caso 3 keeps the sector from sigxazi. The other cases start from NE, which the next
        ' test may also set.
        If caso = 3 Then
            sectorA = sectorent
        Else
            sectorA = "NE"
        End If

        If ((azdecA > 0) And (azdecA <= (Math.PI / 2))) Then
            sectorA = "NE"
        End If

        If ((azdecF > 0) And (azdecF <= (Math.PI / 2))) Then
            sectorF = "NE"
        End If


        If ((azdecF > (Math.PI / 2)) And (azdecF <= Math.PI)) Then
            igualopuesto = "suma"
            sectorF = "SE"
        End If

        If ((azdecF > Math.PI) And (azdecF <= ((3 * Math.PI) / 2))) Then
            igualopuesto = "resta"
            sectorF = "SO"
        End If

        If ((azdecF > ((3 * Math.PI) / 2)) And (azdecF <= (2 * Math.PI))) Then
            igualopuesto = "resta"
            sectorF = "NO"
        End If

        Dim numX As Double = 0

        ' SE and SO take the cosine of azdecF minus π. Any other sectorF falls to Case Else and
        ' leaves numX at 0, including the space-padded labels set in case 2.
        Select Case sectorF
            Case "NE", "NO"
                numX = (Math.Cos(azdecF))
            Case "SE", "SO"
                numX = (Math.Cos(azdecF - Math.PI))
            Case Else

        End Select

        ' Built from radiofa, the absolute radius of the following element, and the two angles
        ' alone. xtraz and ytraz do not enter these values.
        Modul_variables.xsal = radiofa * (numX - Math.Cos(azdecA))
        Modul_variables.ysal = -(radiofa * (Math.Sin(azdecF) - Math.Sin(azdecA)))

        pk_lleva = papk
        az_lleva = azpk

        Exit Sub

    End Sub

End Module
