' Reacts to selection changes in the form's combo boxes, keeping each on-screen combo and its
' file-mode twin (the ...Archi controls) on the same index and refreshing the dependent lists. The
' two coordinate-type combos show the matching geocentric, geodetic or projected input group for
' their point at a fixed position. Country, projection and datum form a cascade through
' actualizar_Proyeccion, actualizar_Datum and actualizar_Geoide. Choosing a datum also fills the
' ellipsoid combos, presets the hemisphere and longitude direction from the matching mattabla row
' and, when CheckDatum is checked, offers three UTM zones around the central longitude. The
' ellipsoid combos then load two numeric factors from mattablaelipsoides.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region "Declara Variables"

#End Region

#Region "Cambios en Combos"
    '************    COMBOS grupo1****************
    Private Sub Combo1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.TextChanged
        ' cambiocombo1 is true only while Cambios runs, so Cambios can tell that Combo1 caused the
        ' call.
        cambiocombo1 = True
        Cambios()
        cambiocombo1 = False
        ' With CheckDatum checked, mode frase24 copies the index to combo1Archi, while frase23
        ' crosses it over to combo2Archi. Copying the index only works if both combos hold the
        ' same items in the same order.
        If CheckDatum.Checked = True And comboModoArchi.Text = frase24 Then combo1Archi.SelectedIndex = Combo1.SelectedIndex
        If CheckDatum.Checked = True And comboModoArchi.Text = frase23 Then combo2Archi.SelectedIndex = Combo1.SelectedIndex
        ' An empty selection brings back grupofijo1. The Combo2 handler only ever hides
        ' grupofijo2.
        If Combo1.Text = "" Then
            grupofijo1.Visible = True
        Else
            grupofijo1.Visible = False
        End If
        ' borrar_cuadros_1 clears point 1's panels before one is shown again. Combo2 hides its
        ' three groups explicitly instead.
        borrar_cuadros_1()
        If Combo1.Text = frase20 Then
            grupGeocentricas1.Left = 24
            grupGeocentricas1.Top = 334
            grupGeocentricas1.Visible = True
        End If

        If Combo1.Text = frase19 Then
            grupGeodesicas1.Left = 24
            grupGeodesicas1.Top = 334
            grupGeodesicas1.Visible = True
        End If

        If Combo1.Text = frase18 Then
            grupProyectadas1.Left = 24
            grupProyectadas1.Top = 334
            grupProyectadas1.Visible = True
            ' Without a datum change, a projected point 1 is locked to the country's ellipsoid in
            ' both the screen panel and the file panel.
            If CheckDatum.Checked = False Then
                ComboElipso1.Text = ElipsoPais
                ComboElipso1.Enabled = False
                ComboElipso1Archi.Text = ElipsoPais
                ComboElipso1Archi.Enabled = False
            End If
        End If


    End Sub
    '************    COMBOS grupo2****************
    Private Sub Combo2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.SelectedValueChanged

        cambiocombo2 = True
        Cambios()
        cambiocombo2 = False

        If CheckDatum.Checked = True And comboModoArchi.Text = frase24 Then combo2Archi.SelectedIndex = Combo2.SelectedIndex
        If CheckDatum.Checked = True And comboModoArchi.Text = frase23 Then combo1Archi.SelectedIndex = Combo2.SelectedIndex

        If Combo2.Text <> "" Then grupofijo2.Visible = False


        ' Hiding all three groups first leaves at most one visible. Left 400 places them beside
        ' point 1's groups at Left 24.
        grupGeocentricas2.Visible = False
        grupGeodesicas2.Visible = False
        grupProyectadas2.Visible = False
        If Combo2.Text = frase20 Then
            grupGeocentricas2.Left = 400
            grupGeocentricas2.Top = 334
            grupGeocentricas2.Visible = True
        End If

        If Combo2.Text = frase19 Then
            grupGeodesicas2.Left = 400
            grupGeodesicas2.Top = 334
            grupGeodesicas2.Visible = True
        End If

        If Combo2.Text = frase18 Then
            grupProyectadas2.Left = 400
            grupProyectadas2.Top = 334
            grupProyectadas2.Visible = True

        End If

    End Sub

    Private Sub ComboPais_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPais.SelectedValueChanged
        ' Entries starting with "----" cannot be chosen. Setting index 0 raises this event again,
        ' so the handler runs a second time for item 0.
        If Mid(Trim(ComboPais.Text), 1, 4) = "----" Then
            ComboPais.SelectedIndex = 0
            Exit Sub
        End If

        ComboPaisArchi.SelectedIndex = ComboPais.SelectedIndex
        Dim aux As String
        aux = Trim(ComboPais.Text)
        ' Countries whose name starts with "UTM" keep the datum lists in insertion order. All
        ' other countries get them sorted alphabetically.
        If Mid(aux, 1, 3) = "UTM" Then
            ComboDatum.Sorted = False
            ComboDatumArchi.Sorted = False
        Else
            ComboDatum.Sorted = True
            ComboDatumArchi.Sorted = True
        End If
        ' A new country empties every coordinate input of both points, so values from the old
        ' system are not carried over.
        textX1p.Text = ""
        textY1p.Text = ""
        textZ1p.Text = ""
        textZZ1p.Text = ""
        textNN1p.Text = ""
        textX2p.Text = ""
        textY2p.Text = ""
        textZ2p.Text = ""
        textZZ2p.Text = ""
        textNN2p.Text = ""
        TextKK1.Text = ""
        TextWWgrad1.Text = ""
        TextWWmin1.Text = ""
        TextWWseg1.Text = ""
        TextKK2.Text = ""
        TextWWgrad2.Text = ""
        TextWWmin2.Text = ""
        TextWWseg2.Text = ""
        TextXecef1.Text = ""
        TextYecef1.Text = ""
        TextZecef1.Text = ""
        TextXecef2.Text = ""
        TextYecef2.Text = ""
        TextZecef2.Text = ""
        textgradolon1.Text = ""
        textminlon1.Text = ""
        textseglon1.Text = ""
        textgradolat1.Text = ""
        textminlat1.Text = ""
        TextSeglat1.Text = ""
        Textgradolon2.Text = ""
        textminlon2.Text = ""
        textseglon2.Text = ""
        textgradolat2.Text = ""
        textminlat2.Text = ""
        textSeglat2.Text = ""
        TextHelip1.Text = ""
        textHelip2.Text = ""
        textZelip1.Text = ""
        textZelip2.Text = ""
        textNN1g.Text = ""
        textNN2g.Text = ""
        letrauso.Text = ""
        Husoforzado = False
        Dim pais As String = Trim(ComboPais.Text)
        ' The projection lists are rebuilt before Cambios and cambios_7Param run, so those calls
        ' see the new country's lists.
        actualizar_Proyeccion(pais)
        actualizar_Proyeccion_masusada(pais)
        Cambios()
        cambios_7Param()
        Huso1.ForeColor = Color.Black

    End Sub
    Private Sub ComboProyec_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboProyec.SelectedValueChanged

        Dim pais As String = Trim(ComboPais.Text)
        Dim proyeccion As String = Trim(ComboProyec.Text)
        ' The index is mirrored into the file-mode combo before the datum list is refreshed.
        ComboProyecArchi.SelectedIndex = ComboProyec.SelectedIndex
        actualizar_Datum(pais, proyeccion)
    End Sub

    Private Sub ComboDatum_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDatum.SelectedValueChanged
        Dim pais, proyeccion, Datumnuevo, hemisferio As String
        Dim longref As Double
        pais = Trim(ComboPais.Text)
        proyeccion = Trim(ComboProyec.Text)
        Datumnuevo = Trim(ComboDatum.Text)
        ComboDatumArchi.SelectedIndex = ComboDatum.SelectedIndex
        actualizar_Geoide(pais, proyeccion, Datumnuevo)
        ' With CheckDatum checked, point 1 uses WGS84 and point 2 uses the country ellipsoid, each
        ' as the only item. Otherwise ComboElipso1 keeps its items and only its text is set.
        If CheckDatum.Checked = True Then
            actualizar_valor_elipsoide()
            ComboElipso1.Items.Clear()
            ComboElipso1.Items.Add("WGS84")
            ComboElipso1.SelectedIndex = 0

            ComboElipso2.Items.Clear()
            ComboElipso2.Items.Add(ElipsoPais)
            ComboElipso2.SelectedIndex = 0

            ComboElipso1Archi.Items.Clear()
            ComboElipso1Archi.Items.Add("WGS84")
            ComboElipso1Archi.SelectedIndex = 0

            ComboElipso2Archi.Items.Clear()
            ComboElipso2Archi.Items.Add(ElipsoPais)
            ComboElipso2Archi.SelectedIndex = 0

        Else
            actualizar_valor_elipsoide_sincambioDatum()
            ComboElipso1.Text = ElipsoPais
            ComboElipso2.Items.Clear()
            ComboElipso2.Items.Add(ElipsoPais)
            ComboElipso2.SelectedIndex = 0

            ComboElipso1Archi.Text = ElipsoPais
            ComboElipso2Archi.Items.Clear()
            ComboElipso2Archi.Items.Add(ElipsoPais)
            ComboElipso2Archi.SelectedIndex = 0

        End If


        ' mattabla is scanned from row 1. A row matches when column 1 equals the country and
        ' column 5 plus "/" plus column 18 equals the datum text. Column 9 "E" selects index 0,
        ' and "O" or "W" selects index 1; any other value leaves the longitude combos as they
        ' were.
        For k As Integer = 1 To totmattabla

            pais = Trim(mattabla(k, 1))
            Dim Datum As String = Trim(mattabla(k, 5)) & "/" & Trim(mattabla(k, 18))
            If pais = Trim(ComboPais.Text) And Datum = Trim(ComboDatum.Text) Then
                If Trim(mattabla(k, 9)) = "E" Then
                    comboLon1.SelectedIndex = 0
                    comboLon2.SelectedIndex = 0
                End If
                If Trim(mattabla(k, 9)) = "O" Or Trim(mattabla(k, 9)) = "W" Then
                    comboLon1.SelectedIndex = 1
                    comboLon2.SelectedIndex = 1
                End If
                Dim gradosLat As String = Trim(mattabla(k, 2))
                ' Only the first letter of column 2 counts. "N" or an empty cell gives index 0 and
                ' "S" gives index 1.
                If gradosLat <> "" Then gradosLat = Mid(gradosLat, 1, 1)
                If gradosLat = "N" Or gradosLat = "" Then
                    comboLat1.SelectedIndex = 0
                    comboLat2.SelectedIndex = 0
                End If
                If gradosLat = "S" Then
                    comboLat1.SelectedIndex = 1
                    comboLat2.SelectedIndex = 1
                End If
                Exit For
            End If
        Next
        If CheckDatum.Checked = True Then
            busca_LongitudCentral(longref)
            ' The zone comes from the central longitude in 6-degree bands. For example, longref -3
            ' gives (180-3)/6 = 29.5, which truncates to 29, plus 1 gives zone 30.
            usocen = CInt(Math.Truncate((180 + longref) / 6) + 1)
            Huso1.Items.Clear()
            ' Zone 1 wraps to list 60, 1 and 2, and zone 60 lists 59, 60 and 1. Index 1 therefore
            ' always selects the central zone.
            If usocen = 1 Then
                Huso1.Items.Add(60)
                Huso1.Items.Add(1)
                Huso1.Items.Add(2)
                Huso1.SelectedIndex = 1
            Else
                Huso1.Items.Add(usocen - 1)
                Huso1.Items.Add(usocen)
                If usocen + 1 <= 60 Then
                    Huso1.Items.Add(usocen + 1)
                Else
                    Huso1.Items.Add(1)
                End If
                Huso1.SelectedIndex = 1
            End If

            ' A second pass over the same rows sets Hemi1 from the first letter of column 2. It
            ' defaults to "N" when that cell is empty.
            For k As Integer = 1 To totmattabla
                pais = Trim(mattabla(k, 1))
                Dim Datum As String = Trim(mattabla(k, 5)) & "/" & Trim(mattabla(k, 18))
                If pais = Trim(ComboPais.Text) And Datum = Trim(ComboDatum.Text) Then
                    hemisferio = Trim(mattabla(k, 2))
                    If hemisferio <> "" Then
                        Hemi1.Text = Mid(hemisferio, 1, 1)
                    Else
                        Hemi1.Text = "N"
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub ComboElipso1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboElipso1.SelectedValueChanged
        ' The lookup needs an exact name match. When no row matches, facElipAGlobal and
        ' facElipBGlobal keep their earlier values. Val turns non-numeric text into 0.
        For k As Integer = 1 To totmattablaelipsoides
            If mattablaelipsoides(k, 1) = ComboElipso1.Text Then
                facElipAGlobal = Val(mattablaelipsoides(k, 2))
                facElipBGlobal = Val(mattablaelipsoides(k, 3))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' This mirrors the point 1 lookup but fills the local factors, using ComboElipso2's text as
    ''' the key.
    ''' </summary>
    Private Sub ComboElipso2_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboElipso2.SelectedValueChanged
        For k As Integer = 1 To totmattablaelipsoides
            If mattablaelipsoides(k, 1) = ComboElipso2.Text Then
                facElipALocal = Val(mattablaelipsoides(k, 2))
                facElipBLocal = Val(mattablaelipsoides(k, 3))
                Exit For
            End If
        Next
    End Sub

#End Region

End Class
