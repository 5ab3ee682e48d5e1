' Converts survey points between projected, geodetic and geocentric coordinates, and also handles
' several buttons on the form. The pipeline in ruttransformar_ProyectadasGlo_ProyectadosLoc first
' looks up projection and datum-shift parameters in the rows of mattabla that match PaisSelec,
' proyecselec and DatumSelec. It then chains five conversions: projected to geodetic on the global
' ellipsoid, geodetic to geocentric, a geocentric datum shift, geocentric to geodetic on the local
' ellipsoid, and geodetic back to projected. Steps communicate through ByRef outputs and shared
' fields such as NN, CalOndulacionFets, Zortogeneral and finalizar, and the pipeline checks
' finalizar after every step so that it can stop early. Helper routines parse degree strings,
' split NMEA-style values and pad text.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

#Region "Rutinas Convertir datos"

    ''' <summary>
    ''' Passes nomgentot to the chart form through nompuntostot and sets llamaconverpunt before
    ''' Show, so both are already set when the new form's Load code runs; the form opens modeless.
    ''' </summary>
    Private Sub graficpunt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficpunt.Click
        Dim formgraficpunto As New formgraficpunto
        Dim listanomdatos As String
        listanomdatos = nomgentot
        nompuntostot = listanomdatos
        llamaconverpunt = True
        formgraficpunto.Show()
    End Sub
    ''' <summary>
    ''' Converts degrees, minutes and seconds to radians, then applies the ellipsoid formulas. X =
    ''' (N+h)·cos(lat)·cos(lon), Y = (N+h)·cos(lat)·sin(lon) and Z = ((b²/a²)·N+h)·sin(lat).
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double,
                                                ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByVal Helip As Double,
                                                ByVal Zorto As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        'Pasar coordenadas de geodésicas a geocentricas
        Dim pi As Object = Math.PI
        Dim p As Double
        Dim Elipa, Elipb As Double
        Dim lat As Double
        Dim [Long] As Double
        Dim radioN As Double
        ' The undulation NN is computed only once, for a global conversion, and only while
        ' CalOndulacionFets is False. Later calls and every local call reuse the NN already held.
        ' If calcul_ondulacio sets finalizar, the sub returns before Xsal, Ysal and Zsal are
        ' written, so they keep the caller's values.
        If ambito = "global" And Not Trim(tipoGeoide) = frase40 And Not CalOndulacionFets Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, NN)

            If finalizar Then Exit Sub

            CalOndulacionFets = True

        End If
        ' Fills in whichever height is zero from the other. With NN = 50, Helip 150 and Zorto 0
        ' give Zorto 100, and Helip 0 and Zorto 100 give Helip 150. When both are zero, Helip
        ' becomes NN. When both are nonzero, neither changes.
        If Not Helip = 0 And Zorto = 0 Then
            Zorto = Helip - NN 'ondulacion 
        ElseIf Helip = 0 And Not Zorto = 0 Then
            Helip = NN + Zorto
        ElseIf Helip = 0 And Zorto = 0 Then
            Helip = NN + Zorto
        End If
        ' Zorto is ByVal, so Zortogeneral is the only place where the derived orthometric height
        ' remains after the call.
        Zortogeneral = Zorto
        If ambito = "global" Then
            Elipa = facElipAGlobal
            Elipb = facElipBGlobal
        Else
            Elipa = facElipALocal
            Elipb = facElipBLocal
        End If
        ' All three parts must carry the same sign, as the decomposition routines produce them.
        ' Degrees 40, minutes 30 and seconds 0 give 40.5, and -3, -30, 0 give -3.5.
        [Long] = ((lonsegundos / 60) + lonminutos) / 60 + longrados
        lat = ((latsegundos / 60) + latminutos) / 60 + latgrados
        [Long] = [Long] * (pi / 180)
        lat = lat * (pi / 180)
        p = Helip
        ' Prime-vertical radius N = a² / sqrt(a²cos²lat + b²sin²lat). At lat 0 it equals a, so X =
        ' (a+h)·cos(lon) and Z = 0.
        radioN = ((Elipa ^ 2) / ((Elipa ^ 2 * Math.Cos(lat) ^ 2 + (Elipb ^ 2) * (Math.Sin(lat) ^ 2)) ^ 0.5))
        Xsal = (((radioN + Helip) * Math.Cos(lat)) * Math.Cos([Long]))
        Ysal = (((radioN + Helip) * Math.Cos(lat)) * Math.Sin([Long]))
        ' At lat 90°, N = a²/b, so Z = (b²/a²)(a²/b) + h = b + h.
        Zsal = (((((Elipb ^ 2) / (Elipa ^ 2)) * radioN) + Helip) * Math.Sin(lat))
    End Sub
    ''' <summary>
    ''' direccion "iz_de" selects parameter set 1 and any other value selects set 2. If metodo
    ''' matches none of the recognised names, the outputs are left as they were passed in.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double,
                                                  ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double,
                                                  ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double,
                                                  ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double,
                                                  ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim pi As Object = Math.PI
        Dim auxX, auxY, auxZ, S, f As Double
        ' An empty method, the literal name or its translated label all mean an identity copy.
        If metodo = "Sin transformación" Or metodo = leeretiqueta("conver_ejes", "frase152") Or metodo = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If
        ' Under this name the code applies only the three translations, with no rotation or scale.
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

        ' The method is matched either by its literal name or by its translated label.
        If metodo = "Siete parámetros" Or metodo = leeretiqueta("conver_ejes", "frase153") Then
            If direccion = "iz_de" Then
                ' Rotations are given in arcseconds and become radians through r/3600·π/180, while
                ' the small-angle rotation matrix is applied linearly.
                f = (pi / 180)

                ' The scale is given in parts per million, so S1 = 1 multiplies the rotated vector
                ' by 1.000001.
                S = S1 / 1000000
                auxX = dX1 + (1 + S) * (Xentra + Yentra * (rZ1 / 3600) * f - Zentra * (rY1 / 3600) * f)
                auxY = dY1 + (1 + S) * (Yentra + Zentra * (rX1 / 3600) * f - Xentra * (rZ1 / 3600) * f)
                auxZ = dZ1 + (1 + S) * (Zentra + Xentra * (rY1 / 3600) * f - Yentra * (rX1 / 3600) * f)
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ

            Else
                f = (pi / 180)

                ' This branch applies the same formula with the set 2 parameters.
                S = S2 / 1000000

                auxX = dX2 + (1 + S) * (Xentra + Yentra * (rZ2 / 3600) * f - Zentra * (rY2 / 3600) * f)
                auxY = dY2 + (1 + S) * (Yentra + Zentra * (rX2 / 3600) * f - Xentra * (rZ2 / 3600) * f)
                auxZ = dZ2 + (1 + S) * (Zentra + Xentra * (rY2 / 3600) * f - Yentra * (rX2 / 3600) * f)
                Xsal = auxX
                Ysal = auxY
                Zsal = auxZ
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses a one-step, non-iterative latitude formula based on the parametric angle auxP. It
    ''' returns degrees, minutes and seconds and the ellipsoidal height. The global or local
    ''' ellipsoid is chosen by ambito.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double,
                                         ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double,
                                         ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)
        Dim pi As Object = Math.PI
        Dim Elipa, Elipb, exce, exce2, excp, excp2 As Double
        Dim lat, [long], auxP, raizXY As Double
        Dim latdecimal, longdecimal As Double
        If ambito = "global" Then
            Elipa = facElipAGlobal
            Elipb = facElipBGlobal
        Else
            Elipa = facElipALocal
            Elipb = facElipBLocal
        End If
        ' exce2 is the first eccentricity squared (a²−b²)/a², and excp2 is the second eccentricity
        ' squared (a²−b²)/b².
        exce2 = (Elipa ^ 2 - Elipb ^ 2) / Elipa ^ 2
        exce = exce2 ^ 0.5
        excp2 = (Elipa ^ 2 - Elipb ^ 2) / Elipb ^ 2
        excp = excp2 ^ 0.5
        raizXY = (Xentra ^ 2 + Yentra ^ 2) ^ 0.5
        ' auxP = atan(Z·a / (p·b)), where p = sqrt(X²+Y²).
        auxP = Math.Atan((Zentra * Elipa) / (raizXY * Elipb))
        ' Atan gives only −90°..90°, so the following branches move the result into the right
        ' quadrant using the sign of Y. For X = −1 and Y = 1, Atan gives −45° and adding π gives
        ' 135°.
        [long] = Math.Atan((Yentra / Xentra))
        ' This branch already has the correct quadrant and leaves the value unchanged.
        If (Yentra > 0 And [long] > 0) Or (Yentra < 0 And [long] < 0) Then
            [long] = [long]
        ElseIf Yentra > 0 And [long] < 0 Then
            [long] = [long] + pi
        ElseIf Yentra < 0 And [long] > 0 Then
            [long] = [long] - pi
        ElseIf Yentra = 0 And Xentra < 0 Then
            [long] = pi
        End If
        ' lat = atan((Z + e'²·b·sin³auxP) / (p − e²·a·cos³auxP)).
        lat = Math.Atan((Zentra + (excp2 * Elipb) * (Math.Sin(auxP) ^ 3)) / (raizXY - (exce2 * Elipa) * (Math.Cos(auxP) ^ 3)))
        longdecimal = [long] * (180 / pi)
        latdecimal = lat * (180 / pi)
        ' n receives the prime-vertical radius at the computed latitude, and the height is
        ' p/cos(lat) − n.
        n = Elipa ^ 2 / ((Elipa ^ 2 * (Math.Cos(lat) ^ 2)) + ((Elipb ^ 2) * (Math.Sin(lat) ^ 2))) ^ 0.5
        cotaelip = raizXY / Math.Cos(lat) - n 'geodesicas
        ' Truncate rounds toward zero, so negative angles split into parts that are all negative.
        ' For example, −3.5° gives −3, −30 and 0, which matches the sign convention used elsewhere
        ' in this file.
        longrad = Math.Truncate(longdecimal)
        lonmin = Math.Truncate((longdecimal - longrad) * 60)
        lonseg = ((longdecimal - longrad) * 60 - lonmin) * 60
        latgrad = Math.Truncate(latdecimal)
        latmin = Math.Truncate((latdecimal - latgrad) * 60)
        latseg = ((latdecimal - latgrad) * 60 - latmin) * 60
    End Sub
    ''' <summary>
    ''' Only the first row whose country matches PaisSelec and whose "ellipsoid/datum" key matches
    ''' DatumSelec is used. If no row matches, every ByRef output keeps the caller's value.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, ByRef latcentragrad As Double, ByRef latcentramin As Double,
                                           ByRef latcentraseg As Double, ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double,
                                           ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1grad As Double,
                                           ByRef paralelo1min As Double, ByRef paralelo1seg As Double, ByRef paralelo2grad As Double, ByRef paralelo2min As Double,
                                           ByRef paralelo2seg As Double)
        Dim i As Integer
        Dim grados, minutos, segundos As Double
        Dim clavelatcenpro, clavelaparal1, clavelaparal2, claveloncenproy, frase As String
        Dim elip_dat_pro As String
        Dim mlatcen, mloncen As String
        frase = ""
        elip_dat_pro = ""
        For i = 1 To totmattabla
            ' Builds the same "column5/column18" key format that DatumSelec is compared against.
            elip_dat_pro = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            If Trim(mattabla(i, 1)) = PaisSelec And elip_dat_pro = DatumSelec Then
                tipoproyectadas = Trim(mattabla(i, 3))
                clavelatcenpro = Trim(mattabla(i, 6))
                mlatcen = Trim(mattabla(i, 7))
                claveloncenproy = Trim(mattabla(i, 8))
                mloncen = Trim(mattabla(i, 9))
                falsonorte = Trim(Val(mattabla(i, 10)))
                falsoeste = Trim(Val(mattabla(i, 11)))
                factorescala = Trim(Val(mattabla(i, 12)))
                clavelaparal1 = Trim(mattabla(i, 16))
                clavelaparal2 = Trim(mattabla(i, 17))
                ' The hemisphere letters come from separate columns, and only nonzero parts are
                ' negated, so a zero part stays positive.
                Call rut_descomponer_grados(clavelatcenpro, grados, minutos, segundos)
                If mlatcen = "S" And Not grados = 0 Then
                    latcentragrad = -grados
                Else
                    latcentragrad = grados
                End If
                If mlatcen = "S" And Not minutos = 0 Then
                    latcentramin = -minutos
                Else
                    latcentramin = minutos
                End If
                If mlatcen = "S" And Not segundos = 0 Then
                    latcentraseg = -segundos
                Else
                    latcentraseg = segundos
                End If
                Call rut_descomponer_grados(claveloncenproy, grados, minutos, segundos)
                If (mloncen = "O" Or mloncen = "W") And Not grados = 0 Then
                    loncentragrad = -grados
                Else
                    loncentragrad = grados
                End If
                If (mloncen = "O" Or mloncen = "W") And Not minutos = 0 Then
                    loncentramin = -minutos
                Else
                    loncentramin = minutos
                End If
                If (mloncen = "O" Or mloncen = "W") And Not segundos = 0 Then
                    loncentraseg = -segundos
                Else
                    loncentraseg = segundos
                End If
                ' An empty parallel key leaves that parallel's outputs untouched. Otherwise the
                ' sign comes from the key's own final letter, and only S negates it.
                If Not Trim(clavelaparal1) = "" Then
                    Call rut_descomponer_grados(clavelaparal1, grados, minutos, segundos)
                    If Mid(clavelaparal1, Len(clavelaparal1), 1) = "S" Then
                        paralelo1grad = -grados
                        paralelo1min = -minutos
                        paralelo1seg = -segundos
                    Else
                        paralelo1grad = grados
                        paralelo1min = minutos
                        paralelo1seg = segundos
                    End If
                End If
                If Not Trim(clavelaparal2) = "" Then
                    Call rut_descomponer_grados(clavelaparal2, grados, minutos, segundos)
                    If Mid(clavelaparal2, Len(clavelaparal2), 1) = "S" Then
                        paralelo2grad = -grados
                        paralelo2min = -minutos
                        paralelo2seg = -segundos
                    Else
                        paralelo2grad = grados
                        paralelo2min = minutos
                        paralelo2seg = segundos
                    End If
                End If
                ' Stops at the first match, so duplicate rows after it are ignored.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses text such as "40º25'30''N" into numeric parts. Empty text gives 0 for all three
    ''' parts. A trailing hemisphere letter is stripped but does not change the sign.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim p1, p2, p3, p4 As Integer
        Dim Gbuscada As String = ""
        Dim Mbuscada As String = ""
        Dim Sbuscada As String = ""

        palabra = Trim(palabra)
        If Trim(palabra) = "" Then
            grados = 0
            minutos = 0
            segundos = 0
            Exit Sub
        End If

        ' Only the final character is checked, and an uppercase N, S, E, O or W is removed.
        If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" Or
            Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" Or
            Mid(palabra, Len(palabra), 1) = "W" Then
            palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))
        End If

        ' p2 finds the first single quote and p3 the first pair of quotes. When minutes are
        ' absent, the first single quote is the start of the pair, so p2 equals p3.
        p1 = InStr(1, palabra, "º", CompareMethod.Text)
        p2 = InStr(1, palabra, "'", CompareMethod.Text)
        p3 = InStr(1, palabra, "''", CompareMethod.Text)
        p4 = InStr(1, palabra, ".", CompareMethod.Text)
        ' "40º25'30''" gives p1=3, p2=6 and p3=9, which yields 40, 25 and 30. "40º30''" gives
        ' p2=p3=6, so only seconds are filled.
        If Not p1 = 0 And Not p2 = 0 And Not p3 = 0 Then
            Gbuscada = Trim(Mid(palabra, 1, p1 - 1))
            If p2 = p3 Then
                Sbuscada = Trim(Mid(palabra, p1 + 1, p3 - 1 - p1))
            Else
                Mbuscada = Trim(Mid(palabra, p1 + 1, p2 - 1 - p1))
                Sbuscada = Trim(Mid(palabra, p2 + 1, p3 - 1 - p2))
            End If
        End If

        ' Degrees and minutes only: "40º25'" yields 40 and 25.
        If Not p1 = 0 And Not p2 = 0 And p3 = 0 Then
            Gbuscada = Mid(palabra, 1, p1 - 1)
            Mbuscada = Mid(palabra, p1 + 1, p2 - 1 - p1)
        End If

        If Not p1 = 0 And p2 = 0 And p3 = 0 Then
            Gbuscada = Mid(palabra, 1, p1 - 1)
        End If

        ' A plain number is taken whole as degrees. Any other mix, such as a quote without º,
        ' leaves every part empty, and Val then returns 0 for each.
        If p1 = 0 And p2 = 0 And p3 = 0 Then Gbuscada = palabra
        grados = Val(Gbuscada)
        minutos = Val(Mbuscada)
        segundos = Val(Sbuscada)
    End Sub
    ''' <summary>
    ''' The dialog opens on the current button colour, and cancelling leaves the colour unchanged.
    ''' </summary>
    Private Sub colico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colico.Click
        ColorDialog1.Color = colico.BackColor

        If ColorDialog1.ShowDialog = DialogResult.OK Then
            colico.BackColor = ColorDialog1.Color
        End If
    End Sub

#End Region

#Region "Prueba transformaciones"

    ''' <summary>
    ''' Opens a modal dialog and blocks until it closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ObjTrans As New FormTransfer
        ObjTrans.ShowDialog()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ObjTrans As New Formprueba2
        ObjTrans.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' Text at or beyond num is returned unchanged, not truncated.
    ''' </summary>
    Private Sub rut_espacios(ByVal frase As String, ByVal num As Integer, ByRef frasefinal As String)
        'rutina que crea espacios en blancos delante y detras de una frase hasta una longitud determinada
        frasefinal = frase
        ' Pads left first and then right, so an odd shortfall puts the extra space on the left.
        ' "ab" with num 5 becomes "  ab ".
        While True
            If Len(frasefinal) < num Then frasefinal = " " & frasefinal
            If Len(frasefinal) < num Then frasefinal = frasefinal & " "
            If Len(frasefinal) >= num Then Exit While
        End While
    End Sub
    ''' <summary>
    ''' Reads the integer part as degrees followed by two digits of minutes, and turns the
    ''' fractional part into seconds. 4025.5 gives 40, 25 and 30.
    ''' </summary>
    Private Sub rut_desglosar_NMEA(ByVal GGMMmmmm As Double, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim auxmin As Double
        Dim Gradosnum As Integer
        Dim GradosFinal As String
        Dim Gclaro As String
        Dim Mclaro As String
        ' Str adds a leading space for positive values, and Trim removes it. Padding to two digits
        ' means 5.5 gives degrees 0, minutes 5 and seconds 30.
        Gradosnum = Math.Truncate(GGMMmmmm)
        GradosFinal = Trim(Str(Gradosnum))
        If Len(GradosFinal) < 2 Then GradosFinal = "0" & GradosFinal
        Gclaro = Mid(GradosFinal, 1, Len(GradosFinal) - 2)
        Mclaro = Mid(GradosFinal, Len(GradosFinal) - 1, 2)
        auxmin = GGMMmmmm - Gradosnum
        segundos = auxmin * 60
        grados = Val(Gclaro)
        minutos = Val(Mclaro)
        ' For negative input, Str keeps the minus on the degrees and the fraction is already
        ' negative, so only the minutes need negating. -4025.5 gives -40, -25, -30, and -30.5
        ' (degrees 0) gives 0, -30, -30.
        If GGMMmmmm < 0 Then
            minutos = -Math.Abs(minutos)
        End If
    End Sub
    ''' <summary>
    ''' The result is written to XXout, YYout and ZZout only when every step finishes without
    ''' finalizar being set.
    ''' </summary>
    Private Sub ruttransformar_ProyectadasGlo_ProyectadosLoc(ByVal tipoGeoide As String, ByVal XXin As Double, ByVal YYin As Double, ByVal ZZin As Double,
                                                             ByVal Huso As Integer, ByVal Hemi As String, ByRef XXout As Double, ByRef YYout As Double, ByRef ZZout As Double)
        Dim i As Integer
        Dim ambito As String
        Dim dirX As String
        Dim auxXuno, auxYuno, auxZuno, auxparam As Double
        Dim longgrad, longmin, longseg As Double
        Dim latgrad, latmin, latseg As Double
        Dim cotaelip, cotaorto As Double
        Dim auxsal1, auxsal2, auxsal3, auxsal4 As Double
        Dim auxlongrad, auxlongmin, auxlongseg As Double
        Dim auxGrad2, auxMin2, auxSeg2, auxcota As Double
        Dim auxX2, auxY2, auxZ2 As Double
        Dim auxXint, auxYint, auxZint As Double
        Dim auxXIntSeg, auxYIntSeg, auxZIntSeg As Double
        Dim elip_dat_cali, pais, proyec As String

        ' The direction is fixed, so only parameter set 1 (dX1..S1) is applied in step 3.
        dirX = "iz_de"

        ' Cleared so that a previous value does not remain when no table row matches.
        tipoproyectadas = ""
        Call rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad,
                                        loncentramin, loncentraseg, falsonorte, falsoeste, factorescala,
                                        paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min,
                                        paralelo2seg)
        ' If no row matches, metodo stays empty and step 3 copies the coordinates unchanged.
        metodo = ""
        For i = 1 To totmattabla
            pais = Trim(mattabla(i, 1))
            proyec = Trim(mattabla(i, 3))
            elip_dat_cali = Trim(mattabla(i, 5)) & "/" & Trim(mattabla(i, 18))
            ' There is no Exit For, so the last matching row provides the parameters, unlike the
            ' first-match lookup in rut_buscardatos_proyectada.
            If pais = PaisSelec And proyec = proyecselec And elip_dat_cali = DatumSelec Then
                metodo = Trim(mattabla(i, 19))
                dX1 = Val(Trim(mattabla(i, 20)))
                dY1 = Val(Trim(mattabla(i, 21)))
                dZ1 = Val(Trim(mattabla(i, 22)))
                rX1 = Val(Trim(mattabla(i, 23)))
                rY1 = Val(Trim(mattabla(i, 24)))
                rZ1 = Val(Trim(mattabla(i, 25)))
                S1 = Val(Trim(mattabla(i, 26)))
                dX2 = Val(Trim(mattabla(i, 27)))
                dY2 = Val(Trim(mattabla(i, 28)))
                dZ2 = Val(Trim(mattabla(i, 29)))
                rX2 = Val(Trim(mattabla(i, 30)))
                rY2 = Val(Trim(mattabla(i, 31)))
                rZ2 = Val(Trim(mattabla(i, 32)))
                S2 = Val(Trim(mattabla(i, 33)))
            End If
        Next
        ' The hemisphere-sign settings come from the last row of the selected country.
        For i = 1 To totmattabla
            pais = Trim(mattabla(i, 1))
            If pais = Trim(PaisSelec) Then
                LatitudPositiva = Trim(mattabla(i, 13))
                LongitudPositiva = Trim(mattabla(i, 14))
            End If
        Next
        '---------------------------------------------------------------------------------------------------------------------------
        'Paso 1 de proyectadas global a geodésicas global; debe haber transformación Molodensky en otro caso sería incoherente
        auxXuno = XXin
        auxYuno = YYin
        auxZuno = ZZin
        auxparam = 0
        Huso11 = Huso
        Hemi11 = Hemi
        ambito = "global"

        ' auxparam is 0 for this call, and the zone and hemisphere are copied into Huso11 and
        ' Hemi11 before use.
        Call FFtrans_ProyectadasUTM_Geodesicas(ambito, auxXuno, auxYuno, auxZuno, auxparam, Huso11, Hemi11,
                                               latcentragrad, latcentramin, latcentraseg, loncentragrad,
                                               loncentramin, loncentraseg, falsonorte, falsoeste, factorescala,
                                               paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min,
                                               paralelo2seg, longgrad, longmin, longseg, latgrad, latmin, latseg,
                                               cotaelip, cotaorto, auxsal1, auxsal2, auxsal3, auxsal4)

        ' A set finalizar ends the pipeline here and at every later step, leaving the outputs
        ' unchanged.
        If finalizar Then Exit Sub

        '---------------------------------------------------------------------------------------------------------------------------
        'Paso 2 de pasar de geodesica a geocentricas; usuario debe poner una transformación , así que se aplicará el sentido de la transformación

        auxlongrad = longgrad
        auxlongmin = longmin
        auxlongseg = longseg
        auxGrad2 = latgrad
        auxMin2 = latmin
        auxSeg2 = latseg
        auxcota = cotaelip

        ambito = "global"

        ' The ellipsoidal height from step 1 is passed as Helip and the orthometric height as
        ' Zorto. The geodetic-to-geocentric routine may derive whichever of the two is missing
        ' from NN.
        Call FFtrans_Geodesicas_Geocentricas(ambito, auxlongrad, auxlongmin, auxlongseg, auxGrad2, auxMin2,
                                             auxSeg2, auxcota, cotaorto, auxX2, auxY2, auxZ2)

        If finalizar Then Exit Sub

        '---------------------------------------------------------------------------------------------------------------------------
        'Parte 3, de Geocentricas a geocentricas (ETRS a ED50 ó al revez)

        'pasado al otro datum pero con las transf directas iz_de
        auxXint = auxX2
        auxYint = auxY2
        auxZint = auxZ2
        auxXuno = auxXint
        auxYuno = auxYint
        auxZuno = auxZint

        ' auxX2..auxZ2 already hold the input values, so an unrecognised method leaves them equal
        ' to the input.
        Call FFtrans_Geocentricas_Geocentricas(dirX, auxXuno, auxYuno, auxZuno, metodo, dX1, dY1, dZ1, rX1,
                                               rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2,
                                               auxX2, auxY2, auxZ2)

        If finalizar Then Exit Sub

        'Parte 4, de geocentricas a geodesicas (en el local con Gr 80); pasarlo al datum final

        auxXIntSeg = auxX2
        auxYIntSeg = auxY2
        auxZIntSeg = auxZ2
        auxXuno = auxXIntSeg
        auxYuno = auxYIntSeg
        auxZuno = auxZIntSeg

        ambito = "local"

        ' Uses the local ellipsoid and overwrites the step 1 angles and height with values on the
        ' target datum.
        Call FFtrans_Geocentricas_Geodesicas(ambito, auxXuno, auxYuno, auxZuno, longgrad, longmin, longseg, latgrad, latmin, latseg, cotaelip)

        If finalizar Then Exit Sub


        '---------------------------------------------------------------------------------------------------------------------------
        'Parte 5 pasar de geodesicas a proyectadas

        auxlongrad = longgrad
        auxlongmin = longmin
        auxlongseg = longseg
        auxGrad2 = latgrad
        auxMin2 = latmin
        auxSeg2 = latseg
        auxcota = cotaelip
        ambito = "local"
        ' The outputs are cleared so that a result left over from step 2 or step 3 cannot pass
        ' through.
        auxX2 = 0
        auxY2 = 0
        auxZ2 = 0

        Call FFtrans_Geodesicas_Proyectadas(ambito, auxlongrad, auxlongmin, auxlongseg, auxGrad2, auxMin2, auxSeg2, auxcota,
                                            tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad,
                                            loncentramin, loncentraseg, falsonorte, falsoeste, factorescala,
                                            paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min,
                                            paralelo2seg, auxX2, auxY2, auxZ2, auxsal1, auxsal2, auxsal3, auxsal4)

        If finalizar Then Exit Sub

        ' Z is the height produced by the final projection step.
        XXout = auxX2
        YYout = auxY2
        ZZout = auxZ2

    End Sub
End Class
