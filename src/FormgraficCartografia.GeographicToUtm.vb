Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each DMS part is added as given, so negative angles need all parts negative: -3, 30, 0 gives
    ''' -2.5, while -3, -30, 0 gives -3.5.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_ProyectadasUTM(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double, ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double, ByRef ZZsal As Double, ByRef kk As Double, ByRef wwgrad As Double, ByRef wwmin As Double, ByRef wwseg As Double)
        Dim Ni, ni2, t, A, C, C2, C3, C4, C5, C6, C7, C8, M, U, M0, M2, M4, M6, M8, E, Elon, E4, Ya, Yf, Huso, a1f, ecc, Lat, Lon, Lonori, Yori As Double
        Dim ZonaHuso As Integer
        Dim ele As String = ""
        Dim e2 As Double

        ' Only "global" sets the WGS84 semi-axes; any other ambito leaves a1f and Yf at zero.
        If ambito = "global" Then
            a1f = 6378137
            Yf = 6356752.314245
        End If

        'factor de escala
        Huso = 0.9996

        ' First eccentricity squared; later ni2 is reused for eta = t*cos(Lon).
        e2 = (a1f ^ 2 - Yf ^ 2) / a1f ^ 2

        ecc = e2 ^ 0.5
        ni2 = (a1f ^ 2 - Yf ^ 2) / Yf ^ 2

        t = ni2 ^ 0.5
        'longitud
        Elon = (lonsegundos / 60 + lonminutos) / 60 + longrados

        'latitud
        Ya = (latsegundos / 60 + latminutos) / 60 + latgrados
        'longitud a radianes
        Lat = Elon * (pi / 180)
        'latitud a radianes
        Lon = Ya * (pi / 180)

        'Huso UTM
        ZonaHuso = Fix((180 + Elon) / 6) + 1

        'longitud del meridiano central del huso
        Lonori = (ZonaHuso - 30) * 6 - 3
        'latitud del origen
        Yori = Fix(Ya / 8 + 11)

        'Radio de curvatura en el 1er vertical. N (parametro vital)
        Ni = (a1f / (1 - e2 * Sin(Lon) ^ 2) ^ 0.5)

        'segundo parametro vital
        ni2 = t * Cos(Lon)

        'diferencia longitudinal
        A = (Elon - Lonori) * pi / 180

        'componentes elipsoidales
        C = Ni * Cos(Lon)
        ' Series coefficients in powers of A, the longitude difference in radians from the central
        ' meridian.
        C2 = -(1 / 2) * (Ni) * (Cos(Lon) ^ 2) * Tan(Lon)
        C3 = -(1 / 6) * (Ni) * (Cos(Lon) ^ 3) * ((1 - Tan(Lon) ^ 2) + ni2 ^ 2)
        C4 = (1 / 24) * (Ni) * (Cos(Lon) ^ 4) * Tan(Lon) * ((5 - Tan(Lon) ^ 2) + 9 * ni2 ^ 2 + 4 * ni2 ^ 4)
        C5 = (1 / 120) * (Ni) * (Cos(Lon) ^ 5) * ((5 - 18 * Tan(Lon) ^ 2) + Tan(Lon) ^ 4 + 14 * ni2 ^ 2 - 58 * ni2 ^ 2 * Tan(Lon) ^ 2)
        C6 = -(1 / 720) * (Ni) * (Cos(Lon) ^ 6) * Tan(Lon) * ((61 - 58 * Tan(Lon) ^ 2) + Tan(Lon) ^ 4 + 270 * ni2 ^ 2 - 330 * ni2 ^ 2 * Tan(Lon) ^ 2)
        C7 = -(1 / 5040) * (Ni) * (Cos(Lon) ^ 7) * ((61 - 479 * Tan(Lon) ^ 2) + 179 * Tan(Lon) ^ 4 - Tan(Lon) ^ 6)
        C8 = (1 / 40320) * (Ni) * (Cos(Lon) ^ 8) * Tan(Lon) * ((1385 - 3111 * Tan(Lon) ^ 2) + 543 * Tan(Lon) ^ 4 - Tan(Lon) ^ 6)

        'componentes  TM

        M0 = 1 + (3 / 4) * ecc ^ 2 + (45 / 64) * ecc ^ 4 + (175 / 256) * ecc ^ 6 + (11025 / 16384) * ecc ^ 8

        ' M0..M8 are truncated at ecc^8 for the meridian arc below.
        M2 = (3 / 4) * ecc ^ 2 + (15 / 16) * ecc ^ 4 + (525 / 512) * ecc ^ 6 + (2205 / 2048) * ecc ^ 8
        M4 = (15 / 64) * ecc ^ 4 + (105 / 256) * ecc ^ 6 + (2205 / 4096) * ecc ^ 8
        M6 = (35 / 512) * ecc ^ 6 + (315 / 2048) * ecc ^ 8
        M8 = (315 / 16384) * ecc ^ 8
        'Arco del meridiano M. M0*Lon-1/2 M2 Sen2 Lon+1/4 M4 sen 4 lon- 1/6 M6 sen 6 lon+ 1/8 M8 sen8 lon

        M = a1f * (1 - e2) * (M0 * Lon - M2 / 2 * Sin(2 * Lon) + M4 / 4 * Sin(4 * Lon) - M6 / 6 * Sin(6 * Lon) + M8 / 8 * Sin(8 * Lon))

        'componente este TM
        E = (C * A - C3 * A ^ 3 + C5 * A ^ 5 - C7 * A ^ 7) * Huso
        'componente norte elipsoidal
        E4 = (M - C2 * A ^ 2 + C4 * A ^ 4 - C6 * A ^ 6 + C8 * A ^ 8) * Huso

        'U Corrimiento de la base de la proyeccion UTM  en la componente Norte
        U = A * Sin(Lon) + A ^ 3 / 3 * Sin(Lon) * Cos(Lon) ^ 2 * (1 + 3 * ni2 ^ 2 + 2 * ni2 ^ 4) + A ^ 5 / 15 * Sin(Lon) * Cos(Lon) ^ 4 * (2 - Tan(Lon) ^ 2)
        ' U is converted to degrees before the DMS split.
        U = (U * 180) / (pi)

        'coeficiente de desvio en el paso de la latitud elipsoidal a la proyectada
        kk = Huso * (1 + (A ^ 2 / 2) * Cos(Lon) ^ 2 * (1 - Tan(Lon) ^ 2 + ni2 ^ 2)) * (1 + (A ^ 2 / 2) * Sin(Lon) ^ 2)

        'deflexion en grados,minutos,segundos
        wwgrad = Fix(U)
        ' Fix truncates toward zero, so a negative U keeps one sign in every part: -1.5 gives -1,
        ' -30, 0.
        wwmin = Fix((U - wwgrad) * 60)
        wwseg = ((U - wwgrad) * 60 - wwmin) * 60

        Ya = (latsegundos / 60 + latminutos) / 60 + latgrados

        ' False easting puts the central meridian at 500000 m.
        Xsal = E + 500000

        ' Southern points get a 10000000 m false northing.
        If Ya >= 0 Then
            Ysal = E4
        Else
            Ysal = 10000000 + E4
        End If

        ' Heights are passed through unchanged.
        Zsal = Helip
        ZZsal = Zorto

    End Sub

End Class
