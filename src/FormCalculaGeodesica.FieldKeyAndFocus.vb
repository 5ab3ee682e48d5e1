' Handles keyboard navigation and focus-driven tidying of the coordinate fields for two points on
' the geodesic form. Enter in a second-point field moves focus to the next field. The path is
' chosen by matching combogrados2's text against frase1, frase2 or frase3. LostFocus handlers read
' a box through the shared palabra and valpalabra fields, turn a leading minus into a W or S
' hemisphere choice, zero out-of-range values, and rewrite the text in a fixed pattern picked by
' the format combo's SelectedIndex before passing it to rutpunto. GotFocus handlers on the next
' group run rut_decimales over the previous group's boxes, and the height and Cartesian boxes are
' reformatted to three decimals.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.OleDb
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Enter moves to the minutes box in the frase1 and frase2 modes, and straight to the longitude
    ''' hemisphere combo in frase3 mode. If the combo text matches none of the three, Enter does
    ''' nothing. e.Handled is never set, so every key still reaches the box normally.
    ''' </summary>
    Private Sub textgradolon2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textgradolon2.KeyPress
        If combogrados2.Text = frase1 And e.KeyChar = Chr(13) Then
            textminlon2.Focus()
        End If
        If combogrados2.Text = frase2 And e.KeyChar = Chr(13) Then
            textminlon2.Focus()
        End If
        If combogrados2.Text = frase3 And e.KeyChar = Chr(13) Then
            comboLon2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Only frase1 goes on to the seconds box; frase2 jumps to the hemisphere combo. frase3 is not
    ''' tested because the degrees handler already skips this box in that mode.
    ''' </summary>
    Private Sub textminlon2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textminlon2.KeyPress
        If combogrados2.Text = frase1 Then
            If e.KeyChar = Chr(13) Then
                textseglon2.Focus()
            End If
        End If

        If combogrados2.Text = frase2 Then
            If e.KeyChar = Chr(13) Then
                comboLon2.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The seconds box is only reached through the frase1 chain, so no mode test is needed before
    ''' moving to the hemisphere.
    ''' </summary>
    Private Sub textseglon2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textseglon2.KeyPress
        If e.KeyChar = Chr(13) Then
            comboLon2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Closes the longitude group; Enter starts the latitude group at its degrees box.
    ''' </summary>
    Private Sub comboLon2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboLon2.KeyPress
        If e.KeyChar = Chr(13) Then
            textgradolat2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the longitude degrees chain for latitude: frase1 and frase2 go to minutes, and
    ''' frase3 goes to the latitude hemisphere combo.
    ''' </summary>
    Private Sub textgradolat2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textgradolat2.KeyPress
        If combogrados2.Text = frase1 And e.KeyChar = Chr(13) Then
            textminlat2.Focus()
        End If
        If combogrados2.Text = frase2 And e.KeyChar = Chr(13) Then
            textminlat2.Focus()
        End If
        If combogrados2.Text = frase3 And e.KeyChar = Chr(13) Then
            comboLat2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' As with longitude, frase1 continues to seconds, frase2 goes to the hemisphere combo, and
    ''' other modes leave focus where it is.
    ''' </summary>
    Private Sub textminlat2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textminlat2.KeyPress
        If combogrados2.Text = frase1 Then
            If e.KeyChar = Chr(13) Then
                textSeglat2.Focus()
            End If
        End If
        If combogrados2.Text = frase2 Then
            If e.KeyChar = Chr(13) Then
                comboLat2.Focus()
            End If
        End If
    End Sub

    Private Sub TextSeglat2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextSeglat2.KeyPress
        If e.KeyChar = Chr(13) Then
            comboLat2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Last step of the chain: Enter on the latitude hemisphere hands focus to the second point's
    ''' height box.
    ''' </summary>
    Private Sub comboLat2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboLat2.KeyPress
        If e.KeyChar = Chr(13) Then
            textHelip2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Normalises the first point's longitude degrees. With SelectedIndex 0, typing -45 sets
    ''' gradolon to -45, strips the minus so the box reads 45, sets comboLon1 to W and finally shows
    ''' 045. With SelectedIndex 2, 12.5 becomes 012.500000000.
    ''' </summary>
    Private Sub textgradolon1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textgradolon1.LostFocus
        palabra = Trim(textgradolon1.Text)
        valpalabra = Val(palabra)
        ' gradolon is taken before the sign is stripped, so it keeps a negative value. CInt rounds
        ' half to even, so 44.5 gives 44 and 45.5 gives 46. Both longitude degree handlers write
        ' this same field, so the box left last decides its value.
        gradolon = CInt(valpalabra)
        ' Mid from position 2 drops the first character of the trimmed text, which for a typed
        ' negative such as -45 is the minus sign. The W choice then carries the sign instead.
        If valpalabra < 0 Then
            textgradolon1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon1.Text = "W"
        End If
        ' Empty text becomes 0 in the two whole-degree modes. With SelectedIndex 2, Val of an
        ' empty box already gives 0, so the decimal pattern still yields 000.000000000.
        If (Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1) And textgradolon1.Text = "" Then textgradolon1.Text = "0"
        Dim numero As Double
        numero = Val(textgradolon1.Text)
        ' Longitude degrees get no range check, unlike latitude. The three-digit pattern pads but
        ' never truncates, so 400 stays 400.
        If Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1 Then
            textgradolon1.Text = Format(numero, "000")
            rutpunto(textgradolon1.Text)
        End If
        If Combogrados1.SelectedIndex = 2 Then
            textgradolon1.Text = Format(numero, "000.000000000")
            rutpunto(textgradolon1.Text)
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex 0 treats minutes as a whole number and 1 as decimal minutes with seven places.
    ''' With SelectedIndex 2 the box keeps its text apart from the sign handling.
    ''' </summary>
    Private Sub textminlon1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textminlon1.LostFocus
        palabra = Trim(textminlon1.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textminlon1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon1.Text = "W"
        End If
        If Combogrados1.SelectedIndex = 0 And textminlon1.Text = "" Then textminlon1.Text = "0"
        Dim numero As Double
        numero = Val(textminlon1.Text)
        ' A value beyond 60 is replaced by 0 rather than carried into degrees, so 75 becomes 00;
        ' exactly 60 is accepted. The 00 pattern rounds, so 12.6 shows as 13.
        If numero < -60 Or numero > 60 Then numero = 0
        If Combogrados1.SelectedIndex = 0 Then
            textminlon1.Text = Format(numero, "00")
            rutpunto(textminlon1.Text)
        End If
        If Combogrados1.SelectedIndex = 1 Then
            textminlon1.Text = Format(numero, "00.0000000")
            rutpunto(textminlon1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Seconds use the same pattern in every mode: 7.25 becomes 07.25000, and anything above
    ''' 59.9999, such as 61, becomes 00.00000.
    ''' </summary>
    Private Sub textseglon1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textseglon1.LostFocus
        palabra = Trim(textseglon1.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textseglon1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon1.Text = "W"
        End If
        Dim numero As Double
        numero = Val(textseglon1.Text)
        If numero < -59.9999 Or numero > 59.9999 Then numero = 0
        textseglon1.Text = Format(numero, "00.00000")
        rutpunto(textseglon1.Text)
    End Sub


    ''' <summary>
    ''' Entering the latitude degrees box tidies the longitude group, but only when its degrees box
    ''' has text. Each box is trimmed into palabra, passed to rut_decimales, then set back from
    ''' palabra, so whatever the call leaves there becomes the displayed text. The argument pairs
    ''' are 9,9 for decimal degrees, 7,7 for decimal minutes and 3,5 for seconds. Their second
    ''' values match the decimal places the LostFocus patterns write.
    ''' </summary>
    Private Sub textgradolat1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textgradolat1.GotFocus
        If textgradolon1.Text <> "" Then
            If (Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1) And textgradolon1.Text = "" Then textgradolon1.Text = "0"
            If Combogrados1.SelectedIndex = 2 Then
                palabra = Trim(textgradolon1.Text)
                rut_decimales(9, 9, palabra)
                textgradolon1.Text = palabra
            End If
            If Combogrados1.SelectedIndex = 0 And textminlon1.Text = "" Then textminlon1.Text = "0"
            If Combogrados1.SelectedIndex = 1 Then
                palabra = Trim(textminlon1.Text)
                rut_decimales(7, 7, palabra)
                textminlon1.Text = palabra
            End If
            ' Seconds go through rut_decimales whatever the mode.
            palabra = Trim(textseglon1.Text)
            rut_decimales(3, 5, palabra)
            textseglon1.Text = palabra
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the longitude degrees handler, but uses S for a negative value, a
    ''' limit of 90 either way and a two-digit integer part. In SelectedIndex 2, -33.5 gives S and
    ''' 33.500000000, while 95 in any mode becomes 0. gradolon is not touched here.
    ''' </summary>
    Private Sub textgradolat1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textgradolat1.LostFocus
        palabra = Trim(textgradolat1.Text)
        valpalabra = Val(palabra)

        If valpalabra < 0 Then
            textgradolat1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat1.Text = "S"
        End If
        If (Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1) And textgradolat1.Text = "" Then textgradolat1.Text = "0"
        Dim numero As Double
        numero = Val(textgradolat1.Text)
        If numero < -90 Or numero > 90 Then numero = 0
        If Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1 Then
            textgradolat1.Text = Format(numero, "00")
            rutpunto(textgradolat1.Text)
        End If
        If Combogrados1.SelectedIndex = 2 Then
            textgradolat1.Text = Format(numero, "00.000000000")
            rutpunto(textgradolat1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Latitude minutes follow the longitude minutes rules, with S instead of W for a negative
    ''' entry.
    ''' </summary>
    Private Sub textminlat1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textminlat1.LostFocus
        palabra = Trim(textminlat1.Text)
        valpalabra = Val(palabra)

        If valpalabra < 0 Then
            textminlat1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat1.Text = "S"
        End If
        If Combogrados1.SelectedIndex = 0 And textminlat1.Text = "" Then textminlat1.Text = "0"
        Dim numero As Double
        numero = Val(textminlat1.Text)
        If numero < -60 Or numero > 60 Then numero = 0
        If Combogrados1.SelectedIndex = 0 Then
            textminlat1.Text = Format(numero, "00")
            rutpunto(textminlat1.Text)
        End If
        If Combogrados1.SelectedIndex = 1 Then
            textminlat1.Text = Format(numero, "00.0000000")
            rutpunto(textminlat1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Latitude seconds follow the longitude seconds rules: same 59.9999 limit and 00.00000
    ''' pattern, with S for a negative entry.
    ''' </summary>
    Private Sub textseglat1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextSeglat1.LostFocus
        palabra = Trim(TextSeglat1.Text)
        valpalabra = Val(palabra)

        If valpalabra < 0 Then
            TextSeglat1.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat1.Text = "S"
        End If
        Dim numero As Double
        numero = Val(TextSeglat1.Text)
        If numero < -59.9999 Or numero > 59.9999 Then numero = 0
        TextSeglat1.Text = Format(numero, "00.00000")
        rutpunto(TextSeglat1.Text)
    End Sub


    ''' <summary>
    ''' Tidies the first point's latitude boxes when the height box is entered, using the same
    ''' rut_decimales arguments as the longitude group. Unlike textgradolat1_GotFocus, it runs even
    ''' when the degrees box is empty.
    ''' </summary>
    Private Sub TextHelip1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextHelip1.GotFocus
        If (Combogrados1.SelectedIndex = 0 Or Combogrados1.SelectedIndex = 1) And textgradolat1.Text = "" Then textgradolat1.Text = "0"
        If Combogrados1.SelectedIndex = 2 Then
            palabra = Trim(textgradolat1.Text)
            rut_decimales(9, 9, palabra)
            textgradolat1.Text = palabra
        End If
        If Combogrados1.SelectedIndex = 0 And textminlat1.Text = "" Then textminlat1.Text = "0"
        If Combogrados1.SelectedIndex = 1 Then
            palabra = Trim(textminlat1.Text)
            rut_decimales(7, 7, palabra)
            textminlat1.Text = palabra
        End If

        palabra = Trim(TextSeglat1.Text)
        rut_decimales(3, 5, palabra)
        TextSeglat1.Text = palabra
    End Sub

    ''' <summary>
    ''' The height is shown with three decimals. Val reads non-numeric text as 0, so abc becomes
    ''' 0.000, and 12.34567 rounds to 12.346.
    ''' </summary>
    Private Sub TextHelip1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextHelip1.LostFocus
        palabra = Trim(TextHelip1.Text)
        TextHelip1.Text = Format(Val(palabra), "0.000")
    End Sub

    ''' <summary>
    ''' Second-point counterpart of textgradolon1_LostFocus, driven by combogrados2 and comboLon2.
    ''' It writes the same gradolon field as the first point.
    ''' </summary>
    Private Sub textgradolon2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textgradolon2.LostFocus
        palabra = Trim(Textgradolon2.Text)
        valpalabra = Val(palabra)
        gradolon = CInt(valpalabra)
        If valpalabra < 0 Then
            Textgradolon2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon2.Text = "W"
        End If
        If (combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1) And Textgradolon2.Text = "" Then Textgradolon2.Text = "0"
        Dim numero As Double
        numero = Val(Textgradolon2.Text)
        If combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1 Then
            Textgradolon2.Text = Format(numero, "000")
            rutpunto(Textgradolon2.Text)
        End If
        If combogrados2.SelectedIndex = 2 Then
            Textgradolon2.Text = Format(numero, "000.000000000")
            rutpunto(Textgradolon2.Text)
        End If
    End Sub

    Private Sub textminlon2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textminlon2.GotFocus

    End Sub

    ''' <summary>
    ''' Same rules as textminlon1_LostFocus, applied to the second point with combogrados2 and
    ''' comboLon2.
    ''' </summary>
    Private Sub textminlon2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textminlon2.LostFocus
        palabra = Trim(textminlon2.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textminlon2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon2.Text = "W"
        End If
        If combogrados2.SelectedIndex = 0 And textminlon2.Text = "" Then textminlon2.Text = "0"
        Dim numero As Double
        numero = Val(textminlon2.Text)
        If numero < -60 Or numero > 60 Then numero = 0
        If combogrados2.SelectedIndex = 0 Then
            textminlon2.Text = Format(numero, "00")
            rutpunto(textminlon2.Text)
        End If
        If combogrados2.SelectedIndex = 1 Then
            textminlon2.Text = Format(numero, "00.0000000")
            rutpunto(textminlon2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Same seconds handling as for the first point: values above 59.9999 become 00.00000.
    ''' </summary>
    Private Sub textseglon2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textseglon2.LostFocus
        palabra = Trim(textseglon2.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textseglon2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLon2.Text = "W"
        End If
        Dim numero As Double
        numero = Val(textseglon2.Text)
        If numero < -59.9999 Or numero > 59.9999 Then numero = 0
        textseglon2.Text = Format(numero, "00.00000")
        rutpunto(textseglon2.Text)
    End Sub

    ''' <summary>
    ''' Tidies the second point's longitude boxes when its latitude degrees box is entered, with the
    ''' same argument pairs and the same non-empty guard as for the first point.
    ''' </summary>
    Private Sub textgradolat2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textgradolat2.GotFocus
        If Textgradolon2.Text <> "" Then
            If (combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1) And Textgradolon2.Text = "" Then Textgradolon2.Text = "0"
            If combogrados2.SelectedIndex = 2 Then
                palabra = Trim(Textgradolon2.Text)
                rut_decimales(9, 9, palabra)
                Textgradolon2.Text = palabra
            End If
            If combogrados2.SelectedIndex = 0 And textminlon2.Text = "" Then textminlon2.Text = "0"
            If combogrados2.SelectedIndex = 1 Then
                palabra = Trim(textminlon2.Text)
                rut_decimales(7, 7, palabra)
                textminlon2.Text = palabra
            End If

            palabra = Trim(textseglon2.Text)
            rut_decimales(3, 5, palabra)
            textseglon2.Text = palabra
        End If
    End Sub
    ''' <summary>
    ''' Second-point latitude degrees: a negative entry sets comboLat2 to S, and anything beyond 90
    ''' becomes 0 before formatting.
    ''' </summary>
    Private Sub textgradolat2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textgradolat2.LostFocus
        palabra = Trim(textgradolat2.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textgradolat2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat2.Text = "S"
        End If
        If (combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1) And textgradolat2.Text = "" Then textgradolat2.Text = "0"
        Dim numero As Double
        numero = Val(textgradolat2.Text)
        If numero < -90 Or numero > 90 Then numero = 0
        If combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1 Then
            textgradolat2.Text = Format(numero, "00")
            rutpunto(textgradolat2.Text)
        End If

        If combogrados2.SelectedIndex = 2 Then
            textgradolat2.Text = Format(numero, "00.000000000")
            rutpunto(textgradolat2.Text)
        End If
    End Sub

    ''' <summary>
    ''' Second-point latitude minutes: same 60 limit and mode-dependent patterns as the other
    ''' minutes boxes.
    ''' </summary>
    Private Sub textminlat2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textminlat2.LostFocus
        palabra = Trim(textminlat2.Text)
        valpalabra = Val(palabra)
        If valpalabra < 0 Then
            textminlat2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat2.Text = "S"
        End If
        If combogrados2.SelectedIndex = 0 And textminlat2.Text = "" Then textminlat2.Text = "0"
        Dim numero As Double
        numero = Val(textminlat2.Text)
        If numero < -60 Or numero > 60 Then numero = 0
        If combogrados2.SelectedIndex = 0 Then
            textminlat2.Text = Format(numero, "00")
            rutpunto(textminlat2.Text)
        End If
        If combogrados2.SelectedIndex = 1 Then
            textminlat2.Text = Format(numero, "00.0000000")
            rutpunto(textminlat2.Text)
        End If
    End Sub

    ''' <summary>
    ''' Second-point latitude seconds, formatted as 00.00000 in every mode.
    ''' </summary>
    Private Sub textseglat2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSeglat2.LostFocus
        palabra = Trim(textSeglat2.Text)
        valpalabra = Val(palabra)

        If valpalabra < 0 Then
            textSeglat2.Text = Mid(palabra, 2, Len(palabra) - 1)
            comboLat2.Text = "S"
        End If
        Dim numero As Double
        numero = Val(textSeglat2.Text)
        If numero < -59.9999 Or numero > 59.9999 Then numero = 0
        textSeglat2.Text = Format(numero, "00.00000")
        rutpunto(textSeglat2.Text)
    End Sub

    ''' <summary>
    ''' Tidies the second point's latitude boxes when its height box is entered; as for the first
    ''' point, there is no empty-degrees guard.
    ''' </summary>
    Private Sub TextHelip2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textHelip2.GotFocus
        If (combogrados2.SelectedIndex = 0 Or combogrados2.SelectedIndex = 1) And textgradolat2.Text = "" Then textgradolat2.Text = "0"
        If combogrados2.SelectedIndex = 2 Then
            palabra = Trim(textgradolat2.Text)
            rut_decimales(9, 9, palabra)
            textgradolat2.Text = palabra
        End If
        If combogrados2.SelectedIndex = 0 And textminlat2.Text = "" Then textminlat2.Text = "0"
        If combogrados2.SelectedIndex = 1 Then
            palabra = Trim(textminlat2.Text)
            rut_decimales(7, 7, palabra)
            textminlat2.Text = palabra
        End If

        palabra = Trim(textSeglat2.Text)
        rut_decimales(3, 5, palabra)
        textSeglat2.Text = palabra
    End Sub
    ''' <summary>
    ''' Same three-decimal rewrite as the first point's height box.
    ''' </summary>
    Private Sub TextHelip2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textHelip2.LostFocus
        palabra = Trim(textHelip2.Text)
        textHelip2.Text = Format(Val(palabra), "0.000")
    End Sub
    ''' <summary>
    ''' The Cartesian boxes get the same three-decimal rewrite as the height boxes. Val stops at the
    ''' first character it cannot read, so 12,5 is taken as 12.
    ''' </summary>
    Private Sub textX1p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textX1p.LostFocus
        palabra = Trim(textX1p.Text)
        textX1p.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub textY1p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textY1p.LostFocus
        palabra = Trim(textY1p.Text)
        textY1p.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub textZ1p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZ1p.LostFocus
        palabra = Trim(textZ1p.Text)
        textZ1p.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub textX2p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textX2p.LostFocus
        palabra = Trim(textX2p.Text)
        textX2p.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub textY2p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textY2p.LostFocus
        palabra = Trim(textY2p.Text)
        textY2p.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub textZ2p_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textZ2p.LostFocus
        palabra = Trim(textZ2p.Text)
        textZ2p.Text = Format(Val(palabra), "0.000")
    End Sub

    ''' <summary>
    ''' The Xecef, Yecef and Zecef boxes of both points follow the same pattern. Text is trimmed,
    ''' read with Val, and shown with three decimals, so 6378137 becomes 6378137.000.
    ''' </summary>
    Private Sub TextXecef1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextXecef1.LostFocus
        palabra = Trim(TextXecef1.Text)
        TextXecef1.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub TextYecef1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextYecef1.LostFocus
        palabra = Trim(TextYecef1.Text)
        TextYecef1.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub TextZecef1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextZecef1.LostFocus
        palabra = Trim(TextZecef1.Text)
        TextZecef1.Text = Format(Val(palabra), "0.000")
    End Sub

    Private Sub TextXecef2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextXecef2.LostFocus
        palabra = Trim(TextXecef2.Text)
        TextXecef2.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub TextYecef2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextYecef2.LostFocus
        palabra = Trim(TextYecef2.Text)
        TextYecef2.Text = Format(Val(palabra), "0.000")
    End Sub
    Private Sub TextZecef2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextZecef2.LostFocus
        palabra = Trim(TextZecef2.Text)
        TextZecef2.Text = Format(Val(palabra), "0.000")
    End Sub


End Class
