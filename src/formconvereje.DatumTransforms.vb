' Converts coordinates between geodetic datums for the form. It shifts or Helmert-transforms
' geocentric XYZ, and turns geocentric XYZ into latitude, longitude and ellipsoidal height on the
' global or local ellipsoid. It also looks up the projection parameters for the selected country
' and datum in a table, parsing the table's degree strings. Results come back through ByRef
' parameters. The lookup needs mattabla, totmattabla, PaisSelec and DatumSelec set first, and the
' geodetic conversion needs the ellipsoid semi-axis fields set first.
Option Explicit On

Imports System.Math

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parameter set 1 (dX1…S1) is used when direccion is "iz_de", and set 2 for any other
    ''' direction. If metodo matches none of the branches, the outputs are not assigned and keep
    ''' whatever the caller passed in.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)

        Dim pi As Object = 3.1415926535897931
        Dim auxX, auxY, auxZ, s, a1, a2, a3 As Double

        If metodo = "Sin transformación" Or metodo = frase152 Or metodo = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If

        ' The "Molodensky" branch here applies only the three translations to the geocentric
        ' coordinates, with no rotation or scale.
        If metodo = "Molodensky" Then
            If direccion = "iz_de" Then
                auxX = Xentra + dX1
                auxY = Yentra + dY1
                auxZ = Zentra + dZ1
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ
            Else
                auxX = Xentra + dX2
                auxY = Yentra + dY2
                auxZ = Zentra + dZ2
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ
            End If
        End If

        If metodo = "Siete parámetros" Or metodo = frase153 Then
            If direccion = "iz_de" Then
                ' Rotations arrive in arcseconds and are turned into radians by /3600 and then
                ' ×pi/180, so 1" becomes about 4.848e-6 rad. The scale arrives in parts per
                ' million, so S1 = 2 gives a factor of 1.000002.
                a1 = pi / 180
                s = S1 / 1000000
                ' This is the small-angle linearised rotation, so each output axis mixes in the
                ' other two axes multiplied by the rotation angles. It is valid only because datum
                ' rotations are a few arcseconds at most.
                auxX = dX1 + (1 + s) * (Xentra + (Yentra * (rZ1 / 3600) * a1) - (Zentra * (rY1 / 3600) * a1))
                auxY = dY1 + (1 + s) * (Yentra + (Zentra * (rX1 / 3600) * a1) - (Xentra * (rZ1 / 3600) * a1))
                auxZ = dZ1 + (1 + s) * (Zentra + (Xentra * (rY1 / 3600) * a1) - (Yentra * (rX1 / 3600) * a1))
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ
            Else
                a1 = pi / 180
                s = S2 / 1000000
                auxX = dX2 + (1 + s) * (Xentra + (Yentra * (rZ2 / 3600) * a1) - (Zentra * (rY2 / 3600) * a1))
                auxY = dY2 + (1 + s) * (Yentra + (Zentra * (rX2 / 3600) * a1) - (Xentra * (rZ2 / 3600) * a1))
                auxZ = dZ2 + (1 + s) * (Zentra + (Xentra * (rY2 / 3600) * a1) - (Yentra * (rX2 / 3600) * a1))
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses Bowring's closed-form method, with no iteration. ambito "global" selects the global
    ''' ellipsoid axes, and any other value selects the local ones.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, Xentra As Double, Yentra As Double, Zentra As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)


        Dim excentricidad, excentricidad2, e, e2, lat As Double
        Dim A, B, a1, b1, lon, auxi As Double
        Dim pi As Object = 3.1415926535897931
        Dim latdec As Double

        If ambito = "global" Then

            A = facElipAGlobal
            B = facElipBGlobal
        Else
            A = facElipALocal
            B = facElipBLocal
        End If


        ' First eccentricity squared, (A²−B²)/A². Later steps use this squared value directly.
        excentricidad = ((A ^ 2) - (B ^ 2)) / (A ^ 2)
        e = excentricidad ^ 0.5

        ' Second eccentricity squared, (A²−B²)/B², which the latitude formula below needs.
        excentricidad2 = ((A ^ 2) - (B ^ 2)) / (B ^ 2)
        e2 = excentricidad2 ^ 0.5

        auxi = ((Xentra ^ 2) + (Yentra ^ 2)) ^ 0.5
        ' Parametric latitude θ, the starting angle for Bowring's latitude formula. auxi is the
        ' distance from the polar axis.
        lat = Atan(Zentra * A / (auxi * B))
        ' Atan only returns −90°…90°, so the lines below move the result into the right half of
        ' the circle using the sign of Y. For example, X = −1 and Y = 1 give −45°, and adding pi
        ' yields 135°.
        lon = Atan(Yentra / Xentra)


        If ((Yentra > 0) And (lon > 0)) Or ((Yentra < 0) And (lon < 0)) Then lon = lon
        If (Yentra > 0) And (lon < 0) Then lon = lon + pi
        If (Yentra < 0) And (lon > 0) Then lon = lon - pi
        ' Covers points on the negative X axis, where Y/X is −0 and Atan would return 0 instead of
        ' 180°.
        If (Yentra = 0) And (Xentra < 0) Then lon = pi

        ' Geodetic latitude from the formula atan((Z + e'²·B·sin³θ)/(p − e²·A·cos³θ)).
        a1 = Atan((Zentra + (excentricidad2 * B * (Sin(lat) ^ 3))) / (auxi - (excentricidad * A * (Cos(lat) ^ 3))))
        b1 = lon * (180 / pi)
        latdec = a1 * (180 / pi)

        ' Radius of curvature in the prime vertical at the computed latitude. The height is then
        ' the horizontal distance divided by cos(latitude), minus this radius.
        n = A ^ 2 / ((((A ^ 2) * (Cos(a1) ^ 2)) + ((B ^ 2) * (Sin(a1) ^ 2))) ^ 0.5)
        cotaelip = (auxi / Cos(a1)) - n

        ' Truncate rounds toward zero, so a negative angle gives negative degrees, minutes and
        ' seconds together. For example, 2.5125° becomes 2°, 30' and 45".
        longrad = Math.Truncate(b1)
        lonmin = Math.Truncate((b1 - longrad) * 60)
        lonseg = (((b1 - longrad) * 60) - lonmin) * 60

        latgrad = Math.Truncate(latdec)
        latmin = Math.Truncate((latdec - latgrad) * 60)
        latseg = (((latdec - latgrad) * 60) - latmin) * 60
    End Sub

    ''' <summary>
    ''' Scans rows 1 to totmattabla and uses the first row whose country column 1 equals PaisSelec
    ''' and whose key "column5/column18" equals DatumSelec. With no match, every output keeps its
    ''' incoming value.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double, ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1grad As Double, ByRef paralelo1min As Double, ByRef paralelo1seg As Double, ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)

        Dim i, totreg As Integer
        Dim hletralat As String = ""
        Dim latcent As String, lcent As String, hemilatcent As String, hemiloncent As String, paralel1 As String, paralel2 As String
        Dim datum As String = ""

        Dim auxg As Double
        Dim auxm As Double
        Dim auxs As Double

        totreg = totmattabla

        For i = 1 To totreg
            datum = Trim(mattabla(i, 5)) + "/" & Trim(mattabla(i, 18))
            If Trim(mattabla(i, 1)) = PaisSelec And datum = DatumSelec Then
                tipoproyectadas = Trim(mattabla(i, 3))
                latcent = Trim(mattabla(i, 6))
                hemilatcent = Trim(mattabla(i, 7))
                lcent = Trim(mattabla(i, 8))
                hemiloncent = Trim(mattabla(i, 9))
                falsonorte = Trim(Val(mattabla(i, 10)))
                falsoeste = Trim(Val(mattabla(i, 11)))
                factorescala = Trim(Val(mattabla(i, 12)))
                paralel1 = Trim(mattabla(i, 16))
                paralel2 = Trim(mattabla(i, 17))

                Call rut_descomponer_grados(latcent, auxg, auxm, auxs)
                ' A southern hemisphere flag negates each nonzero part separately. Zero parts are
                ' left as they are.
                If hemilatcent = "S" And auxg <> 0 Then latcentragrad = -auxg Else latcentragrad = auxg
                If hemilatcent = "S" And auxm <> 0 Then latcentramin = -auxm Else latcentramin = auxm
                If hemilatcent = "S" And auxs <> 0 Then latcentraseg = -auxs Else latcentraseg = auxs

                Call rut_descomponer_grados(lcent, auxg, auxm, auxs)
                ' Both "O" and "W" mark a west longitude, which is made negative.
                If (hemiloncent = "O" Or hemiloncent = "W") And auxg <> 0 Then loncentragrad = -auxg Else loncentragrad = auxg
                If (hemiloncent = "O" Or hemiloncent = "W") And auxm <> 0 Then loncentramin = -auxm Else loncentramin = auxm
                If (hemiloncent = "O" Or hemiloncent = "W") And auxs <> 0 Then loncentraseg = -auxs Else loncentraseg = auxs

                ' An empty parallel leaves its outputs untouched. Otherwise the hemisphere is read
                ' from the last character of the string itself, and only "S" negates.
                If Trim(paralel1) <> "" Then
                    Call rut_descomponer_grados(paralel1, auxg, auxm, auxs)
                    If Mid(paralel1, Len(paralel1), 1) = "S" Then
                        paralelo1grad = -auxg
                        paralelo1min = -auxm
                        paralelo1seg = -auxs
                    Else
                        paralelo1grad = auxg
                        paralelo1min = auxm
                        paralelo1seg = auxs
                    End If
                End If
                If Trim(paralel2) <> "" Then
                    Call rut_descomponer_grados(paralel2, auxg, auxm, auxs)
                    If Mid(paralel2, Len(paralel2), 1) = "S" Then
                        paralelo2grad = -auxg
                        paralelo2min = -auxm
                        paralelo2seg = -auxs
                    Else
                        paralelo2grad = auxg
                        paralelo2min = auxm
                        paralelo2seg = auxs
                    End If
                End If
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses strings such as "40º30'15''N" into numeric parts. Any marker combination not handled
    ''' below leaves those parts as 0.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)

        Dim posg, posm, poss, posp As Integer
        Dim auxg, auxm, auxs As String

        auxg = ""
        auxm = ""
        auxs = ""
        palabra = Trim(palabra)
        If palabra = "" Then
            grados = 0
            minutos = 0
            segundos = 0
            Exit Sub
        End If

        ' The trailing hemisphere letter is stripped here. Callers read the sign from the letter
        ' themselves.
        If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" Or Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" Or Mid(palabra, Len(palabra), 1) = "W" Then palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))

        posg = InStr(1, palabra, "º", vbTextCompare)
        posm = InStr(1, palabra, "'", vbTextCompare)
        ' The "''" seconds mark also contains "'", so posm equals poss when no separate minutes
        ' mark comes before it.
        poss = InStr(1, palabra, "''", vbTextCompare)
        posp = InStr(1, palabra, ".", vbTextCompare)

        ' Example "40º30'15''" gives posg = 3, posm = 6 and poss = 9, which yields "40", "30" and
        ' "15".
        If posg <> 0 And posm <> 0 And poss <> 0 Then
            auxg = Trim(Mid(palabra, 1, posg - 1))
            ' Handles a form like "40º15''", where the text between º and '' is taken as seconds
            ' and minutes stay empty.
            If posm = poss Then
                auxs = Trim(Mid(palabra, posg + 1, poss - 1 - posg))
            Else
                auxm = Trim(Mid(palabra, posg + 1, posm - 1 - posg))
                auxs = Trim(Mid(palabra, posm + 1, poss - 1 - posm))
            End If
        End If

        If posg <> 0 And posm <> 0 And poss = 0 Then
            auxg = (Mid(palabra, 1, posg - 1))
            auxm = (Mid(palabra, posg + 1, posm - 1 - posg))
        End If

        If posg <> 0 And posm = 0 And poss = 0 Then
            auxg = Mid(palabra, 1, posg - 1)
        End If

        ' With no markers at all, the whole text is taken as degrees, so a decimal such as "40.5"
        ' gives 40.5.
        If posg = 0 And posm = 0 And poss = 0 Then
            auxg = palabra
        End If
        ' Val reads up to the first character that is not part of a number, and gives 0 for empty
        ' parts.
        grados = Val(auxg)
        minutos = Val(auxm)
        segundos = Val(auxs)


    End Sub

End Class
