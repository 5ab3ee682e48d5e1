' Supplies the matrix arithmetic and the ellipsoid-list handling behind the form's seven-parameter
' mode. Two routines work on 1-based square arrays. One reduces a copy by Gaussian elimination to
' get a determinant, and the other runs Gauss-Jordan on an augmented [A | I] block to write an
' inverse into a caller-supplied array. cambios_7Param reads Check7Param, checkDatumArchi,
' comboModoArchi and the selections in combo1Archi and combo2Archi, swaps FFgenerar and
' Calcular_7param in the same spot, and fills and enables the two ellipsoid combos. The two list
' fillers each rebuild one ellipsoid combo from the shared mattablaelipsoides table.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Computes the determinant of the NN x NN block at indices 1..NN of matrizoriginal, working on
    ''' the copy matauxi, whose bounds 0..7 cap NN at 7. Each pivot row is divided by its diagonal
    ''' value and that divisor is saved, so the determinant is the product of the saved divisors
    ''' times the product of the reduced diagonal. Example [[2,1],[4,3]]: row 1 becomes [1,0.5] with
    ''' 2 saved, and row 2 becomes [0,1], so the result is 2 × (1×1) = 2.
    ''' </summary>
    Private Sub halla_determinante(ByVal NN As Integer, ByVal matrizoriginal As Array, ByRef determinante As Double)
        Dim RESP1, parcial1, parcial2, parcial3 As Double
        Dim matauxi(7, 7) As Double
        Dim f3 As Integer
        Dim ii, cc, jj, ff, vv As Integer
        ' Holds one divisor per normalized row, counted by f3; at most NN-1 are stored.
        Dim matvecdiagpivo(100) As Double
        For ff = 1 To NN
            For cc = 1 To NN
                matauxi(ff, cc) = matrizoriginal(ff, cc)
            Next cc
        Next ff
        f3 = 0
        ' The last row is never normalized, so its diagonal value enters the result through
        ' parcial1 rather than through the divisor list.
        For ff = 1 To NN - 1
            jj = ff
            ' Pivots come straight from the diagonal with no row exchange, so the method relies on
            ' the value in place.
            RESP1 = matauxi(ff, jj)
            ' A pivot already equal to 1 needs no division and adds no factor, since multiplying
            ' the product by 1 would change nothing.
            If RESP1 <> 1.0 Then
                For cc = 1 To NN
                    matauxi(ff, cc) = (matauxi(ff, cc) / RESP1)
                Next cc
                f3 = f3 + 1
                matvecdiagpivo(f3) = RESP1
            End If
            For ii = ff + 1 To NN
                RESP1 = matauxi(ii, jj)
                parcial2 = (RESP1 * (-1))
                ' Columns left of jj are already zero in row ff, so elimination starts at the
                ' pivot column. Zero entries in the pivot row are skipped because they would add
                ' nothing.
                For cc = jj To NN
                    If matauxi(ff, cc) <> 0.0 Then
                        matauxi(ii, cc) = (matauxi(ii, cc) + matauxi(ff, cc) * parcial2)
                    End If
                Next cc
            Next ii
        Next ff
        ' parcial3 restores the scale removed by the row divisions, and parcial1 is the product of
        ' the triangular diagonal, which is 1 for every normalized row.
        parcial3 = 1.0
        For ii = 1 To f3
            parcial3 = (parcial3 * matvecdiagpivo(ii))
        Next ii
        parcial1 = 1.0
        For vv = 1 To NN
            parcial1 = parcial1 * matauxi(vv, vv)
        Next vv
        determinante = (parcial3 * parcial1)
    End Sub
    ''' <summary>
    ''' Inverts the NN x NN block at indices 1..NN by Gauss-Jordan elimination on an NN x 2NN
    ''' working array whose right half starts as the identity. Each column's pivot row is scaled to
    ''' 1 and that column is cleared above and below it. When the left half becomes the identity,
    ''' the right half is the inverse. matrizinversa must already be sized for indices 1..NN, and
    ''' only those cells are written.
    ''' </summary>
    Private Sub halla_matinversa(ByVal NN As Integer, ByVal matrizoriginal As Array, ByRef matrizinversa As Array)
        Dim parcial1, parcial2 As Double
        Dim cc, ii, jj, ff, vv, ww, zz As Integer
        Dim matoperativa(NN, (NN * 2)) As Object
        For ff = 1 To NN
            For cc = 1 To NN
                matoperativa(ff, cc) = matrizoriginal(ff, cc)
            Next cc
        Next ff
        ' Columns NN+1..2NN of row ff get 1 only where cc-NN equals ff, building the identity
        ' beside the copied matrix.
        For ff = 1 To NN
            vv = NN + 1
            ww = NN * 2
            For cc = vv To ww
                If ff = cc - NN Then
                    matoperativa(ff, cc) = 1
                Else
                    matoperativa(ff, cc) = 0
                End If
            Next cc
        Next ff
        ' Trace for [[2,1],[4,3]]: column 1 scales row 1 to [1,0.5,0.5,0] and turns row 2 into
        ' [0,1,-2,1]. Column 2 needs no scaling and turns row 1 into [1,0,1.5,-0.5], giving the
        ' inverse [[1.5,-0.5],[-2,1]].
        For ff = 1 To NN
            cc = ff
            parcial1 = matoperativa(ff, cc)
            ' As in halla_determinante, the pivot is the diagonal entry in place, taken without
            ' any row exchange.
            If parcial1 <> 1.0 Then
                For zz = 1 To NN * 2
                    matoperativa(ff, zz) = matoperativa(ff, zz) / parcial1
                Next zz
            End If
            ' Rows above the pivot are cleared here and rows below it in the next block. Together
            ' they leave column cc zero except for the 1 on the diagonal.
            If ff <> 1 Then
                For ii = ff - 1 To 1 Step -1
                    parcial1 = matoperativa(ii, cc)
                    parcial2 = (parcial1 * (-1))
                    ' Entries of the pivot row left of cc are already zero, so the update begins
                    ' at cc.
                    For jj = cc To NN * 2
                        matoperativa(ii, jj) = matoperativa(ii, jj) + (matoperativa(ff, jj) * parcial2)
                    Next jj
                Next ii
            End If
            If ff <> NN Then
                For ii = ff + 1 To NN
                    parcial1 = matoperativa(ii, cc)
                    parcial2 = (parcial1 * (-1))
                    For jj = cc To NN * 2
                        matoperativa(ii, jj) = matoperativa(ii, jj) + (matoperativa(ff, jj) * parcial2)
                    Next jj
                Next ii
            End If
        Next ff
        ' The right half of the working array now holds the inverse and is copied back, shifted
        ' left by NN columns.
        For ff = 1 To NN
            For cc = 1 To NN
                matrizinversa(ff, cc) = matoperativa(ff, cc + NN)
            Next cc
        Next ff
    End Sub
    ''' <summary>
    ''' Sets which controls are shown, enabled and filled from Check7Param, checkDatumArchi,
    ''' comboModoArchi and the selections in combo1Archi and combo2Archi. The two outer branches
    ''' test opposite values of Check7Param, so only one runs per call. Enabled combos get a white
    ''' background and disabled ones silver. Each combo is cleared before it is refilled, so
    ''' repeated calls do not pile up items.
    ''' </summary>
    Private Sub cambios_7Param()
        Dim ii, ff As Integer
        ' With seven parameters off, FFgenerar takes the position 591,486 that Calcular_7param
        ' uses in the other branch, and Calcular_7param is hidden and disabled.
        If Check7Param.Checked = False Then
            checkDatumArchi.Visible = True
            GroupBox2.Text = palabra1
            Checkcabecera.Visible = True
            FFgenerar.Visible = True
            FFgenerar.Enabled = True
            FFgenerar.Left = 591
            FFgenerar.Top = 486
            Calcular_7param.Visible = False
            Calcular_7param.Enabled = False

            ' Without datum change, a frase19/frase20 pair gets the full ellipsoid table in
            ' ComboElipso2Archi, whose choice (copied into ComboElipso2) sets the local axes the
            ' conversion uses either way, and a side set to frase18 gets only ElipsoPais. Pairs
            ' not listed here leave both combos disabled.
            If checkDatumArchi.Checked = False Then
                ComboElipso1Archi.Items.Clear()
                ComboElipso1Archi.Enabled = False
                ComboElipso1Archi.BackColor = Color.Silver
                ComboElipso2Archi.Items.Clear()
                ComboElipso2Archi.Enabled = False
                ComboElipso2Archi.BackColor = Color.Silver
                If combo1Archi.Text = frase20 And combo2Archi.Text = frase19 Then
                    ComboElipso1Archi.Enabled = False
                    ComboElipso1Archi.BackColor = Color.Silver
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    For ii = 1 To totmattablaelipsoides
                        ComboElipso2Archi.Items.Add(Trim(mattablaelipsoides(ii, 1)))
                    Next ii
                    ComboElipso2Archi.Text = ElipsoPais
                End If
                If combo1Archi.Text = frase19 And combo2Archi.Text = frase20 Then
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    For ii = 1 To totmattablaelipsoides
                        ComboElipso2Archi.Items.Add(Trim(mattablaelipsoides(ii, 1)))
                    Next ii
                    ComboElipso2Archi.Text = ElipsoPais
                    ComboElipso1Archi.Enabled = False
                    ComboElipso1Archi.BackColor = Color.Silver
                    ComboElipso1Archi.Items.Clear()
                End If
                If combo1Archi.Text = frase18 And combo2Archi.Text = frase20 Then
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso1Archi.Items.Add(ElipsoPais)
                    ComboElipso1Archi.Text = ElipsoPais
                    ComboElipso2Archi.Enabled = False
                    ComboElipso2Archi.BackColor = Color.Silver
                    ComboElipso2Archi.Items.Clear()
                End If
                ' And binds tighter than Or in Visual Basic, so this matches the frase18/frase19
                ' pair in either order, and both combos then offer only ElipsoPais.
                If combo1Archi.Text = frase18 And combo2Archi.Text = frase19 Or combo1Archi.Text = frase19 And combo2Archi.Text = frase18 Then
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso1Archi.Items.Add(ElipsoPais)
                    ComboElipso1Archi.Text = ElipsoPais
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    ComboElipso2Archi.Items.Add(ElipsoPais)
                    ComboElipso2Archi.Text = ElipsoPais
                End If
                If combo1Archi.Text = frase20 And combo2Archi.Text = frase18 Then
                    ComboElipso1Archi.Enabled = False
                    ComboElipso1Archi.BackColor = Color.Silver
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    ComboElipso2Archi.Items.Add(ElipsoPais)
                    ComboElipso2Archi.Text = ElipsoPais
                End If
            End If

            ' With datum change, comboModoArchi sets the direction: Global puts WGS84 on the first
            ' side and ElipsoPais on the second, and Local does the reverse. Any other mode text
            ' leaves both combos cleared and disabled.
            If checkDatumArchi.Checked = True Then
                ComboElipso1Archi.Items.Clear()
                ComboElipso1Archi.Enabled = False
                ComboElipso1Archi.BackColor = Color.Silver
                ComboElipso2Archi.Items.Clear()
                ComboElipso2Archi.Enabled = False
                ComboElipso2Archi.BackColor = Color.Silver
                If comboModoArchi.Text = "Global" Then
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso1Archi.Items.Add("WGS84")
                    ComboElipso1Archi.Text = "WGS84"
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    ComboElipso2Archi.Items.Add(ElipsoPais)
                    ComboElipso2Archi.Text = ElipsoPais
                End If
                If comboModoArchi.Text = "Local" Then
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso1Archi.Items.Add(ElipsoPais)
                    ComboElipso1Archi.Text = ElipsoPais
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    ComboElipso2Archi.Items.Add("WGS84")
                    ComboElipso2Archi.Text = "WGS84"
                End If
            End If
            grupconvertir.Enabled = True

            ' Without datum change, the country, projection and datum combos open only when one
            ' side is frase18, and the geoid combo stays disabled in either case.
            If checkDatumArchi.Checked = False Then
                If Me.combo1Archi.Text = frase18 Or Me.combo2Archi.Text = frase18 Then
                    Me.ComboPaisArchi.Enabled = True
                    Me.ComboPaisArchi.BackColor = Color.White
                    Me.ComboProyecArchi.Enabled = True
                    Me.ComboProyecArchi.BackColor = Color.White
                    Me.ComboDatumArchi.Enabled = True
                    Me.ComboDatumArchi.BackColor = Color.White
                    Me.ComboGeoideArchi.Enabled = False
                    Me.ComboGeoideArchi.BackColor = Color.Silver
                Else
                    Me.ComboPaisArchi.Enabled = False
                    Me.ComboPaisArchi.BackColor = Color.Silver
                    Me.ComboProyecArchi.Enabled = False
                    Me.ComboProyecArchi.BackColor = Color.Silver
                    Me.ComboDatumArchi.Enabled = False
                    Me.ComboDatumArchi.BackColor = Color.Silver
                    Me.ComboGeoideArchi.Enabled = False
                    Me.ComboGeoideArchi.BackColor = Color.Silver
                End If
            End If
            ' With datum change, all four selectors, the geoid one included, are enabled whatever
            ' the two sides are.
            If checkDatumArchi.Checked = True Then
                Me.ComboPaisArchi.Enabled = True
                Me.ComboPaisArchi.BackColor = Color.White
                Me.ComboProyecArchi.Enabled = True
                Me.ComboProyecArchi.BackColor = Color.White
                Me.ComboDatumArchi.Enabled = True
                Me.ComboDatumArchi.BackColor = Color.White
                Me.ComboGeoideArchi.Enabled = True
                Me.ComboGeoideArchi.BackColor = Color.White
            End If

            Label18.ForeColor = Color.White
            ' Repeats the geoid enabling from the block above, so the geoid combo ends enabled
            ' whenever checkDatumArchi is checked.
            If checkDatumArchi.Checked = True Then
                Me.ComboGeoideArchi.Enabled = True
                Me.ComboGeoideArchi.BackColor = Color.White
            End If
        End If

        If Check7Param.Checked = True Then
            ' If the tab at index 1 is selected and CheckDatum is off, entering seven-parameter
            ' mode turns CheckDatum on.
            If TabControl1.SelectedIndex = 1 And CheckDatum.Checked = False Then
                CheckDatum.Checked = True
            End If
            ' checkDatumArchi is hidden here but keeps its checked state, which the block at the
            ' end of this branch still reads.
            checkDatumArchi.Visible = False
            GroupBox2.Text = palabra2
            Checkcabecera.Visible = False
            Combodeci.Visible = True
            Label63.Visible = True
            Calcular_7param.Visible = True
            Calcular_7param.Enabled = True
            Calcular_7param.Left = 591
            Calcular_7param.Top = 486
            FFgenerar.Visible = False
            FFgenerar.Enabled = False
            ComboElipso1Archi.Items.Clear()
            ComboElipso1Archi.Enabled = False
            ComboElipso1Archi.BackColor = Color.Silver
            ComboElipso2Archi.Items.Clear()
            ComboElipso2Archi.Enabled = False
            ComboElipso2Archi.BackColor = Color.Silver

            ' In Global mode the first side is fixed to WGS84. The second side offers the full
            ' ellipsoid table only when the target is frase19 and the source is frase20 or
            ' frase19, and otherwise just ElipsoPais.
            If comboModoArchi.Text = "Global" Then
                ComboElipso1Archi.Enabled = True
                ComboElipso1Archi.BackColor = Color.White
                ComboElipso1Archi.Items.Clear()
                ComboElipso1Archi.Items.Add("WGS84")
                ComboElipso1Archi.Text = "WGS84"
                If (combo1Archi.Text = frase20 Or combo1Archi.Text = frase19) And combo2Archi.Text = frase19 Then
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    For ff = 1 To totmattablaelipsoides
                        ComboElipso2Archi.Items.Add(Trim(mattablaelipsoides(ff, 1)))
                    Next ff
                    ComboElipso2Archi.Text = ElipsoPais
                Else
                    ComboElipso2Archi.Enabled = True
                    ComboElipso2Archi.BackColor = Color.White
                    ComboElipso2Archi.Items.Clear()
                    ComboElipso2Archi.Items.Add(ElipsoPais)
                    ComboElipso2Archi.Text = ElipsoPais
                End If
            End If
            ' Local mode mirrors Global. The first side gets the full table when the source is
            ' frase19 and the target is frase20 or frase19, otherwise ElipsoPais, and the second
            ' side is fixed to WGS84. A mode text other than Global or Local leaves both combos
            ' cleared and disabled.
            If comboModoArchi.Text = "Local" Then
                If combo1Archi.Text = frase19 And (combo2Archi.Text = frase20 Or combo2Archi.Text = frase19) Then
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    For ff = 1 To totmattablaelipsoides
                        ComboElipso1Archi.Items.Add(Trim(mattablaelipsoides(ff, 1)))
                    Next ff
                    ComboElipso1Archi.Text = ElipsoPais
                Else
                    ComboElipso1Archi.Enabled = True
                    ComboElipso1Archi.BackColor = Color.White
                    ComboElipso1Archi.Items.Clear()
                    ComboElipso1Archi.Items.Add(ElipsoPais)
                    ComboElipso1Archi.Text = ElipsoPais
                End If
                ComboElipso2Archi.Enabled = True
                ComboElipso2Archi.BackColor = Color.White
                ComboElipso2Archi.Items.Clear()
                ComboElipso2Archi.Items.Add("WGS84")
                ComboElipso2Archi.Text = "WGS84"
            End If
            ' Applies the same frase18 rule as the unchecked branch, except that the geoid combo
            ' is never enabled here.
            If checkDatumArchi.Checked = True Then
                If Me.combo1Archi.Text = frase18 Or Me.combo2Archi.Text = frase18 Then
                    Me.ComboPaisArchi.Enabled = True
                    Me.ComboPaisArchi.BackColor = Color.White
                    Me.ComboProyecArchi.Enabled = True
                    Me.ComboProyecArchi.BackColor = Color.White
                    Me.ComboDatumArchi.Enabled = True
                    Me.ComboDatumArchi.BackColor = Color.White
                    Me.ComboGeoideArchi.Enabled = False
                    Me.ComboGeoideArchi.BackColor = Color.Silver
                Else
                    Me.ComboPaisArchi.Enabled = False
                    Me.ComboPaisArchi.BackColor = Color.Silver
                    Me.ComboProyecArchi.Enabled = False
                    Me.ComboProyecArchi.BackColor = Color.Silver
                    Me.ComboDatumArchi.Enabled = False
                    Me.ComboDatumArchi.BackColor = Color.Silver
                    Me.ComboGeoideArchi.Enabled = False
                    Me.ComboGeoideArchi.BackColor = Color.Silver
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds ComboElipso1Archi from column 1 of mattablaelipsoides. Rows up to
    ''' totmattablaelipsoidesori come first, and only if the table holds more rows is a dashed
    ''' separator added, followed by the remaining rows. The separator is an ordinary, selectable
    ''' item. Names are added untrimmed, unlike the Trim used in cambios_7Param. Example: with 20
    ''' base rows and 22 in total, the list holds 20 names, the separator and 2 more names, 23 items
    ''' in all.
    ''' </summary>
    Private Sub rut_llenarlista_elipsoides_1()

        Dim ii, ff As Integer
        ComboElipso1Archi.Items.Clear()
        For ii = 1 To totmattablaelipsoidesori
            ComboElipso1Archi.Items.Add(mattablaelipsoides(ii, 1))
        Next ii
        If Modul_variables.totmattablaelipsoides > Modul_variables.totmattablaelipsoidesori Then
            ComboElipso1Archi.Items.Add("--------------------")
            For ff = (Modul_variables.totmattablaelipsoidesori + 1) To Modul_variables.totmattablaelipsoides
                ComboElipso1Archi.Items.Add(Modul_variables.mattablaelipsoides(ff, 1))
            Next ff
        End If
    End Sub
    ''' <summary>
    ''' Performs the same rebuild as rut_llenarlista_elipsoides_1, applied to ComboElipso2Archi.
    ''' </summary>
    Private Sub rut_llenarlista_elipsoides_2()

        Dim ii, ff As Integer
        ComboElipso2Archi.Items.Clear()
        For ii = 1 To totmattablaelipsoidesori
            ComboElipso2Archi.Items.Add(mattablaelipsoides(ii, 1))
        Next ii
        If Modul_variables.totmattablaelipsoides > Modul_variables.totmattablaelipsoidesori Then
            ComboElipso2Archi.Items.Add("--------------------")
            For ff = (Modul_variables.totmattablaelipsoidesori + 1) To Modul_variables.totmattablaelipsoides
                ComboElipso2Archi.Items.Add(Modul_variables.mattablaelipsoides(ff, 1))
            Next ff
        End If

    End Sub

End Class
