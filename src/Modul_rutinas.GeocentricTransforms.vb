' Converts Earth-centred Cartesian coordinates in two ways: from one datum to another, and to
' geodetic longitude, latitude and ellipsoidal height. The datum shift picks one of two parameter
' sets by direction. It then applies either a pure translation or a seven-parameter similarity
' transform. The geodetic conversion takes its ellipsoid semi-axes from module-level global or
' local values and splits each angle into degrees, minutes and seconds. Both routines return their
' results through ByRef outputs.
Partial Module Modul_rutinas

#Region "CONVERSIÓN DE EJES"

    ''' <summary>
    ''' Parameter set 1 is used only when direccion is "iz_de"; any other value uses set 2. If
    ''' metodo matches none of the accepted labels, Xsal, Ysal and Zsal keep whatever the caller
    ''' passed in.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim PI As Double = 3.141592653589793
        Dim tsimpletraducido3, molotraducido, sietetraducido, frase152, frase153 As String
        ' Each method is matched against both its Spanish literal and the label read here, so
        ' either text selects it.
        frase152 = leeretiqueta("conver_ejes", "frase152")
        frase153 = leeretiqueta("conver_ejes", "frase153")
        tsimpletraducido3 = frase152
        molotraducido = "Molodensky"
        sietetraducido = frase153
        'mete aqui las transformaciones geocentricas-geocentricas
        If metodo = "Sin transformación" Or metodo = tsimpletraducido3 Or metodo = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If
        ' This branch applies only the three shifts; the rotations and scale factors are ignored.
        If metodo = molotraducido Then
            If direccion = "iz_de" Then
                Dim XentraMb, YentraMb, ZentraMb As Double
                XentraMb = Xentra + dX1
                YentraMb = Yentra + dY1
                ZentraMb = Zentra + dZ1
                Xsal = XentraMb
                Ysal = YentraMb
                Zsal = ZentraMb
            Else
                Dim XentraMb, YentraMb, ZentraMb As Double
                XentraMb = Xentra + dX2
                YentraMb = Yentra + dY2
                ZentraMb = Zentra + dZ2
                Xsal = XentraMb
                Ysal = YentraMb
                Zsal = ZentraMb
            End If
        End If
        If metodo = "Siete parámetros" Or metodo = sietetraducido Then
            If direccion = "iz_de" Then
                Dim X, Y, Z, S_sup, m, rX_rad, rY_rad, rZ_rad As Double
                rX_rad = PI / 180
                rY_rad = PI / 180
                rZ_rad = PI / 180
                ' Scale is given in parts per million, so S1 = 2 gives m = 1.000002.
                S_sup = S1 / 1000000
                m = 1 + S_sup
                ' Rotations are in arc-seconds and become radians through /3600 and PI/180, so rZ1
                ' = 1 becomes about 4.848E-6. The small-angle form multiplies by the angle itself
                ' rather than its sine.
                X = dX1 + m * (Xentra + Yentra * (rZ1 / 3600) * rZ_rad - Zentra * (rY1 / 3600) * rY_rad)
                Y = dY1 + m * (Yentra + Zentra * (rX1 / 3600) * rX_rad - Xentra * (rZ1 / 3600) * rZ_rad)
                Z = dZ1 + m * (Zentra + Xentra * (rY1 / 3600) * rY_rad - Yentra * (rX1 / 3600) * rX_rad)
                Xsal = X
                Ysal = Y
                Zsal = Z
            Else
                Dim X, Y, Z, S_sup, m, rX_rad, rY_rad, rZ_rad As Double
                rX_rad = PI / 180
                rY_rad = PI / 180
                rZ_rad = PI / 180
                S_sup = S2 / 1000000
                m = 1 + S_sup
                X = dX2 + m * (Xentra + Yentra * (rZ2 / 3600) * rZ_rad - Zentra * (rY2 / 3600) * rY_rad)
                Y = dY2 + m * (Yentra + Zentra * (rX2 / 3600) * rX_rad - Xentra * (rZ2 / 3600) * rZ_rad)
                Z = dZ2 + m * (Zentra + Xentra * (rY2 / 3600) * rY_rad - Yentra * (rX2 / 3600) * rX_rad)
                Xsal = X
                Ysal = Y
                Zsal = Z
            End If
        End If
    End Sub
    ''' <summary>
    ''' ambito "global" selects the global ellipsoid axes; any other value selects the local ones.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)
        Dim e As Double
        Dim e2 As Double
        Dim e_prima As Double
        Dim e_prima2 As Double
        Dim tetha As Double
        Dim Pi As Double = 3.141592653589793
        Dim a2 As Double
        Dim b2 As Double
        Dim p As Double
        Dim longmoderad As Double
        Dim longmodegrad As Double
        Dim latelip As Double
        Dim latmodegrad As Double
        If ambito = "global" Then
            a2 = facElipAGlobal
            b2 = facElipBGlobal
        Else
            a2 = facElipALocal
            b2 = facElipBLocal
        End If
        e2 = ((a2 ^ 2) - (b2 ^ 2)) / (a2 ^ 2)
        e = e2 ^ 0.5
        e_prima2 = ((a2 ^ 2) - (b2 ^ 2)) / (b2 ^ 2)
        e_prima = e_prima2 ^ 0.5
        p = ((Xentra ^ 2 + Yentra ^ 2) ^ 0.5)
        ' Bowring's non-iterative method: tetha is an auxiliary angle from which latitude is
        ' computed below in a single step.
        tetha = Math.Atan((Zentra * a2) / (p * b2))
        ' Atan returns only -PI/2..PI/2, so the checks below move the result into the correct
        ' half-plane. For X = -1, Y = 1, Atan(-1) = -PI/4, and since Y > 0 it becomes 3PI/4 (135
        ' degrees).
        longmoderad = Math.Atan(Yentra / Xentra)
        If Yentra > 0 And longmoderad > 0 Or Yentra < 0 And longmoderad < 0 Then
            longmoderad = longmoderad
        End If
        If Yentra > 0 And longmoderad < 0 Then
            longmoderad = longmoderad + Pi
        End If
        If Yentra < 0 And longmoderad > 0 Then
            longmoderad = longmoderad - Pi
        End If
        ' On the negative X axis Atan(0) is 0, so 180 degrees is set explicitly.
        If Yentra = 0 And Xentra < 0 Then
            longmoderad = Pi
        End If
        latelip = Math.Atan((Zentra + e_prima2 * b2 * Math.Sin(tetha) ^ 3) / (p - e2 * a2 * Math.Cos(tetha) ^ 3))
        longmodegrad = longmoderad * (180 / Pi)
        latmodegrad = latelip * (180 / Pi)
        ' n is the prime-vertical radius of curvature at the computed latitude; the height is the
        ' distance along the normal minus n.
        n = (a2 ^ 2) / (((a2 ^ 2) * (Math.Cos(latelip) ^ 2)) + (b2 ^ 2) * (Math.Sin(latelip) ^ 2)) ^ 0.5
        cotaelip = p / Math.Cos(latelip) - n
        ' Truncate rounds toward zero, so a negative angle carries its sign into all three parts:
        ' -3.5 degrees gives -3, -30, 0.
        longrad = Math.Truncate(longmodegrad)
        lonmin = Math.Truncate((longmodegrad - longrad) * 60)
        lonseg = ((longmodegrad - longrad) * 60 - lonmin) * 60
        latgrad = Math.Truncate(latmodegrad)
        latmin = Math.Truncate((latmodegrad - latgrad) * 60)
        latseg = ((latmodegrad - latgrad) * 60 - latmin) * 60
    End Sub
#End Region


End Module
