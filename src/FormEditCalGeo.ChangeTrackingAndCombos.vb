' Records a baseline of the ellipsoid, projection and datum controls, later reports which of those
' three groups the user has edited, fills the form's fixed-choice combos and the ellipsoid list,
' and keeps the datum-shift panels in step with the chosen method and projection.
' rut_guardarDatosIniciales must run before rut_compruebaDiferencias, because the latter compares
' live control text against the ori fields the former writes. The method handler reads and may
' rewrite row posi of the shared mattabla, and it changes behaviour with vcadena6 and frase9.
' While the method is frase9 or Molodensky, the shift boxes' TextChanged handlers copy each typed
' value, negated, into the opposite-direction box.
Imports System.Data.OleDb
Imports OpenNETCF.IO
Imports Microsoft.VisualBasic
Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables

Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The baseline is whatever the controls hold when this runs, so it must be called after the
    ''' form is loaded; otherwise the loading itself would later count as an edit. The ellipsoid
    ''' name, its two values and Huso1 are trimmed here, matching the trimmed reads in
    ''' rut_compruebaDiferencias, so spaces alone there are never a change; every other field is
    ''' stored exactly as shown.
    ''' </summary>
    Private Sub rut_guardarDatosIniciales()

        oriElipL = Trim(comboElipL.Text)
        oriAlocal = Trim(textAlocal.Text)
        oriBlocal = Trim(textBlocal.Text)
        oriProyec = ComboProyec.Text
        ' The check state is kept as the text "si" or "no", the only two values
        ' rut_compruebaDiferencias tests.
        If checkUTM.Checked Then
            oriUTM = "si"
        Else
            oriUTM = "no"
        End If
        oriHUSO = Trim(Huso1.Text)
        orizona = textZona.Text
        oriLocalizacion = comboLocalizacion.Text
        oriLonCentral = textLonCentral.Text
        oriLongitud = comboLongitud.Text
        oriLatCentral = textLadCentral.Text
        oriHemisferio = comboHemisferio.Text
        oriFalsoEste = textFalsoE.Text
        oriFalsoNorte = textFalsoN.Text
        oriFacEscala = textFacEscala.Text
        oriLonPositiva = comboLonPos.Text
        oriLatPositiva = comboLadPos.Text
        oriDirecAcimut = comboDirecAcimut.Text
        oriParalelo1 = textParalelo12sp.Text
        oriParalelo2 = textParalelo22sp.Text
        oriDDatum = textDatum.Text
        oriMetodo = comboMetodo.Text
        oriXdeWGS84 = textXde.Text
        oriYdeWGS84 = textYde.Text
        oriZdeWGS84 = textZde.Text
        oriRotXdeWGS84 = textRotXde.Text
        oriRotYdeWGS84 = textRotYde.Text
        oriRotZdeWGS84 = textRotZde.Text
        oriSdeWGS84 = textSde.Text
        oriXaWGS84 = textXa.Text
        oriYaWGS84 = textYa.Text
        oriZaWGS84 = textZa.Text
        oriRotXaWGS84 = textRotXa.Text
        oriRotYaWGS84 = textRotYa.Text
        oriRotZaWGS84 = textRotZa.Text
        oriSaWGS84 = textSa.Text

    End Sub
    ''' <summary>
    ''' Each ByRef flag tells the caller whether one group changed, so the caller can tell which
    ''' groups differ and not just that something did. The comparison is plain string inequality:
    ''' "1.0" against "1.00" counts as a change although the numbers match. All three flags start
    ''' False and are only ever raised, so one mismatch in a group is enough and later tests cannot
    ''' clear it.
    ''' </summary>
    Private Sub rut_compruebaDiferencias(ByRef DifElipsoide As Boolean, ByRef DifProyeccion As Boolean, ByRef DifDatum As Boolean)

        DifElipsoide = False
        DifProyeccion = False
        DifDatum = False


        ' Trimmed on both sides exactly as in the snapshot, so text that differs only by
        ' surrounding spaces is no change.
        If oriElipL <> Trim(comboElipL.Text) Or oriAlocal <> Trim(textAlocal.Text) Or oriBlocal <> Trim(textBlocal.Text) Then
            DifElipsoide = True
        End If

        ' A change of the UTM check in either direction is caught by this test.
        If (checkUTM.Checked And oriUTM = "no") Or (Not checkUTM.Checked And oriUTM = "si") Then
            DifProyeccion = True
        End If

        ' This test and the next three all feed DifProyeccion, so a difference in any projection
        ' control raises it. Only Huso1 is trimmed among them; a trailing space typed into any
        ' other box counts as an edit.
        If oriProyec <> ComboProyec.Text Or oriHUSO <> Trim(Huso1.Text) Or orizona <> textZona.Text Or oriLocalizacion <> comboLocalizacion.Text Then
            DifProyeccion = True
        End If

        If oriLonCentral <> textLonCentral.Text Or oriLongitud <> comboLongitud.Text Or oriLatCentral <> textLadCentral.Text Or oriHemisferio <> comboHemisferio.Text Then
            DifProyeccion = True
        End If

        If oriFalsoEste <> textFalsoE.Text Or oriFalsoNorte <> textFalsoN.Text Or oriFacEscala <> textFacEscala.Text Or oriLonPositiva <> comboLonPos.Text Then
            DifProyeccion = True
        End If


        If oriLatPositiva <> comboLadPos.Text Or oriDirecAcimut <> comboDirecAcimut.Text Or oriParalelo1 <> textParalelo12sp.Text Or oriParalelo2 <> textParalelo22sp.Text Then
            DifProyeccion = True
        End If

        ' This test and the next three cover the datum text, the method and all fourteen shift,
        ' rotation and scale boxes for both directions. Hidden rotation and scale boxes are still
        ' compared, so their stored text counts even while the method hides them.
        If oriDDatum <> textDatum.Text Or oriMetodo <> comboMetodo.Text Or oriXdeWGS84 <> textXde.Text Or oriYdeWGS84 <> textYde.Text Then
            DifDatum = True
        End If

        If oriZdeWGS84 <> textZde.Text Or oriRotXdeWGS84 <> textRotXde.Text Or oriRotYdeWGS84 <> textRotYde.Text Or oriRotZdeWGS84 <> textRotZde.Text Then
            DifDatum = True
        End If

        If oriSdeWGS84 <> textSde.Text Or oriXaWGS84 <> textXa.Text Or oriYaWGS84 <> textYa.Text Or oriZaWGS84 <> textZa.Text Then
            DifDatum = True
        End If

        If oriRotXaWGS84 <> textRotXa.Text Or oriRotYaWGS84 <> textRotYa.Text Or oriRotZaWGS84 <> textRotZa.Text Or oriSaWGS84 <> textSa.Text Then
            DifDatum = True
        End If


    End Sub
    ''' <summary>
    ''' Each combo is cleared before its two items are added, so repeated calls leave exactly two
    ''' entries instead of piling up duplicates. Index 0 is then selected, giving N for the
    ''' latitude-style combos and E for the longitude-style ones. Because Clear leaves no selection,
    ''' setting index 0 is always a change and raises SelectedIndexChanged for any handler attached
    ''' to these combos.
    ''' </summary>
    Private Sub rut_inicializarCombos()
        Hemi1.Items.Clear()
        Hemi1.Items.Add("N")
        Hemi1.Items.Add("S")
        Hemi1.SelectedIndex = 0

        comboLocalizacion.Items.Clear()
        comboLocalizacion.Items.Add("N")
        comboLocalizacion.Items.Add("S")
        comboLocalizacion.SelectedIndex = 0

        comboHemisferio.Items.Clear()
        comboHemisferio.Items.Add("N")
        comboHemisferio.Items.Add("S")
        comboHemisferio.SelectedIndex = 0

        comboLongitud.Items.Clear()
        comboLongitud.Items.Add("E")
        comboLongitud.Items.Add("W")
        comboLongitud.SelectedIndex = 0

        comboLadPos.Items.Clear()
        comboLadPos.Items.Add("N")
        comboLadPos.Items.Add("S")
        comboLadPos.SelectedIndex = 0

        comboLonPos.Items.Clear()
        comboLonPos.Items.Add("E")
        comboLonPos.Items.Add("W")
        comboLonPos.SelectedIndex = 0

        comboDirecAcimut.Items.Clear()
        comboDirecAcimut.Items.Add("N")
        comboDirecAcimut.Items.Add("S")
        comboDirecAcimut.SelectedIndex = 0

        ' The 1sp and 2sp copies get the same choices and the same first-item default as their
        ' counterparts above.
        comboLocalizacion1sp.Items.Clear()
        comboLocalizacion1sp.Items.Add("N")
        comboLocalizacion1sp.Items.Add("S")
        comboLocalizacion1sp.SelectedIndex = 0

        comboHemisferio1sp.Items.Clear()
        comboHemisferio1sp.Items.Add("N")
        comboHemisferio1sp.Items.Add("S")
        comboHemisferio1sp.SelectedIndex = 0

        comboLongitud1sp.Items.Clear()
        comboLongitud1sp.Items.Add("E")
        comboLongitud1sp.Items.Add("W")
        comboLongitud1sp.SelectedIndex = 0

        comboLadPos1sp.Items.Clear()
        comboLadPos1sp.Items.Add("N")
        comboLadPos1sp.Items.Add("S")
        comboLadPos1sp.SelectedIndex = 0

        comboLonPos1sp.Items.Clear()
        comboLonPos1sp.Items.Add("E")
        comboLonPos1sp.Items.Add("W")
        comboLonPos1sp.SelectedIndex = 0

        comboDirecAcimut1sp.Items.Clear()
        comboDirecAcimut1sp.Items.Add("N")
        comboDirecAcimut1sp.Items.Add("S")
        comboDirecAcimut1sp.SelectedIndex = 0

        comboLocalizacion2sp.Items.Clear()
        comboLocalizacion2sp.Items.Add("N")
        comboLocalizacion2sp.Items.Add("S")
        comboLocalizacion2sp.SelectedIndex = 0

        comboHemisferio2sp.Items.Clear()
        comboHemisferio2sp.Items.Add("N")
        comboHemisferio2sp.Items.Add("S")
        comboHemisferio2sp.SelectedIndex = 0

        comboLongitud2sp.Items.Clear()
        comboLongitud2sp.Items.Add("E")
        comboLongitud2sp.Items.Add("W")
        comboLongitud2sp.SelectedIndex = 0

        comboLadPos2sp.Items.Clear()
        comboLadPos2sp.Items.Add("N")
        comboLadPos2sp.Items.Add("S")
        comboLadPos2sp.SelectedIndex = 0

        comboLonPos2sp.Items.Clear()
        comboLonPos2sp.Items.Add("E")
        comboLonPos2sp.Items.Add("W")
        comboLonPos2sp.SelectedIndex = 0

        comboDirecAcimut2sp.Items.Clear()
        comboDirecAcimut2sp.Items.Add("N")
        comboDirecAcimut2sp.Items.Add("S")
        comboDirecAcimut2sp.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Linear scan of the ellipsoid table, where column 1 holds the name and columns 2 and 3 the
    ''' values returned in ssA and ssB. The first matching row wins, so with duplicate names later
    ''' rows are never returned. With no match, ssA and ssB stay empty and posicion keeps whatever
    ''' value the caller passed in, so callers should test ssA before using posicion.
    ''' </summary>
    Private Sub rut_localizadatos_elipsoide(ByVal elipsoide As String, ByRef ssA As String, ByRef ssB As String, ByRef posicion As Integer)
        ssA = ""
        ssB = ""
        For i As Integer = 1 To totmattablaelipsoides
            ' Both sides are trimmed, so "GRS80 " in the table matches a combo text of "GRS80".
            If Trim(mattablaelipsoides(i, 1)) = Trim(elipsoide) Then
                ssA = mattablaelipsoides(i, 2)
                ssB = mattablaelipsoides(i, 3)
                posicion = i
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lists table rows 1 to totmattablaelipsoidesori first, then a separator and the remaining
    ''' rows, so the two ranges stay visually apart. A combo index therefore does not map directly
    ''' to a table row; callers go by name through rut_localizadatos_elipsoide.
    ''' </summary>
    Private Sub rut_llenarlista_elipsoides()

        comboElipL.BackColor = Color.White
        comboElipL.Items.Clear()
        For i As Integer = 1 To totmattablaelipsoidesori
            comboElipL.Items.Add(mattablaelipsoides(i, 1))
        Next
        ' Example: with totmattablaelipsoidesori 3 and totmattablaelipsoides 5, rows 1 to 3 sit at
        ' indices 0 to 2, the separator at 3, and rows 4 and 5 at indices 4 and 5. When both
        ' totals are equal, no separator is added.
        If totmattablaelipsoides > totmattablaelipsoidesori Then
            comboElipL.Items.Add("--------------------")
            For i As Integer = totmattablaelipsoidesori + 1 To totmattablaelipsoides
                comboElipL.Items.Add(mattablaelipsoides(i, 1))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Runs in three independent passes: visibility and group height depend only on the method,
    ''' locking of the shift boxes depends on frase9, and refilling depends on vcadena6. The passes
    ''' are plain Ifs, not an ElseIf chain, so more than one can apply to the same selection.
    ''' </summary>
    Private Sub comboMetodo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboMetodo.SelectedIndexChanged


        ' For these two methods only the three shifts per direction are used, so the rotation and
        ' scale rows and their sign labels are hidden.
        If comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky" Then
            labelRotXde.Visible = False
            textRotXde.Visible = False
            labelRotxdesign.Visible = False
            labelRotYde.Visible = False
            textRotYde.Visible = False
            labelRotydesign.Visible = False
            labelRotZde.Visible = False
            textRotZde.Visible = False
            labelRotZdesign.Visible = False
            labelSde.Visible = False
            textSde.Visible = False
            labelSdesign.Visible = False

            ' 142 fits the three shift rows that remain visible; 283 in the other branch restores
            ' room for the rotation and scale rows as well.
            grupoDE.Height = 142
            labelRotXa.Visible = False
            textRotXa.Visible = False
            labelRotxasign.Visible = False
            labelRotYa.Visible = False
            textRotYa.Visible = False
            labelRotyasign.Visible = False
            labelRotZa.Visible = False
            textRotZa.Visible = False
            labelRotzasign.Visible = False
            labelSa.Visible = False
            textSa.Visible = False
            labelSasign.Visible = False
            grupoA.Height = 142
        Else
            labelRotXde.Visible = True
            textRotXde.Visible = True
            labelRotxdesign.Visible = True
            labelRotYde.Visible = True
            textRotYde.Visible = True
            labelRotydesign.Visible = True
            labelRotZde.Visible = True
            textRotZde.Visible = True
            labelRotZdesign.Visible = True
            labelSde.Visible = True
            textSde.Visible = True
            labelSdesign.Visible = True

            grupoDE.Height = 283
            labelRotXa.Visible = True
            textRotXa.Visible = True
            labelRotxasign.Visible = True
            labelRotYa.Visible = True
            textRotYa.Visible = True
            labelRotyasign.Visible = True
            labelRotZa.Visible = True
            textRotZa.Visible = True
            labelRotzasign.Visible = True
            labelSa.Visible = True
            textSa.Visible = True
            labelSasign.Visible = True

            grupoA.Height = 283
        End If

        ' For frase9, every shift is pinned to "0.000" and made read-only with a grey background.
        ' This pass does not load values from mattabla.
        If comboMetodo.Text = frase9 Then

            textXde.ReadOnly = True ' LightGray
            textXde.Text = "0.000"
            textXde.BackColor = Color.LightGray
            textYde.ReadOnly = True
            textYde.Text = "0.000"
            textYde.BackColor = Color.LightGray
            textZde.ReadOnly = True
            textZde.Text = "0.000"
            textZde.BackColor = Color.LightGray

            textXa.ReadOnly = True
            textXa.Text = "0.000"
            textXa.BackColor = Color.LightGray
            textYa.ReadOnly = True
            textYa.Text = "0.000"
            textYa.BackColor = Color.LightGray
            textZa.ReadOnly = True
            textZa.Text = "0.000"
            textZa.BackColor = Color.LightGray

        End If

        ' When vcadena6 is "creandopais" there is no stored row to show, so the shift boxes are
        ' unlocked and blanked for new input.
        If vcadena6 = "creandopais" And comboMetodo.Text <> frase9 Then
            textXde.ReadOnly = False
            textXde.Text = ""
            textXde.BackColor = Color.White
            textYde.ReadOnly = False
            textYde.Text = ""
            textYde.BackColor = Color.White
            textZde.ReadOnly = False
            textZde.Text = ""
            textZde.BackColor = Color.White

            textXa.ReadOnly = False
            textXa.Text = ""
            textXa.BackColor = Color.White
            textYa.ReadOnly = False
            textYa.Text = ""
            textYa.BackColor = Color.White
            textZa.ReadOnly = False
            textZa.Text = ""
            textZa.BackColor = Color.White

        End If


        ' Otherwise the boxes are refilled from row posi of mattabla, so posi must point at a
        ' valid row here. Columns 20 to 22 are the shifts for the de direction, 23 to 25 its
        ' rotations and 26 its scale; columns 27 to 33 hold the same seven values for the a
        ' direction.
        If vcadena6 <> "creandopais" And comboMetodo.Text <> frase9 Then

            ' Cells that Val reads as zero, including blank or non-numeric ones, are overwritten
            ' with "0.000" in the shared table itself, not only on screen. This change stays in
            ' mattabla after the form closes.
            For cc As Integer = 20 To 33
                If Val(mattabla(posi, cc)) = 0 Then
                    mattabla(posi, cc) = "0.000"
                End If
            Next

            textXde.ReadOnly = False
            ' Shifts are rounded to three decimals, so a stored 12.3456 shows as 12.346. Val reads
            ' only leading digits with a period as the separator, so "12,5" is read as 12.
            textXde.Text = Format(Val(mattabla(posi, 20)), "0.000")
            rutpunto(textXde.Text)
            textXde.BackColor = Color.White
            textYde.ReadOnly = False
            textYde.Text = Format(Val(mattabla(posi, 21)), "0.000")
            rutpunto(textYde.Text)
            textYde.BackColor = Color.White
            textZde.ReadOnly = False
            textZde.Text = Format(Val(mattabla(posi, 22)), "0.000")
            rutpunto(textZde.Text)
            textZde.BackColor = Color.White

            textXa.ReadOnly = False
            textXa.Text = Format(Val(mattabla(posi, 27)), "0.000")
            rutpunto(textXa.Text)
            textXa.BackColor = Color.White
            textYa.ReadOnly = False
            textYa.Text = Format(Val(mattabla(posi, 28)), "0.000")
            rutpunto(textYa.Text)
            textYa.BackColor = Color.White
            textZa.ReadOnly = False
            textZa.Text = Format(Val(mattabla(posi, 29)), "0.000")
            rutpunto(textZa.Text)
            textZa.BackColor = Color.White

            ' Rotations and scale are shown as their stored text with only surrounding spaces
            ' removed, so their decimals are kept as stored. Their ReadOnly state is not changed
            ' here.
            textRotXde.Text = Trim(mattabla(posi, 23))
            rutpunto(textRotXde.Text)
            textRotXde.BackColor = Color.White
            textRotYde.Text = Trim(mattabla(posi, 24))
            rutpunto(textRotYde.Text)
            textRotYde.BackColor = Color.White
            textRotZde.Text = Trim(mattabla(posi, 25))
            rutpunto(textRotZde.Text)
            textRotZde.BackColor = Color.White
            textSde.Text = Trim(mattabla(posi, 26))
            rutpunto(textSde.Text)
            textSde.BackColor = Color.White

            textRotXa.Text = Trim(mattabla(posi, 30))
            rutpunto(textRotXa.Text)
            textRotXa.BackColor = Color.White
            textRotYa.Text = Trim(mattabla(posi, 31))
            rutpunto(textRotYa.Text)
            textRotYa.BackColor = Color.White
            textRotZa.Text = Trim(mattabla(posi, 32))
            rutpunto(textRotZa.Text)
            textRotZa.BackColor = Color.White
            textSa.Text = Trim(mattabla(posi, 33))
            rutpunto(textSa.Text)
            textSa.BackColor = Color.White


        End If


    End Sub

    ''' <summary>
    ''' All three parameter panels are first hidden and disabled, so a projection text that matches
    ''' none of the three names leaves no panel showing.
    ''' </summary>
    Private Sub ComboProyec_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboProyec.SelectedValueChanged
        grupoTransVersa.Enabled = False
        grupoTransVersa.Visible = False
        grupoLambert1.Enabled = False
        grupoLambert1.Visible = False
        grupoLambert2.Enabled = False
        grupoLambert2.Visible = False

        ' Each panel is moved to the same position (21, 55), so whichever one is visible takes the
        ' same place on the form.
        If ComboProyec.Text = "Transversal Mercator" Then
            grupoTransVersa.Enabled = True
            grupoTransVersa.Visible = True
            grupoTransVersa.Top = 55
            grupoTransVersa.Left = 21
        End If
        If ComboProyec.Text = "Lambert (1SP)" Then
            grupoLambert1.Enabled = True
            grupoLambert1.Visible = True
            grupoLambert1.Top = 55
            grupoLambert1.Left = 21
        End If
        If ComboProyec.Text = "Lambert (2SP)" Then
            grupoLambert2.Enabled = True
            grupoLambert2.Visible = True
            grupoLambert2.Top = 55
            grupoLambert2.Left = 21
        End If

    End Sub

    ''' <summary>
    ''' The shift boxes pass 6 as the second argument to rut_decimales, while the rotation and scale
    ''' boxes below pass 8; the first argument is 3 in both cases.
    ''' </summary>
    Private Sub textXde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textXde.LostFocus
        rut_decimales(3, 6, textXde.Text)
    End Sub
    ''' <summary>
    ''' For frase9 or Molodensky, the a-direction shift is kept as the negation of the de-direction
    ''' shift. Typing 12.5 here sets textXa to "-12.500". The Focused test stops the loop: writing
    ''' textXa.Text raises textXa_TextChanged, but textXa is not focused, so nothing is written
    ''' back. Text set by code while this box is unfocused is not mirrored either.
    ''' </summary>
    Private Sub textXde_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textXde.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textXde.Focused Then
            textXa.Text = Format(Val(textXde.Text) * -1, "0.000")
            rutpunto(textXa.Text)
        End If

    End Sub
    Private Sub textYde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textYde.LostFocus
        rut_decimales(3, 6, textYde.Text)
    End Sub
    ''' <summary>
    ''' Same mirroring as textXde_TextChanged, from the Y de shift into textYa.
    ''' </summary>
    Private Sub textYde_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textYde.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textYde.Focused Then
            textYa.Text = Format(Val(textYde.Text) * -1, "0.000")
            rutpunto(textYa.Text)
        End If

    End Sub
    Private Sub textZde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZde.LostFocus
        rut_decimales(3, 6, textZde.Text)
    End Sub
    ''' <summary>
    ''' Same mirroring, from the Z de shift into textZa.
    ''' </summary>
    Private Sub textZde_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZde.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textZde.Focused Then
            textZa.Text = Format(Val(textZde.Text) * -1, "0.000")
            rutpunto(textZa.Text)
        End If


    End Sub
    Private Sub textXa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textXa.LostFocus
        rut_decimales(3, 6, textXa.Text)
    End Sub
    ''' <summary>
    ''' The reverse direction: an edit on the a side is negated into the de box, with the same
    ''' Focused guard to prevent ping-pong.
    ''' </summary>
    Private Sub textXa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textXa.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textXa.Focused Then
            textXde.Text = Format(Val(textXa.Text) * -1, "0.000")
            rutpunto(textXde.Text)
        End If

    End Sub
    Private Sub textYa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textYa.LostFocus
        rut_decimales(3, 6, textYa.Text)
    End Sub
    ''' <summary>
    ''' Reverse mirroring for Y, from textYa into textYde.
    ''' </summary>
    Private Sub textYa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textYa.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textYa.Focused Then
            textYde.Text = Format(Val(textYa.Text) * -1, "0.000")
            rutpunto(textYde.Text)
        End If

    End Sub
    Private Sub textZa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZa.LostFocus
        rut_decimales(3, 6, textZa.Text)
    End Sub
    ''' <summary>
    ''' Reverse mirroring for Z, from textZa into textZde.
    ''' </summary>
    Private Sub textZa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZa.TextChanged

        If (comboMetodo.Text = frase9 Or comboMetodo.Text = "Molodensky") And textZa.Focused Then
            textZde.Text = Format(Val(textZa.Text) * -1, "0.000")
            rutpunto(textZde.Text)
        End If

    End Sub
    ''' <summary>
    ''' Rotations and scale pass 8 as the second argument to rut_decimales, unlike the 6 used for
    ''' the shifts.
    ''' </summary>
    Private Sub textRotXde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotXde.LostFocus
        rut_decimales(3, 8, textRotXde.Text)
    End Sub
    Private Sub textRotYde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotYde.LostFocus
        rut_decimales(3, 8, textRotYde.Text)
    End Sub
    Private Sub textRotZde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textRotZde.LostFocus
        rut_decimales(3, 8, textRotZde.Text)
    End Sub
    Private Sub textSde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSde.LostFocus
        rut_decimales(3, 8, textSde.Text)
    End Sub

End Class
