''' <summary>
''' Converts between UTM grid coordinates and latitude/longitude on an ellipsoid using series
''' expansions, and reduces a total-station observation to a grid distance and a target point.
''' calculaExcentricitat must run first, because UTM2GEO and Geo2UTM_Reduit read the eccentricities
''' and C from module fields rather than from their aval/bval arguments. calculaDistanciaReduida
''' turns distanciaGeometricaGlobal, angleVerticalGlobal and UtmEstacioKVal into
''' distanciaReduidaGlobal. calculaDadesPrisma then projects that distance along an azimuth from the
''' station. Angles in these steps and in CalcAzimut are in gons (400 per circle), and results also
''' land in shared Public fields.
''' </summary>
Module Modul_reduccioElipsoide

    Public Xout As Double, Yout As Double, FusOut As Double, K_GUout As Double, C_GUout As Double, N_GUout As Double
    Public MeridianoCentral As Double
    Public YSurEcuador As Double
    ''' <summary>
    ''' Series coefficients and intermediate terms that UTM2GEO overwrites on every call;
    ''' Geo2UTM_Reduit declares locals with the same names, so it leaves these untouched.
    ''' </summary>
    Public Anum As Double, Bnum As Double, Cnum As Double, Dnum As Double, mm As Double, nnum As Double, u As Double, vnum As Double, Kcero As Double
    ''' <summary>
    ''' Successive footpoint-latitude estimates from UTM2GEO, in radians; Latprima3 is the one every
    ''' later term uses.
    ''' </summary>
    Public Lat1 As Double, Lat2 As Double, Latprima As Double, Latprima1 As Double, Latprima2 As Double, Latprima3 As Double
    Public Nprima As Double, nuprima As Double, VII As Double, VIII As Double, xprima As Double, Qm As Double, D6 As Double
    Public LonMCseg As Double, IX As Double, Xm As Double, E5 As Double, ALambseg As Double, F5 As Double, XVI As Double, XV As Double, XVIII As Double
    Public OrtoLat As Double, OrtoLon As Double, OrtoLat1 As Double, OrtoLon1 As Double
    Public LonSexaN1 As Double, LonSexaN2 As Double, LatSexaN1 As Double, LatSexaN2 As Double, N11 As Double, N12 As Double, N21 As Double, N22 As Double, Non1 As Double, Non2 As Double
    ''' <summary>
    ''' calculaDistanciaReduida reads this slope distance and writes distanciaReduidaGlobal, which
    ''' calculaDadesPrisma then reads, so the two must be called in that order.
    ''' </summary>
    Public distanciaGeometricaGlobal As Double = 0
    Public distanciaReduidaGlobal As Double = 0
    Public iGlobal As Double = 0
    Public mGlobal As Double = 0
    Public EstdistaGeometricaLocal As Double = 0
    Public EstangHorizonLocal As Double = 0
    Public EstangVertiLocal As Double = 0
    Public EstiLocal As Double = 0
    Public EstmLocal As Double = 0
    Public k As Double = 0
    Public factEscalaMig As Double = 0
    ''' <summary>
    ''' Vertical angle in gons read as a zenith angle: 100 gives a sine of 1, so a level sight keeps
    ''' its full length.
    ''' </summary>
    Public angleVerticalGlobal As Double = 0
    Public UtmFus As Double = 0
    Public UtmHemisferi As String = "N"
    Public latMigRad As Double = 0
    Public Pu As Double = 0
    Public Nu As Double = 0
    Public Azimut As Double = 0
    Public AzimutRad As Double = 0
    Public Rz As Double = 0
    Public UtmAlzMitja As Double = 0
    Public UtmEstacioX As Double = -1
    Public UtmEstacioY As Double = -1
    Public UtmEstacioAlzElip As Double = 0
    Public UtmEstacioAlzOrto As Double = 0
    Public UtmEstacioLatVal As Double = 0
    Public UtmEstacioLongVal As Double = 0
    Public UtmEstacioEOVal As [String] = ""
    ''' <summary>
    ''' Scale factor applied by calculaDistanciaReduida; while it keeps its default of 0 the reduced
    ''' distance is 0.
    ''' </summary>
    Public UtmEstacioKVal As Double = 0
    Public UtmEstacioConverVal As Double = 0
    Public UtmEstacioNVal As Double = 0
    Public UtmPrismaX As Double = -1
    Public UtmPrismaY As Double = -1
    Public UtmPrismaAlzElip As Double = 0
    Public UtmPrismaAlzOrto As Double = 0
    Public UtmPrismaLatVal As Double = 0
    Public UtmPrismaLongVal As Double = 0
    Public UtmPrismaEOVal As [String] = ""
    Public UtmPrismaKVal As Double = 0
    Public UtmPrismaConverVal As Double = 0
    Public UtmPrismaNVal As Double = 0
    ''' <summary>
    ''' Semi-axes read by calculaExcentricitat, so they must be set before it runs.
    ''' </summary>
    Public aElipsoide As Double = 0
    Public bElipsoide As Double = 0
    Public ex As Double = 0
    Public ex2 As Double = 0
    Public exprima As Double = 0
    Public exprima2 As Double = 0
    ''' <summary>
    ''' Polar radius of curvature a²/b, from which Geo2UTM_Reduit derives the prime-vertical radius.
    ''' </summary>
    Public C As Double = 0
    Public numE As Double = Math.E
    Public numPi As Double = Math.PI

    ''' <summary>
    ''' Builds a fixed-point pattern with as many zeros after the point as requested, e.g. 2 gives
    ''' "#0.00" and 3.14159 becomes "3.14"; zero or a negative count gives "#0", an integer string.
    ''' </summary>
    Public Function Round(ByVal cantidad As Double, ByVal numeroDecimales As Integer) As String
        Dim formatStr As String = "#0"
        If numeroDecimales > 0 Then
            formatStr += "."
            For i As Integer = 1 To numeroDecimales
                formatStr += "0"
            Next
        End If
        Return Format(cantidad, formatStr)
    End Function

    ''' <summary>
    ''' Copies the string one character at a time, swapping each comma for a period, e.g. "12,5"
    ''' becomes "12.5"; an empty string gives an empty string.
    ''' </summary>
    Public Function PosaPunt(ByVal caden As String) As String
        Dim l As Integer
        Dim salida As String = ""
        For l = 1 To Len(caden)
            If Mid(caden, l, 1) = "," Then salida = salida + "." Else salida = salida + Mid(caden, l, 1)
        Next l
        Return (salida)
    End Function

    Public Sub calculaDistanciaReduida()
        ' Converts the gon angle to radians (π/200), multiplies the slope distance by its sine and
        ' then by the station scale factor; e.g. 100 m at 100 gon with K 0.9996 gives 99.96 m.
        distanciaReduidaGlobal = distanciaGeometricaGlobal * Math.Sin(angleVerticalGlobal * numPi / 200) * UtmEstacioKVal
    End Sub

    Public Sub calculaDadesPrisma(ByVal UtmEstacioXVal As Double, ByVal UtmEstacioYVal As Double, ByVal AzimutVal As Double, ByRef UtmPrismaXVal As Double, ByRef UtmPrismaYVal As Double)
        ' The azimuth is in gons clockwise from grid north, so sine feeds the easting and cosine
        ' the northing; at 100 gon the prism lies the reduced distance due east of the station.
        UtmPrismaX = UtmEstacioXVal + distanciaReduidaGlobal * Math.Sin(AzimutVal * numPi / 200)
        UtmPrismaY = UtmEstacioYVal + distanciaReduidaGlobal * Math.Cos(AzimutVal * numPi / 200)
        ' Results go both to the module fields and back through the ByRef arguments.
        UtmPrismaXVal = UtmPrismaX
        UtmPrismaYVal = UtmPrismaY
    End Sub

    Public Sub calculaExcentricitat()

        ' e = √(a²−b²)/a; ex2 is its square, the second eccentricity divides by b instead, and
        ' both are zero for a sphere where a equals b.
        ex = ((aElipsoide ^ 2 - bElipsoide ^ 2) ^ 0.5) / aElipsoide
        ex2 = (aElipsoide ^ 2 - bElipsoide ^ 2) / aElipsoide ^ 2
        exprima = ((aElipsoide ^ 2 - bElipsoide ^ 2) ^ 0.5) / bElipsoide
        exprima2 = exprima ^ 2
        C = aElipsoide ^ 2 / bElipsoide

    End Sub

    Public Sub UTM2GEO(ByVal Xval As Double, ByVal Yval As Double, ByVal Fus As Integer, ByVal Hemisferi As String, ByVal aval As Double, ByVal bval As Double, ByRef Latval As Double, ByRef Lonval As Double, ByRef EOval As String, ByRef Kval As Double, ByRef Converval As Double, ByRef Nval As Double)
        'Calculo de la latitud y la longitud
        MeridianoCentral = 6 * Fus - 183
        ' The hemisphere comes from the Hemisferi argument. South removes the 10,000,000 m false
        ' northing.
        If Hemisferi = "S" Then YSurEcuador = Yval - 10000000 Else YSurEcuador = Yval
        ' Meridian-arc series coefficients built from the module-level ex, so calculaExcentricitat
        ' must have run for the same ellipsoid as aval.
        Anum = 1 + 3 / 4 * ex ^ 2 + 45.0 / 64.0 * ex ^ 4 + 175.0 / 256.0 * ex ^ 6
        Bnum = 3 / 4 * ex ^ 2 + 15.0 / 16.0 * ex ^ 4 + 525.0 / 512.0 * ex ^ 6
        Cnum = 15.0 / 64.0 * ex ^ 4 + 105.0 / 256.0 * ex ^ 6
        Dnum = 35.0 / 512.0 * ex ^ 6
        mm = Anum * aval * (1 - ex ^ 2)
        nnum = Bnum / 2 * aval * (1 - ex ^ 2)
        u = Cnum / 4 * aval * (1 - ex ^ 2)
        vnum = Dnum / 6 * aval * (1 - ex ^ 2)
        Kcero = 0.9996
        ' First footpoint guess: mm·sin(1″)·3600 is the arc length of one degree, so
        ' northing/(k0·that) gives degrees, then converted to radians.
        Lat1 = YSurEcuador / (Kcero * mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        ' Each following line feeds the previous estimate back into the arc series; there are
        ' exactly five refinements and no convergence test, and Latprima3 is the final value.
        Lat2 = (YSurEcuador / Kcero + nnum * Math.Sin(2 * Lat1) - u * Math.Sin(4 * Lat1) + vnum * Math.Sin(6 * Lat1)) / (mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        Latprima = (YSurEcuador / Kcero + nnum * Math.Sin(2 * Lat2) - u * Math.Sin(4 * Lat2) + vnum * Math.Sin(6 * Lat2)) / (mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        Latprima1 = (YSurEcuador / Kcero + nnum * Math.Sin(2 * Latprima) - u * Math.Sin(4 * Latprima) + vnum * Math.Sin(6 * Latprima)) / (mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        Latprima2 = (YSurEcuador / Kcero + nnum * Math.Sin(2 * Latprima1) - u * Math.Sin(4 * Latprima1) + vnum * Math.Sin(6 * Latprima1)) / (mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        Latprima3 = (YSurEcuador / Kcero + nnum * Math.Sin(2 * Latprima2) - u * Math.Sin(4 * Latprima2) + vnum * Math.Sin(6 * Latprima2)) / (mm * Math.Sin(1 / 3600 * numPi / 180) * 3600) * (numPi / 180)
        ' Prime-vertical radius at the footpoint latitude and η = e′cosφ, which all correction
        ' terms below use.
        Nprima = aval / ((1 - ex ^ 2 * Math.Sin(Latprima3) ^ 2) ^ 0.5)
        nuprima = exprima * Math.Cos(Latprima3)
        ' VII, VIII and D6 are latitude corrections in arcseconds; the powers of ten undo the
        ' scaling of Qm, which holds the easting offset in millions of metres.
        VII = Math.Tan(Latprima3) / (2 * Nprima ^ 2 * Math.Sin(1 / 3600 * numPi / 180)) * (1 + nuprima ^ 2) * (1 / Kcero ^ 2) * 10 ^ 12
        VIII = Math.Tan(Latprima3) / (24 * Nprima ^ 4 * Math.Sin(1 / 3600 * numPi / 180)) * (5 + 3 * Math.Tan(Latprima3) ^ 2 + 6 * nuprima ^ 2 - 6 * Math.Tan(Latprima3) ^ 2 * nuprima ^ 2 - 3 * nuprima ^ 4 - 9 * Math.Tan(Latprima3) ^ 2 * nuprima ^ 4) * (1 / Kcero ^ 4) * 10 ^ 24
        ' Removes the 500,000 m false easting; e.g. X 600000 gives xprima 100000 and Qm 0.1.
        xprima = Xval - 500000
        Qm = xprima * 10 ^ -6
        D6 = Math.Tan(Latprima3) / (720 * Nprima ^ 6 * Math.Sin(1 / 3600 * numPi / 180)) * Qm ^ 6 * (61 + 90 * Math.Tan(Latprima3) ^ 2 + 45 * Math.Tan(Latprima3) ^ 4 + 107 * nuprima ^ 2 - 162 * Math.Tan(Latprima3) ^ 2 * nuprima ^ 2 - 45 * Math.Tan(Latprima3) ^ 4 * nuprima ^ 2) * (1 / Kcero ^ 6) * 10 ^ 36
        LonMCseg = MeridianoCentral * 3600
        IX = 1 / (Nprima * Math.Cos(Latprima3) * Math.Sin(1 / 3600 * numPi / 180)) * (1 / Kcero) * 10 ^ 6
        Xm = 1 / (6 * Nprima ^ 3 * Math.Cos(Latprima3) * Math.Sin(1 / 3600 * numPi / 180)) * (1 + 2 * Math.Tan(Latprima3) ^ 2 + nuprima ^ 2) * (1 / Kcero ^ 3) * 10 ^ 18
        E5 = 1 / (120 * Nprima ^ 5 * Math.Cos(Latprima3) * Math.Sin(1 / 3600 * numPi / 180)) * Qm ^ 5 * (5 + 28 * Math.Tan(Latprima3) ^ 2 + 24 * Math.Tan(Latprima3) ^ 4 + 6 * nuprima ^ 2 + 8 * Math.Tan(Latprima3) ^ 2 * nuprima ^ 2) * (1 / Kcero ^ 5) * 10 ^ 30
        ' Longitude offset from the central meridian in arcseconds; at X 500000 Qm is 0, so the
        ' point lies on the central meridian, e.g. 3° for zone 31.
        ALambseg = IX * Qm - Xm * Qm ^ 3 + E5
        Lonval = (LonMCseg + ALambseg) / 3600
        ' Latitude is assembled in arcseconds and divided by 3600 to return decimal degrees.
        Latval = (Latprima3 * (180 / numPi) * 3600 - VII * Qm ^ 2 + VIII * Qm ^ 4 - D6) / 3600
        'Comprovació si Longitud és Est o Oest
        If Lonval < 0 Then EOval = "W" Else EOval = "E"
        'Calculo de la convergencia 
        F5 = Math.Tan(Latprima3) / (15 * Nprima ^ 5 * Math.Sin(1 / 3600 * numPi / 180)) * (2 + 5 * Math.Tan(Latprima3) ^ 2 + 3 * Math.Tan(Latprima3) ^ 4) * Qm ^ 5 * (1 / Kcero ^ 5) * 10 ^ 30
        XVI = Math.Tan(Latprima3) / (3 * Nprima ^ 3 * Math.Sin(1 / 3600 * numPi / 180)) * (1 + Math.Tan(Latprima3) ^ 2 - nuprima ^ 2 - 2 * nuprima ^ 4) * (1 / Kcero ^ 3) * 10 ^ 18
        XV = Math.Tan(Latprima3) / (Nprima * Math.Sin(1 / 3600 * numPi / 180)) * (1 / Kcero) * 10 ^ 6
        ' Convergence in degrees; it is zero when Qm is 0 and changes sign with Qm.
        Converval = (XV * Qm - XVI * Qm ^ 3 + F5) / 3600
        'Calculo del factor de escala
        XVIII = 1 / (2 * Nprima ^ 2) * (1 + nuprima ^ 2) * (1 / Kcero ^ 2) * 10 ^ 12
        ' Scale factor starts at k0 = 0.9996 on the central meridian and grows with the square of
        ' the easting offset.
        Kval = Kcero * (1 + XVIII * Qm ^ 2 + 0.00003 * Qm ^ 4)
    End Sub

    ''' <summary>
    ''' Returns the grid azimuth from (Xi,Yi) to (Xs,Ys) in gons and also stores it in the module
    ''' field Azimut; with no declared return type the result is an Object.
    ''' </summary>
    Public Function CalcAzimut(ByVal Xi As Double, ByVal Yi As Double, ByVal Xs As Double, ByVal Ys As Double)
        Dim Az, DeltaX, DeltaY As Object
        Dim FormCalTop As New FormCalTop
        ' This local value shadows the module's numPi.
        Dim numPi As Double = 3.14159265358979
        DeltaX = Xs - Xi
        DeltaY = Ys - Yi
        On Error Resume Next
        Err.Clear()
        ' Atan of ΔX/ΔY gives −100..100 gon; the axis cases below override it when ΔY or ΔX is
        ' zero.
        Azimut = Math.Atan(DeltaX / DeltaY) * 180 / numPi * 400 / 360
        If (DeltaX > 0 And DeltaY = 0) Then Azimut = 100
        If (DeltaX < 0 And DeltaY = 0) Then Azimut = 300
        If (DeltaX = 0 And DeltaY > 0) Then Azimut = 0
        If (DeltaX = 0 And DeltaY < 0) Then Azimut = 200
OnErrReturn:
        If Err.Number = 11 Then Err.Clear()
        Resume Next
        ' Quadrant correction: ΔX 1, ΔY −1 gives −50+200 = 150; ΔX −1, ΔY 1 gives −50+400 = 350;
        ' ΔX −1, ΔY −1 gives 50+200 = 250; the first quadrant is kept as is.
        If (DeltaX <> 0 And DeltaY <> 0) Then
            If DeltaX >= 0 Then
                If DeltaY >= 0 Then
                Else
                    Azimut = 200 + Azimut
                End If
            Else
                If DeltaY >= 0 Then
                    Azimut = 400 + Azimut
                Else
                    Azimut = 200 + Azimut
                End If
            End If
        End If
        Az = Azimut
        ' The formatted text goes to strAzimut of the FormCalTop instance created in this
        ' function.
        FormCalTop.strAzimut = "Acimut= " & Round(Azimut, 4)
        Return (Az)
    End Function

    ''' <summary>
    ''' Projects latitude and longitude in decimal degrees to UTM; the zone is computed from the
    ''' longitude and returned through Fus, so the value passed in is not read.
    ''' </summary>
    Public Sub Geo2UTM_Reduit(ByVal aval As Double, ByVal bval As Double, ByVal Latval As Double, ByVal Lonval As Double, ByVal EOval As String, ByVal Hemisferi As String, ByRef Xval As Double, ByRef Yval As Double, ByRef Fus As Integer, ByRef Kval As Double, ByRef Converval As Double, ByRef Nval As Double)
        ' These locals reuse names of module fields, so this routine leaves the shared UTM2GEO
        ' intermediates unchanged.
        Dim Lonrad, latrad, Kcero, FusDec, MeridianoCentral, Anum, Bnum, Cnum, Dnum, M, As4, E, As6, S, Yii As Double
        Dim nuprima2, NuReduida, Yiii, Yiiii, Xii, Xiii, Lonseg, MeridianoCentralSeg, Lambda1, Lambda11, Yiiiii, Xiiii As Double
        Dim DeltalambdaRed, B3, B4, B5, Cesc, Kfact As Double
        Lonrad = Lonval * (numPi / 180)
        latrad = Latval * (numPi / 180)
        Kcero = 0.9996
        'Calculates del fus
        FusDec = Fix(((Lonrad * (180 / numPi)) / 6) + 31)
        MeridianoCentral = 6 * FusDec - 183
        'Calculo del Arco Meridiano de Longitud Latval
        Anum = 1 + 0.75 * ex ^ 2 + 45.0 / 64.0 * ex ^ 4 + 175.0 / 256.0 * ex ^ 6
        Bnum = 3 / 4 * ex ^ 2 + 15.0 / 16.0 * ex ^ 4 + 525.0 / 512.0 * ex ^ 6
        Cnum = 15.0 / 64.0 * ex ^ 4 + 105.0 / 256.0 * ex ^ 6
        Dnum = 35.0 / 512.0 * ex ^ 6
        M = Anum * aval * (1 - ex ^ 2)
        As4 = Bnum / 2 * aval * (1 - ex ^ 2)
        E = Cnum / 4 * aval * (1 - ex ^ 2)
        As6 = Dnum / 6 * aval * (1 - ex ^ 2)


        ' Meridian arc length from the equator; the first term is M times the latitude in radians,
        ' since latitude·3600·sin(1″) ≈ radians.
        S = M * Latval * 3600 * Math.Sin(1 / 3600 * numPi / 180) - As4 * Math.Sin(2 * latrad) + E * Math.Sin(4 * latrad) - As6 * Math.Sin(6 * latrad)


        'Calculo de la Coordenada Utm Reducida Vertical 
        Yii = Kcero * S

        nuprima2 = exprima * Math.Cos(latrad)
        ' Prime-vertical radius N = c/√(1+η²), using C from calculaExcentricitat.
        NuReduida = C / (1 + nuprima2 ^ 2) ^ 0.5

        Yiii = (1 / 2) * NuReduida * Math.Cos(latrad) ^ 2 * Math.Tan(latrad) * (Math.Sin(1 / 3600 * numPi / 180)) ^ 2 * Kcero * 10 ^ 8

        Yiiii = (1 / 24) * NuReduida * Math.Cos(latrad) ^ 4 * Math.Tan(latrad) * (Math.Sin(1 / 3600 * numPi / 180)) ^ 4 * (5 - (Math.Tan(latrad) ^ 2) + (9 * nuprima2 ^ 2) + 4 * (nuprima2 ^ 4)) * Kcero * 10 ^ 16

        'Calculo de la Coordenada Utm Reduida Horizontal
        Xii = NuReduida * Math.Cos(latrad) * Math.Sin(1 / 3600 * numPi / 180) * Kcero * 10 ^ 4

        Xiii = (1 / 6) * NuReduida * Math.Cos(latrad) ^ 3 * (Math.Sin(1 / 3600 * numPi / 180)) ^ 3 * (1 - (Math.Tan(latrad) ^ 2) + nuprima2 ^ 2) * Kcero * 10 ^ 12

        Lonseg = Lonval * 3600
        MeridianoCentralSeg = MeridianoCentral * 3600
        Lambda1 = Lonseg - MeridianoCentralSeg
        ' Longitude offset in units of 10,000 arcseconds, which is why the terms carry powers of
        ' 10⁴; e.g. 4° in zone 31 gives 3600″ and Lambda11 0.36.
        Lambda11 = 0.0001 * Lambda1

        Yiiiii = (1 / 720) * Lambda11 ^ 6 * NuReduida * Math.Cos(latrad) ^ 6 * Math.Tan(latrad) * (Math.Sin(1 / 3600 * numPi / 180)) ^ 6 * (61 - (58 * Math.Tan(latrad) ^ 2) + Math.Tan(latrad) ^ 4 + (270 * nuprima2 ^ 2) - (330 * Math.Tan(latrad) ^ 2 * nuprima2 ^ 2)) * Kcero * 10 ^ 24

        Xiiii = (1 / 120) * Lambda11 ^ 5 * NuReduida * Math.Cos(latrad) ^ 5 * (Math.Sin(1 / 3600 * numPi / 180)) ^ 5 * (5 - (18 * Math.Tan(latrad) ^ 2) + Math.Tan(latrad) ^ 4 + (14 * nuprima2 ^ 2) - (58 * Math.Tan(latrad) ^ 2 * nuprima2 ^ 2)) * Kcero * 10 ^ 20

        ' Adds the 500,000 m false easting; on the central meridian Lambda11 is 0 and X is exactly
        ' 500000.
        Xval = Xii * Lambda11 + Xiii * Lambda11 ^ 3 + Xiiii + 500000
        ' Only "S" adds the 10,000,000 m false northing; any other hemisphere value is treated as
        ' north.
        If Hemisferi = "S" Then Yval = Yii + Yiii * Lambda11 ^ 2 + Yiiii * Lambda11 ^ 4 + Yiiiii + 10000000 Else Yval = Yii + Yiii * Lambda11 ^ 2 + Yiiii * Lambda11 ^ 4 + Yiiiii

        ' Same value as Lambda11, computed again for the convergence and scale terms.
        DeltalambdaRed = 0.0001 * ((Lonval - (MeridianoCentral)) * 3600)
        'Calculo de la Convergencia de los Meridianos
        B5 = (1 / 15) * Math.Sin(latrad) * Math.Cos(latrad) ^ 4 * (2 - Math.Tan(latrad) ^ 2) * DeltalambdaRed ^ 5 * Math.Sin(1 / 3600 * numPi / 180) ^ 4 * 10 ^ 20
        B4 = (1 / 3) * Math.Sin(latrad) * Math.Cos(latrad) ^ 2 * (1 + 3 * nuprima2 ^ 2 + 2 * nuprima2 ^ 4) * Math.Sin(1 / 3600 * numPi / 180) ^ 2 * 10 ^ 12
        B3 = Math.Sin(latrad) * 10 ^ 4
        ' Convergence is returned in degrees; B5 already includes its fifth-power factor.
        Converval = (B3 * DeltalambdaRed + B4 * DeltalambdaRed ^ 3 + B5) / 3600

        'Calculo del factor de escala
        Cesc = (1 / 2) * Math.Cos(latrad) ^ 2 * (Math.Sin(1 / 3600 * numPi / 180)) ^ 2 * (1 + nuprima2 ^ 2) * 10 ^ 8
        Kfact = 1 + (Cesc * DeltalambdaRed ^ 2)
        ' On the central meridian the offset is zero, so K stays 0.9996.
        Kval = Kcero * Kfact

        ' The computed zone replaces the caller's Fus.
        Fus = CInt(FusDec)
    End Sub

End Module
