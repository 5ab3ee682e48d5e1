' Converts coordinates between geocentric Cartesian frames and into geodetic latitude, longitude
' and ellipsoidal height, reads a projection's parameters from the loaded table, and writes points
' and axis elements to random-access files before showing FormReplanProyec_Puntos. The geocentric
' routines return their results through ByRef arguments and choose a parameter set from a
' direction or scope string. The projection lookup uses rut_descomponer_grados to split
' degree-minute-second text and then applies hemisphere signs. Form-level state such as mattabla,
' PaisSelec, DatumSelec, alistpun, alist and direccionbase is read here but never filled.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A direccion of "iz_de" uses the parameter set ending in 1, and any other value uses the set
    ''' ending in 2. If metodo matches none of the three branches, Xsal, Ysal and Zsal keep whatever
    ''' values the caller passed in.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas(ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByVal metodo As String, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)

        Dim piconv = Math.PI, S As Double
        Dim rad, coefa, coefe, k1 As Double
        Dim YY3 As Integer

        ' The pass-through case copies the input unchanged, so callers get valid outputs even when
        ' no datum shift is selected.
        If metodo = "Sin transformación" Or metodo = frase28 Or metodo = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If

        ' In this branch only the translations are applied, so the rotation and scale arguments
        ' are ignored. Example: Xentra 4000000 with dX1 -100 gives Xsal 3999900.
        If metodo = "Molodensky" Then

            If direccion = "iz_de" Then


                coefa = Xentra + dX1
                coefe = Yentra + dY1
                k1 = Zentra + dZ1
                Xsal = coefa
                Ysal = coefe
                Zsal = k1
            Else

                coefa = Xentra + dX2
                coefe = Yentra + dY2
                k1 = Zentra + dZ2
                Xsal = coefa
                Ysal = coefe
                Zsal = k1
            End If
        End If

        ' This applies a seven-parameter similarity transform in its small-angle form. Rotations
        ' are read in arc-seconds and converted to radians by /3600 and π/180. The scale is read
        ' in parts per million, so S1 = 5 becomes a factor of 1.000005.
        If metodo = "Siete parámetros" Or metodo = frase29 Then

            If direccion = "iz_de" Then


                rad = piconv / 180
                S = S1 / 1000000
                ' Each output adds the translation to the scaled, rotated input. Example: with rZ1
                ' = 1 arc-second, which is about 4.848e-6 rad, a Yentra of 1000000 m adds about
                ' 4.85 m to X before scaling.
                coefa = dX1 + (1 + S) * (Xentra + Yentra * (rZ1 / 3600) * rad - Zentra * (rY1 / 3600) * rad)
                coefe = dY1 + (1 + S) * (Yentra + Zentra * (rX1 / 3600) * rad - Xentra * (rZ1 / 3600) * rad)
                k1 = dZ1 + (1 + S) * (Zentra + Xentra * (rY1 / 3600) * rad - Yentra * (rX1 / 3600) * rad)
                Xsal = coefa
                Ysal = coefe
                Zsal = k1
            Else

                rad = piconv / 180
                S = S2 / 1000000
                coefa = dX2 + (1 + S) * (Xentra + Yentra * (rZ2 / 3600) * rad - Zentra * (rY2 / 3600) * rad)
                coefe = dY2 + (1 + S) * (Yentra + Zentra * (rX2 / 3600) * rad - Xentra * (rZ2 / 3600) * rad)
                k1 = dZ2 + (1 + S) * (Zentra + Xentra * (rY2 / 3600) * rad - Yentra * (rX2 / 3600) * rad)
                Xsal = coefa
                Ysal = coefe
                Zsal = k1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ellipsoid is taken from the global factors when ambito is "global", otherwise from the
    ''' local ones. The conversion is a single non-iterative pass that uses the parametric latitude
    ''' theta, so no convergence loop is needed.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)

        Dim piconv = Math.PI, A1, A2, E1, E2, P, theta, lon, yradio, A, B As Double
        Dim E, latradio As Double

        If ambito = "global" Then
            A = facElipAGlobal
            B = facElipBGlobal
        Else
            A = facElipALocal
            B = facElipBLocal
        End If
        ' A1 is the first eccentricity squared and E1 the second eccentricity squared. Both feed
        ' the latitude formula below.
        A1 = (A ^ 2 - B ^ 2) / A ^ 2
        A2 = A1 ^ 0.5
        E1 = (A ^ 2 - B ^ 2) / B ^ 2
        E2 = E1 ^ 0.5
        P = (Xentra ^ 2 + Yentra ^ 2) ^ 0.5
        theta = Math.Atan(Zentra * A / (P * B))
        ' Atan only returns values in -π/2..π/2, and the next lines move the result into the
        ' correct quadrant. Example: X = -1, Y = 1 gives Atan(-1) = -45°, and adding π yields
        ' 135°. When X is 0, the Double division gives ±Infinity and Atan returns ±π/2.
        lon = Math.Atan(Yentra / Xentra)
        If Yentra > 0 And lon > 0 Or Yentra < 0 And lon < 0 Then lon = lon
        If Yentra > 0 And lon < 0 Then lon = lon + piconv
        If Yentra < 0 And lon > 0 Then lon = lon - piconv
        If Yentra = 0 And Xentra < 0 Then lon = piconv
        ' The latitude comes from one correction of the parametric angle theta toward the geodetic
        ' latitude, with both eccentricities weighting the sine and cosine cubes.
        latradio = Math.Atan((Zentra + E1 * B * Math.Sin(theta) ^ 3) / (P - A1 * A * Math.Cos(theta) ^ 3))
        yradio = lon * (180 / piconv)

        E = latradio * (180 / piconv)

        ' N is the prime-vertical radius of curvature at the computed latitude. Subtracting it
        ' from P/cos(lat) gives the height above the ellipsoid.
        N = A ^ 2 / ((A ^ 2 * Math.Cos(latradio) ^ 2 + B ^ 2 * Math.Sin(latradio) ^ 2) ^ 0.5)
        cotaelip = P / Math.Cos(latradio) - N
        ' Math.Truncate rounds toward zero, so negative angles come out with all three parts
        ' negative. Example: -3.5° gives -3 degrees, -30 minutes and 0 seconds.
        longrad = Math.Truncate(yradio)
        lonmin = Math.Truncate((yradio - longrad) * 60)
        lonseg = ((yradio - longrad) * 60 - lonmin) * 60
        latgrad = Math.Truncate(E)
        latmin = Math.Truncate((E - latgrad) * 60)
        latseg = ((E - latgrad) * 60 - latmin) * 60

    End Sub

    ''' <summary>
    ''' The routine scans mattabla rows 1 to totmattabla and stops at the first row whose column 1
    ''' equals PaisSelec and whose columns 5 and 18, joined by "/", equal DatumSelec. If no row
    ''' matches, every ByRef output keeps the caller's value.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double,
ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, ByRef paralelo1grad As Double, ByRef paralelo1min As Double,
ByRef paralelo1seg As Double, ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)

        Dim latcentra, loncentra, nom1, paralel1, paralel2 As String
        Dim Tot3, Tot, T2 As Integer
        Dim p1, p1c As String
        Dim vgrad, vmin, vseg As Double

        nom1 = ""
        Tot3 = 1
        Tot = totmattabla
        For T2 = Tot3 To Tot
            nom1 = Trim(mattabla(T2, 5)) & "/" & Trim(mattabla(T2, 18))
            If Trim(mattabla(T2, 1)) = PaisSelec And nom1 = DatumSelec Then
                tipoproyectadas = Trim(mattabla(T2, 3))
                latcentra = Trim(mattabla(T2, 6))
                p1c = Trim(mattabla(T2, 7))
                loncentra = Trim(mattabla(T2, 8))
                p1 = Trim(mattabla(T2, 9))
                falsonorte = Trim(Val(mattabla(T2, 10)))
                falsoeste = Trim(Val(mattabla(T2, 11)))
                factorescala = Trim(Val(mattabla(T2, 12)))
                paralel1 = Trim(mattabla(T2, 16))
                paralel2 = Trim(mattabla(T2, 17))


                rut_descomponer_grados(latcentra, vgrad, vmin, vseg)
                ' The central latitude's hemisphere letter is stored separately in column 7, and
                ' "S" makes it negative. Each part is negated only when it is nonzero, so a zero
                ' part stays 0.
                If p1c = "S" And vgrad <> 0 Then
                    latcentragrad = -vgrad
                Else
                    latcentragrad = vgrad
                End If
                If p1c = "S" And vmin <> 0 Then
                    latcentramin = -vmin
                Else
                    latcentramin = vmin
                End If
                If p1c = "S" And vseg <> 0 Then
                    latcentraseg = -vseg
                Else
                    latcentraseg = vseg
                End If

                rut_descomponer_grados(loncentra, vgrad, vmin, vseg)
                ' For the central longitude, column 9 holds "O" or "W" for a west longitude, and
                ' either letter negates each nonzero part.
                If (p1 = "O" Or p1 = "W") And vgrad <> 0 Then
                    loncentragrad = -vgrad
                Else
                    loncentragrad = vgrad
                End If
                If (p1 = "O" Or p1 = "W") And vmin <> 0 Then
                    loncentramin = -vmin
                Else
                    loncentramin = vmin
                End If
                If (p1 = "O" Or p1 = "W") And vseg <> 0 Then
                    loncentraseg = -vseg
                Else
                    loncentraseg = vseg
                End If

                ' The standard parallels carry their hemisphere letter at the end of their own
                ' text. An empty column leaves that parallel's outputs untouched.
                If Trim(paralel1) <> "" Then
                    rut_descomponer_grados(paralel1, vgrad, vmin, vseg)
                    If Mid(paralel1, Len(paralel1), 1) = "S" Then
                        paralelo1grad = -vgrad
                        paralelo1min = -vmin
                        paralelo1seg = -vseg
                    Else
                        paralelo1grad = vgrad
                        paralelo1min = vmin
                        paralelo1seg = vseg
                    End If
                End If

                If Trim(paralel2) <> "" Then
                    rut_descomponer_grados(paralel2, vgrad, vmin, vseg)
                    If Mid(paralel2, Len(paralel2), 1) = "S" Then
                        paralelo2grad = -vgrad
                        paralelo2min = -vmin
                        paralelo2seg = -vseg
                    Else
                        paralelo2grad = vgrad
                        paralelo2min = vmin
                        paralelo2seg = vseg
                    End If
                End If
                Exit Sub 'para salir de la rutina y no buscar otro
            End If
        Next T2
    End Sub


    ''' <summary>
    ''' Parses text such as "40º 25' 10'' N" into three unsigned numbers. Any trailing N, S, E, O or
    ''' W is stripped, because callers apply the sign themselves.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim pos1, pos2, pos3, pos4 As Integer
        Dim cadena1, cadena2, cadena3 As String

        cadena1 = ""
        cadena2 = ""
        cadena3 = ""
        palabra = Trim(palabra)
        If palabra = "" Then
            grados = 0
            minutos = 0
            segundos = 0
        Else
            If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" Or Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" Or Mid(palabra, Len(palabra), 1) = "W" Then
                palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))
            End If
            ' pos2 finds the first single quote, which is also the first character of a double
            ' quote. So when only seconds are marked, pos2 equals pos3 and the text after º is
            ' read as seconds.
            pos1 = InStr(1, palabra, "º", vbTextCompare)
            pos2 = InStr(1, palabra, "'", vbTextCompare)
            pos3 = InStr(1, palabra, "''", vbTextCompare)
            pos4 = InStr(1, palabra, ".", vbTextCompare)
            ' Example: "40º 25' 10''" gives pos1 = 3, pos2 = 7 and pos3 = 11, which produce "40",
            ' "25" and "10".
            If pos1 <> 0 And pos2 <> 0 And pos3 <> 0 Then
                cadena1 = Trim(Mid(palabra, 1, pos1 - 1))
                If pos2 = pos3 Then
                    cadena3 = Trim(Mid(palabra, pos1 + 1, pos3 - 1 - pos1))
                Else
                    cadena2 = Trim(Mid(palabra, pos1 + 1, pos2 - 1 - pos1))
                    cadena3 = Trim(Mid(palabra, pos2 + 1, pos3 - 1 - pos2))
                End If
            End If
            ' These branches cover the other recognised mark layouts. A layout with a quote mark
            ' but no º matches none of them and yields 0, 0, 0.
            If pos1 <> 0 And pos2 <> 0 And pos3 = 0 Then
                cadena1 = Mid(palabra, 1, pos1 - 1)
                cadena2 = Mid(palabra, pos1 + 1, pos2 - 1 - pos1)
            End If
            If pos1 <> 0 And pos2 = 0 And pos3 = 0 Then
                cadena1 = Mid(palabra, 1, pos1 - 1)
            End If
            If pos1 = 0 And pos2 = 0 And pos3 = 0 Then
                cadena1 = palabra
            End If
            ' Val turns empty parts into 0 and reads only the leading number. A bare value such as
            ' "40.5" therefore becomes 40.5 degrees.
            grados = Val(cadena1)
            minutos = Val(cadena2)
            segundos = Val(cadena3)

        End If

    End Sub

    ''' <summary>
    ''' The routine passes its inputs through vcadena6 and vcadena4 before showing the search form
    ''' modally, then reads that form's result from vcadena11. An empty result resets contaplan to
    ''' 0. Otherwise the name is stored at the next position of matnomplan, starting from index 1.
    ''' </summary>
    Private Sub buscar_plantasGoogle(ByVal nomplantatot As String)
        vcadena6 = "GOOGLE EARTH"
        vcadena4 = nomplantatot
        My.Forms.formBusqueda_entradaUnica.ShowDialog()
        If vcadena11 = "" Then
            contaplan = 0
        Else
            contaplan = contaplan + 1
            matnomplan(contaplan) = vcadena11
        End If
    End Sub

    ''' <summary>
    ''' The routine writes all points to intermedio.mpp and all axis elements to intermedio.mej in
    ''' direccionbase, using random access with the record length equal to the structure size. Both
    ''' files are closed before FormReplanProyec_Puntos is shown.
    ''' </summary>
    Private Sub graficplan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan.Click
        Dim i, i2 As Integer
        Dim raddistan, rada, radr, tempk, tempx, tempy As Double
        Dim aa1, tempt, aa2, cont100, punMA As Integer


        Dim archiv As Integer

        Dim tempz, tempcod As String

        Dim tempparam, temppk, temppk1, temppk2 As Double
        Dim distanpun, tempxpro, tempypro, tempzpro, temppkini, temppkfin As Double

        Dim pp1 As regismedioplanta
        Dim pp2 As regismatPunto_proyec

        archiv = Len(pp2)

        cont100 = FreeFile()

        FileOpen(cont100, direccionbase & "\intermedio" & ".mpp", OpenMode.Random, OpenAccess.ReadWrite, , archiv) ' archivo para guardar información de vértices
        ' Record 1 is a header whose punproX first holds 3 and is later overwritten with the last
        ' record number written.
        pp2.punproX = 3
        FilePut(cont100, pp2, 1)
        punMA = 0
        For i = punMA To totpuntos - 1
            elementopun = alistpun(i)
            tempz = elementopun.punproNP
            temppk2 = elementopun.punproX
            temppk = elementopun.punproY
            temppk1 = elementopun.punproZ
            tempcod = elementopun.punprocodigo
            tempk = elementopun.punpropk
            distanpun = elementopun.punprodista
            tempxpro = elementopun.punproXpro
            tempypro = elementopun.punproYpro
            tempzpro = elementopun.punproZpro
            rada = elementopun.punproAcimut
            radr = elementopun.punproRadio
            tempparam = elementopun.punproParam
            tempt = elementopun.punproTipo
            temppkini = elementopun.punproPKinitramplan
            temppkfin = elementopun.punproPKfintramplan
            With pp2
                .punproNP = tempz
                .punproX = temppk2
                .punproY = temppk
                .punproZ = temppk1
                .punprocodigo = tempcod
                .punpropk = tempk
                .punprodista = distanpun
                .punproXpro = tempxpro
                .punproYpro = tempypro
                .punproZpro = tempzpro
                .punproAcimut = rada
                .punproRadio = radr
                .punproParam = tempparam
                .punproTipo = tempt
                .punproPKinitramplan = temppkini
                .punproPKfintramplan = temppkfin
            End With
            ' Point i goes to record i + 4, so records 2 and 3 are not written by this loop.
            ' Example: with totpuntos = 10, the points fill records 4 to 13 and the header is set
            ' to 13.
            aa1 = i + 4
            FilePut(cont100, pp2, aa1)
        Next i
        ' The header is read back before it is updated, so its other fields keep their stored
        ' values.
        FileGet(cont100, pp2, 1)
        pp2.punproX = aa1
        FilePut(cont100, pp2, 1)
        FileClose(cont100)

        archiv = Len(pp1)

        cont100 = FreeFile()

        FileOpen(cont100, direccionbase & "\intermedio" & ".mej", OpenMode.Random, OpenAccess.ReadWrite, , archiv) ' archivo para guardar información de vértices
        ' aa2 starts at 3 and is incremented before each write, so the first element lands in
        ' record 4. Example: with toteje = 5, records 4 to 8 are filled and the header ppk becomes
        ' 8.
        aa2 = 3
        pp1.ppk = 3
        FilePut(cont100, pp1, 1)
        punMA = 0
        For i2 = punMA To toteje - 1
            elemento = alist(i2)

            tempt = elemento.protipo
            tempk = elemento.propk
            tempx = elemento.proX
            tempy = elemento.proY


            rada = elemento.proAz
            raddistan = elemento.prolongitud
            radr = elemento.proradio
            tempparam = elemento.proparam
            aa2 = aa2 + 1
            With pp1
                .ppk = tempk
                .pxx = tempx
                .pyy = tempy
                .plongi = raddistan
                .pradio = radr
                .pparam = tempparam
                .paz = rada
                .ptipo = tempt
            End With
            FilePut(cont100, pp1, aa2)
        Next i2
        FileGet(cont100, pp1, 1)
        pp1.ppk = aa2
        FilePut(cont100, pp1, 1)
        FileClose(cont100)
        My.Forms.FormReplanProyec_Puntos.ShowDialog()
    End Sub

    ''' <summary>
    ''' Restores the button's normal image, looked up by the resource name held in AAgraficplan.
    ''' Disabled buttons are left unchanged.
    ''' </summary>
    Private Sub graficplan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan.MouseLeave
        If graficplan.Enabled = True Then
            graficplan.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
        End If

    End Sub

    ''' <summary>
    ''' Shows the hover image while the pointer moves over the enabled button, and MouseLeave
    ''' switches it back.
    ''' </summary>
    Private Sub graficplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan.MouseMove
        If graficplan.Enabled = True Then
            graficplan.BackgroundImage = My.Resources.planta_222
        End If

    End Sub


End Class
