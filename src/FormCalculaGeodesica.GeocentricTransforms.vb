' Converts a point between geocentric Cartesian coordinates, geodetic longitude, latitude and
' height, and projected coordinates, reading and writing the form's text boxes for two mirrored
' panels. rut_inout_Geocentricas_Proyectadas drives the chain in either direction: geocentric to
' geodetic to projected, or projected to geodetic to geocentric, with trans_Geodesicas_Proyectadas
' and trans_Proyectadas_Geodesicas doing the projected steps. The geodetic conversions load the
' global or local ellipsoid axes into the shared facElipA and facElipB fields on each call. They
' pass orthometric height and geoid undulation between them through the shared Zortogeneral,
' CalOndulacionFets and finalizar fields. trans_Geocentricas_Geocentricas applies a datum shift
' (none, translation only, or seven parameters) taken from the mattabla row for the selected
' country, projection and datum.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region " c) Transformación de Coordenadas ( Geográficas / UTM ) <-> Cartesianas geocéntricas "

    ''' <summary>
    ''' Any direccion other than "iz_de" runs the reverse path. Both paths stop silently when a
    ''' required box is blank. Both write their results into panel 1 and panel 2 alike, so the two
    ''' panels end up showing the same point.
    ''' </summary>
    Private Sub rut_inout_Geocentricas_Proyectadas(ByVal direccion)

        Dim longrad1 As Double
        Dim lonmin1 As Double
        Dim lonseg1 As Double
        Dim latgrad1 As Double
        Dim latmin1 As Double
        Dim latseg1 As Double
        Dim cotaelip1 As Double

        Dim longrad2 As Double
        Dim lonmin2 As Double
        Dim lonseg2 As Double
        Dim latgrad2 As Double
        Dim latmin2 As Double
        Dim latseg2 As Double
        Dim cotaelip2 As Double

        Dim Xsal, Ysal, Zsal As Double
        Dim X1, Y1, Z1 As Double
        Dim X2, Y2, Z2 As Double

        Dim kk, WWgrad, WWmin, WWseg As Double
        Dim Zorto As Double

        If direccion = "iz_de" Then
            If Trim(TextXecef1.Text) = "" Or _
               Trim(TextYecef1.Text) = "" Or _
               Trim(TextZecef1.Text) = "" Then
                Exit Sub
            Else
                ' Geocentric input: X, Y, Z are read from panel 1 and converted with the local
                ' ellipsoid. When the geoid is in use, that call also refreshes panel 2's
                ' undulation and orthometric height boxes.
                rutpunto(TextXecef1.Text)
                X1 = Val(TextXecef1.Text)
                rutpunto(TextYecef1.Text)
                Y1 = Val(TextYecef1.Text)
                rutpunto(TextZecef1.Text)
                Z1 = Val(TextZecef1.Text)
                ' ambito is a shared field passed by value. "local" selects the local ellipsoid
                ' and the panel-2 geoid display step in the callee.
                ambito = "local"
                trans_Geocentricas_Geodesicas(ambito, X1, Y1, Z1, longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1)
                ' The second set feeds the projection step below, while the first set is
                ' displayed; both hold the same geodetic point.
                longrad2 = longrad1
                lonmin2 = lonmin1
                lonseg2 = lonseg1
                latgrad2 = latgrad1
                latmin2 = latmin1
                latseg2 = latseg1
                cotaelip2 = cotaelip1
                TextXecef2.Text = Trim(TextXecef1.Text)
                TextYecef2.Text = Trim(TextYecef1.Text)
                TextZecef2.Text = Trim(TextZecef1.Text)
                rut_enseñadatos_geodesica1(longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1)
                rut_enseñadatos_geodesica2(longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1)
                ambito = "local"
                ' Projected X, Y, Z, plus kk and the WW degree, minute and second values, come
                ' back through Xsal, Ysal, Zsal and the four trailing ByRef arguments.
                trans_Geodesicas_Proyectadas(ambito, longrad2, lonmin2, lonseg2, latgrad2, latmin2, latseg2, cotaelip2, Xsal, Ysal, Zsal, _
                                    kk, WWgrad, WWmin, WWseg)
                textX1p.Text = Format(Xsal, "0.000")
                rutpunto(textX1p.Text)
                textY1p.Text = Format(Ysal, "0.000")
                rutpunto(textY1p.Text)
                textZ1p.Text = Format(Zsal, "0.000")
                rutpunto(textZ1p.Text)
                TextKK1.Text = Format(kk, "0.00000000")
                rutpunto(TextKK1.Text)
                TextWWgrad1.Text = Str(WWgrad)
                TextWWmin1.Text = Format(WWmin, "00")
                TextWWseg1.Text = Format(WWseg, "00.00")
                rutpunto(TextWWseg1.Text)
                textX2p.Text = Format(Xsal, "0.000")
                rutpunto(textX2p.Text)
                textY2p.Text = Format(Ysal, "0.000")
                rutpunto(textY2p.Text)
                textZ2p.Text = Format(Zsal, "0.000")
                rutpunto(textZ2p.Text)
                TextKK2.Text = Format(kk, "0.00000000")
                rutpunto(TextKK2.Text)
                TextWWgrad2.Text = Str(WWgrad)
                TextWWmin2.Text = Format(WWmin, "00")
                TextWWseg2.Text = Format(WWseg, "00.00")
                rutpunto(TextWWseg2.Text)
            End If
        Else
            ' Reverse path: projected X and Y from panel 2 are required. Which height box must
            ' also be filled depends on the chosen height option.
            If Trim(textX2p.Text) = "" Or _
               Trim(textY2p.Text) = "" Then
                Exit Sub
            Else
                ' This reads as: ellipsoidal height chosen with a blank field, or either
                ' orthometric option chosen with a blank field. Or and And also evaluate every
                ' operand, with no short-circuit.
                If (opH2p.Checked And Trim(textZ2p.Text) = "") Or _
                   (opZ2p.Checked And Trim(textZZ2p.Text) = "") Or _
                   (opZ2g.Checked And Trim(textZelip2.Text) = "") Then
                    Exit Sub
                Else
                    rutpunto(textX2p.Text)
                    X1 = Val(textX2p.Text)
                    rutpunto(textY2p.Text)
                    Y1 = Val(textY2p.Text)
                    rutpunto(textZ2p.Text)
                    Z1 = Val(textZ2p.Text)
                    ambito = "local"
                    ' Projected to geodetic with the local ellipsoid. The kk and WW values are
                    ' written to both panels before the geodetic display.
                    trans_Proyectadas_Geodesicas(ambito, X1, Y1, Z1, longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1 _
                                                 , kk, WWgrad, WWmin, WWseg)
                    TextKK2.Text = Format(kk, "0.00000000")
                    rutpunto(TextKK2.Text)
                    TextWWgrad2.Text = Str(WWgrad)
                    TextWWmin2.Text = Format(WWmin, "00")
                    TextWWseg2.Text = Format(WWseg, "00.00")
                    rutpunto(TextWWseg2.Text)
                    textX1p.Text = Trim(textX2p.Text)
                    textY1p.Text = Trim(textY2p.Text)
                    textZ1p.Text = Trim(textZ2p.Text)
                    TextKK1.Text = Format(kk, "0.00000000")
                    rutpunto(TextKK1.Text)
                    TextWWgrad1.Text = Str(WWgrad)
                    TextWWmin1.Text = Format(WWmin, "00")
                    TextWWseg1.Text = Format(WWseg, "00.00")
                    rutpunto(TextWWseg1.Text)
                    rut_enseñadatos_geodesica1(longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1)
                    rut_enseñadatos_geodesica2(longrad1, lonmin1, lonseg1, latgrad1, latmin1, latseg1, cotaelip1)
                    longrad2 = longrad1
                    lonmin2 = lonmin1
                    lonseg2 = lonseg1
                    latgrad2 = latgrad1
                    latmin2 = latmin1
                    latseg2 = latseg1
                    cotaelip2 = cotaelip1
                    rutpunto(textZZ2p.Text)
                    rutpunto(textZelip2.Text)
                    ' The orthometric height is read from textZZ2p or textZelip2 only when the
                    ' Combo2 text and the matching option agree. Otherwise Zorto keeps its default
                    ' of 0.
                    If Trim(Combo2.Text) = frase18 And opZ2p.Checked = True Then Zorto = Val(textZZ2p.Text)
                    If Trim(Combo2.Text) = frase19 And opZ2g.Checked = True Then Zorto = Val(textZelip2.Text)
                    ambito = "local"
                    trans_Geodesicas_Geocentricas(ambito, longrad2, lonmin2, lonseg2, latgrad2, latmin2, latseg2, cotaelip2, Zorto, Xsal, Ysal, Zsal)
                    ' finalizar is a shared flag checked after the geoid step. Leaving here keeps
                    ' the old geocentric boxes, while the projected and geodetic boxes above have
                    ' already been updated.
                    If finalizar = True Then Exit Sub
                    X2 = Xsal
                    Y2 = Ysal
                    Z2 = Zsal
                    TextXecef1.Text = Format(X2, "0.000")
                    rutpunto(TextXecef1.Text)
                    TextYecef1.Text = Format(Y2, "0.000")
                    rutpunto(TextYecef1.Text)
                    TextZecef1.Text = Format(Z2, "0.000")
                    rutpunto(TextZecef1.Text)
                    TextXecef2.Text = Format(X2, "0.000")
                    rutpunto(TextXecef2.Text)
                    TextYecef2.Text = Format(Y2, "0.000")
                    rutpunto(TextYecef2.Text)
                    TextZecef2.Text = Format(Z2, "0.000")
                    rutpunto(TextZecef2.Text)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shifts geocentric coordinates between datums. "iz_de" uses the direct parameter set and any
    ''' other direccion uses the inverse set. Outputs are written only for the handled type names;
    ''' for any other type string, Xsal, Ysal and Zsal keep what the caller passed in.
    ''' </summary>
    Private Sub trans_Geocentricas_Geocentricas(ByVal direccion As String, _
                                             ByRef Xentra As Double, _
                                             ByRef Yentra As Double, _
                                             ByRef Zentra As Double, _
                                             ByRef Xsal As Double, _
                                             ByRef Ysal As Double, _
                                             ByRef Zsal As Double)

        Dim i As Integer
        Dim key As String
        Dim key1 As String
        Dim key2 As String
        Dim TRDx, TRIx As Double
        Dim TRDy, TRIy As Double
        Dim TRDz, TRIz As Double
        Dim anguloarcsx, anguloarcsix As Double
        Dim anguloarcsy, anguloarcsiy As Double
        Dim anguloarcsz, anguloarcsiz As Double
        Dim escala, escalai As Double

        Dim tipotransfor As String = ""
        Dim pais As String = Trim(ComboPais.Text)
        Dim proyec As String = Trim(ComboProyec.Text)
        Dim datum As String = Trim(ComboDatum.Text)

        ' The loop does not stop at a match, so when several rows share the same country,
        ' projection and datum, the last one supplies the parameters. The datum key joins columns
        ' 5 and 18 with a slash to match the ComboDatum text.
        For i = 1 To totmattabla
            key = Trim(mattabla(i, 1)) ' c1 Pais
            key1 = Trim(mattabla(i, 3)) ' c3 Proyección
            key2 = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18)) ' Datum
            If key = pais And key1 = proyec And key2 = datum Then
                tipotransfor = Trim(mattabla(i, 19))
                ' Columns 20 to 26 hold the direct translations, rotations in arc-seconds and
                ' scale. Columns 27 to 33 hold the same seven values for the inverse direction.
                TRDx = Val(Trim(mattabla(i, 20)))
                TRDy = Val(Trim(mattabla(i, 21)))
                TRDz = Val(Trim(mattabla(i, 22)))
                anguloarcsx = Val(Trim(mattabla(i, 23)))
                anguloarcsy = Val(Trim(mattabla(i, 24)))
                anguloarcsz = Val(Trim(mattabla(i, 25)))
                escala = Val(Trim(mattabla(i, 26)))
                TRIx = Val(Trim(mattabla(i, 27)))
                TRIy = Val(Trim(mattabla(i, 28)))
                TRIz = Val(Trim(mattabla(i, 29)))
                anguloarcsix = Val(Trim(mattabla(i, 30)))
                anguloarcsiy = Val(Trim(mattabla(i, 31)))
                anguloarcsiz = Val(Trim(mattabla(i, 32)))
                escalai = Val(Trim(mattabla(i, 33)))
            End If
        Next i
        Dim XX As Double
        Dim YY As Double
        Dim ZZ As Double
        Dim difZ As Double
        Dim difXp As Double


        ' When no row matches, tipotransfor stays empty, which is treated like no transformation:
        ' the input is copied straight through.
        If tipotransfor = "Sin transformación" Or tipotransfor = frase35 Or tipotransfor = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If

        ' This type only adds the three translations; rotations and scale are not used.
        If tipotransfor = "Molodensky" Then
            If direccion = "iz_de" Then
                XX = Xentra + TRDx
                YY = Yentra + TRDy
                ZZ = Zentra + TRDz
                Xsal = XX
                Ysal = YY
                Zsal = ZZ
            Else
                XX = Xentra + TRIx
                YY = Yentra + TRIy
                ZZ = Zentra + TRIz
                Xsal = XX
                Ysal = YY
                Zsal = ZZ
            End If
        End If

        If tipotransfor = "Siete parámetros" Or tipotransfor = frase36 Then
            If direccion = "iz_de" Then
                ' Here difZ is the degrees-to-radians factor and difXp is the parts-per-million
                ' scale as a fraction. For example, escala 2 gives a factor of 1.000002, and a 1
                ' arc-second rotation becomes 1/3600 × pi/180, about 4.848e-6 radians.
                difZ = pi / 180
                difXp = escala / 1000000
                ' Small-angle form: each axis rotation enters as a linear cross term instead of a
                ' full rotation matrix, then the result is scaled and translated. With only a 1"
                ' rotation about z, X gains Y × 4.848e-6 and Y loses X × 4.848e-6.
                XX = TRDx + (1 + difXp) * (Xentra + Yentra * (anguloarcsz / 3600) * difZ - Zentra * (anguloarcsy / 3600) * difZ)
                YY = TRDy + (1 + difXp) * (Yentra + Zentra * (anguloarcsx / 3600) * difZ - Xentra * (anguloarcsz / 3600) * difZ)
                ZZ = TRDz + (1 + difXp) * (Zentra + Xentra * (anguloarcsy / 3600) * difZ - Yentra * (anguloarcsx / 3600) * difZ)
                Xsal = XX
                Ysal = YY
                Zsal = ZZ
            Else
                ' Same formula with the inverse parameters. The sign convention is whatever is
                ' stored in columns 27 to 33; the direct set is not negated here.
                difZ = pi / 180
                difXp = escalai / 1000000
                XX = TRIx + (1 + difXp) * (Xentra + Yentra * (anguloarcsiz / 3600) * difZ - Zentra * (anguloarcsiy / 3600) * difZ)
                YY = TRIy + (1 + difXp) * (Yentra + Zentra * (anguloarcsix / 3600) * difZ - Xentra * (anguloarcsiz / 3600) * difZ)
                ZZ = TRIz + (1 + difXp) * (Zentra + Xentra * (anguloarcsiy / 3600) * difZ - Yentra * (anguloarcsix / 3600) * difZ)
                Xsal = XX
                Ysal = YY
                Zsal = ZZ
            End If
        End If

    End Sub


#Region "b) Geocentricas <-> Geodesicas "


    ''' <summary>
    ''' Converts geocentric X, Y, Z to ellipsoidal height and to longitude and latitude split into
    ''' degrees, minutes and seconds. Latitude comes from a single closed-form step with no
    ''' iteration. In local scope it also fills panel 2's undulation and orthometric height boxes.
    ''' </summary>
    Private Sub trans_Geocentricas_Geodesicas(ByVal ambito As String, _
                                              ByVal Xentra As Double, _
                                              ByVal Yentra As Double, _
                                              ByVal Zentra As Double, _
                                              ByRef longrad As Double, _
                                              ByRef lonmin As Double, _
                                              ByRef lonseg As Double, _
                                              ByRef latgrad As Double, _
                                              ByRef latmin As Double, _
                                              ByRef latseg As Double, _
                                              ByRef cotaelip As Double)

        Dim ESFACI, ESFACII, DLON, ESF, ESF2, LAT1, LON1, ALFA5, ALFA3, ALFA4 As Double
        Dim zort As Double

        ' facElipA and facElipB are shared fields, so they are set from the chosen pair on every
        ' call. "global" selects the global pair; any other ambito selects the local pair.
        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If


        ' These are the first and second eccentricities squared: e² = (a² − b²)/a² and e'² = (a² −
        ' b²)/b².
        ESFACI = (facElipA ^ 2 - facElipB ^ 2) / facElipA ^ 2   '1íªexcentricidad al cuadrado
        ESF = ESFACI ^ 0.5                              '1íªexcentricidad elipsoidal
        ESFACII = (facElipA ^ 2 - facElipB ^ 2) / facElipB ^ 2      '2Ëexcentricidad al cuadrado
        ESF2 = ESFACII ^ 0.5                                 '2Ëexcentricidad elipsoidal
        'Calculos: Cartesianas geocentricas -> Geodesicas
        DLON = (Xentra ^ 2 + Yentra ^ 2) ^ 0.5        'Distancia del eje de rotación a un punto medio
        ' ALFA5 is an auxiliary angle built from Z and DLON, the distance from the rotation axis.
        ' The latitude formula below uses its sine and cosine cubed to get latitude without
        ' iterating.
        ALFA5 = Math.Atan(Zentra * facElipA / (DLON * facElipB))
        ' Atan only returns values from −pi/2 to pi/2, so the checks below move the result into
        ' the correct half by the sign of Y. For example, X = −1 and Y = 1 gives −pi/4, which
        ' becomes 3pi/4 (135°). With X = 0 the division gives an infinity and Atan returns ±pi/2.
        LON1 = Math.Atan(Yentra / Xentra)                    ' Retorna un numero en radianes

        If Yentra > 0 And LON1 > 0 Or Yentra < 0 And LON1 < 0 Then
            LON1 = LON1
        End If
        If Yentra > 0 And LON1 < 0 Then
            LON1 = LON1 + pi
        End If
        If Yentra < 0 And LON1 > 0 Then
            LON1 = LON1 - pi
        End If
        ' On the negative X axis (Y = 0), the longitude is set to pi, i.e. 180°.
        If Yentra = 0 And Xentra < 0 Then
            LON1 = pi
        End If
        LAT1 = Math.Atan((Zentra + ESFACII * facElipB * (Math.Sin(ALFA5)) ^ 3) / (DLON - ESFACI * facElipA * (Math.Cos(ALFA5)) ^ 3))
        ALFA4 = LON1 * (180 / pi)
        ALFA3 = LAT1 * (180 / pi)

        ' n is the prime-vertical radius a²/√(a²cos²φ + b²sin²φ). The ellipsoidal height is the
        ' distance along the normal beyond it: DLON/cosφ − n.
        n = facElipA ^ 2 / (facElipA ^ 2 * (Math.Cos(LAT1) ^ 2) + facElipB ^ 2 * (Math.Sin(LAT1) ^ 2)) ^ 0.5
        cotaelip = DLON / (Math.Cos(LAT1)) - n

        ' Truncate rounds toward zero, so a negative angle gives negative degrees, minutes and
        ' seconds together: −3.5° splits into −3, −30 and 0.
        longrad = Math.Truncate(ALFA4)
        lonmin = Math.Truncate((ALFA4 - longrad) * 60)
        lonseg = ((ALFA4 - longrad) * 60 - lonmin) * 60
        latgrad = Math.Truncate(ALFA3)
        latmin = Math.Truncate((ALFA3 - latgrad) * 60)
        latseg = ((ALFA3 - latgrad) * 60 - latmin) * 60

        If ambito = "local" And Not (ComboGeoide.Text = frase37) Then
            ' Zortogeneral holds the orthometric height the global step of this calculation
            ' stored (CalOndulacionFets set). Without that step, as from geocentric input, the
            ' point's own undulation gives it here, when the geoid is in use (its combo enabled).
            If Not CalOndulacionFets And Not finalizar And ComboGeoide.Enabled Then
                calcul_ondulacio(ambito, longrad, lonmin, lonseg, latgrad, latmin, latseg, zort)
                If finalizar = True Then Exit Sub
                Zortogeneral = cotaelip - zort
            End If
            ' The undulation is the ellipsoidal height minus the stored orthometric height. When
            ' the lookup just ran, Zortogeneral was derived from it, so zort comes back to the
            ' looked-up value; otherwise the Zortogeneral left by an earlier step is used.
            zort = cotaelip - Zortogeneral
            textNN2g.Text = Format(zort, "0.000")
            textNN2p.Text = Format(zort, "0.000")
            textZZ2p.Text = Format(Zortogeneral, "0.000")
            textZelip2.Text = Format(Zortogeneral, "0.000")
        End If

    End Sub

    ''' <summary>
    ''' Converts geodetic degrees, minutes, seconds and ellipsoidal height to geocentric X, Y, Z.
    ''' First, when the geoid is in use, it reconciles ellipsoidal height Helip, orthometric height
    ''' Zorto and the undulation, and shows all three in panel 1. Zorto has no other effect.
    ''' </summary>
    Private Sub trans_Geodesicas_Geocentricas(ByVal ambito As String, _
                                             ByVal longrados As Double, _
                                             ByVal lonminutos As Double, _
                                             ByVal lonsegundos As Double, _
                                             ByVal latgrados As Double, _
                                             ByVal latminutos As Double, _
                                             ByVal latsegundos As Double, _
                                             ByVal Helip As Double, _
                                             ByVal Zorto As Double, _
                                             ByRef Xsal As Double, _
                                             ByRef Ysal As Double, _
                                             ByRef Zsal As Double)


        Dim LONRAD2, LATRAD2, he, tetha, eta, n, ondulacion As Double

        ' For global scope, the geoid lookup runs only until it has been done once (tracked by
        ' CalOndulacionFets). For local scope, it runs only when the country is "UTM".
        If (ambito = "global" And Not (ComboGeoide.Text = frase37) And Not (CalOndulacionFets)) Or _
           (ambito = "local" And Not (ComboGeoide.Text = frase37) And Trim(ComboPais.Text) = "UTM") Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, ondulacion)
            If finalizar = True Then Exit Sub
            If ambito = "local" And Not (ComboGeoide.Text = frase37) And Trim(ComboPais.Text) = "UTM" Then
                ' In local UTM scope, a nonzero Helip counts as given and is used to derive Zorto.
                ' A Helip of exactly 0 counts as missing and is rebuilt as undulation plus Zorto.
                If Not (Helip = 0) Then
                    Zorto = Helip - ondulacion
                Else
                    Helip = ondulacion + Zorto
                End If
            End If
            If ambito = "global" Then
                ' In global scope, the opH1g option decides which height is the given one, not the
                ' height's value.
                If opH1g.Checked = True Then
                    Zorto = Helip - ondulacion
                Else
                    Helip = ondulacion + Zorto
                End If
            End If
            ' Stored for trans_Geocentricas_Geodesicas, which subtracts it from its computed
            ' ellipsoidal height to get the undulation it displays.
            Zortogeneral = Zorto
            textZ1p.Text = Format(Helip, "0.000")
            textZZ1p.Text = Format(Zorto, "0.000")
            textNN1p.Text = Format(ondulacion, "0.000")
            TextHelip1.Text = Format(Helip, "0.000")
            textZelip1.Text = Format(Zorto, "0.000")
            textNN1g.Text = Format(ondulacion, "0.000")
            ' Setting this flag skips the lookup on later global calls, and also skips the local
            ' lookup in trans_Geocentricas_Geodesicas.
            If ambito = "global" Then CalOndulacionFets = True
        End If

        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        ' Degrees, minutes and seconds are joined as ((s/60) + m)/60 + d; for example, 40, 30, 36
        ' gives 40.51. All parts must share one sign, as the split in
        ' trans_Geocentricas_Geodesicas produces.
        LONRAD2 = (((lonsegundos) / 60) + lonminutos) / 60 + longrados
        LATRAD2 = (((latsegundos) / 60) + latminutos) / 60 + latgrados
        eta = LONRAD2 * (pi / 180)
        tetha = LATRAD2 * (pi / 180)
        he = Helip
        n = facElipA ^ 2 / (facElipA ^ 2 * (Math.Cos(tetha) ^ 2) + facElipB ^ 2 * (Math.Sin(tetha) ^ 2)) ^ 0.5
        ' Ellipsoid-to-Cartesian formulas: X = (n + h)cosφcosλ, Y = (n + h)cosφsinλ, and Z =
        ' (b²/a²·n + h)sinφ, where b²/a² equals 1 − e².
        Xsal = (n + Helip) * Math.Cos(tetha) * Math.Cos(eta)
        Ysal = (n + Helip) * Math.Cos(tetha) * Math.Sin(eta)
        Zsal = (facElipB ^ 2 / facElipA ^ 2 * n + Helip) * Math.Sin(tetha)
    End Sub

#End Region

#End Region

End Class
