' Runs the file-conversion tab of the geodetic calculation form and holds the coordinate
' arithmetic it uses. The tab's combo and check handlers copy their selections to matching
' controls on the other tab, but only while tab index 1 is shown. Choosing a file opens a modal
' field-layout form whose results come back through shared variables. The angle helpers turn
' packed degree formats into decimal degrees and back. The transforms take geodetic coordinates to
' geocentric X, Y, Z, shift them between datums and convert back, all sharing the ellipsoid axes
' in facElipA and facElipB, so the active ellipsoid is whichever the last call set.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub eligesal_Click(sender As System.Object, e As System.EventArgs) Handles eligesal.Click
        ' Check7Param picks the path. Unchecked, the button chooses the output file and its 11
        ' output field types. Checked, it chooses the destination file and its 5 input field
        ' types. Cancelling either dialog leaves every setting unchanged.
        If Check7Param.Checked = False Then
            'Elegimos archivo de salida
            dialogosal.Reset()
            ' The dialog starts in the last folder used, and camino is updated below from solopath
            ' after halla_solo_path runs, so the next dialog opens where this one ended.
            dialogosal.InitialDirectory = camino
            dialogosal.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos(*.*)|*.*"
            If dialogosal.ShowDialog = Windows.Forms.DialogResult.OK Then
                nomsaletot = dialogosal.FileName
                nomantmenu = nomsaletot
                halla_solo_path()
                camino = solopath
                nomfichsale.Text = nomsaletot
                vcadena1 = Trim(ComboGeoideArchi.Text)
                vcadena2 = combo2Archi.Text
                ' The modal form is given its context in vcadena1 and vcadena2 and hands its
                ' choices back in tipodatosal, tipalin and vcadena3. Those are read only after
                ' ShowDialog returns.
                FormMultiple6.ShowDialog()
                campoOut(1) = tipodatosal(1)
                campoOut(2) = tipodatosal(2)
                campoOut(3) = tipodatosal(3)
                campoOut(4) = tipodatosal(4)
                campoOut(5) = tipodatosal(5)
                campoOut(6) = tipodatosal(6)
                campoOut(7) = tipodatosal(7)
                campoOut(8) = tipodatosal(8)
                campoOut(9) = tipodatosal(9)
                campoOut(10) = tipodatosal(10)
                campoOut(11) = tipodatosal(11)
                ' The separator is taken from tipalin(0), and the degree format string from
                ' vcadena3 with its spaces trimmed.
                separaOUT = tipalin(0)
                formgradosal = Trim(vcadena3)
            End If
        Else
            dialogoDesti_7.Reset()
            dialogoDesti_7.InitialDirectory = camino
            dialogoDesti_7.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos(*.*)|*.*"
            If dialogoDesti_7.ShowDialog = Windows.Forms.DialogResult.OK Then
                nomentratotDesti = dialogoDesti_7.FileName
                nomantmenu = nomentratotDesti
                halla_solo_path()
                camino = solopath
                nomfichsale.Text = nomentratotDesti
                vcadena1 = nomentratotDesti
                vcadena2 = combo2Archi.Text
                ' Unlike the output path, vcadena3 is preset here before FormMultiple5 opens, and
                ' it is read back afterwards as the input degree format.
                vcadena3 = frase37
                FormMultiple5.ShowDialog()
                campoInDesti(1) = tipodatosal(1)
                campoInDesti(2) = tipodatosal(2)
                campoInDesti(3) = tipodatosal(3)
                campoInDesti(4) = tipodatosal(4)
                campoInDesti(5) = tipodatosal(5)
                separaINDesti = tipalin(0)
                formgradoINDesti = vcadena3
            End If
        End If
    End Sub

    Private Sub ComboPaisArchi_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles ComboPaisArchi.SelectedValueChanged
        ' Entries whose trimmed text starts with four dashes act as separators; selecting one
        ' jumps back to the first entry.
        If Mid(Trim(ComboPaisArchi.Text), 1, 4) = "----" Then ComboPaisArchi.SelectedIndex = 0
    End Sub

    Private Sub checkDatumArchi_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkDatumArchi.CheckedChanged
        ' The file-tab checkbox is mirrored into CheckDatum only while tab 1 is active. Unchecking
        ' it also resets the geoid combo's text to frase37.
        If TabControl1.SelectedIndex = 1 Then
            If checkDatumArchi.Checked = True Then
                CheckDatum.Checked = True
            Else
                CheckDatum.Checked = False
            End If
            If checkDatumArchi.Checked = False Then
                ComboGeoideArchi.Text = frase37
            End If
        End If
        If checkDatumArchi.Checked = True Then
            ' Rebuilding the mode list and setting SelectedIndex to 0 raises
            ' comboModoArchi_SelectedIndexChanged, so the other tab's combos and the 7-parameter
            ' state are resynchronised as a side effect.
            comboModoArchi.Items.Clear()
            comboModoArchi.Items.Add(frase24)
            comboModoArchi.Items.Add(frase23)
            comboModoArchi.SelectedIndex = 0
            textModosal.Text = frase24
        Else
            comboModoArchi.Items.Clear()
            comboModoArchi.Items.Add(frase23)
            comboModoArchi.SelectedIndex = 0
            textModosal.Text = frase23
            ' With no datum change, the two ellipsoid lists are emptied.
            ComboElipso1Archi.Items.Clear()
            ComboElipso2Archi.Items.Clear()
        End If

    End Sub

    Private Sub ComboPaisArchi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboPaisArchi.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then ComboPais.SelectedIndex = ComboPaisArchi.SelectedIndex
    End Sub
    Private Sub ComboDatumArchi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboDatumArchi.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then ComboDatum.SelectedIndex = ComboDatumArchi.SelectedIndex
    End Sub
    Private Sub ComboGeoideArchi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboGeoideArchi.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then ComboGeoide.SelectedIndex = ComboGeoideArchi.SelectedIndex
    End Sub
    Private Sub combo1Archi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles combo1Archi.SelectedIndexChanged
        ' In Global mode the file tab's first system maps to Combo1, and in Local mode to Combo2.
        ' With no datum change it maps straight to Combo1.
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = True And comboModoArchi.Text = "Global" Then Combo1.SelectedIndex = combo1Archi.SelectedIndex
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = True And comboModoArchi.Text = "Local" Then Combo2.SelectedIndex = combo1Archi.SelectedIndex
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = False Then Combo1.SelectedIndex = combo1Archi.SelectedIndex
        ' Changing the source system clears the input file name, so a file must be picked again
        ' for the new system, and then the 7-parameter state is refreshed.
        nomfichentra.Text = ""
        cambios_7Param()
    End Sub
    Private Sub combo2Archi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles combo2Archi.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = True And comboModoArchi.Text = "Global" Then Combo2.SelectedIndex = combo2Archi.SelectedIndex
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = True And comboModoArchi.Text = "Local" Then Combo1.SelectedIndex = combo2Archi.SelectedIndex
        If TabControl1.SelectedIndex = 1 And checkDatumArchi.Checked = False Then Combo2.SelectedIndex = combo2Archi.SelectedIndex
        ' Same mapping as combo1Archi with the roles of Combo1 and Combo2 swapped; here the output
        ' file name is cleared.
        nomfichsale.Text = ""
        cambios_7Param()
    End Sub
    Private Sub comboModoArchi_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comboModoArchi.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            ' Global copies each side's text to the same-numbered combo. Local swaps the sides and
            ' selects by position, with frase20, frase19 and frase18 at indexes 0, 1 and 2.
            If comboModoArchi.Text = "Global" Then
                If combo1Archi.Text = frase20 Then Combo1.Text = frase20
                If combo1Archi.Text = frase19 Then Combo1.Text = frase19
                If combo1Archi.Text = frase18 Then Combo1.Text = frase18
                textModosal.Text = frase23
                If combo2Archi.Text = frase20 Then Combo2.Text = frase20
                If combo2Archi.Text = frase19 Then Combo2.Text = frase19
                If combo2Archi.Text = frase18 Then Combo2.Text = frase18
            Else
                If combo1Archi.Text = frase20 Then Combo2.SelectedIndex = 0
                If combo1Archi.Text = frase19 Then Combo2.SelectedIndex = 1
                If combo1Archi.Text = frase18 Then Combo2.SelectedIndex = 2
                textModosal.Text = frase24
                If combo2Archi.Text = frase20 Then Combo1.SelectedIndex = 0
                If combo2Archi.Text = frase19 Then Combo1.SelectedIndex = 1
                If combo2Archi.Text = frase18 Then Combo1.SelectedIndex = 2
            End If
        End If
        cambios_7Param()
    End Sub

    ''' <summary>
    ''' Converts valor, written in the format named by formato, to decimal degrees in grados. A
    ''' format string that matches none of the three branches leaves grados as the caller passed it.
    ''' Each branch works on the absolute value and reapplies the sign at the end, so −40.3012
    ''' converts like 40.3012 and is then negated.
    ''' </summary>
    Private Sub rutconvertir_a_grados(ByVal formato As String, ByVal valor As Double, ByRef grados As Double)
        Dim signo As String
        Dim grado As Integer
        Dim resto As Double
        Dim minutos As Double
        Dim segundos As Double
        Dim stringvariable As String
        Dim stringvariable1 As String
        Dim stringgrado As String
        Dim stringminuto As String
        Dim stringresto As String = "" 'inicializada solo para qiue no de avisos
        Dim contador As Integer
        'recibidos los grados
        If formato = "GG.MMMMMM" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            'toma numero y vemos grados y resto
            grado = Math.Truncate(valor)
            ' GG.MMMMMM: the first two decimal digits are whole minutes and the rest are their
            ' fraction, and segundos holds these minutes. Example: 40.3012 gives resto 0.3012,
            ' formatted "0.301200000", then "30.1200000", 30.12 minutes, and 40 + 30.12/60 =
            ' 40.502 degrees.
            resto = valor - grado
            'parte decimal de los grados a segundo y decimales
            stringvariable = Trim(Format(resto, "0.000000000"))
            ' The text is cut by position, which relies on the format always giving one digit and
            ' one separator before the decimals.
            stringvariable1 = Mid(stringvariable, 3, 2) & "." & Mid(stringvariable, 5, Len(stringvariable - 4))
            segundos = Val(stringvariable1)
            'compone los grados en datos a grados convertidos
            grados = grado + segundos / 60
            If signo = "-" Then grados = -grados
        End If
        'recibidos los grados
        If formato = "GG.MMSSSS" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            'toma numero y vemos grados y resto
            grado = Math.Truncate(valor)
            resto = valor - grado
            'parte decimal de los grados a minutos y decimales
            stringvariable = Format(resto, "00.000000000")
            rutpunto(stringvariable)
            ' Everything before the first "." is dropped, so the later Mid positions count from
            ' that point.
            For contador = 1 To Len(stringvariable)
                If Mid(stringvariable, contador, 1) = "." Then
                    stringvariable = Mid(stringvariable, contador, Len(stringvariable) - (contador - 1))
                    Exit For
                End If
            Next
            'componer los grados en decimales a grados minutos segundos
            segundos = Val(Mid(stringvariable, 2, 2))
            stringresto = Mid(stringvariable, 4, Len(stringvariable) - 3)
            minutos = Val(Mid(stringresto, 1, 2) & "." & Mid(stringresto, 3, Len(stringresto) - 2))
            ' Example: 40.3012 gives ".301200000", which splits into 30 minutes and 12.00000
            ' seconds, so 40 + (30 + 12/60)/60 = 40.503333 degrees.
            grados = grado + (segundos + minutos / 60) / 60
            If signo = "-" Then grados = -grados
        End If

        If formato = "GGMM.MMMM" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            'toma numero y vemos grados y resto
            stringvariable = ""
            grado = Math.Truncate(valor)
            stringvariable = Trim(Str(grado))
            ' The integer part is padded to four digits; the last two digits are the minutes and
            ' the digits before them the degrees. Example: 4030.1234 gives 40° and
            ' 30.1234 minutes, 40.502057°.
            Do While Len(stringvariable) < 4
                stringvariable = "0" & stringvariable
            Loop
            stringgrado = Mid(stringvariable, 1, Len(stringvariable) - 2)
            stringminuto = Mid(stringvariable, Len(stringvariable) - 1, 2)

            'minutos a minutos y decimales
            resto = valor - grado
            minutos = Val(stringminuto) + resto

            'transformacion a grados decimales
            grados = Val(stringgrado) + minutos / 60
            If signo = "-" Then grados = -grados
        End If

    End Sub

    ''' <summary>
    ''' The inverse of rutconvertir_a_grados: it packs decimal degrees into the chosen format as a
    ''' number whose digits spell degrees, minutes and seconds. The result is for display or output,
    ''' not for arithmetic. As before, an unmatched formato leaves grados unchanged and the sign is
    ''' restored last.
    ''' </summary>
    Private Sub rutconvertir_de_grados(ByVal formato As String, ByVal valor As Double, ByRef grados As Double)
        Dim signo As String
        Dim deggrad As Integer
        Dim resto As Double
        Dim minutos As Double
        Dim segundos As Double
        Dim segundosaux As Integer
        Dim segundosresto As Double
        Dim stringresto As String
        Dim stringresto2 As String
        Dim stringdeggrad As String
        Dim stringmingrad As String
        Dim stringsegundos As String
        Dim stringsegundosaux As String
        If formato = "GG.MMMMMM" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            deggrad = Math.Truncate(valor)
            stringdeggrad = Trim(Str(deggrad))
            'resto a minutos, segundos y al resto
            resto = valor - deggrad
            ' segundosaux holds the whole minutes and segundosresto their fraction.
            minutos = resto * 60
            segundosaux = Math.Truncate(minutos)
            segundosresto = minutos - segundosaux
            ' If the minute fraction would print as 1.0000000, the rounded text would read one
            ' minute too few; acarrea_minuto adds the minute, carries into the degrees if needed,
            ' and zeroes the fraction.
            If Mid(Format(segundosresto, "0.0000000"), 1, 1) = "1" Then acarrea_minuto(segundosaux, segundosresto, deggrad, stringdeggrad)
            stringmingrad = Trim(Str(segundosaux))
            ' Minutes are padded to two digits, because 5 minutes must read "05"; otherwise 40.5
            ' would be read back as 50 minutes.
            Do While Len(stringmingrad) < 2
                stringmingrad = "0" & stringmingrad
            Loop
            stringresto2 = Format(segundosresto, "0.0000000")
            stringresto2 = Mid(stringresto2, 3, Len(stringresto2) - 2)
            ' Example: 40.502 degrees gives 30.12 minutes, which packs to "40." & "30" & "1200000"
            ' and Val yields 40.3012. Val always reads "." as the decimal point.
            grados = Val(stringdeggrad & "." & stringmingrad & stringresto2)
            If signo = "-" Then grados = -grados
        End If
        If formato = "GG.MMSSSS" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            'toma numero y vemos grados y resto
            deggrad = Math.Truncate(valor)
            stringdeggrad = Trim(Str(deggrad))
            'resto a minutos, segundos y al resto
            resto = valor - deggrad
            minutos = resto * 60
            segundosaux = Math.Truncate(minutos)
            segundosresto = minutos - segundosaux
            ' Rounding seconds to 9 decimals means a value such as 59.9999999999 becomes exactly
            ' 60, which is then carried into the minutes rather than printed as 60 seconds.
            segundos = Math.Round(segundosresto * 60, 9)
            If segundos = 60 Then
                acarrea_minuto(segundosaux, segundosresto, deggrad, stringdeggrad)
                segundos = 0
            End If
            stringmingrad = Trim(Str(segundosaux))
            Do While Len(stringmingrad) < 2
                stringmingrad = "0" & stringmingrad
            Loop
            ' The rounded seconds are split into a two-digit whole part and nine fractional
            ' digits, which are appended after the minutes.
            segundosaux = Math.Truncate(segundos)
            stringresto = Trim(Str(segundosaux))
            Do While Len(stringresto) < 2
                stringresto = "0" & stringresto
            Loop
            segundosresto = segundos - segundosaux
            stringsegundos = Format(segundosresto, "0.000000000")
            stringsegundos = Mid(stringsegundos, 3, Len(stringsegundos) - 2)
            stringsegundosaux = stringresto & stringsegundos
            ' Example: 40.503333… degrees gives 30 minutes and 12 seconds, which packs to
            ' "40.3012000000000", so Val yields 40.3012.
            grados = Val(stringdeggrad & "." & stringmingrad & stringsegundosaux)
            If signo = "-" Then grados = -grados
        End If
        If formato = "GGMM.MMMM" Then
            'vemos signo
            If valor < 0 Then
                signo = "-"
                valor = -valor
            Else
                signo = ""
            End If
            deggrad = Math.Truncate(valor)
            stringdeggrad = Trim(Str(deggrad))
            'resto a minutos, segundos y al resto
            resto = valor - deggrad
            minutos = resto * 60
            segundosaux = Math.Truncate(minutos)
            segundosresto = minutos - segundosaux
            ' The carry test uses 11 decimals here, matching the 11 fraction digits written below.
            If Mid(Format(segundosresto, "0.00000000000"), 1, 1) = "1" Then acarrea_minuto(segundosaux, segundosresto, deggrad, stringdeggrad)
            stringmingrad = Trim(Str(segundosaux))
            Do While Len(stringmingrad) < 2
                stringmingrad = "0" & stringmingrad
            Loop
            stringresto = Format(segundosresto, "0.00000000000")
            stringresto = Mid(stringresto, 3, Len(stringresto) - 2)
            ' The minutes go before the point this time. Example: 40.502 degrees gives "40" & "30"
            ' & "." & the fraction digits, which is 4030.12.
            grados = Val(stringdeggrad & stringmingrad & "." & stringresto)
            If signo = "-" Then grados = -grados
        End If
    End Sub

    ''' <summary>
    ''' A minute fraction that rounds to a whole minute carries into the minutes, and 60 minutes
    ''' into the degrees: 40.9999999999° gives 41° 00', not 40° 60'.
    ''' </summary>
    Private Sub acarrea_minuto(ByRef minutos As Integer, ByRef resto As Double, ByRef grados As Integer, ByRef textogrados As String)
        ' The caller has already built the degree text before this is called, so textogrados is
        ' rebuilt here when the degrees change; the integer alone would not reach the output.
        minutos = minutos + 1
        resto = 0
        If minutos = 60 Then
            minutos = 0
            grados = grados + 1
            textogrados = Trim(Str(grados))
        End If
    End Sub


    ''' <summary>
    ''' Shifts geocentric coordinates between datums. With direccion "iz_de" it uses the first
    ''' parameter set (dX1..S1); with any other value it uses the second. A metodo that matches no
    ''' branch writes nothing, so Xsal, Ysal and Zsal keep the caller's values.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geocentricas( _
                           ByVal direccion As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, _
                           ByVal metodo As String, _
                           ByVal dX1 As Double, ByVal dY1 As Double, ByVal dZ1 As Double, ByVal rX1 As Double, ByVal rY1 As Double, ByVal rZ1 As Double, ByVal S1 As Double, _
                          ByVal dX2 As Double, ByVal dY2 As Double, ByVal dZ2 As Double, ByVal rX2 As Double, ByVal rY2 As Double, ByVal rZ2 As Double, ByVal S2 As Double, _
                          ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        ''''direccion = iz_de  ---metodo
        ''''direccion =de_iz  ----metodo1
        Dim difS As Double
        Dim difrad As Double
        Dim modiX As Double
        Dim modiY As Double
        Dim modiZ As Double
        If metodo = "Sin transformación" Or metodo = frase35 Or metodo = "" Then
            Xsal = Xentra
            Ysal = Yentra
            Zsal = Zentra
        End If
        ' The Molodensky branch applies only the three translations; the rotations and scale are
        ' ignored.
        If metodo = "Molodensky" Then
            If direccion = "iz_de" Then
                modiX = Xentra + dX1
                modiY = Yentra + dY1
                modiZ = Zentra + dZ1
                Xsal = modiX
                Ysal = modiY
                Zsal = modiZ
            Else
                modiX = Xentra + dX2
                modiY = Yentra + dY2
                modiZ = Zentra + dZ2
                Xsal = modiX
                Ysal = modiY
                Zsal = modiZ
            End If
        End If
        If metodo = "Siete parámetros" Or metodo = frase36 Then
            If direccion = "iz_de" Then
                ' Rotations arrive in arc seconds and become radians through /3600 and pi/180; for
                ' example, 1" is about 4.848e-6 rad. The scale arrives in parts per million, so S1
                ' = 2 gives a factor of 1.000002. The small-angle rotation signs follow the
                ' coordinate-frame convention.
                difrad = pi / 180
                difS = S1 / 1000000
                modiX = dX1 + (1 + difS) * (Xentra + Yentra * (rZ1 / 3600) * difrad - Zentra * (rY1 / 3600) * difrad)
                modiY = dY1 + (1 + difS) * (Yentra + Zentra * (rX1 / 3600) * difrad - Xentra * (rZ1 / 3600) * difrad)
                modiZ = dZ1 + (1 + difS) * (Zentra + Xentra * (rY1 / 3600) * difrad - Yentra * (rX1 / 3600) * difrad)
                Xsal = modiX
                Ysal = modiY
                Zsal = modiZ
            Else
                difrad = pi / 180
                difS = S2 / 1000000
                modiX = dX2 + (1 + difS) * (Xentra + Yentra * (rZ2 / 3600) * difrad - Zentra * (rY2 / 3600) * difrad)
                modiY = dY2 + (1 + difS) * (Yentra + Zentra * (rX2 / 3600) * difrad - Xentra * (rZ2 / 3600) * difrad)
                modiZ = dZ2 + (1 + difS) * (Zentra + Xentra * (rY2 / 3600) * difrad - Yentra * (rX2 / 3600) * difrad)
                Xsal = modiX
                Ysal = modiY
                Zsal = modiZ
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns geocentric X, Y, Z into longitude and latitude split into degrees, minutes and
    ''' seconds, plus the ellipsoidal height. It uses Bowring's closed formula and overwrites the
    ''' shared facElipA and facElipB with the global or local axes according to ambito.
    ''' </summary>
    Private Sub FFtrans_Geocentricas_Geodesicas(ByVal ambito As String, ByVal Xentra As Double, ByVal Yentra As Double, ByVal Zentra As Double, _
                           ByRef longrad As Double, ByRef lonmin As Double, ByRef lonseg As Double, ByRef latgrad As Double, ByRef latmin As Double, ByRef latseg As Double, ByRef cotaelip As Double)
        Dim e1 As Double
        Dim e1cuad As Double
        Dim e2 As Double
        Dim e2cuad As Double
        Dim latgrados As Double
        Dim latrad As Double
        Dim longrados As Double
        Dim lonrad As Double
        Dim ppsalong As Double
        Dim ppsallat As Double


        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
            facElipA = facElipALocal
            facElipB = facElipBLocal
        End If

        ' e1cuad is the first eccentricity squared, (a²−b²)/a², and e2cuad is the second,
        ' (a²−b²)/b²; Bowring's formula needs both.
        e1cuad = (Math.Pow(facElipA, 2) - Math.Pow(facElipB, 2)) / Math.Pow(facElipA, 2)
        e1 = Math.Pow(e1cuad, 0.5)

        e2cuad = (Math.Pow(facElipA, 2) - Math.Pow(facElipB, 2)) / Math.Pow(facElipB, 2)
        e2 = Math.Pow(e2cuad, 0.5)

        ppsalong = Math.Pow(((Math.Pow(Xentra, 2) + Math.Pow(Yentra, 2))), 0.5)
        ' ppsalong is the distance from the polar axis, and ppsallat is the parametric latitude
        ' atan(Z·a/(p·b)), which seeds the latitude formula below.
        ppsallat = Math.Atan((Zentra * facElipA) / (ppsalong * facElipB))
        lonrad = Math.Atan(Yentra / Xentra)
        If (Yentra > 0 And lonrad > 0) Or (Yentra < 0 And lonrad < 0) Then lonrad = lonrad
        ' Math.Atan returns only −90° to 90°, so points with X < 0 are moved into the right
        ' half-plane by the sign of Y. Example: X = −1, Y = 1 gives −45°, which becomes 135°. Y =
        ' 0 with X < 0 gives 180°.
        If Yentra > 0 And lonrad < 0 Then lonrad = lonrad + pi
        If Yentra < 0 And lonrad > 0 Then lonrad = lonrad - pi
        If Yentra = 0 And Xentra < 0 Then lonrad = pi

        latrad = Math.Atan((Zentra + e2cuad * facElipB * Math.Pow(Math.Sin(ppsallat), 3)) / _
            (ppsalong - e1cuad * facElipA * Math.Pow(Math.Cos(ppsallat), 3)))

        longrados = lonrad * (180 / pi)
        latgrados = latrad * (180 / pi)

        ' n is the prime vertical radius a²/√(a²cos²φ + b²sin²φ). It is stored in the class field
        ' n, not a local variable, and the height is then p/cosφ − n.
        n = ((Math.Pow(facElipA, 2)) / (Math.Pow((Math.Pow(facElipA, 2) * (Math.Pow(Math.Cos(latrad), 2)) + (Math.Pow(facElipB, 2)) * (Math.Pow(Math.Sin(latrad), 2))), 0.5)))
        cotaelip = (ppsalong / Math.Cos(latrad)) - n

        ' Truncation goes toward zero, so a negative angle gives negative minutes and seconds as
        ' well. Example: −3.5° gives −3, −30 and 0.
        longrad = Math.Truncate(longrados)
        lonmin = Math.Truncate((longrados - longrad) * 60)
        lonseg = (((longrados - longrad) * 60) - lonmin) * 60

        latgrad = Math.Truncate(latgrados)
        latmin = Math.Truncate((latgrados - latgrad) * 60)
        latseg = (((latgrados - latgrad) * 60) - latmin) * 60
    End Sub

    ''' <summary>
    ''' Turns degree, minute and second longitude and latitude plus a height into geocentric X, Y,
    ''' Z. If calcul_ondulacio reports finalizar, the method exits early and leaves the outputs
    ''' unwritten.
    ''' </summary>
    Private Sub FFtrans_Geodesicas_Geocentricas(ByVal ambito As String, ByVal longrados As Double, _
                                                ByVal lonminutos As Double, ByVal lonsegundos As Double, _
                                                ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, _
                                                      ByVal Helip As Double, ByVal Zorto As Double, _
                          ByRef Xsal As Double, ByRef Ysal As Double, ByRef Zsal As Double)
        Dim latdecgrados As Double
        Dim longdecgrados As Double
        Dim latdecrad As Double
        Dim longdecrad As Double
        Dim N As Double
        Dim Hortometro As Double
        Dim Helipsoid As Double

        ' The geoid step runs at most once while CalOndulacionFets is False. It needs the global
        ' scope and a geoid choice other than frase37, and sets the flag afterwards, so later
        ' calls skip it until the flag is cleared.
        If ambito = "global" And ComboGeoideArchi.Text <> frase37 And CalOndulacionFets = False Then
            calcul_ondulacio(ambito, longrados, lonminutos, lonsegundos, latgrados, latminutos, latsegundos, Helipsoid)
            If finalizar = True Then
                Exit Sub
            End If
            ' The height from calcul_ondulacio fills whichever height is missing. If only Helip is
            ' given, Zorto = Helip − Helipsoid. If only Zorto is given, or both are zero, Helip =
            ' Helipsoid + Zorto. When both are given, both are kept.
            If Helip <> 0 And Zorto = 0 Then Zorto = Helip - Helipsoid
            If Helip = 0 And Zorto <> 0 Then Helip = Helipsoid + Zorto
            If Helip = 0 And Zorto = 0 Then Helip = Helipsoid + Zorto
            Zortogeneral = Zorto
            CalOndulacionFets = True
        End If
        ''ELIJO CON QUE ELIPSOIDE TARJAJAR''
        If ambito = "global" Then
            facElipA = facElipAGlobal
            facElipB = facElipBGlobal
        Else
        End If
        If Check7Param.Checked = True And ambito = "local" Then
            facElipA = facElipALocal7param
            facElipB = facElipBLocal7param
        End If
        ''''SI ES LOCAL CON 7 parámetro mejor siempre la elipsoide destino' '''''''''
        ''''''''''''''Recupero longitud y latitud en gra
        longdecgrados = (((lonsegundos / 60) + lonminutos) / 60) + longrados
        latdecgrados = (((latsegundos / 60) + latminutos) / 60) + latgrados

        ''''''''''''''''''''''Pasar de gradosdecimales a radianes'''''''''''''''''''
        longdecrad = longdecgrados * (pi / 180)
        latdecrad = latdecgrados * (pi / 180)
        Hortometro = Helip

        N = ((Math.Pow(facElipA, 2)) / (Math.Pow((Math.Pow(facElipA, 2) * (Math.Pow(Math.Cos(latdecrad), 2)) + (Math.Pow(facElipB, 2)) * (Math.Pow(Math.Sin(latdecrad), 2))), 0.5)))

        'Actual X Y Z
        Xsal = ((N + Helip) * Math.Cos(latdecrad) * Math.Cos(longdecrad))
        Ysal = ((N + Helip) * Math.Cos(latdecrad) * Math.Sin(longdecrad))
        ' Z uses (b²/a²)·N, which equals (1 − e²)·N, because the ellipsoid is flattened at the
        ' poles, whereas X and Y use the full N + h.
        Zsal = (((Math.Pow(facElipB, 2) / Math.Pow(facElipA, 2)) * N + Helip) * Math.Sin(latdecrad))


    End Sub

End Class
