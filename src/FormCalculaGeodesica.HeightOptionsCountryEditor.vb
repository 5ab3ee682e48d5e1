' Handles the geodetic calculation form's height options, the country and projection editors and
' the choice of input file. Option controls come in mirrored pairs that unlock or grey out the
' matching height text boxes, and height fields are reformatted to three decimals when they lose
' focus. Longitude checks look up the row of the shared table mattabla that matches the chosen
' country and datum, and warn when the entered degree is more than 9 degrees from that row's
' reference degree. Rows up to totmattablaori are built-in and later rows are user-made. The
' vcadena1–vcadena6 fields carry input to modal forms and results back.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

#End Region

    ''' <summary>
    ''' Val reads only the leading numeric part after trimming, so "12.3456m" becomes "12.346" and
    ''' text with no leading number becomes "0.000". The class field palabra is used as scratch.
    ''' </summary>
    Private Sub textZZ1p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZZ1p.LostFocus
        palabra = Trim(textZZ1p.Text)
        textZZ1p.Text = Format(Val(palabra), "0.000")
    End Sub
    ''' <summary>
    ''' Same three-decimal normalization as textZZ1p, applied to the second point's field.
    ''' </summary>
    Private Sub textZZ2p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZZ2p.LostFocus
        palabra = Trim(textZZ2p.Text)
        textZZ2p.Text = Format(Val(palabra), "0.000")
    End Sub
    ''' <summary>
    ''' Pads a one-digit integer part to two digits. The loop copies characters up to the first "."
    ''' into aux. "5.25" gives aux "5" and becomes "05.25". "-5.25" gives aux "-5", so the first
    ''' character is replaced and the result is "-05.25". "12.5", "0.5" and "-0.5" are left
    ''' unchanged because of the length or zero-value tests.
    ''' </summary>
    Private Sub rut_min2int(ByRef palabra As String)
        Dim caracter, aux As String
        Dim iot, numcaracteres As Integer

        aux = ""
        iot = 1
        numcaracteres = Len(palabra)
        For iot = iot To numcaracteres
            caracter = Mid(palabra, iot, 1)
            If caracter = "." Then Exit For
            aux = aux & caracter
        Next iot
        If Val(aux) > 0 And Len(aux) = 1 Then palabra = "0" & palabra
        If Val(aux) < 0 And Len(aux) = 2 Then palabra = "-0" & Mid(palabra, 2, Len(palabra) - 1)
    End Sub
    Private Sub rut_cargar_matzonaUSO()
        matzonaUSO(1) = "C"
        matzonaUSO(2) = "D"
        matzonaUSO(3) = "E"
        matzonaUSO(4) = "F"
        matzonaUSO(5) = "G"
        matzonaUSO(6) = "H"
        matzonaUSO(7) = "J"
        matzonaUSO(8) = "K"
        matzonaUSO(9) = "L"
        matzonaUSO(10) = "M"
        matzonaUSO(11) = "N"
        matzonaUSO(12) = "P"
        matzonaUSO(13) = "Q"
        matzonaUSO(14) = "R"
        matzonaUSO(15) = "S"
        matzonaUSO(16) = "T"
        matzonaUSO(17) = "U"
        matzonaUSO(18) = "V"
        matzonaUSO(19) = "W"
        matzonaUSO(20) = "X"
    End Sub
    ''' <summary>
    ''' Runs Cambios on every text change, including each keystroke typed into the combo, not only
    ''' on selection.
    ''' </summary>
    Private Sub ComboGeoide_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboGeoide.TextChanged
        Call Cambios()
    End Sub
    ''' <summary>
    ''' opH1g and opH1p mirror each other, and either one decides whether TextHelip1 and textZ1p are
    ''' editable (white) or read-only (grey). Setting the partner raises its own CheckedChanged.
    ''' That handler sets this control back to the value it already has, so no further event fires
    ''' and the ping-pong stops after one round.
    ''' </summary>
    Private Sub opH1g_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opH1g.CheckedChanged
        If opH1g.Checked = True Then
            opH1p.Checked = True
            TextHelip1.ReadOnly = False
            TextHelip1.BackColor = Color.White
            textZ1p.ReadOnly = False
            textZ1p.BackColor = Color.White
        End If
        If opH1g.Checked = False Then
            opH1p.Checked = False
            TextHelip1.ReadOnly = True
            TextHelip1.BackColor = Color.LightGray
            textZ1p.ReadOnly = True
            textZ1p.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Mirror of opH1g_CheckedChanged. Both handlers must keep the same enable and disable steps,
    ''' or the boxes' state would depend on which control was clicked.
    ''' </summary>
    Private Sub opH1p_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opH1p.CheckedChanged
        If opH1p.Checked = True Then
            opH1g.Checked = True
            TextHelip1.ReadOnly = False
            TextHelip1.BackColor = Color.White
            textZ1p.ReadOnly = False
            textZ1p.BackColor = Color.White
        End If
        If opH1p.Checked = False Then
            opH1g.Checked = False
            TextHelip1.ReadOnly = True
            TextHelip1.BackColor = Color.LightGray
            textZ1p.ReadOnly = True
            textZ1p.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Same mirrored pairing for opZ1g/opZ1p, which controls textZelip1 and textZZ1p.
    ''' </summary>
    Private Sub opZ1g_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opZ1g.CheckedChanged
        If opZ1g.Checked = True Then
            opZ1p.Checked = True
            textZelip1.ReadOnly = False
            textZelip1.BackColor = Color.White
            textZZ1p.ReadOnly = False
            textZZ1p.BackColor = Color.White
        End If
        If opZ1g.Checked = False Then
            opZ1p.Checked = False
            textZelip1.ReadOnly = True
            textZelip1.BackColor = Color.LightGray
            textZZ1p.ReadOnly = True
            textZZ1p.BackColor = Color.LightGray
        End If
    End Sub
    Private Sub opZ1p_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opZ1p.CheckedChanged
        If opZ1p.Checked = True Then
            opZ1g.Checked = True
            textZelip1.ReadOnly = False
            textZelip1.BackColor = Color.White
            textZZ1p.ReadOnly = False
            textZZ1p.BackColor = Color.White
        End If
        If opZ1p.Checked = False Then
            opZ1g.Checked = False
            textZelip1.ReadOnly = True
            textZelip1.BackColor = Color.LightGray
            textZZ1p.ReadOnly = True
            textZZ1p.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Same mirrored pairing for the second point, which controls textHelip2 and textZ2p.
    ''' </summary>
    Private Sub opH2g_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opH2g.CheckedChanged
        If opH2g.Checked = True Then
            opH2p.Checked = True
            textHelip2.ReadOnly = False
            textHelip2.BackColor = Color.White
            textZ2p.ReadOnly = False
            textZ2p.BackColor = Color.White
        End If
        If opH2g.Checked = False Then
            opH2p.Checked = False
            textHelip2.ReadOnly = True
            textHelip2.BackColor = Color.LightGray
            textZ2p.ReadOnly = True
            textZ2p.BackColor = Color.LightGray
        End If

    End Sub
    Private Sub opH2p_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opH2p.CheckedChanged
        If opH2p.Checked = True Then
            opH2g.Checked = True
            textHelip2.ReadOnly = False
            textHelip2.BackColor = Color.White
            textZ2p.ReadOnly = False
            textZ2p.BackColor = Color.White
        End If
        If opH2p.Checked = False Then
            opH2g.Checked = False
            textHelip2.ReadOnly = True
            textHelip2.BackColor = Color.LightGray
            textZ2p.ReadOnly = True
            textZ2p.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Same mirrored pairing for opZ2g/opZ2p, which controls textZelip2 and textZZ2p.
    ''' </summary>
    Private Sub opZ2g_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opZ2g.CheckedChanged
        If opZ2g.Checked = True Then
            opZ2p.Checked = True
            textZelip2.ReadOnly = False
            textZelip2.BackColor = Color.White
            textZZ2p.ReadOnly = False
            textZZ2p.BackColor = Color.White
        End If
        If opZ2g.Checked = False Then
            opZ2p.Checked = False
            textZelip2.ReadOnly = True
            textZelip2.BackColor = Color.LightGray
            textZZ2p.ReadOnly = True
            textZZ2p.BackColor = Color.LightGray
        End If
    End Sub
    Private Sub opZ2p_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opZ2p.CheckedChanged
        If opZ2p.Checked = True Then
            opZ2g.Checked = True
            textZelip2.ReadOnly = False
            textZelip2.BackColor = Color.White
            textZZ2p.ReadOnly = False
            textZZ2p.BackColor = Color.White
        End If
        If opZ2p.Checked = False Then
            opZ2g.Checked = False
            textZelip2.ReadOnly = True
            textZelip2.BackColor = Color.LightGray
            textZZ2p.ReadOnly = True
            textZZ2p.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Keeps only the leading run of ASCII digits after trimming. "12°30'" becomes "12", and "-5"
    ''' or "N12" become "", which Val later reads as 0. Empty input returns at once.
    ''' </summary>
    Private Sub rutformatoGrado(ByRef texto As String)
        Dim caracter, aux As String
        Dim iot, numcaracteres As Integer

        aux = ""
        texto = Trim(texto)
        If texto = "" Then Exit Sub
        iot = 1
        numcaracteres = Len(texto)
        For iot = iot To numcaracteres
            caracter = Mid(texto, iot, 1)

            If Asc(caracter) < 48 Or Asc(caracter) > 57 Then
                texto = aux
                Exit Sub
            End If
            aux = aux & caracter
        Next iot
        texto = aux
    End Sub
    ''' <summary>
    ''' Cuts the text at the first tab. VB Trim strips only spaces, so "abc&lt;tab&gt;def" becomes
    ''' "abc" and a leading tab leaves an empty string.
    ''' </summary>
    Private Sub rutquitaTAB(ByRef texto As String)
        Dim caracter, aux As String
        Dim iot, numcaracteres As Integer

        aux = ""
        texto = Trim(texto)
        If texto = "" Then Exit Sub
        iot = 1
        numcaracteres = Len(texto)
        For iot = iot To numcaracteres
            caracter = Mid(texto, iot, 1)

            If Asc(caracter) = 9 Then
                texto = aux
                Exit Sub
            End If
            aux = aux & caracter
        Next iot
        texto = aux
    End Sub
    Private Sub EditPais_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPais.Click
        Call Creacion_de_Pais()
    End Sub
    Private Sub EditProyec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditProyec.Click
        Call Editor_de_Proyeccion()
    End Sub
    ''' <summary>
    ''' Looks for the first table row whose country (column 1) and "datum/column 18" key match the
    ''' combos. It then checks that gradolon lies within ±9 degrees of that row's reference degree
    ''' in column 8. ssaccion returns "cambiar" when the value is out of range and "" when it is in
    ''' range. It stays unchanged if no row matches or a check is already running.
    ''' </summary>
    Private Sub comprobacion_gradoLon1(ByRef ssaccion As String)
        Dim grado, iot As Integer
        Dim cade, aux1, aux2 As String
        Dim max, min As Double
        Dim datu As String
        Dim frase, tipo As String

        ' The comprobando flag stops a second check from starting while the message box and focus
        ' change below are still running.
        If comprobando = True Then Exit Sub
        aux1 = ""
        aux2 = ""
        iot = 1
        For iot = iot To totmattabla
            ' The key is built the same way as the entries shown in ComboDatum, so it can be
            ' compared directly with that combo's text.
            datu = Trim(mattabla(iot, 5)) & "/" & Trim(mattabla(iot, 18))

            If mattabla(iot, 1) = Trim(ComboPais.Text) And datu = Trim(ComboDatum.Text) Then
                cade = mattabla(iot, 8)
                rutformatoGrado(cade)
                grado = Val(cade)
                ' West is negative. A "W" hemisphere flips both the reference degree and gradolon,
                ' so the two are compared with the same sign.
                If comboLon1.Text = "W" Then grado = -grado
                min = grado - 9
                max = grado + 9

                ' gradolon is a shared field, and its sign is changed in place here, so callers
                ' see the signed value afterwards.
                If comboLon1.Text = "W" And gradolon > 0 Then gradolon = -gradolon
                If comboLon1.Text = "E" And gradolon < 0 Then gradolon = -gradolon
                ' Example: column 8 holds "3" and the hemisphere is W. Then grado = -3, min = -12
                ' and max = 6. An entry of 15 becomes -15, which is below -12, so the warning is
                ' shown.
                If gradolon < min Or gradolon > max Then
                    comprobando = True
                    ' Str gives positive numbers a leading space. A bound of exactly 0 matches
                    ' neither test, so its label stays empty.
                    If min < 0 Then aux1 = Str(Math.Abs(min)) & " (W)"
                    If min > 0 Then aux1 = Str(Math.Abs(min)) & " (E)"
                    If max < 0 Then aux2 = Str(Math.Abs(max)) & " (W)"
                    If max > 0 Then aux2 = Str(Math.Abs(max)) & " (E)"
                    ' The bound with the smaller magnitude is placed first in the message. Only
                    ' the variable names differ between the branches: mensaje receives the text,
                    ' "A", frase7 and respuesta in the same order both times.
                    If Math.Abs(min) < Math.Abs(max) Then
                        frase = frase5 & aux1 & frase6 & aux2
                        tipo = "A"
                        Call mensaje(frase, tipo, frase7, respuesta)
                    Else
                        tipo = frase5 & aux2 & frase6 & aux1
                        frase = "A"
                        Call mensaje(tipo, frase, frase7, respuesta)
                    End If
                    comprobando = False
                    ' Pending events are processed before focus returns to the degree box, so the
                    ' user can correct the value.
                    Application.DoEvents()
                    textgradolon1.Focus()
                    ssaccion = "cambiar"
                    Exit Sub
                Else
                    ssaccion = ""
                    Exit Sub
                End If
            End If
        Next iot
    End Sub
    ''' <summary>
    ''' Same check as comprobacion_gradoLon1, using comboLon2 for the hemisphere and returning focus
    ''' to Textgradolon2.
    ''' </summary>
    Private Sub comprobacion_gradoLon2(ByRef ssaccion As String)
        Dim iot, grado As Integer
        Dim cade, aux1, aux2 As String
        Dim datu As String
        Dim min, max As Double
        Dim frase, tipo As String

        If comprobando = True Then Exit Sub
        aux1 = ""
        aux2 = ""
        iot = 1
        For iot = iot To totmattabla
            datu = Trim(mattabla(iot, 5)) & "/" & Trim(mattabla(iot, 18))

            If mattabla(iot, 1) = Trim(ComboPais.Text) And datu = Trim(ComboDatum.Text) Then
                cade = mattabla(iot, 8)
                rutformatoGrado(cade)
                grado = Val(cade)
                If comboLon2.Text = "W" Then grado = -grado
                min = grado - 9
                max = grado + 9

                If comboLon2.Text = "W" And gradolon > 0 Then gradolon = -gradolon
                If comboLon2.Text = "E" And gradolon < 0 Then gradolon = -gradolon
                If gradolon < min Or gradolon > max Then
                    comprobando = True
                    If min < 0 Then aux1 = Str(Math.Abs(min)) & " (W)"
                    If min > 0 Then aux1 = Str(Math.Abs(min)) & " (E)"
                    If max < 0 Then aux2 = Str(Math.Abs(max)) & " (W)"
                    If max > 0 Then aux2 = Str(Math.Abs(max)) & " (E)"
                    If Math.Abs(min) < Math.Abs(max) Then
                        frase = frase5 & aux1 & frase6 & aux2
                        tipo = "A"
                        Call mensaje(frase, tipo, frase7, respuesta)
                    Else
                        tipo = frase5 & aux2 & frase6 & aux1
                        frase = "A"
                        Call mensaje(tipo, frase, frase7, respuesta)
                    End If
                    comprobando = False
                    Application.DoEvents()
                    Textgradolon2.Focus()
                    ssaccion = "cambiar"
                    Exit Sub
                Else
                    ssaccion = ""
                    Exit Sub
                End If
            End If
        Next iot
    End Sub
    ''' <summary>
    ''' Trims the text, then keeps characters with codes 32 to 122 and cuts at the first character
    ''' outside that range. A tab, "{", "|" or any character above "z" ends the string there.
    ''' </summary>
    Private Sub limpiar_cadena(ByRef texto As String)
        Dim aux, caracter As String
        Dim iot, numcaracteres As Integer

        aux = ""
        texto = Trim(texto)
        If texto = "" Then Exit Sub
        iot = 1
        numcaracteres = Len(texto)
        For iot = iot To numcaracteres
            caracter = Mid(texto, iot, 1)
            If Asc(caracter) >= 32 And Asc(caracter) <= 122 Then
                aux = aux & caracter
            Else
                texto = aux
                Exit Sub
            End If
        Next iot
        texto = aux
    End Sub
    ''' <summary>
    ''' Asks for a new country name through FormSelec_1, which takes its two prompts from vcadena1
    ''' and vcadena2 and returns the name in vcadena3. A blank name cancels.
    ''' </summary>
    Private Sub Creacion_de_Pais()
        Dim iot As Integer

        vcadena1 = frase27
        vcadena2 = frase28

        FormSelec_1.ShowDialog()
        If Trim(vcadena3) = "" Then Exit Sub

        ' The duplicate check compares names without regard to case, and only against user rows,
        ' not built-in rows.
        For iot = totmattablaori + 1 To totmattabla
            If Trim(UCase(mattabla(iot, 1))) = Trim(UCase(vcadena3)) Then
                Call mensaje(frase8, "A", "Atención", respuesta)
                Exit Sub
            End If
        Next iot
        ' vcadena6 = "creandopais" with aplicaorigen False tells FormEditCalGeo to create a new
        ' entry.
        vcadena6 = "creandopais"
        aplicaorigen = False
        FormEditCalGeo.ShowDialog()
        Call actualizar_Pais()
        ' The new country is taken to be the last item after actualizar_Pais, so that item is
        ' selected.
        ComboPais.SelectedIndex = ComboPais.Items.Count - 1
    End Sub
    ''' <summary>
    ''' Opens FormEditCalGeo for the table row that matches the selected country, projection (column
    ''' 3) and datum. The previous combo index is stored in pos so the selection can be restored
    ''' after editing.
    ''' </summary>
    Private Sub Editor_de_Proyeccion()
        Dim iot, longitud1, longitud2 As Integer
        Dim aux1, aux2, pai, pro, dat As String
        Dim pos As Integer
        pos = ComboPais.SelectedIndex

        ' Built-in countries: every row is searched. The editor opens with aplicaorigen True, and
        ' the country list is not refreshed afterwards.
        If ComboPais.SelectedIndex <= numpaisori Then
            For iot = 1 To totmattabla
                pai = Trim(mattabla(iot, 1))
                pro = Trim(mattabla(iot, 3))
                dat = Trim(mattabla(iot, 5)) & "/" & Trim(mattabla(iot, 18))
                If Trim(pai) = Trim(ComboPais.Text) And Trim(pro) = Trim(ComboProyec.Text) And Trim(dat) = Trim(ComboDatum.Text) Then
                    posi = iot
                    aplicaorigen = True
                    vcadena6 = ""
                    FormEditCalGeo.ShowDialog()
                    Exit Sub
                End If
            Next iot
        End If

        ' User countries: only rows after totmattablaori are searched. An index of exactly
        ' numpaisori + 1 matches neither branch, so nothing opens.
        If ComboPais.SelectedIndex > numpaisori + 1 Then
            For iot = totmattablaori + 1 To totmattabla
                pai = Trim(mattabla(iot, 1))
                pro = Trim(mattabla(iot, 3))
                dat = Trim(mattabla(iot, 5)) & "/" & Trim(mattabla(iot, 18))
                aux1 = Trim(dat)
                ' Before comparing, both datum strings are cut at tabs and at characters outside
                ' 32–122. Entries that carry trailing fields or odd characters can then still
                ' match the combo text.
                Call rutquitaTAB(aux1)
                aux2 = Trim(ComboDatum.Text)
                Call rutquitaTAB(aux2)
                If Trim(pai) = Trim(ComboPais.Text) Then
                    If Trim(pro) = Trim(ComboProyec.Text) Then
                        Call limpiar_cadena(aux1)
                        longitud1 = Len(aux1)
                        Call limpiar_cadena(aux2)
                        longitud2 = Len(aux2)
                        Call rutquitaTAB(aux1)
                        longitud1 = Len(aux1)
                        Call rutquitaTAB(aux2)
                        longitud2 = Len(aux2)
                        If Trim(aux1) = Trim(aux2) Then
                            vcadena3 = Trim(pai)
                            posi = iot
                            ' posi2 counts user rows from 2. The first user row, totmattablaori +
                            ' 1, gives posi2 = 2.
                            posi2 = iot - totmattablaori + 1
                            aplicaorigen = False
                            vcadena6 = ""
                            FormEditCalGeo.ShowDialog()
                            Call actualizar_Pais()
                            ' If the editor leaves vcadena6 as "" or "creandopais_modifi", the old
                            ' selection is restored. Any other value selects the last item, which
                            ' is where actualizar_Pais places a newly added country.
                            If vcadena6 = "" Or vcadena6 = "creandopais_modifi" Then
                                ComboPais.SelectedIndex = pos
                            Else
                                ComboPais.SelectedIndex = ComboPais.Items.Count - 1
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            Next iot
        End If
    End Sub
    Private Sub EditPaisArchi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPaisArchi.Click
        Call Creacion_de_Pais()
    End Sub
    Private Sub EditProyecArchi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditProyecArchi.Click
        Call Editor_de_Proyeccion()
    End Sub

    ''' <summary>
    ''' Chooses the input file, then lets FormMultiple5 define its columns. Without Check7Param the
    ''' results go to campoIn, separaIN and formgradoIN. With Check7Param they go to the *Ori
    ''' counterparts instead. Cancelling the dialog leaves the earlier settings as they were.
    ''' </summary>
    Private Sub eligeentra_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeentra.Click
        If Check7Param.Checked = False Then
            dialogoentra.Reset()
            dialogoentra.InitialDirectory = camino
            dialogoentra.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos(*.*)|*.*"
            If dialogoentra.ShowDialog() = Windows.Forms.DialogResult.OK Then
                nomentratot = dialogoentra.FileName
                nomantmenu = nomentratot
                ' camino is updated from solopath after this call, so the next dialog opens where
                ' the last file was chosen.
                Call halla_solo_path()
                camino = solopath
                nomfichentra.Text = nomentratot
                vcadena1 = nomentratot
                ' FormMultiple5 gets the file name, the combo1Archi text and the geoid choice (it offers
                ' the Z columns unless that is frase20). vcadena3 is then read back as the chosen
                ' degree format.
                vcadena2 = combo1Archi.Text
                vcadena3 = ComboGeoideArchi.Text
                FormMultiple5.ShowDialog()
                ' tipodatosal(1–5) hold the column types chosen in FormMultiple5, and tipalin(0)
                ' holds the separator.
                campoIn(1) = tipodatosal(1)
                campoIn(2) = tipodatosal(2)
                campoIn(3) = tipodatosal(3)
                campoIn(4) = tipodatosal(4)
                campoIn(5) = tipodatosal(5)
                separaIN = tipalin(0)
                formgradoIN = vcadena3
            End If
        Else
            ' The Check7Param branch follows the same steps with dialogoOri_7, storing its results
            ' in the *Ori fields.
            dialogoOri_7.Reset()
            dialogoOri_7.InitialDirectory = camino
            dialogoOri_7.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos(*.*)|*.*"
            If dialogoOri_7.ShowDialog() = Windows.Forms.DialogResult.OK Then
                nomentratotOri = dialogoOri_7.FileName
                nomantmenu = nomentratotOri
                Call halla_solo_path()
                camino = solopath
                nomfichentra.Text = nomentratotOri
                vcadena1 = nomentratotOri
                vcadena2 = combo1Archi.Text
                ' frase37 is passed in place of the geoid text. FormMultiple5 therefore sees this
                ' value, not the ComboGeoideArchi selection, when setting up the columns for this
                ' file.
                vcadena3 = frase37
                FormMultiple5.ShowDialog()
                campoInOri(1) = tipodatosal(1)
                campoInOri(2) = tipodatosal(2)
                campoInOri(3) = tipodatosal(3)
                campoInOri(4) = tipodatosal(4)
                campoInOri(5) = tipodatosal(5)
                separaINOri = tipalin(0)
                formgradoINOri = vcadena3
            End If
        End If

    End Sub
End Class
