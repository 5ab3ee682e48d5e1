Partial Module Modul_rutinas
    ''' <summary>
    ''' Converts projected X, Y into geodetic longitude and latitude as degrees, minutes and
    ''' seconds, plus the point scale factor kk and the meridian convergence ww. Only the exact
    ''' strings "Transversal Mercator", "Lambert (1SP)" and "Lambert (2SP)" do any work. For any
    ''' other tipoproyectadas, no ByRef output is assigned. The parameters shadow the module
    ''' fields with the same names, so only LatitudPositiva, LongitudPositiva and the facElip
    ''' fields are read from the module.
    ''' </summary>
    Private Sub FFtrans_Proyectadas_Geodesicas(ByVal ambito As String,
                                                ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double,
                                                ByVal tipoproyectadas As String,
                                                ByVal latcentragrad As Double, ByVal latcentramin As Double, ByVal latcentraseg As Double,
                                                ByVal loncentragrad As Double, ByVal loncentramin As Double, ByVal loncentraseg As Double,
                                                ByVal falsonorte As Double, ByVal falsoeste As Double, ByVal factorescala As Double,
                                                ByVal paralelo1grad As Double, ByVal paralelo1min As Double, ByVal paralelo1seg As Double,
                                                ByVal paralelo2grad As Double, ByVal paralelo2min As Double, ByVal paralelo2seg As Double,
                                                ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)


        'DECLARACION DE LAS VARIABLES
        Dim pi As Object = Math.PI
        Dim elipagra As Double
        Dim elipbgra As Double
        Dim loncentragra As Double
        Dim longcentragra As Double
        Dim latcentragra As Double
        Dim ep As Double
        Dim [In] As Double
        Dim ep2 As Double
        Dim n As Double
        Dim i As Double
        Dim su As Double
        Dim latfmc As Double
        Dim latsur As Double
        Dim latiso As Double
        Dim v As Double
        Dim rho As Double
        Dim t20 As Double
        Dim n2 As Double
        Dim dE As Double
        Dim lonent As Double
        Dim latent As Double
        Dim latent2 As Double
        Dim n4 As Double
        Dim av As Double
        Dim ww As Double
        Dim wwsec As Double
        Dim rho0 As Double
        Dim aaa As Double
        Dim longrados As Double
        Dim Lat12 As Double
        Dim Lat15 As Double
        Dim Lat18 As Double
        Dim Lat21 As Double
        Dim latisofinal As Double
        Dim ffp As Double
        Dim V16 As Double
        Dim dddd As Double
        Dim w As Double
        Dim parlam1grad As Double
        Dim parlam2grad As Double
        Dim parlam1rad As Double
        Dim parlam2rad As Double
        Dim v1 As Double
        Dim laiso As Double
        Dim v2 As Double
        Dim laiso2 As Double
        Dim cexp As Double
        Dim laiso0 As Double
        Dim v0 As Double
        Dim th0 As Double
        Dim rhoprima As Double
        Dim theta As Double


        'CRITERIO TERM LOCAL O GLOBAL Y TIPO DE PROYECCION 
        If ambito = "global" Then
            elipagra = facElipAGlobal
            elipbgra = facElipBGlobal
        Else
            elipagra = facElipALocal
            elipbgra = facElipBLocal
        End If
        If tipoproyectadas = "Transversal Mercator" Then
            ' Only the first character of these settings is tested. "S" flips the northing,
            ' and "O" or "W" flips the easting. This happens before the false origin is
            ' subtracted, so falsonorte and falsoeste act on the negated value.
            If Mid(LatitudPositiva, 1, 1) = "S" Then
                Yentra = -Yentra
            End If
            If Mid(LongitudPositiva, 1, 1) = "O" Or Mid(LongitudPositiva, 1, 1) = "W" Then
                Xentra = -Xentra
            End If
            'CONVERSION A RADIANES DE LAS COORDENADAS DEL CENTRO DEL SISTEMA
            loncentragra = ((((loncentraseg / 60) + loncentramin) / 60) + loncentragrad)
            latcentragra = ((((latcentraseg / 60) + latcentramin) / 60) + latcentragrad)
            longcentragra = loncentragra * (pi / 180)
            ' From here on latcentragrad holds the central latitude in radians, not degrees.
            ' It is a ByVal parameter, so the caller's value and the module field with the
            ' same name stay unchanged.
            latcentragrad = latcentragra * (pi / 180)
            'EXCENTRICIDAD DE LA ELIPSE
            ep = (Math.Pow(elipagra, 2) - Math.Pow(elipbgra, 2)) / Math.Pow(elipagra, 2)
            ' ep is the first eccentricity squared, (a^2 - b^2)/a^2, and [In] is e. ep2 and i
            ' below are (a^2 - b^2)/b^2 and its root. When a equals b, all of these are zero.
            [In] = Math.Pow(ep, 0.5)
            'SEGUNDA EXCENTRICIDAD 
            ep2 = (Math.Pow(elipagra, 2) - Math.Pow(elipbgra, 2)) / Math.Pow(elipbgra, 2)
            i = Math.Pow(ep2, 0.5)
            'APLANAMIENTO
            n = (1 - Math.Pow((1 - Math.Pow([In], 2)), 0.5)) / (1 + Math.Pow((1 - Math.Pow([In], 2)), 0.5))
            'LONGITUD DE ARCO MERIDIONAL
            su = elipagra * ((1 - (Math.Pow([In], 2) / 4) - ((3 * Math.Pow([In], 4)) / 64) - ((5 * Math.Pow([In], 6)) / 256)) * latcentragrad - (((3 * Math.Pow([In], 2)) / 8) + ((3 * Math.Pow([In], 4)) / 32) + ((45 * Math.Pow([In], 6)) / 1024)) * Math.Sin(2 * latcentragrad) + (((15 * Math.Pow([In], 4)) / 256) + ((45 * Math.Pow([In], 6)) / 1024)) * Math.Sin(4 * latcentragrad) - (((35 * Math.Pow([In], 6)) / 3072) * Math.Sin(6 * latcentragrad)))
            'LATITUD DE PIE DEL MRIDIANO CENTRAL
            latfmc = su + ((Yentra - falsonorte) / factorescala)
            'LATITUD SUPERFICIE DE REFERENCIA
            latsur = latfmc / (elipagra * (1 - (Math.Pow([In], 2) / 4) - ((3 * Math.Pow([In], 4)) / 64) - ((5 * Math.Pow([In], 6)) / 256)))
            ' su is the meridian arc from the equator to the central latitude. latsur divides
            ' the footpoint arc by the first arc coefficient. This series in n, where n = (a -
            ' b)/(a + b), turns it into the footpoint latitude.
            latiso = latsur + (((3 * n) / 2) - ((27 * Math.Pow(n, 3)) / 32)) * Math.Sin(2 * latsur) + (((21 * Math.Pow(n, 2)) / 16) - ((55 * Math.Pow(n, 4)) / 32)) * Math.Sin(4 * latsur) + (((151 * Math.Pow(n, 3)) / 96) * Math.Sin(6 * latsur)) + ((1097 * Math.Pow(n, 4)) / 512) * Math.Sin(8 * latsur)
            'RADIO DE GIRO DE LA NORMAL
            v = elipagra / (Math.Pow(1 - (Math.Pow([In], 2) * Math.Pow(Math.Sin(latiso), 2)), 0.5))
            'RADIO DE GIRO MERIDIANO
            rho = elipagra * (1 - Math.Pow([In], 2)) / Math.Pow(1 - (Math.Pow([In], 2)) * (Math.Pow(Math.Sin(latiso), 2)), 1.5)
            t20 = Math.Pow(Math.Tan(latiso), 2)
            n2 = ep2 * Math.Pow(Math.Cos(latiso), 2)
            ' dE is the easting offset in units of the normal radius times k0, so factorescala
            ' must not be zero. The footpoint arc above also divides by it.
            dE = (Xentra - falsoeste) / ((v * factorescala))
            lonent = longcentragra + ((dE - ((1 + (2 * t20)) + n2) * Math.Pow(dE, 3) / 6) + ((5 - (2 * n2) + (28 * t20) - (3 * Math.Pow(n2, 2)) + (8 * ep2) + (24 * Math.Pow(t20, 2))) * Math.Pow(dE, 5) / 120)) / Math.Cos(latiso)
            latent = latiso - (((v * Math.Tan(latiso)) / rho) * ((Math.Pow(dE, 2) / 2) - ((5 + ((3 * t20) + (10 * n2)) - (4 * Math.Pow(n2, 2)) - (9 * ep2)) * Math.Pow(dE, 4) / 24) + ((61 + (90 * t20) + (298 * n2) + (45 * Math.Pow(t20, 2)) - (252 * ep2) - (3 * Math.Pow(n2, 2))) * Math.Pow(dE, 6) / 720)))
            ffp = lonent * 180 / pi
            latent2 = latent * 180 / pi
            n4 = i * Math.Cos(latent)
            ' av is the longitude from the central meridian in radians, while ffp and
            ' loncentragra are in degrees. The convergence and kk series use av with the final
            ' latitude latent.
            av = ((ffp - loncentragra) * pi) / 180
            ww = av * Math.Sin(latent) + (Math.Pow(av, 3) / 3) * Math.Sin(latent) * Math.Pow(Math.Cos(latent), 2) * (1 + 3 * Math.Pow(n4, 2) + 2 * Math.Pow(n4, 4)) + (Math.Pow(av, 5) / 15) * Math.Sin(latent) * Math.Pow(Math.Cos(latent), 4) * (2 - Math.Pow(Math.Tan(latent), 2))
            ' Despite its name, wwsec is in degrees.
            wwsec = ww * 180 / pi
            ' Math.Truncate cuts toward zero, so a negative angle makes all three parts
            ' negative. For example, -2.51 degrees becomes -2, -30, -36. Seconds keep their
            ' fraction and are not rounded.
            wwgrad = Math.Truncate(wwsec)
            wwmin = Math.Truncate((wwsec - wwgrad) * 60)
            wwseg = ((wwsec - wwgrad) * 60 - wwmin) * 60
            'factorescala general
            kk = factorescala * (1 + (Math.Pow(av, 2) / 2) * Math.Pow(Math.Cos(latent), 2) * (1 - Math.Pow(Math.Tan(latent), 2) + Math.Pow(n4, 2))) * (1 + (Math.Pow(av, 2) / 2) * Math.Pow(Math.Sin(latent), 2))
            longrad = Math.Truncate(ffp)
            lonmin = Math.Truncate((ffp - longrad) * 60)
            lonseg = ((ffp - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(latent2)
            latmin = Math.Truncate((latent2 - latgrad) * 60)
            latseg = ((latent2 - latgrad) * 60 - latmin) * 60
            ' The ellipsoidal height passes through unchanged in every branch, with no
            ' vertical transformation.
            cotaelip = Zentra

        End If
        'PROYECCION LAMBERT 1 punto
        If tipoproyectadas = "Lambert (1SP)" Then
            'CONVERSION A RADIANES DE LAS COORDENADAS DEL CENTRO DEL SISTEMA
            loncentragra = ((((loncentraseg / 60) + loncentramin) / 60) + loncentragrad)
            latcentragra = ((((latcentraseg / 60) + latcentramin) / 60) + latcentragrad)
            longcentragra = loncentragra * (pi / 180)
            latcentragrad = latcentragra * (pi / 180)
            If ambito = "global" Then
                elipagra = facElipAGlobal
                elipbgra = facElipBGlobal
            Else
                elipagra = facElipALocal
                elipbgra = facElipBLocal
            End If
            'EXCENTRICIDAD DE LA ELIPSE
            ep = (Math.Pow(elipagra, 2) - Math.Pow(elipbgra, 2)) / Math.Pow(elipagra, 2)
            [In] = Math.Pow(ep, 0.5)
            '%RADIO DE GIRO DE LA NORMAL
            v = elipagra / (Math.Pow(1 - ep * (Math.Pow(Math.Sin(latcentragrad), 2)), 0.5))
            '%RADIO DE GIRO MERIDIANO
            rho0 = (v * 1 / Math.Tan(latcentragrad)) 'regulamente es solo con el cotangente pero por razones de programacion se tien que hacer esta operacion para que te lo de en numero decimal
            ' rho0 is v times the cotangent of the latitude of origin. With an origin latitude
            ' of zero, Math.Tan returns 0 and rho0 and aaa become infinite, so this branch
            ' needs a non-zero origin latitude. aaa links the isometric radius to latitude
            ' through the power sin(latitude of origin).
            aaa = v * (1 / Math.Tan(latcentragrad)) * Math.Pow(Math.Tan((pi / 4) + (latcentragrad / 2)) * Math.Pow((((1 - [In] * Math.Sin(latcentragrad)) / (1 + [In] * Math.Sin(latcentragrad)))), ([In] / 2)), Math.Sin(latcentragrad))
            'RADIO DE LA ISOMETRICA
            rho = (1 / factorescala) * Math.Pow(Math.Pow((Xentra - falsoeste), 2) + Math.Pow((Yentra - falsonorte - factorescala * rho0), 2), 0.5)
            'LONGITUD GEODESICA
            longrados = longcentragra + (1 / Math.Sin(latcentragrad)) * Math.Atan((-(Xentra - falsoeste)) / ((Yentra - falsonorte - factorescala * rho0)))
            'LATITUD ISOMETRICA Y LATITUD GEODESICA DE FORMA ITERATIVA
            latiso = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa, 1 / Math.Sin(latcentragrad))))
            ' Each step puts the previous latitude into the eccentricity term. The start is
            ' the spherical value, the step count is fixed, and no convergence test is made.
            Lat12 = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa / Math.Pow(((1 + [In] * Math.Sin(latiso)) / (1 - [In] * Math.Sin(latiso))), ([In] * Math.Sin(latcentragrad) / 2)), 1 / Math.Sin(latcentragrad)))) '1 iteracion (es conveniente hacer solo 4 iteraciones para llegar al margen de error que nosotros exigiremos (2.94 cm))
            Lat15 = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa / Math.Pow(((1 + [In] * Math.Sin(Lat12)) / (1 - [In] * Math.Sin(Lat12))), ([In] * Math.Sin(latcentragrad) / 2)), 1 / Math.Sin(latcentragrad)))) '2 iteracion
            Lat18 = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa / Math.Pow(((1 + [In] * Math.Sin(Lat15)) / (1 - [In] * Math.Sin(Lat15))), ([In] * Math.Sin(latcentragrad) / 2)), 1 / Math.Sin(latcentragrad)))) '3 iteracion
            Lat21 = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa / Math.Pow(((1 + [In] * Math.Sin(Lat18)) / (1 - [In] * Math.Sin(Lat18))), ([In] * Math.Sin(latcentragrad) / 2)), 1 / Math.Sin(latcentragrad)))) '4 iteracion
            latisofinal = (pi / 2) - (2 * Math.Atan(Math.Pow(rho / aaa / Math.Pow(((1 + [In] * Math.Sin(Lat21)) / (1 - [In] * Math.Sin(Lat21))), ([In] * Math.Sin(latcentragrad) / 2)), 1 / Math.Sin(latcentragrad)))) '5 iteracion
            'estas iteraciones estan bien hechas asi 
            V16 = (longrados - longcentragra) * Math.Sin(latcentragrad)
            dddd = (Xentra - 600000) / Math.Sin(V16)
            'radio de giro de la normal para latitud no conocidad
            w = elipagra / (Math.Pow(1 - (ep * Math.Pow(Math.Sin(latisofinal), 2)), 0.5))
            ' V16 is the longitude difference from the central meridian times the sine of the
            ' latitude of origin. It is converted here to degrees before being split.
            wwsec = V16 * 180 / pi
            wwgrad = Math.Truncate(wwsec)
            wwmin = Math.Truncate((wwsec - wwgrad) * 60)
            wwseg = ((wwsec - wwgrad) * 60 - wwmin) * 60
            kk = factorescala * rho / (w * Math.Cos(latisofinal)) * Math.Sin(latcentragrad)
            longrad = Math.Truncate(longrados * 180 / pi)
            lonmin = Math.Truncate((longrados * 180 / pi - longrad) * 60)
            lonseg = ((longrados * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(latisofinal * 180 / pi)
            latmin = Math.Truncate((latisofinal * 180 / pi - latgrad) * 60)
            latseg = ((latisofinal * 180 / pi - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra

        End If
        'PROYECCION LAMBERT 2 puntos
        If tipoproyectadas = "Lambert (2SP)" Then
            'CONVERSION A RADIANES DE LAS COORDENADAS DEL CENTRO DEL SISTEMA
            loncentragra = ((((loncentraseg / 60) + loncentramin) / 60) + loncentragrad)
            latcentragra = ((((latcentraseg / 60) + latcentramin) / 60) + latcentragrad)
            longcentragra = loncentragra * (pi / 180)
            latcentragrad = latcentragra * (pi / 180)
            'PARALELOS PARA PROYECCION LAMBERT 2 PARE
            parlam1grad = (((paralelo1seg / 60) + paralelo1min) / 60) + paralelo1grad
            parlam2grad = (((paralelo2seg / 60) + paralelo2min) / 60) + paralelo2grad
            parlam1rad = parlam1grad * (pi / 180)
            parlam2rad = parlam2grad * (pi / 180)
            If ambito = "global" Then
                elipagra = facElipAGlobal
                elipbgra = facElipBGlobal
            Else
                elipagra = facElipALocal
                elipbgra = facElipBLocal
            End If
            'EXCENTRICIDAD DE LA ELIPSE
            ep = (Math.Pow(elipagra, 2) - Math.Pow(elipbgra, 2)) / Math.Pow(elipagra, 2)
            ' Below, v1 and v2 are m = cos phi / sqrt(1 - e^2 sin^2 phi). laiso, laiso2 and
            ' the first laiso0 are t = tan(pi/4 - phi/2) / ((1 - e sin phi)/(1 + e sin
            ' phi))^(e/2). cexp is the cone constant n from the two standard parallels, and v0
            ' is F = m1 / (n t1^n). Equal standard parallels make cexp 0/0, which is NaN.
            [In] = Math.Pow(ep, 0.5)
            'RADIO DE GIRO DE LA NORMAL PARALELO 1
            'radio de giro de la normal para latitud no conocida
            v1 = (Math.Cos(parlam1rad)) / (Math.Pow(1 - Math.Pow([In], 2) * Math.Pow(Math.Sin(parlam1rad), 2), 0.5))
            'RADIO DE LA ISOMETRICA PARALELO 1
            laiso = (Math.Tan((pi / 4) - (parlam1rad / 2)) / (Math.Pow(((1 - [In] * Math.Sin(parlam1rad)) / (1 + [In] * Math.Sin(parlam1rad))), ([In] / 2))))
            'RADIO DE GIRO DE LA NORMAL PARALELO 2
            'radio de giro de la normal para latitud no conocida
            v2 = (Math.Cos(parlam2rad)) / (Math.Pow((1 - Math.Pow([In], 2) * Math.Pow(Math.Sin(parlam2rad), 2)), 0.5))
            'RADIO DE LA ISOMETRICA PARALELO 2
            laiso2 = (Math.Tan((pi / 4) - (parlam2rad / 2)) / (Math.Pow(((1 - [In] * Math.Sin(parlam2rad)) / (1 + [In] * Math.Sin(parlam2rad))), ([In] / 2))))
            'CONSTANTE EXPONENCIAL
            cexp = (Math.Log(v1) - Math.Log(v2)) / (Math.Log(laiso) - Math.Log(laiso2))
            'RADIO DE LA ISOMETRICA DE LA CONSTANTE DE LA LATITUD DEL CENTRO DEL SISTEMA DADO
            laiso0 = (Math.Tan((pi / 4) - (latcentragrad / 2)) / (Math.Pow(((1 - [In] * Math.Sin(latcentragrad)) / (1 + [In] * Math.Sin(latcentragrad))), ([In] / 2))))
            'RADIO DE GIRO DE LA NORMAL DEL PARALELO 1
            v0 = v1 / (cexp * (Math.Pow(laiso, cexp)))
            'RADIO DEL PARALELO DE ORIGEN DE LA PROYECCION CONICA
            rho0 = elipagra * v0 * (Math.Pow(laiso0, cexp)) * 1
            'ARCO DE CONVERGENCIA DEL MERIDIANO CENTRAL DE LA PROYECCION CON RESPECTO AL ECUADOR
            th0 = (0 * pi) / 180
            'FORMA PRUEBA PARA SABER SI ES NEGATIVO O POSITIVO
            If cexp > 0 Then
                ' rhoprima carries the sign of cexp, so its ratio to a times v0, which has the
                ' same sign, stays positive before the power 1/cexp is taken.
                rhoprima = Math.Pow((Math.Pow(Xentra - falsoeste, 2) + Math.Pow(rho0 - (Yentra - falsonorte), 2)), 0.5)
            Else

                rhoprima = (-1) * (Math.Pow((Math.Pow(Xentra - falsoeste, 2) + Math.Pow(rho0 - (Yentra - falsonorte), 2)), 0.5))
            End If
            'RADIO DE LA ISOMETRICA DE LA CONSTANTE DE LA LATITUD DEL CENTRO DEL SISTEMA DADO
            laiso0 = Math.Pow((rhoprima / (elipagra * 1 * v0)), (1 / cexp))

            'ANGULO DEL PUNTO RESPECTO AL MERIDIANO CENTRAL
            theta = Math.Atan((Xentra - falsoeste) / (rho0 - (Yentra - falsonorte)))
            'LATITUD GEODESICA DE PARTIDA
            latiso = (pi / 2) - (2 * (Math.Atan(laiso0)))

            'ITERACION DE 5 VECES CON CRITERIOS DE TOLERANCIA DE ERROR PARA CALCULAR LA LATITUD GEODESICA
            Lat12 = (pi / 2) - (2 * Math.Atan((laiso0) * (Math.Pow(((1 - [In] * Math.Sin(latiso)) / (1 + [In] * Math.Sin(latiso))), ([In] / 2))))) '1 iteracion
            ' laiso0 now holds the point's t value, taken from rhoprima. This overwrites the
            ' origin value that was used for rho0. Latitude comes from phi = pi/2 - 2 atan(t
            ' ((1 - e sin phi)/(1 + e sin phi))^(e/2)). It starts from the spherical value and
            ' repeats five times with no tolerance test, and latsur holds the result.
            Lat15 = (pi / 2) - (2 * Math.Atan((laiso0) * (Math.Pow(((1 - [In] * Math.Sin(Lat12)) / (1 + [In] * Math.Sin(Lat12))), ([In] / 2))))) '2 iteracion
            Lat18 = (pi / 2) - (2 * Math.Atan((laiso0) * (Math.Pow(((1 - [In] * Math.Sin(Lat15)) / (1 + [In] * Math.Sin(Lat15))), ([In] / 2))))) '3 iteracion
            Lat21 = (pi / 2) - (2 * Math.Atan((laiso0) * (Math.Pow(((1 - [In] * Math.Sin(Lat18)) / (1 + [In] * Math.Sin(Lat18))), ([In] / 2))))) '4 iteracion
            latsur = (pi / 2) - (2 * Math.Atan((laiso0) * (Math.Pow(((1 - [In] * Math.Sin(Lat21)) / (1 + [In] * Math.Sin(Lat21))), ([In] / 2))))) '5 iteracion

            'SUSTITUIR VALOR DE RESPUESTA AL ULTIMO LATISO PORQUE ESTE YA SE DETERMINO CON MARGEN DE ERROR TOLERABLE
            latiso = latsur

            'LONGITUD GEODESICA
            longrados = (theta + th0) / cexp + longcentragra

            'CALCULO DEL RADIO DE GIRO DE LA NORMAL DEFINITIVA
            v = Math.Cos(latiso) / (Math.Pow(1 - (ep * Math.Pow(Math.Sin(latiso), 2)), 0.5))

            ' The reported convergence is theta, the map angle of the point from the central
            ' meridian, in degrees. Longitude above uses theta / cexp, and th0 is always zero.
            ' kk below is rhoprima times n divided by (a m), with m taken from the final
            ' latitude.
            wwsec = theta * 180 / pi
            wwgrad = Math.Truncate(wwsec)
            wwmin = Math.Truncate((wwsec - wwgrad) * 60)
            wwseg = ((wwsec - wwgrad) * 60 - wwmin) * 60

            'FACTOR DE ESCALA PUNTUAL
            kk = rhoprima * cexp / (elipagra * v)

            longrad = Math.Truncate(longrados * 180 / pi)
            lonmin = Math.Truncate((longrados * 180 / pi - longrad) * 60)
            lonseg = ((longrados * 180 / pi - longrad) * 60 - lonmin) * 60
            latgrad = Math.Truncate(latiso * 180 / pi)
            latmin = Math.Truncate((latiso * 180 / pi - latgrad) * 60)
            latseg = ((latiso * 180 / pi - latgrad) * 60 - latmin) * 60
            cotaelip = Zentra
        End If

    End Sub
    ''' <summary>
    ''' Converts geodetic longitude, latitude (degrees, minutes, seconds) and ellipsoidal height
    ''' Helip into geocentric X, Y, Z. The results are in the same units as the ellipsoid axes.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String,
                                                ByVal longrados As Double,
                                                ByVal lonminutos As Double,
                                                ByVal lonsegundos As Double,
                                                ByVal latgrados As Double,
                                                ByVal latminutos As Double,
                                                ByVal latsegundos As Double,
                                                ByVal Helip As Double,
                                                ByVal Zorto As Double,
                                                ByRef Xsal As Double,
                                                ByRef Ysal As Double,
                                                ByRef Zsal As Double)

        'DECLARACION DE LAS VARIABLES
        Dim pi As Object = Math.PI
        Dim elipa As Double
        Dim elipb As Double
        Dim longe As Double
        Dim latg As Double
        Dim longo As Double
        Dim latgr As Double
        Dim alturaelip As Double
        Dim N As Double

        'CRITERIO TERM LOCAL O GLOBAL Y TIPO DE PROYECCION 
        If ambito = "global" Then
            elipa = facElipAGlobal
            elipb = facElipBGlobal
        Else
            elipa = facElipALocal
            elipb = facElipBLocal
        End If
        ' The same sign rule applies here: a negative degree value with non-zero minutes or
        ' seconds lands closer to zero. For example, -3, 30, 0 gives -2.5 degrees.
        longe = (((lonsegundos / 60) + lonminutos) / 60) + longrados
        latg = (((latsegundos / 60) + latminutos) / 60) + latgrados
        longo = longe * (pi / 180)
        latgr = latg * (pi / 180)
        alturaelip = Helip
        ' N is the prime vertical radius a^2 / sqrt(a^2 cos^2 phi + b^2 sin^2 phi), the same
        ' as a / sqrt(1 - e^2 sin^2 phi). At phi = 0 it equals a, and at phi = 90 degrees it
        ' equals a^2 / b.
        N = (Math.Pow(elipa, 2)) / (Math.Pow((Math.Pow(elipa, 2) * Math.Pow(Math.Cos(latgr), 2) + Math.Pow(elipb, 2) * Math.Pow(Math.Sin(latgr), 2)), 0.5))

        Xsal = (N + Helip) * Math.Cos(latgr) * Math.Cos(longo)
        Ysal = (N + Helip) * Math.Cos(latgr) * Math.Sin(longo)
        ' b^2/a^2 equals 1 - e^2, so Z = (N (1 - e^2) + h) sin phi. At the pole with h = 0,
        ' this gives Z = b.
        Zsal = ((Math.Pow(elipb, 2) / (Math.Pow(elipa, 2)) * N) + Helip) * Math.Sin(latgr)


    End Sub
End Module
