' Shared routines for alignments built from recta, arco and clotoide elements. They choose how a
' clotoide element is processed from its neighbouring elements, and convert angles between radians
' and centesimal azimuths. Radians are measured counter-clockwise from +x; azimuths are in gon,
' clockwise from +y, so 0 gon is +y and 100 gon is +x. They also derive vector and arc-tangent
' azimuths, create and read the dataconvert.cfg settings file, look up a speed from a radius, and
' do small text edits. Many routines exchange values through module-level variables such as
' angconvert, angcir, pi and palabra, so callers set those before the call and read them
' afterwards.
Partial Module Modul_rutinas

    ''' <summary>
    ''' Picks a procedure from the neighbouring element types in trazoant and trazopos. When the arc
    ''' comes after the element, paramtraz takes the sign of radiopostraz and analiza_rep_avance
    ''' runs from the end station. When the arc comes before it, the sign follows radioanttraz and
    ''' analiza_rep_retroceso runs. Every branch ends by copying xp, yp and azm into the output
    ''' variables.
    ''' </summary>
    Public Sub analiza_rep_clotoide()
        Dim i As Integer
        ' The flip only acts on a positive paramtraz, so repeating it inside the recta/arco branch
        ' below leaves an already negative value unchanged.
        If trazoant = "recta" And trazopos = "arco" And radiopostraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
        If trazoant = "recta" And trazopos = "arco" Then 'comprueba en el trazo posterior 
            If radiopostraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
            ' Only the forward branches set pkbuscado; backward branches leave its previous value.
            ' Example: pktraz 1200 and longitraz 80 give 1280 for both pkbuscado and pkc.
            pkbuscado = pktraz + longitraz
            pkc = pktraz + longitraz
            analiza_rep_avance()
            'comprobar el radio del arco  positivo o negativo
            'se hace procedimiento de avance desde el del arco 
        ElseIf trazoant = "arco" And trazopos = "recta" Then
            If radioanttraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
            pkc = pktraz + longitraz
            analiza_rep_retroceso()
            'comprobar el radio del arco  positivo o negativo
            'se hace procedimiento de retroceso desde el final del arco 
        ElseIf trazoant = "clotoide" And trazopos = "arco" Then
            If radiopostraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
            pkbuscado = pktraz + longitraz
            pkc = pktraz + longitraz
            analiza_rep_avance()
            'comprobar el radio del arco  positivo o negativo
            'se hace procedimiento de avance desde el del arco 
        ElseIf trazoant = "arco" And trazopos = "clotoide" Then
            If radioanttraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
            pkc = pktraz + longitraz
            analiza_rep_retroceso()
            'comprobar el radio del arco  positivo o negativo
            'se hace procedimiento de retroceso desde el final del arco 
        ElseIf trazoant = "arco" And trazopos = "arco" Then
            If radiopostraz < 0 And paramtraz > 0 Then paramtraz = paramtraz * -1 ' cambio de signo 
            ' Handles two consecutive arcs of opposite sense. If the following arc has the current
            ' radius, processing runs forward from the end station. If the previous arc has it,
            ' processing runs backward. Any other arco/arco pair goes to analiza_rep_transici.
            If radiotraz = radiopostraz And ((radioanttraz < 0 And radiopostraz > 0) Or (radioanttraz > 0 And radiopostraz < 0)) Then
                pkbuscado = pktraz + longitraz
                pkc = pkbuscado
                analiza_rep_avance()

            ElseIf radioanttraz = radiotraz And (radioanttraz < 0 And radiopostraz > 0 Or radioanttraz > 0 And radiopostraz < 0) Then
                'se hace procedimiento de retroceso desde el final del arco 
                paramtraz = paramtraz * -1
                ' paramtraz has just been negated unconditionally, on top of the conditional flip
                ' above. Example: radioanttraz = radiotraz = 300, radiopostraz = -500, paramtraz =
                ' 150 becomes -150 and then 150 again.
                pkc = pktraz + longitraz
                analiza_rep_retroceso()
            Else
                ' Reached, for example, when both neighbouring arcs curve the same way; paramtraz
                ' keeps only the conditional flip.
                analiza_rep_transici()
            End If
        End If
        ' Runs after every branch, including unmatched type pairs, so xsal, ysal and azsal always
        ' receive the current xp, yp and azm.
        xsal = xp
        ysal = yp
        azsal = azm
    End Sub

    ''' <summary>
    ''' Converts angconvert in place from radians (counter-clockwise from +x) to a gon azimuth
    ''' (clockwise from +y).
    ''' </summary>
    Public Sub conver_pi_cen()
        Dim angpi, angcen As Single
        angpi = angconvert
        ' Assigns the module-level pi that other routines also read.
        pi = 3.1415926535
        ' The four axis directions are matched by exact equality; every other angle goes through
        ' the quadrant formulas below.
        If angpi = 0 Then angcen = 100
        If angpi = pi / 2 Then angcen = 0
        If angpi = pi Then angcen = 300
        If angpi = 1.5 * pi Then angcen = 200
        If angpi > 0 And angpi < pi / 2 Then
            ' 0.01570796327 is π/200, the number of radians in one gon. Example: π/4 gives 100 -
            ' 50 = 50 gon.
            angcen = 100 - angpi / 0.01570796327

        End If
        If angpi > pi / 2 And angpi < pi Then
            angcen = 400 - (angpi - pi / 2) / 0.01570796327

        End If
        If angpi > pi And angpi < 1.5 * pi Then
            angcen = 300 - (angpi - pi) / 0.01570796327
        End If
        If angpi > 1.5 * pi And angpi < 2 * pi Then
            angcen = 200 - (angpi - 1.5 * pi) / 0.01570796327
        End If
        ' Only angles in [0, 2π) are mapped; any other input matches no test and leaves angcen at
        ' 0.
        angconvert = angcen
        ' angulo en radianes se pasa a centesimas en angcen

    End Sub
    ''' <summary>
    ''' Inverse of conver_pi_cen: converts angconvert in place from a gon azimuth to radians
    ''' counter-clockwise from +x.
    ''' </summary>
    Public Sub conver_cen_pi()
        Dim angpi, angcen As Single
        angcen = angconvert
        pi = 3.1415926535
        ' 0 and 400 gon both mean +y, so both map to π/2.
        If angcen = 0 Or angcen = 400 Then angpi = pi / 2
        If angcen = 100 Then angpi = 0
        If angcen = 200 Then angpi = 1.5 * pi
        If angcen = 300 Then angpi = pi
        If angcen > 0 And angcen < 100 Then
            angpi = pi / 2 - angcen * 0.01570796327
        End If
        If angcen > 100 And angcen < 200 Then
            ' Example: 150 gon gives 2π - 50·π/200 = 7π/4, pointing down and to the right.
            angpi = 2 * pi - (angcen - 100) * 0.01570796327
        End If
        If angcen > 200 And angcen < 300 Then
            angpi = 1.5 * pi - (angcen - 200) * 0.01570796327

        End If
        If angcen > 300 And angcen < 400 Then
            angpi = pi - (angcen - 300) * 0.01570796327

        End If
        angconvert = angpi
        ' angulo en centesimas se pasa a angpi 
    End Sub
    ''' <summary>
    ''' Same mapping as conver_cen_pi, but through arguments instead of angconvert. It works in
    ''' Single, so the Double result carries only about seven significant digits. It still assigns
    ''' the shared pi.
    ''' </summary>
    Public Sub conversion_cen_pi(ByVal angcen As Double, ByRef angpi As Double)
        Dim ang1, angp As Single
        ang1 = angcen
        pi = 3.1415926535
        If ang1 = 0 Or ang1 = 400 Then angp = pi / 2
        If ang1 = 100 Then angp = 0
        If ang1 = 200 Then angp = 1.5 * pi
        If ang1 = 300 Then angp = pi
        If ang1 > 0 And ang1 < 100 Then
            angp = pi / 2 - ang1 * 0.01570796327
        End If
        If ang1 > 100 And ang1 < 200 Then
            angp = 2 * pi - (ang1 - 100) * 0.01570796327
        End If
        If ang1 > 200 And ang1 < 300 Then
            angp = 1.5 * pi - (ang1 - 200) * 0.01570796327

        End If
        If ang1 > 300 And ang1 < 400 Then
            angp = pi - (ang1 - 300) * 0.01570796327

        End If
        angpi = angp

        ' angulo en centesimas se pasa a angpi 
    End Sub
    ''' <summary>
    ''' Finds the angle in radians, in [0, 2π), of the vector from (xcen, ycen) to (xcir, ycir), and
    ''' leaves it in the shared angcir.
    ''' </summary>
    Public Sub halla_angulo_radianes()
        Dim angdrad, pi, cateto, tangrad As Double
        pi = 3.1415926535
        cateto = ycir - ycen
        angdrad = xcir - xcen
        ' A zero x difference becomes 1e-6, which avoids the division below. A vertical vector
        ' then gets its angle from the atan of a very large ratio, so straight up comes out just
        ' under π/2.
        If angdrad = 0 Then angdrad = 0.000001
        tangrad = cateto / angdrad
        If tangrad < 0 Then tangrad = -tangrad
        ' atan of the absolute slope gives the reference angle in [0, π/2]; the tests below move
        ' it into the quadrant set by the signs of the differences. Example: (0,0) to (-1,1) gives
        ' π/4, then π - π/4 = 3π/4.
        angcir = Math.Atan(tangrad)
        If angdrad < 0 And cateto > 0 Then angcir = pi - angcir
        If angdrad < 0 And cateto < 0 Then angcir = pi + angcir
        If angdrad > 0 And cateto < 0 Then angcir = 2 * pi - angcir
        If angdrad = 0 And cateto > 0 Then angcir = pi / 2
        If angdrad = 0 And cateto < 0 Then angcir = 3 * pi / 2
        ' Coincident points end here with an angle of 0.
        If cateto = 0 And angdrad > 0 Then angcir = 0
        If cateto = 0 And angdrad < 0 Then angcir = pi
    End Sub

    ''' <summary>
    ''' Same computation as halla_angulo_radianes on explicit points. The result goes to angulorad,
    ''' and the shared angcir is not touched.
    ''' </summary>
    Public Sub halla_ang_rad(ByVal xcentro As Double, ByVal ycentro As Double, ByVal xcirculo As Double, ByVal ycirculo As Double, ByRef angulorad As Double)
        Dim angdrad, pi, cateto, tangrad As Double
        pi = 3.1415926535
        cateto = ycirculo - ycentro
        angdrad = xcirculo - xcentro
        If angdrad = 0 Then angdrad = 0.000001
        tangrad = cateto / angdrad
        If tangrad < 0 Then tangrad = -tangrad
        angulorad = Math.Atan(tangrad)
        If angdrad < 0 And cateto > 0 Then angulorad = pi - angulorad
        If angdrad < 0 And cateto < 0 Then angulorad = pi + angulorad
        If angdrad > 0 And cateto < 0 Then angulorad = 2 * pi - angulorad
        If angdrad = 0 And cateto > 0 Then angulorad = pi / 2
        If angdrad = 0 And cateto < 0 Then angulorad = 3 * pi / 2
        If cateto = 0 And angdrad > 0 Then angulorad = 0
        If cateto = 0 And angdrad < 0 Then angulorad = pi
    End Sub
    ''' <summary>
    ''' Gon azimuth of the vector from (x1, y1) to (x2, y2). The radian angle is found as in
    ''' halla_ang_rad and then mapped as in conver_pi_cen. Example: (0,0) to (1,-1) gives 7π/4, then
    ''' 200 - 50 = 150 gon.
    ''' </summary>
    Public Sub halla_angulo_centesimal(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef angulcen As Double)
        Dim angpi, angcen, angdrad, pi, cateto, tangrad, angulcirc As Double
        'halla el vector x1 y1 x2 y2
        pi = Math.PI
        cateto = y2 - y1
        angdrad = x2 - x1
        If angdrad = 0 Then angdrad = 0.000001
        tangrad = cateto / angdrad
        If tangrad < 0 Then tangrad = -tangrad
        angpi = Math.Atan(tangrad)
        If angdrad < 0 And cateto > 0 Then angpi = pi - angpi
        If angdrad < 0 And cateto < 0 Then angpi = pi + angpi
        If angdrad > 0 And cateto < 0 Then angpi = 2 * pi - angpi
        If angdrad = 0 And cateto > 0 Then angpi = pi / 2
        If angdrad = 0 And cateto < 0 Then angpi = 3 * pi / 2
        If cateto = 0 And angdrad > 0 Then angpi = 0
        If cateto = 0 And angdrad < 0 Then angpi = pi
        ' angulo radianes
        angulcirc = angpi
        ' For vertical vectors the radian angle is not exactly π/2 or 3π/2, so the quadrant
        ' formulas produce a value within a tiny fraction of 0 or 200.
        If angulcirc = 0 Then angcen = 100
        If angulcirc = pi / 2 Then angcen = 0
        If angulcirc = pi Then angcen = 300
        If angulcirc = 1.5 * pi Then angcen = 200

        If angulcirc > 0 And angulcirc < pi / 2 Then
            angcen = 100 - angulcirc / 0.01570796327
        End If
        If angulcirc > pi / 2 And angulcirc < pi Then
            angcen = 400 - (angulcirc - pi / 2) / 0.01570796327
        End If
        If angulcirc > pi And angulcirc < 1.5 * pi Then
            angcen = 300 - (angulcirc - pi) / 0.01570796327
        End If
        If angulcirc > 1.5 * pi And angulcirc < 2 * pi Then
            angcen = 200 - (angulcirc - 1.5 * pi) / 0.01570796327
        End If
        '   se le pasa radianes azimut centesimal al final
        angulcen = angcen
    End Sub
    ''' <summary>
    ''' Gives the chord azimuth corrected by half the arc's central angle. The angle between a chord
    ''' and the tangent at its end equals half the central angle. The sign of RRadio decides which
    ''' side the correction goes to.
    ''' </summary>
    Public Sub halla_acimut_arco(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal LLongitud As Double, ByVal RRadio As Double, ByRef angulcen As Double)
        Dim v, angcen, pi As Double
        pi = Math.PI
        halla_angulo_centesimal(x1, y1, x2, y2, angcen)
        ' v is the central angle in gon: arc length over circumference, times 400. Example: L =
        ' 100, R = 200 gives about 31.83 gon, so a 50 gon chord becomes 34.08 gon when R is
        ' positive.
        v = LLongitud * 400 / (2 * pi * Math.Abs(RRadio))
        If RRadio > 0 Then
            angulcen = angcen - v / 2
            If angulcen < 0 Then angulcen = angulcen + 400
        End If
        ' With RRadio = 0 neither branch runs, and angulcen keeps the value the caller passed in.
        If RRadio < 0 Then
            angulcen = angcen + v / 2
            If angulcen > 400 Then angulcen = angulcen - 400
        End If
    End Sub

    ''' <summary>
    ''' Converts a gon azimuth, in place, into degrees counter-clockwise from +x. Example: 150 gon
    ''' becomes 135°, and 135° becomes 360 - 45 = 315°.
    ''' </summary>
    Public Sub conver_cente_sexa(ByRef angul As Single)
        Dim angsal As Single
        ' 0.9 degrees per gon; after this line the tests work on degrees of azimuth.
        angul = angul * 0.9
        If angul = 0 Or angul = 360 Then angsal = 90
        If angul = 90 Then angsal = 0
        If angul = 180 Then angsal = 270
        If angul = 270 Then angsal = 180
        If angul > 0 And angul < 90 Then
            angsal = 90 - angul
        End If
        If angul > 90 And angul < 180 Then
            angsal = 360 - (angul - 90)

        End If
        If angul > 180 And angul < 270 Then
            angsal = 270 - (angul - 180)
        End If
        If angul > 270 And angul < 360 Then
            angsal = 180 - (angul - 270)
        End If
        angul = angsal

    End Sub
    ''' <summary>
    ''' Counts the characters after the last '.' or ',' in the text of valorx; deci stays 0 if there
    ''' is none. Example: Str(12.345) is " 12.345", the '.' is at position 4 of 7, so deci is 3.
    ''' </summary>
    Public Sub separa_decimales(ByVal valorx, ByRef deci)

        Dim i2 As Integer
        Dim letra2 As String
        deci = 0
        ' Overwrites the module-level palabra. Str always writes '.' as the decimal separator,
        ' whatever the culture.
        palabra = Str(valorx)
        For i2 = Len(palabra) To 1 Step -1
            letra2 = Mid(palabra, i2, 1)
            If letra2 = "." Or letra2 = "," Then
                deci = (Len(palabra) - i2)
                Exit For
            End If
        Next i2


    End Sub

    ''' <summary>
    ''' Creates dataconvert.cfg in direccionbase with default records if it is missing. It then
    ''' reads the working path, language and menu type from records 41 and 50.
    ''' </summary>
    Public Sub configuraciones_tolerancias()
        Dim formatoimp As regisconfig
        Dim y8, y9, n12 As Integer
        Dim penbackcolor, colorvista, autopositioncolor, wheelcolor As Color
        ' Any failure, such as a missing folder, is skipped silently, and the following statements
        ' still run.
        On Error Resume Next
        Dim filename As String = direccionbase & "\" & "dataconvert.cfg"
        ' Defaults are written only when Dir finds no such file; an existing file is never
        ' overwritten.
        If Dir(filename) = "" Then
            y8 = Len(formatoimp)
            y9 = FreeFile()
            ' Random-access file whose record length is the size of regisconfig; records are
            ' addressed by number, and the numbers left out are never written here.
            FileOpen(y9, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , y8)
            ' The same structure is reused for every record, so each record also carries whatever
            ' fields earlier records set and this one leaves alone. Example: record 49 sets ci1 =
            ' 0 and record 50 sets no ci1, so record 50 stores ci1 = 0.
            With formatoimp
                .ccheck1 = True
                .cd1 = 2
                .cd2 = 5
                FilePut(y9, formatoimp, 4)
                .ccheck1 = True
                .cd1 = Color.Black.ToArgb
                .cd2 = Color.Yellow.ToArgb
                .cd3 = Color.Red.ToArgb
                .cd4 = Color.White.ToArgb
                FilePut(y9, formatoimp, 5)
                .cd1 = Color.Magenta.ToArgb
                .cd2 = Color.Gray.ToArgb
                .cd3 = Color.Lime.ToArgb
                FilePut(y9, formatoimp, 6)
                .ccheck1 = True
                .cd1 = 1000
                .cd2 = 5
                .ci1 = 1
                .ci2 = 125
                .cs3 = ""
                FilePut(y9, formatoimp, 8)
                .ccheck1 = True
                .cd1 = Color.Black.ToArgb
                .cd2 = Color.Lime.ToArgb
                FilePut(y9, formatoimp, 9)
                .ccheck1 = True
                .ci1 = 8
                .ci2 = 0
                .ci3 = 0
                .ci4 = 8
                .ci5 = 100
                .ci6 = 10
                .cs1 = "Arial"
                .cs2 = "Arial"
                .cs3 = "Arial"
                .cd1 = Color.Magenta.ToArgb
                .cd2 = Color.Gray.ToArgb
                .cd3 = Color.White.ToArgb
                FilePut(y9, formatoimp, 10)
                .ci1 = 0
                .ci2 = 0
                .ci3 = 0
                .ci4 = 3
                .ci5 = 2
                .ci6 = 3
                .ci7 = 0
                .cd1 = 0.14
                .cd2 = 3
                .cd3 = 3
                .cd4 = 1
                FilePut(y9, formatoimp, 11)
                .ccheck1 = True
                .cd1 = 1000
                .cd2 = 20
                .cd3 = 10
                .cd4 = 5
                FilePut(y9, formatoimp, 12)
                .ccheck1 = True
                .cd1 = Color.Black.ToArgb
                .cd2 = Color.Lime.ToArgb
                .cd3 = Color.Red.ToArgb
                .cd4 = Color.Magenta.ToArgb
                FilePut(y9, formatoimp, 13)
                .cd1 = Color.Gray.ToArgb
                .cd2 = 10
                .cd3 = 1
                .cd4 = Color.DarkOrange.ToArgb
                .ci1 = 1
                .ci2 = 125
                FilePut(y9, formatoimp, 14)
                .ccheck1 = True
                .cd1 = 1000
                .ci1 = 5
                .cd3 = Color.Black.ToArgb
                .cd2 = Color.White.ToArgb
                .cd4 = Color.Gray.ToArgb
                .ci2 = 1
                .ci3 = 125
                .cs3 = ""
                FilePut(y9, formatoimp, 16)
                .ccheck1 = True
                .cd1 = Color.Red.ToArgb
                .cd2 = Color.White.ToArgb
                .cd3 = Color.Green.ToArgb
                .cd4 = Color.Magenta.ToArgb
                .ci1 = 1
                .ci2 = 1
                .ci3 = 0
                .ci4 = 3
                .ci5 = 8
                .cs1 = "Arial"
                FilePut(y9, formatoimp, 17)
                .ci1 = 0
                .ci2 = 0
                .ci3 = 0
                .ci4 = 0
                .ci5 = 0
                .cd1 = 0.2
                .cd2 = 0.2
                .cd3 = 8
                FilePut(y9, formatoimp, 19)
                .ci1 = 1
                .ci2 = 0
                .ci3 = 0
                .ci4 = 0
                .ci5 = 0
                .ci6 = 0
                .ci7 = 0
                FilePut(y9, formatoimp, 24)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 25)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 26)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 27)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 28)
                .cs1 = ""
                FilePut(y9, formatoimp, 29)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 30)
                .cs1 = ""
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 31)
                .cd1 = 0.005
                .cd2 = 0.005
                .cd3 = 0.005
                FilePut(y9, formatoimp, 35)
                .cd1 = 0.005
                .cd2 = 0.005
                FilePut(y9, formatoimp, 36)
                .cs3 = ""
                FilePut(y9, formatoimp, 39)
                .cs3 = ""
                FilePut(y9, formatoimp, 40)
                .cs3 = ""
                .cd1 = 2
                .cd2 = -1.6744256E+07
                FilePut(y9, formatoimp, 41)
                .cs3 = ""
                .cd1 = 1
                .cd2 = -1.6744256E+07
                FilePut(y9, formatoimp, 42)
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 43)
                .cs2 = ""
                .cs3 = ""
                FilePut(y9, formatoimp, 44)
                .cs2 = ""
                FilePut(y9, formatoimp, 45)
                .cd1 = 0.01
                .cd2 = 0.001
                .cd3 = 0.001
                FilePut(y9, formatoimp, 46)
                .cs1 = "I"
                .cs2 = "F"
                FilePut(y9, formatoimp, 48)
                .ccheck1 = True
                .ci1 = 0
                .ci2 = 0
                .ci3 = 0
                .ci4 = 1
                .ci5 = 2
                .ci6 = 2
                FilePut(y9, formatoimp, 49)
                ' When formatover is neither 1 nor 2, cs1 keeps the "I" set for record 48. The
                ' read-back below then turns that into "español".
                If formatover = 1 Then .cs1 = "español"
                If formatover = 2 Then .cs1 = "ingles"
                FilePut(y9, formatoimp, 50)
                .ci1 = 10
                .ci2 = 1
                .ci3 = 1
                .ci4 = 1
                .ci5 = 1
                .cd1 = 10
                .cd2 = 20
                .ci6 = 1
                .cd3 = 1000
                .ci7 = 1
                FilePut(y9, formatoimp, 58)
                .cs1 = "c:\"
                .cs2 = "c:\"
                .cs3 = "c:\"
                FilePut(y9, formatoimp, 60)
                .cs1 = "--"
                FilePut(y9, formatoimp, 100)
                ' Record 3 holds the editor choice read by editar_fichero11: ci2 = 1 opens files in
                ' the program's own editor.
                .ci2 = 1
                ' Written last, so besides ci2 it stores all the values left over from record 100
                ' and earlier.
                FilePut(y9, formatoimp, 3)
                FileClose(y9)
            End With
        End If
        ' Reopens the file in both cases, so a freshly created file is read back the same way as
        ' an existing one.
        y8 = Len(formatoimp)
        y9 = FreeFile()
        FileOpen(y9, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , y8)
        With formatoimp
            FileGet(y9, formatoimp, 41)
            camino = Trim(.cs3)
            FileGet(y9, formatoimp, 50)
            idioma = Trim(.cs1)
            ' Only the two known language names are accepted; anything else, including leftover
            ' text, falls back to "español".
            If idioma <> "español" And idioma <> "ingles" Then idioma = "español"
            ' tipomenuA comes from the same record 50 as the language, so it is 0 in a newly
            ' created file.
            tipomenuA = .ci1
            FileClose(y9)
        End With
    End Sub

    ''' <summary>
    ''' The thresholds run from largest to smallest, and each smaller one that holds overwrites the
    ''' speed. The result belongs to the smallest threshold the radius does not exceed. Example: 320
    ''' gives 90. A radius above 1725 leaves velocidad as passed in, and any radius of 50 or less,
    ''' including negatives, gives 40.
    ''' </summary>
    Public Sub tablas_velocidad(ByVal radio As Double, ByRef velocidad As Double)
        '     VELOCIDAD DE DISEÑO PARA DATOS DE RADIO
        '     Y PENDIENTE MAXIMOS
        '
        If radio <= 1725 Then velocidad = 150
        If radio <= 1475 Then velocidad = 145
        If radio <= 1250 Then velocidad = 140
        If radio <= 1050 Then velocidad = 135
        If radio <= 900 Then velocidad = 130
        If radio <= 800 Then velocidad = 125
        If radio <= 700 Then velocidad = 120
        If radio <= 600 Then velocidad = 115
        If radio <= 550 Then velocidad = 110
        If radio <= 500 Then velocidad = 105
        If radio <= 450 Then velocidad = 100
        If radio <= 400 Then velocidad = 95
        If radio <= 350 Then velocidad = 90
        If radio <= 300 Then velocidad = 85
        If radio <= 250 Then velocidad = 80
        If radio <= 225 Then velocidad = 75
        If radio <= 190 Then velocidad = 70
        If radio <= 155 Then velocidad = 65
        If radio <= 130 Then velocidad = 60
        If radio <= 105 Then velocidad = 55
        If radio <= 85 Then velocidad = 50
        If radio <= 65 Then velocidad = 45
        If radio <= 50 Then velocidad = 40
    End Sub

    ''' <summary>
    ''' Returns the text before the first '-'. Example: "AB-12-3" gives "AB", and a text without '-'
    ''' is returned whole.
    ''' </summary>
    Public Sub extraecuerpocodigo(ByRef cadena As String, ByRef cadena2 As String)
        Dim j, long_palabra As Integer
        Dim temp As String
        long_palabra = Len(cadena)
        temp = ""
        For j = 1 To long_palabra
            If Mid(cadena, j, 1) <> "-" Then
                temp = temp & Mid(cadena, j, 1)
            Else : Exit For
            End If
        Next j
        cadena2 = temp
    End Sub
    ''' <summary>
    ''' Returns the text from the last '-' to the end, the '-' included. Example: "AB-12-3" gives
    ''' "-3", and a text without '-' is returned whole.
    ''' </summary>
    Public Sub extraecolacodigo(ByRef cadena As String, ByRef cadena2 As String)
        Dim j2, long_palabra As Integer
        Dim temp As String
        long_palabra = Len(cadena)
        temp = ""
        For j2 = long_palabra To 1 Step -1
            If Mid(cadena, j2, 1) <> "-" Then
                temp = Mid(cadena, j2, 1) & temp
            Else
                temp = Mid(cadena, j2, 1) & temp
                Exit For

            End If
        Next j2
        cadena2 = temp

    End Sub
    ''' <summary>
    ''' Replaces each space in texto with '_' in place, using the Mid statement, so the length is
    ''' unchanged.
    ''' </summary>
    Public Sub sustituye_espacios(ByRef texto As String)
        Dim x2, i4 As Integer
        x2 = Len(texto)
        For i4 = 1 To x2
            If Mid(texto, i4, 1) = " " Then Mid(texto, i4, 1) = "_"
        Next i4
    End Sub
End Module
