' Handles the mesh form's controls: choosing the .asc output file, relabelling two position fields
' from four radio buttons, switching between cartesian and geodesic input groups, cleaning up the
' row and column counts, and rewriting geodesic coordinates when their angle format changes. Each
' of the two geodesic input groups has its own chain. A format combo's change handler reads the
' boxes under the previous format into degrees, minutes and seconds and parks them in form-level
' fields. It then rearranges the boxes for the new format and writes the same angle back in it.
' The previous format text is kept in combogrados1ant or combogrados2ant and updated only after
' the read, because the read must interpret the boxes in the old layout. Formats are compared
' against frase5 (degree, minute and second boxes), frase6 (degrees and decimal minutes) and
' frase7 (decimal degrees); text matching none of them changes no box.
Imports System.Drawing.BufferedGraphics
Imports System.Drawing.BufferedGraphicsManager
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class FormMallas
    Inherits System.Windows.Forms.Form

#Region "Procedimientos eventos"
    Private Sub eligenom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligenom.Click
        'Eligenom_Click
        'ABRIR DIALOGO PARA ELEGIR NOMBRE DE FICHERO
        dialogosalvamalla.Filter = "ficheros ASCII |*.asc"
        ' Only a confirmed dialog changes nommalla and the shown file name; Cancel keeps the
        ' previous choice.
        If dialogosalvamalla.ShowDialog() = DialogResult.OK Then
            nommalla = dialogosalvamalla.FileName
            nomfichmalla.Text = nommalla
        End If

    End Sub

    Private Sub opII_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opII.CheckedChanged
        If opII.Checked Then
            posi1.Text = frase12
            posi2.Text = frase14
        End If

    End Sub

    Private Sub opID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opID.CheckedChanged
        If opID.Checked Then
            posi1.Text = frase12
            posi2.Text = frase13
        End If
    End Sub

    Private Sub opSI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opSI.CheckedChanged
        If opSI.Checked Then
            posi1.Text = frase11
            posi2.Text = frase14
        End If

    End Sub

    Private Sub opSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opSD.CheckedChanged
        If opSD.Checked Then
            posi1.Text = frase11
            posi2.Text = frase13
        End If

    End Sub


    ''' <summary>
    ''' Index 0 shows the cartesian groups and 1 the geodesic ones, each placed at the same spot so
    ''' only one is seen. Any other index, such as -1 with nothing selected, leaves the groups and
    ''' the output list as they were, but still shows Combogrados3.
    ''' </summary>
    Private Sub ComboTipoCoor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTipoCoor.SelectedIndexChanged
        If ComboTipoCoor.SelectedIndex = 0 Then
            grupCartesianas.Visible = True
            grupGeodesicas.Visible = False
            grupCartesianas.Top = 67
            grupCartesianas.Left = 22
        End If
        If ComboTipoCoor.SelectedIndex = 1 Then
            grupCartesianas.Visible = False
            grupGeodesicas.Visible = True
            grupGeodesicas.Top = 67
            grupGeodesicas.Left = 22
        End If
        If ComboTipoCoor.SelectedIndex = 0 Then
            grupCartesianas2.Visible = True
            grupGeodesicas2.Visible = False
            grupCartesianas2.Top = 67
            grupCartesianas2.Left = 18
        End If
        If ComboTipoCoor.SelectedIndex = 1 Then
            grupCartesianas2.Visible = False
            grupGeodesicas2.Visible = True
            grupGeodesicas2.Top = 67
            grupGeodesicas2.Left = 18
        End If
        If ComboTipoCoor.SelectedIndex = 0 Then
            Combogrados3.Visible = False
        Else
            Combogrados3.Visible = True
        End If
        If ComboTipoCoor.SelectedIndex = 0 Then 'cartesianas
            ' The output format list is rebuilt from empty on each switch, so an earlier choice in
            ' Comboformatosal is lost: six cartesian layouts, four geodesic.
            Comboformatosal.Items.Clear()
            Comboformatosal.Items.Add("N , X , Y , Z")
            Comboformatosal.Items.Add("N , Y , X , Z")
            Comboformatosal.Items.Add("X , Y , Z")
            Comboformatosal.Items.Add("Y , X , Z")
            Comboformatosal.Items.Add("X , Y")
            Comboformatosal.Items.Add("Y , X")
        End If
        If ComboTipoCoor.SelectedIndex = 1 Then 'geodesicas
            Comboformatosal.Items.Clear()
            Comboformatosal.Items.Add("N , Longitud , Latitud , Z")
            Comboformatosal.Items.Add("N , Latitud , Longitud , Z")
            Comboformatosal.Items.Add("Longitud , Latitud")
            Comboformatosal.Items.Add("Latitud , Longitud")
        End If


    End Sub

    Private Sub textnfil_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textnfil.LostFocus
        ' Val reads the leading number and ignores the rest, so "12.7abc" gives 12.7, truncated
        ' toward zero to 12, and text with no number gives 0. Str writes it back with a leading
        ' space for non-negative values, e.g. " 12", while -3 gives "-3".
        nfil = Math.Truncate(Val(textnfil.Text))
        textnfil.Text = Str(nfil)
    End Sub

    Private Sub textncol_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textncol.LostFocus
        ' Same cleanup for the column count.
        ncol = Math.Truncate(Val(textncol.Text))
        textncol.Text = Str(ncol)
    End Sub

    ''' <summary>
    ''' Both TextChanged and SelectedIndexChanged run this, so one pick can fire it twice; the
    ''' second run finds combogrados1ant already equal to the new text and only lays out the boxes.
    ''' </summary>
    Private Sub Combogrados1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combogrados1.TextChanged, Combogrados1.SelectedIndexChanged

        Dim compltotal, elip As Boolean
        Dim vgradoslon, vgradoslat, vminutoslon, vminutoslat, vsegundoslon, vsegundoslat, vhelip, vcotaelip As Double
        Dim ant_vgradoslon, ant_vgradoslat, ant_vminutoslon, ant_vminutoslat, ant_vsegundoslon, ant_vsegundoslat, ant_vhelip, ant_vcotaelip As Double

        'cuando se cambie de sistema hay que hacer conversiones de datos si ya se hubieran tecleado

        If combogrados1ant <> "" And combogrados1ant <> Combogrados1.Text Then
            'vuelca datos de pantalla a variables
            rut_obtenervaloresGeodesica_entrada1(combogrados1ant, elip, vgradoslon, ant_vminutoslon, ant_vsegundoslon, vgradoslat, ant_vminutoslat, ant_vsegundoslat, vhelip)
            ' The completeness flag from the read is not checked. Outputs the read did not reach
            ' keep their starting 0, and the display routine's zero test then leaves the old box
            ' text in place.
            longradant = vgradoslon
            lonminant = ant_vminutoslon
            lonsegant = ant_vsegundoslon
            latgradant = vgradoslat
            latminant = ant_vminutoslat
            latsegant = ant_vsegundoslat

            ' la conversion se realiza directamente a la pantalla
            ant_vgradoslon = longradant
            ant_vminutoslon = lonminant
            ant_vsegundoslon = lonsegant
            ant_vgradoslat = latgradant
            ant_vminutoslat = latminant
            ant_vsegundoslat = latsegant

            ' Layout for the new format comes before the write, so the boxes the display routine
            ' fills are the visible ones for that format.
            enseña_casillas_geodesica1(Combogrados1.Text)

            rut_enseñadatos_geodesica1(ant_vgradoslon, ant_vminutoslon, ant_vsegundoslon, ant_vgradoslat, ant_vminutoslat, ant_vsegundoslat, ant_vhelip)

        Else
            ' First selection (combogrados1ant still empty) or no real change: only the layout
            ' runs and the box text stays as it is.
            enseña_casillas_geodesica1(Combogrados1.Text)
        End If
        ' Remembered so the next change knows which format the boxes currently hold.
        combogrados1ant = Combogrados1.Text

    End Sub

    ''' <summary>
    ''' Same sequence as Combogrados1_TextChanged for the second group of boxes, with the read's
    ''' last argument also passed on through cotaelipant.
    ''' </summary>
    Private Sub Combogrados2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combogrados2.TextChanged, combogrados2.SelectedIndexChanged
        Dim compltotal, elip As Boolean
        Dim vgradoslon, vgradoslat, vminutoslon, vminutoslat, vsegundoslon, vsegundoslat, vhelip, vcotaelip As Double
        Dim ant_vgradoslon, ant_vgradoslat, ant_vminutoslon, ant_vminutoslat, ant_vsegundoslon, ant_vsegundoslat, ant_vhelip, ant_vcotaelip As Double

        'cuando se cambie de sistema hay que hacer conversiones de datos si ya se hubieran tecleado


        If combogrados2ant <> "" And combogrados2ant <> combogrados2.Text Then
            'vuelca datos de pantalla a variables
            rut_obtenervaloresGeodesica_entrada2(combogrados2ant, elip, vgradoslon, ant_vminutoslon, ant_vsegundoslon, vgradoslat, ant_vminutoslat, ant_vsegundoslat, ant_vcotaelip)
            longradant = vgradoslon
            lonminant = ant_vminutoslon
            lonsegant = ant_vsegundoslon
            latgradant = vgradoslat
            latminant = ant_vminutoslat
            latsegant = ant_vsegundoslat
            ' Unlike the first group, the read's last argument is kept too and handed to the
            ' display call.
            cotaelipant = ant_vcotaelip

            ' la conversion se realiza directamente a la pantalla
            ant_vgradoslon = longradant
            ant_vminutoslon = lonminant
            ant_vsegundoslon = lonsegant
            ant_vgradoslat = latgradant
            ant_vminutoslat = latminant
            ant_vsegundoslat = latsegant
            ant_vcotaelip = cotaelipant
            enseña_casillas_geodesica2(combogrados2.Text)

            rut_enseñadatos_geodesica2(ant_vgradoslon, ant_vminutoslon, ant_vsegundoslon, ant_vgradoslat, ant_vminutoslat, ant_vsegundoslat, ant_vcotaelip)
        Else
            enseña_casillas_geodesica2(combogrados2.Text)
        End If
        combogrados2ant = combogrados2.Text
    End Sub

#End Region

#Region "Subrutinas"
    ''' <summary>
    ''' Lays out the first group's boxes. frase5 shows degree, minute and second boxes with widths
    ''' 35, 35 and 65. frase6 hides seconds and widens minutes to 105. frase7 keeps one degree box
    ''' of width 135. Each unit label sits at its box's Left plus Width, e.g. 94 + 35 = 129 or 46 +
    ''' 135 = 181. Only visibility and position change, never the text.
    ''' </summary>
    Private Sub enseña_casillas_geodesica1(ByVal formato As String) 'coordenadas geodésicas
        If formato = frase5 Then
            textgradolon1.Visible = True
            textgradolon1.Left = 46
            textgradolon1.Top = 54
            textgradolon1.Width = 35
            textminlon1.Visible = True
            textminlon1.Left = 94
            textminlon1.Top = 54
            textminlon1.Width = 35
            textseglon1.Visible = True
            textseglon1.Left = 142
            textseglon1.Top = 54
            textseglon1.Width = 65

            lb11.Visible = True
            lb11.Left = 81
            lb11.Top = 51
            lb12.Visible = True
            lb12.Left = 129
            lb12.Top = 51
            lb13.Visible = True
            lb13.Left = 207
            lb13.Top = 51

            textgradolat1.Visible = True
            textgradolat1.Left = 46
            textgradolat1.Top = 98
            textgradolat1.Width = 35
            textminlat1.Visible = True
            textminlat1.Left = 94
            textminlat1.Top = 98
            textminlat1.Width = 35
            TextSeglat1.Visible = True
            TextSeglat1.Left = 142
            TextSeglat1.Top = 98
            TextSeglat1.Width = 65

            lb14.Visible = True
            lb14.Left = 81
            lb14.Top = 96
            lb15.Visible = True
            lb15.Left = 129
            lb15.Top = 96
            lb16.Visible = True
            lb16.Left = 207
            lb16.Top = 96

        End If

        ' Longitude row at Top 54 and latitude at 98 in every branch, with labels a few pixels
        ' higher.
        If formato = frase6 Then
            textgradolon1.Visible = True
            textgradolon1.Left = 46
            textgradolon1.Top = 54
            textgradolon1.Width = 35
            textminlon1.Visible = True
            textminlon1.Left = 94
            textminlon1.Top = 54
            textminlon1.Width = 105
            textseglon1.Visible = False

            lb11.Visible = True
            lb11.Left = 81
            lb11.Top = 51
            lb12.Visible = True
            lb12.Left = 199
            lb12.Top = 51
            lb13.Visible = False

            textgradolat1.Visible = True
            textgradolat1.Left = 46
            textgradolat1.Top = 98
            textgradolat1.Width = 35
            textminlat1.Visible = True
            textminlat1.Left = 94
            textminlat1.Top = 98
            textminlat1.Width = 105
            TextSeglat1.Visible = False

            lb14.Visible = True
            lb14.Left = 81
            lb14.Top = 96
            lb15.Visible = True
            lb15.Left = 199
            lb15.Top = 96
            lb16.Visible = False
        End If

        If formato = frase7 Then
            textgradolon1.Visible = True
            textgradolon1.Left = 46
            textgradolon1.Top = 54
            textgradolon1.Width = 135
            textminlon1.Visible = False
            textseglon1.Visible = False

            lb11.Visible = True
            lb11.Left = 181
            lb11.Top = 51
            lb12.Visible = False
            lb13.Visible = False

            textgradolat1.Visible = True
            textgradolat1.Left = 46
            textgradolat1.Top = 98
            textgradolat1.Width = 135
            textminlat1.Visible = False
            TextSeglat1.Visible = False
            lb14.Visible = True
            lb14.Left = 181
            lb14.Top = 96
            lb15.Visible = False
            lb16.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of enseña_casillas_geodesica1 for the second group, with the same positions and
    ''' widths.
    ''' </summary>
    Private Sub enseña_casillas_geodesica2(ByVal formato As String) 'coordenadas geodésicas
        If formato = frase5 Then
            Textgradolon2.Visible = True
            Textgradolon2.Left = 46
            Textgradolon2.Top = 54
            Textgradolon2.Width = 35
            textminlon2.Visible = True
            textminlon2.Left = 94
            textminlon2.Top = 54
            textminlon2.Width = 35
            textseglon2.Visible = True
            textseglon2.Left = 142
            textseglon2.Top = 54
            textseglon2.Width = 65

            lb21.Visible = True
            lb21.Left = 81
            lb21.Top = 51
            lb22.Visible = True
            lb22.Left = 129
            lb22.Top = 51
            lb23.Visible = True
            lb23.Left = 207
            lb23.Top = 51

            textgradolat2.Visible = True
            textgradolat2.Left = 46
            textgradolat2.Top = 98
            textgradolat2.Width = 35
            textminlat2.Visible = True
            textminlat2.Left = 94
            textminlat2.Top = 98
            textminlat2.Width = 35
            textSeglat2.Visible = True
            textSeglat2.Left = 142
            textSeglat2.Top = 98
            textSeglat2.Width = 65

            lb24.Visible = True
            lb24.Left = 81
            lb24.Top = 96
            lb25.Visible = True
            lb25.Left = 129
            lb25.Top = 96
            lb26.Visible = True
            lb26.Left = 207
            lb26.Top = 96

        End If

        If formato = frase6 Then
            Textgradolon2.Visible = True
            Textgradolon2.Left = 46
            Textgradolon2.Top = 54
            Textgradolon2.Width = 35
            textminlon2.Visible = True
            textminlon2.Left = 94
            textminlon2.Top = 54
            textminlon2.Width = 105
            textseglon2.Visible = False

            lb21.Visible = True
            lb21.Left = 81
            lb21.Top = 51
            lb22.Visible = True
            lb22.Left = 199
            lb22.Top = 51
            lb23.Visible = False

            textgradolat2.Visible = True
            textgradolat2.Left = 46
            textgradolat2.Top = 98
            textgradolat2.Width = 35
            textminlat2.Visible = True
            textminlat2.Left = 94
            textminlat2.Top = 98
            textminlat2.Width = 105
            textSeglat2.Visible = False

            lb24.Visible = True
            lb24.Left = 81
            lb24.Top = 96
            lb25.Visible = True
            lb25.Left = 199
            lb25.Top = 96
            lb26.Visible = False
        End If

        If formato = frase7 Then
            Textgradolon2.Visible = True
            Textgradolon2.Left = 46
            Textgradolon2.Top = 54
            Textgradolon2.Width = 135
            textminlon2.Visible = False
            textseglon2.Visible = False

            lb21.Visible = True
            lb21.Left = 181
            lb21.Top = 51
            lb22.Visible = False
            lb23.Visible = False

            textgradolat2.Visible = True
            textgradolat2.Left = 46
            textgradolat2.Top = 98
            textgradolat2.Width = 135
            textminlat2.Visible = False
            textSeglat2.Visible = False
            lb24.Visible = True
            lb24.Left = 181
            lb24.Top = 96
            lb25.Visible = False
            lb26.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Reads the first group's boxes under the given format and splits the angle into whole
    ''' degrees, whole minutes and seconds. As soon as a box needed for that format is empty,
    ''' completo becomes False and the routine returns. The outputs are not reset first, so
    ''' longitude may already be filled when latitude is missing, and outputs not reached keep what
    ''' the caller passed in. A format matching none of the three leaves completo True and every
    ''' output untouched; vhelip is never written.
    ''' </summary>
    Private Sub rut_obtenervaloresGeodesica_entrada1(ByVal formato As String, ByRef completo As Boolean, ByRef vgradoslon As Double, ByRef vminutoslon As Double, ByRef vsegundoslon As Double, _
                                                      ByRef vgradoslat As Double, ByRef vminutoslat As Double, ByRef vsegundoslat As Double, ByRef vhelip As Double)
        Dim vgradoslon_c, vminutoslon_c, vsegundoslon_c, vgradoslat_c, vminutoslat_c, vsegundoslat_c As String
        Dim decimalgradoslon, decimalminutoslon, decimalgradoslat, decimalminutoslat, pteciomil As Double

        completo = True
        vgradoslon_c = "" : vminutoslon_c = "" : vsegundoslon_c = ""
        vminutoslat_c = "" : vgradoslat_c = "" : vsegundoslat_c = ""

        'First comparation
        Dim comparation As Boolean

        'Second comparation
        Dim comparation2 As Boolean

        ' In the three-box format each part is taken as typed, and only the seconds text passes
        ' through rutpunto before Val, which stops at the first character it cannot read.
        If formato = frase5 Then
            'formato gms
            comparation = (textgradolon1.Text = "" Or textminlon1.Text = "" Or textseglon1.Text = "")
            If (comparation) Then
                completo = False
                Exit Sub
            End If

            vgradoslon_c = textgradolon1.Text
            vminutoslon_c = textminlon1.Text
            vsegundoslon_c = textseglon1.Text
            rutpunto(vsegundoslon_c)
            vgradoslon = Val(vgradoslon_c)
            vminutoslon = Val(vminutoslon_c)
            vsegundoslon = Val(vsegundoslon_c)


            comparation = (textgradolat1.Text = "" Or textminlat1.Text = "" Or TextSeglat1.Text = "")
            If (comparation) Then
                completo = False
                Exit Sub
            End If

            vgradoslat_c = textgradolat1.Text
            vminutoslat_c = textminlat1.Text
            vsegundoslat_c = TextSeglat1.Text
            rutpunto(vsegundoslat_c)
            vgradoslat = Val(vgradoslat_c)
            vminutoslat = Val(vminutoslat_c)
            vsegundoslat = Val(vsegundoslat_c)

        End If

        ' Minutes may carry a fraction, which becomes seconds: 12.5 gives 12 minutes and (12.5 -
        ' 12) * 60 = 30 seconds.
        comparation = (formato = frase6)
        If comparation Then
            'formato gm
            comparation2 = (textgradolon1.Text = "" Or textminlon1.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslon_c = textgradolon1.Text
            vminutoslon_c = textminlon1.Text
            rutpunto(vminutoslon_c)
            vgradoslon = Val(vgradoslon_c)
            pteciomil = Val(vminutoslon_c)
            vminutoslon = Math.Truncate(pteciomil)
            vsegundoslon = (pteciomil - vminutoslon) * 60

            comparation2 = (textgradolat1.Text = "" Or textminlat1.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslat_c = textgradolat1.Text
            vminutoslat_c = textminlat1.Text
            rutpunto(vminutoslat_c)
            vgradoslat = Val(vgradoslat_c)
            pteciomil = Val(vminutoslat_c)
            vminutoslat = Math.Truncate(pteciomil)
            vsegundoslat = (pteciomil - vminutoslat) * 60
        End If

        ' Decimal degrees: 40.5125 gives 40 degrees and a fraction of 0.5125; 0.5125 * 60 = 30.75
        ' gives 30 minutes and 0.75 * 60 gives about 45 seconds. Truncate works toward zero, so
        ' -3.5 gives -3 degrees, -30 minutes and 0 seconds, and every nonzero part carries the
        ' sign.
        comparation = (formato = frase7)
        If comparation Then
            'formato g
            comparation2 = (textgradolon1.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslon_c = textgradolon1.Text
            rutpunto(vgradoslon_c)
            decimalgradoslon = Val(vgradoslon_c)
            vgradoslon = Math.Truncate(decimalgradoslon)
            decimalminutoslon = decimalgradoslon - vgradoslon
            vminutoslon = Math.Truncate(decimalminutoslon * 60)
            vsegundoslon = (decimalminutoslon * 60 - vminutoslon) * 60

            comparation2 = (textgradolat1.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslat_c = textgradolat1.Text
            rutpunto(vgradoslat_c)
            decimalgradoslat = Val(vgradoslat_c)
            vgradoslat = Math.Truncate(decimalgradoslat)
            decimalminutoslat = decimalgradoslat - vgradoslat
            vminutoslat = Math.Truncate(decimalminutoslat * 60)
            vsegundoslat = (decimalminutoslat * 60 - vminutoslat) * 60

        End If

    End Sub

    ''' <summary>
    ''' Same conversion rules as rut_obtenervaloresGeodesica_entrada1, reading the second group of
    ''' boxes, except that every output starts at 0, so an empty box gives no step.
    ''' </summary>
    Private Sub rut_obtenervaloresGeodesica_entrada2(ByVal formato As String, ByRef completo As Boolean, ByRef vgradoslon As Double, ByRef vminutoslon As Double, ByRef vsegundoslon As Double, _
                                                     ByRef vgradoslat As Double, ByRef vminutoslat As Double, ByRef vsegundoslat As Double, ByRef vhelip As Double)


        Dim vgradoslon_c, vminutoslon_c, vsegundoslon_c, vgradoslat_c, vminutoslat_c, vsegundoslat_c As String
        Dim decimalgradoslon, decimalminutoslon, decimalgradoslat, decimalminutoslat, pteciomil As Double

        ' As in entrada1, vhelip is never written, so whatever the caller passes for it comes back
        ' unchanged.
        completo = True
        vgradoslon = 0 : vminutoslon = 0 : vsegundoslon = 0 : vgradoslat = 0 : vminutoslat = 0 : vsegundoslat = 0
        vgradoslon_c = "" : vminutoslon_c = "" : vsegundoslon_c = ""
        vminutoslat_c = "" : vgradoslat_c = "" : vsegundoslat_c = ""
        'Primera comparacion
        Dim comparation As Boolean

        'Segunda comparacion
        Dim comparation2 As Boolean

        If formato = frase5 Then
            'formato gms
            comparation = (Textgradolon2.Text = "" Or textminlon2.Text = "" Or textseglon2.Text = "")
            If (comparation) Then
                completo = False
                Exit Sub
            End If

            vgradoslon_c = Textgradolon2.Text
            vminutoslon_c = textminlon2.Text
            vsegundoslon_c = textseglon2.Text
            rutpunto(vsegundoslon_c)
            vgradoslon = Val(vgradoslon_c)
            vminutoslon = Val(vminutoslon_c)
            vsegundoslon = Val(vsegundoslon_c)

            comparation = (textgradolat2.Text = "" Or textminlat2.Text = "" Or textSeglat2.Text = "")
            If (comparation) Then
                completo = False
                Exit Sub
            End If

            vgradoslat_c = textgradolat2.Text
            vminutoslat_c = textminlat2.Text
            vsegundoslat_c = textSeglat2.Text
            rutpunto(vsegundoslat_c)
            vgradoslat = Val(vgradoslat_c)
            vminutoslat = Val(vminutoslat_c)
            vsegundoslat = Val(vsegundoslat_c)
        End If

        comparation = (formato = frase6)
        If comparation Then
            'formato gm
            comparation2 = (Textgradolon2.Text = "" Or textminlon2.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslon_c = Textgradolon2.Text
            vminutoslon_c = textminlon2.Text
            rutpunto(vminutoslon_c)
            vgradoslon = Val(vgradoslon_c)
            pteciomil = Val(vminutoslon_c)
            vminutoslon = Math.Truncate(pteciomil)
            vsegundoslon = (pteciomil - vminutoslon) * 60

            comparation2 = (textgradolat2.Text = "" Or textminlat2.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If
            vgradoslat_c = textgradolat2.Text
            vminutoslat_c = textminlat2.Text
            rutpunto(vminutoslat_c)
            vgradoslat = Val(vgradoslat_c)
            pteciomil = Val(vminutoslat_c)
            vminutoslat = Math.Truncate(pteciomil)
            vsegundoslat = (pteciomil - vminutoslat) * 60
        End If

        comparation = (formato = frase7)
        If comparation Then
            'formato g
            comparation2 = (Textgradolon2.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If
            vgradoslon_c = Textgradolon2.Text
            rutpunto(vgradoslon_c)
            decimalgradoslon = Val(vgradoslon_c)
            vgradoslon = Math.Truncate(decimalgradoslon)
            decimalminutoslon = decimalgradoslon - vgradoslon
            vminutoslon = Math.Truncate(decimalminutoslon * 60)
            vsegundoslon = (decimalminutoslon * 60 - vminutoslon) * 60

            comparation2 = (textgradolat2.Text = "")
            If (comparation2) Then
                completo = False
                Exit Sub
            End If

            vgradoslat_c = textgradolat2.Text
            rutpunto(vgradoslat_c)
            decimalgradoslat = Val(vgradoslat_c)
            vgradoslat = Math.Truncate(decimalgradoslat)
            decimalminutoslat = decimalgradoslat - vgradoslat
            vminutoslat = Math.Truncate(decimalminutoslat * 60)
            vsegundoslat = (decimalminutoslat * 60 - vminutoslat) * 60
        End If
    End Sub

    ''' <summary>
    ''' Writes an angle given as degrees, minutes and seconds into the first group's boxes, in the
    ''' format currently shown in Combogrados1 rather than one passed in. Any negative part makes
    ''' all parts positive and sets W or S. With no negative part, an existing W or S is kept and
    ''' anything else becomes E or N, so positive input never turns a chosen W into E. cotaelip is
    ''' not used.
    ''' </summary>
    Private Sub rut_enseñadatos_geodesica1(ByVal longrad As Double, ByVal lonmin As Double, ByVal lonseg As Double, ByVal latgrad As Double, _
                                            ByVal latmin As Double, ByVal latseg As Double, ByVal cotaelip As Double)
        Dim grad, minutos, seg, decimalminutos, decimalgrados, auxlon As Double
        Dim caja As TextBox
        Dim texto As String
        If Combogrados1.Text = frase5 Then
            ' In this format nothing is rewritten when every part of both coordinates is 0, and
            ' the boxes keep their previous text.
            If longrad = 0 And lonmin = 0 And lonseg = 0 And latgrad = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg

                comboLon1.Text = "W"
            Else
                If comboLon1.Text = "W" Then
                    comboLon1.Text = "W"
                Else
                    comboLon1.Text = "E"
                End If

            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat1.Text = "S"
            Else
                If comboLat1.Text = "S" Then
                    comboLat1.Text = "S"
                Else
                    comboLat1.Text = "N"
                End If

            End If
            ' These checks run after the signs were removed, so in practice only values above 360
            ' degrees or 60 minutes are replaced by 0; seconds are not checked.
            If longrad < -360 Or longrad > 360 Then longrad = 0
            If lonmin < -60 Or lonmin > 60 Then lonmin = 0

            ' Format pads with zeros, e.g. 5 degrees, 3 minutes and 7.25 seconds give "005", "03"
            ' and "07.25000". The seconds text then passes through rutpunto and the result is
            ' written back to the box.
            textgradolon1.Text = Format(longrad, "000")
            textminlon1.Text = Format(lonmin, "00")
            textseglon1.Text = Format(lonseg, "00.00000")
            caja = textseglon1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto
            ' Latitude degrees use two digits and are reset to 0 above 90.
            If latgrad < -90 Or latgrad > 90 Then latgrad = 0
            If latmin < -60 Or latmin > 60 Then latmin = 0
            textgradolat1.Text = Format(latgrad, "00")
            textminlat1.Text = Format(latmin, "00")
            TextSeglat1.Text = Format(latseg, "00.00000")
            caja = TextSeglat1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto

        End If
        If Combogrados1.Text = frase6 Then
            If longrad = 0 And lonmin = 0 And lonseg = 0 And latgrad = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon1.Text = "W"
            Else
                If comboLon1.Text = "W" Then
                    comboLon1.Text = "W"
                Else
                    comboLon1.Text = "E"
                End If

            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat1.Text = "S"
            Else
                If comboLat1.Text = "S" Then
                    comboLat1.Text = "S"
                Else
                    comboLat1.Text = "N"
                End If

            End If
            ' Only degrees are range-checked in this format; minutes are not.
            If longrad < -360 Or longrad > 360 Then longrad = 0

            textgradolon1.Text = Format(longrad, "000")
            ' Seconds fold into decimal minutes: 12 minutes 30 seconds give 12 + 30/60 = 12.5,
            ' shown as "12.5000000".
            auxlon = lonmin + lonseg / 60
            textminlon1.Text = Format(auxlon, "00.0000000")
            caja = textminlon1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto
            If latgrad < -90 Or latgrad > 90 Then latgrad = 0

            textgradolat1.Text = Format(latgrad, "00")
            auxlon = latmin + latseg / 60
            textminlat1.Text = Format(auxlon, "00.0000000")
            caja = textminlat1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto
        End If
        If Combogrados1.Text = frase7 Then
            ' Unlike the other two branches, degrees are left out of the all-zero test, so a
            ' whole-degree angle such as 40° 0' 0" also leaves the boxes unchanged.
            If lonmin = 0 And lonseg = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon1.Text = "W"
            Else
                If comboLon1.Text = "W" Then
                    comboLon1.Text = "W"
                Else
                    comboLon1.Text = "E"
                End If

            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat1.Text = "S"
            Else
                If comboLat1.Text = "S" Then
                    comboLat1.Text = "S"
                Else
                    comboLat1.Text = "N"
                End If

            End If
            ' Decimal degrees = degrees + (minutes + seconds/60) / 60. For 40° 30' 45", 30 + 45/60
            ' = 30.75 and 40 + 30.75/60 = 40.5125, shown as "040.512500000". No range check
            ' applies in this format.
            auxlon = lonmin + lonseg / 60
            decimalgrados = longrad + auxlon / 60
            textgradolon1.Text = Format(decimalgrados, "000.000000000")
            caja = textgradolon1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto
            auxlon = latmin + latseg / 60
            decimalgrados = latgrad + auxlon / 60
            ' Latitude gets two integer digits, e.g. "40.512500000", and also passes through
            ' rutpunto.
            textgradolat1.Text = Format(decimalgrados, "00.000000000")
            caja = textgradolat1
            texto = caja.Text
            rutpunto(texto)
            caja.Text = texto
        End If
    End Sub

#End Region

End Class
