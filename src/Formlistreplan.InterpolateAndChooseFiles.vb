' Part of a Windows Forms form that finds a point on a horizontal alignment at a given chainage
' and lets the user pick input and output files. rutinterpola walks the point list alist from the
' shared position ultimpos. It hands each segment's start data to analiza_recta, analiza_circulo
' or analiza_rep_clotoide through shared fields, then reads the answer back from xsal, ysal and
' azsal. Choosing an input format sets the file-dialog filters filtroplan and filtroalza and
' decides which reader the dialogs later dispatch to. The checkbox handlers switch the matching
' buttons and fields on and off.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    'Unicamente para la visualización del listado

    ' variables unicamente ficticias

    Public Sub rutinterpola(ByVal pkbuscado, ByRef xbus, ByRef ybus, ByRef zbus, ByRef Azbus, ByRef radiobus, ByRef parambus, ByRef localizacion)

        ' elemento1 is reused as a cursor over three neighbouring points: the previous one (for
        ' its type and radius), the current one, which starts the segment, and the next one, which
        ' ends it.
        Dim elemento1 As New Modul_variables.regismatNXYZC
        ' The coordinates are zeroed so that a chainage outside every scanned segment comes back
        ' as 0,0,0. Azbus, radiobus, parambus and localizacion are left as the caller passed them
        ' in that case.
        xbus = 0
        ybus = 0
        zbus = 0
        Dim contadorpor As Integer
        Dim difzetas As Double
        Dim diferenciapk As Double
        Dim punt1ttipo, puntepatipo, puntepatchipo As Integer
        Dim puntepaptrad As Double
        Dim puntepaptpk, puntepaptchpk As Double
        Dim puntepaptx, puntepaptchx As Double
        Dim puntepapty, puntepaptchy As Double
        Dim puntepaptz, puntepaptchz As Double
        Dim puntepaptaz, puntepaptchaz As Double
        Dim puntepaptchradio As Double
        Dim puntepaptparam As Double

        ' The scan starts at ultimpos, which persists between calls, and only moves forward.
        ' Segments before ultimpos are not examined.
        contadorpor = ultimpos
        Do While contadorpor <= totpun - 1
            ' A previous point exists only after the first segment. On the first pass of a call
            ' both locals keep their initial 0.
            If contadorpor > 0 Then
                elemento1 = alist.Item(contadorpor - 1)
                punt1ttipo = elemento1.mpuntipo
                puntepaptrad = elemento1.mpunradio
            End If
            elemento1 = alist.Item(contadorpor)
            puntepaptpk = elemento1.mpunpk
            puntepaptx = elemento1.mpunX
            puntepapty = elemento1.mpunY
            puntepaptz = elemento1.mpunZ
            puntepaptaz = elemento1.mpunAz
            ' radio is a shared field, not a local. It carries the current segment's radius into
            ' the arc and clothoid branches and back out through radiobus.
            radio = elemento1.mpunradio
            puntepaptparam = elemento1.mpunparam
            puntepatipo = elemento1.mpuntipo
            ' On the pass where contadorpor equals totpun - 1 this reads index totpun, so alist is
            ' expected to hold totpun + 1 points.
            elemento1 = alist.Item(contadorpor + 1)
            puntepaptchpk = elemento1.mpunpk
            puntepaptchx = elemento1.mpunX
            puntepaptchy = elemento1.mpunY
            puntepaptchz = elemento1.mpunZ
            puntepaptchaz = elemento1.mpunAz
            puntepatchipo = elemento1.mpuntipo
            puntepaptchradio = elemento1.mpunradio


            ' An exact hit on either end point returns that point's stored values and calls no
            ' geometry routine. radiobus and parambus are not written here, and ultimpos is not
            ' advanced.
            If pkbuscado = puntepaptpk Then
                xbus = puntepaptx
                ybus = puntepapty
                zbus = puntepaptz
                Azbus = puntepaptaz
                localizacion = contadorpor
                Exit Do
            End If
            ' localizacion is still set to contadorpor even though the hit is the segment's end
            ' point.
            If pkbuscado = puntepaptchpk Then
                xbus = puntepaptchx
                ybus = puntepaptchy
                zbus = puntepaptchz
                Azbus = puntepaptchaz
                localizacion = contadorpor
                Exit Do
            End If


            ' The inequalities are strict, so end points are handled only by the exact-match
            ' checks above. dista is the distance along the segment, for example 105 - 100 = 5
            ' when the segment starts at pk 100.
            If puntepaptpk < pkbuscado And pkbuscado < puntepaptchpk Then
                dista = pkbuscado - puntepaptpk
                ' Type 1 is treated as a straight: the start point, its azimuth and dista go in
                ' through the shared fields, with radius 0.
                If puntepatipo = 1 Then
                    xtraz = puntepaptx
                    ytraz = puntepapty
                    longitraz = dista
                    aztraz = puntepaptaz
                    radiotraz = 0

                    Call analiza_recta()

                    xbus = xsal
                    ybus = ysal
                    Azbus = azsal
                    radiobus = 0
                    parambus = 0
                    ' Elevation is interpolated linearly between the two points. Example: z 50 at
                    ' pk 100 and z 54 at pk 120, searched at pk 105, gives 50 + 5*4/20 = 51.
                    difzetas = puntepaptchz - puntepaptz
                    diferenciapk = puntepaptchpk - puntepaptpk
                    zbus = puntepaptz + (dista * difzetas) / diferenciapk
                End If

                ' Type 2 goes through the circle routine with the segment radius and parameter.
                ' Elevation is set to 0 here rather than interpolated.
                If puntepatipo = 2 Then
                    xtraz = puntepaptx
                    ytraz = puntepapty
                    longitraz = dista
                    aztraz = puntepaptaz
                    radiotraz = radio
                    paramtraz = puntepaptparam

                    Call analiza_circulo()

                    xbus = xsal
                    ybus = ysal
                    zbus = 0
                    Azbus = azsal
                    radiobus = radio
                    parambus = 0
                End If

                ' Type 3 also needs the segment's end point and azimuth, plus the kind of element
                ' before and after it, all passed through shared fields.
                If puntepatipo = 3 Then

                    pkpostraz = puntepaptchpk
                    azpostraz = puntepaptchaz
                    xpostraz = puntepaptchx
                    ypostraz = puntepaptchy

                    ' If the previous type is neither 1 nor 2 (for example 0 on the first
                    ' segment), trazoant, radioanttraz and paramanttraz keep whatever they held
                    ' before.
                    If punt1ttipo = 1 Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    If punt1ttipo = 2 Then
                        trazoant = "arco"
                        radioanttraz = puntepaptrad
                        paramanttraz = 0
                    End If
                    ' On the last segment the following element is inferred as the opposite of the
                    ' preceding one. A straight before gives an arc of this segment's radius
                    ' after, and an arc before gives a straight after.
                    If contadorpor = totpun - 1 Then
                        If punt1ttipo = 1 Then
                            trazopos = "arco"
                            radiopostraz = radio
                            parampostraz = 0
                        End If
                        If punt1ttipo = 2 Then
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                    Else
                        ' Otherwise the following element's kind and radius come from the next
                        ' point's type, 1 or 2. Any other type leaves trazopos unchanged.
                        If puntepatchipo = 1 Then
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                        If puntepatchipo = 2 Then
                            trazopos = "arco"
                            radiopostraz = puntepaptchradio
                            parampostraz = 0
                        End If
                    End If
                    pktraz = puntepaptpk
                    xtraz = puntepaptx
                    ytraz = puntepapty
                    longitraz = dista
                    aztraz = puntepaptaz
                    radiotraz = radio
                    paramtraz = puntepaptparam

                    ' Every input field above must be set before this call, because the routine
                    ' reads them rather than taking arguments.
                    Call analiza_rep_clotoide()

                    xbus = xsal
                    ybus = ysal
                    zbus = 0
                    Azbus = azsal
                    radiobus = radio
                    parambus = puntepaptparam


                End If
                ' ultimpos moves to this segment, so the next call resumes here. Callers should
                ' therefore ask for chainages in non-decreasing order.
                localizacion = contadorpor
                ultimpos = contadorpor
                Exit Do
            End If
            contadorpor = contadorpor + 1
        Loop

    End Sub

    Private Sub eligeplanta_Click(sender As System.Object, e As System.EventArgs) Handles eligeplanta.Click
        Panel1.Focus()
        ' Reset clears whatever the previous use left in the dialog before the folder and filter
        ' are applied again.
        dialogoorigenplan.Reset()
        dialogoorigenplan.InitialDirectory = camino
        ' filtroplan is filled by formatoini_SelectedIndexChanged, so a format should be chosen
        ' before this dialog opens.
        dialogoorigenplan.Filter = filtroplan
        If dialogoorigenplan.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomorigentot = dialogoorigenplan.FileName

            ' nomantmenu is set just before halla_solo_path. Its result, solopath, becomes camino,
            ' so the next dialog opens in the same folder.
            nomantmenu = nomorigentot
            halla_solo_path()
            camino = solopath

            nomplanta.Text = nomorigentot

            ' The chosen file is read by the reader that matches the selected input format.
            rut_formato_entrada_planta()

        End If

    End Sub

    Private Sub eligealzado_Click(sender As System.Object, e As System.EventArgs) Handles eligealzado.Click

        Panel1.Focus()
        dialogoorigenalza.Reset()
        dialogoorigenalza.InitialDirectory = camino
        ' filtroalza is also set by formatoini_SelectedIndexChanged.
        dialogoorigenalza.Filter = filtroalza
        If dialogoorigenalza.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomorigentotalza = dialogoorigenalza.FileName

            nomantmenu = nomorigentotalza
            halla_solo_path()
            camino = solopath

            nomalzado.Text = nomorigentotalza

            rut_formato_entrada_alzado()
            ' Without a plan file, the chainage range is taken from the profile's first and last
            ' elements. The reader is expected to have left at least one element in alistalza.
            ' Example: a mapk of 1234.5 is shown as "1234.500".
            If Checkplanta.Checked = False Then
                elementoalza = alistalza.Item(0)
                pkinialza = elementoalza.mapk

                elementoalza = alistalza.Item(alistalza.Count - 1)
                pkfinalza = elementoalza.mapk

                PKini.Text = Format(pkinialza, "0.000")
                PKfin.Text = Format(pkfinalza, "0.000")
            End If
        End If

    End Sub


    Private Sub eligegen_Click(sender As System.Object, e As System.EventArgs) Handles eligegen.Click
        Panel1.Focus()
        dialogogen.Reset()
        dialogogen.InitialDirectory = camino
        ' The output filter is fixed and does not depend on the format. frase4 labels the
        ' all-files entry.
        dialogogen.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" + frase4 + "(*.*)|*.*"

        If dialogogen.ShowDialog = Windows.Forms.DialogResult.OK Then


            nomgentot = dialogogen.FileName

            nomantmenu = nomgentot
            ' halla_solo_nom2 supplies the solonom used below. Unlike the input dialogs, camino is
            ' not updated here.
            halla_solo_nom2()

            ' Drops the last four characters, assuming a dot plus a three-letter extension.
            ' Example: "salida.txt" becomes "salida". A name shorter than four characters is
            ' kept whole.
            nomgenerado = If(Len(solonom) >= 4, Mid(solonom, 1, Len(solonom) - 4), solonom)
            nomgen.Text = nomgentot
            ' cambios is raised whenever an output file has been chosen.
            cambios = True
        End If

    End Sub

    Private Sub Checkplanta_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Checkplanta.CheckedChanged
        ' The enabled folder icon is looked up by the resource name held in AAcarpeta. The
        ' disabled state uses carpeta_3.
        If Checkplanta.Checked Then
            eligeplanta.Enabled = True
            eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            multiplo.Enabled = True
            Checksingulares.Enabled = True
            Checkdesplazada.Enabled = True
            PKini.Enabled = True
            PKfin.Enabled = True
        Else
            eligeplanta.Enabled = False
            eligeplanta.BackgroundImage = My.Resources.carpeta_3
            multiplo.Enabled = False
            Checksingulares.Enabled = False
            Checkdesplazada.Enabled = False
            PKini.Enabled = False
            PKfin.Enabled = False
        End If
    End Sub

    Private Sub Checkalzado_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Checkalzado.CheckedChanged
        ' The same enabled and disabled icons as the plan button apply to the profile button.
        If Checkalzado.Checked Then
            eligealzado.Enabled = True
            eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Else
            eligealzado.Enabled = False
            eligealzado.BackgroundImage = My.Resources.carpeta_3
        End If
    End Sub

    Private Sub formatoini_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles formatoini.SelectedValueChanged

        ' Changing the input format clears the file and chainage fields, so a file read under the
        ' old format is not shown against the new one.
        nomplanta.Text = ""
        nomgen.Text = ""
        PKini.Text = ""
        PKfin.Text = ""
        grupconvertir.Enabled = True
        ' POLILINEA has no branch in rut_formato_entrada_alzado or in the profile filters, so the
        ' profile option is disabled for it.
        If Trim(formatoini.Text) = "POLILINEA" Then
            Checkalzado.Enabled = False
        Else
            Checkalzado.Enabled = True
        End If

    End Sub

    Private Sub formatofin_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles formatofin.SelectedValueChanged
        ' An empty output format disables the whole output group.
        If formatofin.Text = "" Then
            grupsalida.Enabled = False
        Else
            grupsalida.Enabled = True
            eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If

    End Sub

    Private Sub rut_formato_entrada_planta()

        ' The trimmed combo text is matched against each format name. The names are distinct, so
        ' at most one reader runs, and an unmatched name reads nothing.
        If Trim(formatoini.Text) = "CLIP" Then
            entra_planta_CLIP()
        End If
        If Trim(formatoini.Text) = "ISPOL" Then
            entra_planta_ISPOL()
        End If
        If Trim(formatoini.Text) = "INROADS" Then
            entra_planta_INROADS()
        End If
        If Trim(formatoini.Text) = "MDT" Then
            entra_planta_MDT()
        End If
        If Trim(formatoini.Text) = "LANDXML" Then
            entra_planta_LANDXML()
        End If
        If Trim(formatoini.Text) = "TRIMBLE ROADS (RXL)" Then
            entra_planta_TRIMBLE_ROADS_RXL()
        End If
        If Trim(formatoini.Text) = "MXROAD" Then
            entra_planta_MXROAD()
        End If
        If Trim(formatoini.Text) = "CARTOMAP" Then
            entra_planta_CARTOMAP()
        End If
        If Trim(formatoini.Text) = "PROTOPO" Then
            entra_planta_PROTOPO()
        End If
        If Trim(formatoini.Text) = "HTRAZADO" Then
            entra_planta_HTRAZADO()
        End If
        If Trim(formatoini.Text) = "SIERRASOFT" Then
            entra_planta_SIERRASOFT()
        End If
        If Trim(formatoini.Text) = "DATACONVERT" Then
            entra_planta_DATACONVERT()
        End If
        If Trim(formatoini.Text) = "POLILINEA" Then
            entra_planta_POLILINEA()
        End If
    End Sub

    Private Sub rut_formato_entrada_alzado()

        ' This list has the same names as the plan dispatcher except POLILINEA, which has no
        ' profile reader.
        If Trim(formatoini.Text) = "CLIP" Then
            entra_alzado_CLIP()
        End If
        If Trim(formatoini.Text) = "ISPOL" Then
            entra_alzado_ISPOL()
        End If
        If Trim(formatoini.Text) = "INROADS" Then
            entra_alzado_INROADS()
        End If
        If Trim(formatoini.Text) = "MDT" Then
            entra_alzado_MDT()
        End If
        If Trim(formatoini.Text) = "LANDXML" Then
            entra_alzado_LANDXML()
        End If
        If Trim(formatoini.Text) = "TRIMBLE ROADS (RXL)" Then
            entra_alzado_TRIMBLE_ROADS_RXL()
        End If
        If Trim(formatoini.Text) = "MXROAD" Then
            entra_alzado_MXROAD()
        End If
        If Trim(formatoini.Text) = "CARTOMAP" Then
            entra_alzado_CARTOMAP()
        End If
        If Trim(formatoini.Text) = "PROTOPO" Then
            entra_alzado_PROTOPO()
        End If
        If Trim(formatoini.Text) = "HTRAZADO" Then
            entra_alzado_HTRAZADO()
        End If
        If Trim(formatoini.Text) = "SIERRASOFT" Then
            entra_alzado_SIERRASOFT()
        End If
        If Trim(formatoini.Text) = "DATACONVERT" Then
            entra_alzado_DATACONVERT()
        End If

    End Sub

    Private Sub verfichsalida_Click(sender As System.Object, e As System.EventArgs) Handles verfichsalida.Click

        Panel1.Focus()
        ' vcadena1 has to hold the output path before visualizar_fichero1 is called.
        vcadena1 = nomgentot
        visualizar_fichero1()
    End Sub

    Private Sub Checkintervalo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Checkintervalo.CheckedChanged
        ' The interval field is greyed out and disabled whenever its checkbox is cleared.
        If Checkintervalo.Checked Then
            interpola.Enabled = True

            interpola.BackColor = System.Drawing.Color.White
        Else
            interpola.Enabled = False

            interpola.BackColor = System.Drawing.Color.DarkGray
        End If
    End Sub

    Private Sub Checkdesplazada_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Checkdesplazada.CheckedChanged
        ' The offset field follows its checkbox in the same way.
        If Checkdesplazada.Checked Then
            despla.Enabled = True

            despla.BackColor = System.Drawing.Color.White
        Else
            despla.Enabled = False

            despla.BackColor = System.Drawing.Color.DarkGray
        End If
    End Sub

    Private Sub formatoini_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles formatoini.SelectedIndexChanged

        ' Each filter string is a series of label|pattern pairs ending with the all-files entry. A
        ' format name that is not listed keeps the previous filter.
        If Trim(formatoini.Text) = "POLILINEA" Then
            filtroplan = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "CLIP" Then
            filtroplan = "Clip(.plt)|*.plt|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "ISPOL" Then
            filtroplan = "Ispol(.ali)|*.ali|Ispol(.res)|*.res|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "INROADS" Then
            filtroplan = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.pla)|*.pla|formato(.xml)|*.xml|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "MDT" Then
            filtroplan = "MDT(.eje)|*.eje|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "LANDXML" Then
            filtroplan = "LandXML(.xml)|*.xml|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "TRIMBLE ROADS (RXL)" Then
            filtroplan = "Trimble Roads(.rxl)|*.rxl|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "MXROAD" Then
            filtroplan = "texto(.txt)|*.txt|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "CARTOMAP" Then
            filtroplan = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "PROTOPO" Then
            filtroplan = "ascii(.asc)|*.asc|PLT(.plt)|*.plt|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "HTRAZADO" Then
            filtroplan = "ascii(.sal)|*.sal|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "SIERRASOFT" Then
            filtroplan = "GDX(.gdx)|*.gdx|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "DATACONVERT" Then
            filtroplan = "MPL(.mpl)|*.mpl|" + frase4 + "(*.*)|*.*"
        End If
        ' Profile filters are set for every format except POLILINEA, so filtroalza keeps its last
        ' value when POLILINEA is chosen.
        If Trim(formatoini.Text) = "CLIP" Then
            filtroalza = "ALZ(.alz)|*.alz|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "ISPOL" Then
            filtroalza = "Ispol(.ras)|*.ras|Ispol(.res)|*.res|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "INROADS" Then
            filtroalza = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.alz)|*.alz|formato(.xml)|*.xml|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "MDT" Then
            filtroalza = "RAS(.ras)|*.ras|ascii(.asc)|*.asc|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "LANDXML" Then
            filtroalza = "LandXML(.xml)|*.xml|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "TRIMBLE ROADS (RXL)" Then
            filtroalza = "Trimble Roads(.rxl)|*.rxl|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "MXROAD" Then
            filtroalza = "texto(.txt)|*.txt|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "CARTOMAP" Then
            filtroalza = "texto(.txt)|*.txt|ascii(.asc)|*.asc|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "PROTOPO" Then
            filtroalza = "DAT(.dat)|*.dat|PER(.per)|*.per|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "HTRAZADO" Then
            filtroalza = "ascii(.sal)|*.sal|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "SIERRASOFT" Then
            filtroalza = "GDX(.gdx)|*.gdx|" + frase4 + "(*.*)|*.*"
        End If
        If Trim(formatoini.Text) = "DATACONVERT" Then
            filtroalza = "MAZ(.maz)|*.maz|" + frase4 + "(*.*)|*.*"
        End If

    End Sub

End Class
