' Handles the geodetic-coordinate panels of this form. It swaps button images and colours on
' hover, moves focus on Enter, and hides the coordinate group boxes. When a degrees-format combo
' changes, it reads the coordinate boxes using the previous format, copies the result through the
' form-level fields longradant…cotaelipant, and rewrites the boxes in the new format. Reading is
' done by rut_obtenervaloresGeodesica_entrada1/2, which split the typed text into signed degrees,
' minutes and seconds. Writing for panel 1 is done by rut_enseñadatos_geodesica1, which carries
' rounded 60s upward, turns signs into hemisphere letters and formats each box. combogrados1ant
' and combogrados2ant must always hold the last format seen, because the next change is read with
' it.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On leaving, the normal image is looked up by the resource name held in AAedit, but only
    ''' while the button is enabled, so a disabled button keeps whatever image was set for that
    ''' state.
    ''' </summary>
    Private Sub EditPais_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPais.MouseLeave
        If EditPais.Enabled = True Then EditPais.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    ''' <summary>
    ''' The hover image is set with no Enabled check, so a disabled button also shows the hover
    ''' image until the mouse leaves.
    ''' </summary>
    Private Sub EditPais_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EditPais.MouseMove
        EditPais.BackgroundImage = My.Resources.Resources.llapis_2
    End Sub

    Private Sub EditPaisArchi_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPaisArchi.MouseLeave
        If EditPaisArchi.Enabled = True Then EditPaisArchi.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub EditPaisArchi_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EditPaisArchi.MouseMove
        EditPaisArchi.BackgroundImage = My.Resources.Resources.llapis_2
    End Sub

    Private Sub EditProyec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditProyec.MouseLeave
        If EditProyec.Enabled = True Then EditProyec.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub EditProyec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EditProyec.MouseMove
        EditProyec.BackgroundImage = My.Resources.Resources.llapis_2
    End Sub

    Private Sub EditProyecArchi_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditProyecArchi.MouseLeave
        If EditProyecArchi.Enabled = True Then EditProyecArchi.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAedit)
    End Sub

    Private Sub EditProyecArchi_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EditProyecArchi.MouseMove
        EditProyecArchi.BackgroundImage = My.Resources.Resources.llapis_2
    End Sub

    ''' <summary>
    ''' The arrow buttons restore their images from the names in AAderecha and AAizquierda with no
    ''' Enabled check, unlike the edit buttons above.
    ''' </summary>
    Private Sub calcula_Iz_De_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcula_Iz_De.MouseLeave
        calcula_Iz_De.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAderecha)
    End Sub

    Private Sub calcula_Iz_De_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calcula_Iz_De.MouseMove
        calcula_Iz_De.BackgroundImage = My.Resources.Resources.fletxa_dreta_2
    End Sub

    Private Sub calcula_De_Iz_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcula_De_Iz.MouseLeave
        calcula_De_Iz.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAizquierda)
    End Sub

    Private Sub calcula_De_Iz_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calcula_De_Iz.MouseMove
        calcula_De_Iz.BackgroundImage = My.Resources.Resources.fletxa_esquerra_2
    End Sub

    ''' <summary>
    ''' The exit button also changes its text colour: white normally, dark red while hovered in
    ''' salir_MouseMove.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Chr(13) is the Enter key. Focus moves on to the height box, and e.Handled is not set, so the
    ''' keystroke still reaches the latitude box.
    ''' </summary>
    Private Sub TextLatitud1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            TextHelip1.Focus()
        End If
    End Sub

    Private Sub TextLatitud2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            textHelip2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A format change must convert the values already typed. The boxes are read with the old
    ''' format in combogrados1ant, then rewritten with the new one, so a value typed as 2.5125 in
    ''' decimal degrees shows as 2° 30' 45" after switching.
    ''' </summary>
    Private Sub Combogrados1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combogrados1.TextChanged
        Dim seguir As Boolean
        Dim vgradosseg As Double
        Dim densidad As String
        Dim vgradoslat As Double
        Dim vminutoslat As Double
        Dim vsegundoslat As Double

        Dim vgradoslon As Double
        Dim vminutoslon As Double
        Dim vsegundoslon As Double

        Dim vgrados2 As Double
        Dim vminutos2 As Double
        Dim vsegundos2 As Double
        Dim vhelip As Double
        Dim vzorto As Double

        ' On the first change, combogrados1ant is still empty and there is no previous layout to
        ' read. Re-selecting the same text also converts nothing. In both cases only the boxes for
        ' the current format are shown.
        If combogrados1ant <> "" And combogrados1ant <> Combogrados1.Text Then
            ' The boxes are still read under the old format string, because the text was typed in
            ' that layout. If a required box is empty, seguir comes back False.
            rut_obtenervaloresGeodesica_entrada1(combogrados1ant, seguir, vgradoslon, vminutoslon, vsegundoslon, vgradoslat, vminutoslat, vsegundoslat, vhelip, vzorto)

            ' The values pass through shared form fields, so anything else that reads
            ' longradant…cotaelipant sees the last converted point, including whatever was
            ' assigned before an incomplete read stopped.
            longradant = vgradoslon
            lonminant = vminutoslon
            lonsegant = vsegundoslon

            latgradant = vgradoslat
            latminant = vminutoslat
            latsegant = vsegundoslat

            cotaelipant = vhelip

            vgrados2 = longradant
            vminutos2 = lonminant
            vsegundos2 = lonsegant

            vgradosseg = latgradant
            vminutoslat = latminant
            vsegundoslat = latsegant

            vhelip = cotaelipant

            densidad = Combogrados1.Text
            ' enseña_casillas_geodesica1 is called with the new format before the values are
            ' written, so the boxes match the layout that rut_enseñadatos_geodesica1 will fill.
            enseña_casillas_geodesica1(densidad)
            ' Values are written back only after a complete read. Otherwise the boxes are left as
            ' enseña_casillas_geodesica1 set them.
            If seguir Then rut_enseñadatos_geodesica1(vgrados2, vminutos2, vsegundos2, vgradosseg, vminutoslat, vsegundoslat, vhelip)
        Else
            densidad = Combogrados1.Text
            enseña_casillas_geodesica1(densidad)
        End If

        ' Recording the format here, after the conversion, is what lets the next change read the
        ' boxes in the layout they now hold.
        combogrados1ant = Combogrados1.Text
    End Sub

    ''' <summary>
    ''' Same conversion for panel 2. Its reader has no second height output, and the rewrite goes
    ''' through rut_enseñadatos_geodesica2.
    ''' </summary>
    Private Sub Combogrados2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combogrados2.TextChanged
        Dim seguir As Boolean
        Dim vgradosseg As Double
        Dim densidad As String
        Dim vgradoslat As Double
        Dim vminutoslat As Double
        Dim vsegundoslat As Double

        Dim vgradoslon As Double
        Dim vminutoslon As Double
        Dim vsegundoslon As Double

        Dim vgrados2 As Double
        Dim vminutos2 As Double
        Dim vsegundos2 As Double
        Dim vhelip As Double

        If combogrados2ant <> "" And combogrados2ant <> combogrados2.Text Then
            rut_obtenervaloresGeodesica_entrada2(combogrados2ant, seguir, vgradoslon, vminutoslon, vsegundoslon, vgradoslat, vminutoslat, vsegundoslat, vhelip)

            longradant = vgradoslon
            lonminant = vminutoslon
            lonsegant = vsegundoslon

            latgradant = vgradoslat
            latminant = vminutoslat
            latsegant = vsegundoslat

            cotaelipant = vhelip

            vgrados2 = longradant
            vminutos2 = lonminant
            vsegundos2 = lonsegant

            vgradosseg = latgradant
            vminutoslat = latminant
            vsegundoslat = latsegant

            vhelip = cotaelipant

            densidad = combogrados2.Text
            enseña_casillas_geodesica2(densidad)
            If seguir Then rut_enseñadatos_geodesica2(vgrados2, vminutos2, vsegundos2, vgradosseg, vminutoslat, vsegundoslat, vhelip)
        Else
            densidad = combogrados2.Text
            enseña_casillas_geodesica2(densidad)
        End If

        combogrados2ant = combogrados2.Text
    End Sub

    ''' <summary>
    ''' Enter moves through the geocentric boxes in order, X to Y to Z, on each panel.
    ''' </summary>
    Private Sub TextXecef1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextXecef1.KeyPress
        If e.KeyChar = Chr(13) Then
            TextYecef1.Focus()
        End If
    End Sub

    Private Sub TextYecef1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextYecef1.KeyPress
        If e.KeyChar = Chr(13) Then
            TextZecef1.Focus()
        End If
    End Sub

    Private Sub TextXecef2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextXecef2.KeyPress
        If e.KeyChar = Chr(13) Then
            TextYecef2.Focus()
        End If
    End Sub

    Private Sub TextYecef2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextYecef2.KeyPress
        If e.KeyChar = Chr(13) Then
            TextZecef2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Hides all six coordinate groups on both panels. The caller decides which groups to show
    ''' again.
    ''' </summary>
    Private Sub borrar_cuadros()
        grupGeocentricas1.Visible = False
        grupGeocentricas2.Visible = False
        grupGeodesicas1.Visible = False
        grupGeodesicas2.Visible = False
        grupProyectadas1.Visible = False
        grupProyectadas2.Visible = False
    End Sub

    ''' <summary>
    ''' Hides only the panel-1 groups and leaves panel 2 untouched.
    ''' </summary>
    Private Sub borrar_cuadros_1()
        grupGeocentricas1.Visible = False
        grupGeodesicas1.Visible = False
        grupProyectadas1.Visible = False
    End Sub

    ''' <summary>
    ''' The format string decides which boxes are required and how they are split. completo starts
    ''' True and turns False at the first required box found empty, and the method then returns at
    ''' once. Outputs assigned before that point keep their new values, and later ones keep the
    ''' caller's values. If formato matches none of frase1, frase2 or frase3, nothing is read and
    ''' completo stays True.
    ''' </summary>
    Private Sub rut_obtenervaloresGeodesica_entrada1(ByVal formato As String, ByRef completo As Boolean, _
                        ByRef vgradoslon As Double, ByRef vminutoslon As Double, ByRef vsegundoslon As Double, _
                        ByRef vgradoslat As Double, ByRef vminutoslat As Double, ByRef vsegundoslat As Double, _
                        ByRef vhelip As Double, ByRef vzorto As Double)
        '----------------------------------------------------------------------------------- 
        '- Asigna a los parámetros teniendo en cuenta los datos introducidos
        '- devuelve los valores del cuadro de geodésicas 1 
        '-----------------------------------------------------------------------------------
        completo = True
        Dim Dpasos As Double
        Dim vueltas As Double
        Dim gradoslon As String = ""
        Dim minutoslon As String = ""
        Dim segundoslon As String = ""
        Dim gradoslat As String = ""
        Dim minutoslat As String = ""
        Dim segundoslat As String = ""
        Dim helip As String
        Dim zorto As String
        Dim minseg As Double

        ' cuando se esta en grados minutos segundos 
        If formato = frase1 Then
            ' Longitude is checked and converted before latitude, so an empty latitude box still
            ' leaves the longitude outputs filled in.
            If textgradolon1.Text = "" Or textminlon1.Text = "" Or textseglon1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = textgradolon1.Text
            minutoslon = textminlon1.Text
            segundoslon = textseglon1.Text
            ' Here only the seconds, the height and textZelip1 go through rutpunto; degrees and
            ' minutes are taken as typed.
            rutpunto(segundoslon)

            ' Val returns 0 for text it cannot read as a number and stops at the first character
            ' it cannot parse. The sign of each part comes straight from its own box.
            vgradoslon = Val(gradoslon)
            vminutoslon = Val(minutoslon)
            vsegundoslon = Val(segundoslon)

            If textgradolat1.Text = "" Or textminlat1.Text = "" Or TextSeglat1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat1.Text
            minutoslat = textminlat1.Text
            segundoslat = TextSeglat1.Text
            rutpunto(segundoslat)

            vgradoslat = Val(gradoslat)
            vminutoslat = Val(minutoslat)
            vsegundoslat = Val(segundoslat)

            helip = TextHelip1.Text
            rutpunto(helip)
            ' The height box is rewritten with three decimals as a side effect of reading, so
            ' reading also reformats what the user sees.
            TextHelip1.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)

            ' The second height box, textZelip1, is read into vzorto the same way. It is not
            ' checked for being empty, so a blank box yields 0.
            zorto = textZelip1.Text
            rutpunto(zorto)
            textZelip1.Text = Format(Val(zorto), "0.000")
            vzorto = Val(zorto)
        End If

        'cuando se esta en grados minutos
        If formato = frase2 Then
            ' In degrees-and-minutes layout, the minutes box carries a decimal fraction and the
            ' seconds are derived from it.
            If textgradolon1.Text = "" Or textminlon1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = textgradolon1.Text
            minutoslon = textminlon1.Text

            vgradoslon = Val(gradoslon)
            rutpunto(minutoslon)
            minseg = Val(minutoslon)
            ' Truncate keeps the whole minutes, and the fraction times 60 gives the seconds: 30.5
            ' gives 30 minutes and 30 seconds. A negative value such as -30.5 gives -30 and -30,
            ' so both parts share the sign.
            vminutoslon = Math.Truncate(minseg)
            vsegundoslon = (minseg - vminutoslon) * 60

            If textgradolat1.Text = "" Or textminlat1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat1.Text
            minutoslat = textminlat1.Text
            rutpunto(minutoslat)

            vgradoslat = Val(gradoslat)
            minseg = Val(minutoslat)
            vminutoslat = Math.Truncate(minseg)
            vsegundoslat = (minseg - vminutoslat) * 60

            helip = TextHelip1.Text
            rutpunto(helip)
            TextHelip1.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)

            zorto = textZelip1.Text
            rutpunto(zorto)
            textZelip1.Text = Format(Val(zorto), "0.000")
            vzorto = Val(zorto)
        End If

        ' cuando se esta en grados
        If formato = frase3 Then
            ' In decimal-degrees layout, only the degree box is required on each axis. Minutes and
            ' seconds are derived from the fraction.
            If textgradolon1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = textgradolon1.Text

            rutpunto(gradoslon)
            vueltas = Val(gradoslon)
            ' Worked example: 2.5125 gives 2 degrees. The fraction 0.5125 × 60 = 30.75 gives 30
            ' minutes, and 0.75 × 60 = 45 seconds. For -2.5 the result is -2, -30 and 0, so every
            ' non-zero part is negative, which the display step turns into W or S.
            vgradoslon = Math.Truncate(vueltas)
            Dpasos = vueltas - vgradoslon
            vminutoslon = Math.Truncate(Dpasos * 60)
            vsegundoslon = (Dpasos * 60 - vminutoslon) * 60

            If textgradolat1.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat1.Text
            rutpunto(gradoslat)

            vueltas = Val(gradoslat)
            vgradoslat = Math.Truncate(vueltas)
            Dpasos = vueltas - vgradoslat
            vminutoslat = Math.Truncate(Dpasos * 60)
            vsegundoslat = (Dpasos * 60 - vminutoslat) * 60

            helip = TextHelip1.Text
            rutpunto(helip)
            TextHelip1.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)

            zorto = textZelip1.Text
            rutpunto(zorto)
            textZelip1.Text = Format(Val(zorto), "0.000")
            vzorto = Val(zorto)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of rut_obtenervaloresGeodesica_entrada1 for panel 2, using the panel-2 boxes and
    ''' returning only the ellipsoidal height, with the same early-exit rule for completo.
    ''' </summary>
    Private Sub rut_obtenervaloresGeodesica_entrada2(ByVal formato As String, ByRef completo As Boolean, _
                            ByRef vgradoslon As Double, ByRef vminutoslon As Double, ByRef vsegundoslon As Double, _
                            ByRef vgradoslat As Double, ByRef vminutoslat As Double, ByRef vsegundoslat As Double, _
                            ByRef vhelip As Double)

        '----------------------------------------------------------------------------------- 
        '- Asigna a los parámetros teniendo en cuenta los datos introducidos
        '- devuelve los valores del cuadro de geodésicas 2
        '-----------------------------------------------------------------------------------
        completo = True
        Dim Dpasos As Double
        Dim vueltas As Double
        Dim gradoslon As String = ""
        Dim minutoslon As String = ""
        Dim segundoslon As String = ""
        Dim gradoslat As String = ""
        Dim minutoslat As String = ""
        Dim segundoslat As String = ""
        Dim helip As String
        Dim minseg As Double

        ' cuando se esta en grados minutos segundos 
        If formato = frase1 Then
            ' An empty degree, minute or second box ends the read with completo False, as on panel
            ' 1.
            If Textgradolon2.Text = "" Or textminlon2.Text = "" Or textseglon2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = Textgradolon2.Text
            minutoslon = textminlon2.Text
            segundoslon = textseglon2.Text
            rutpunto(segundoslon)

            vgradoslon = Val(gradoslon)
            vminutoslon = Val(minutoslon)
            vsegundoslon = Val(segundoslon)

            If textgradolat2.Text = "" Or textminlat2.Text = "" Or textSeglat2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat2.Text
            minutoslat = textminlat2.Text
            segundoslat = textSeglat2.Text
            rutpunto(segundoslat)

            vgradoslat = Val(gradoslat)
            vminutoslat = Val(minutoslat)
            vsegundoslat = Val(segundoslat)

            ' The height is not checked for being empty. A blank box is read as 0 and written back
            ' as zero with three decimals.
            helip = textHelip2.Text
            rutpunto(helip)
            textHelip2.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)
        End If

        'cuando se esta en grados minutos
        If formato = frase2 Then
            If Textgradolon2.Text = "" Or textminlon2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = Textgradolon2.Text
            minutoslon = textminlon2.Text
            rutpunto(minutoslon)

            ' Same split as panel 1: minutes 12.25 become 12 minutes and 15 seconds.
            vgradoslon = Val(gradoslon)
            minseg = Val(minutoslon)
            vminutoslon = Math.Truncate(minseg)
            vsegundoslon = (minseg - vminutoslon) * 60

            If textgradolat2.Text = "" Or textminlat2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat2.Text
            minutoslat = textminlat2.Text
            rutpunto(minutoslat)

            vgradoslat = Val(gradoslat)
            minseg = Val(minutoslat)
            vminutoslat = Math.Truncate(minseg)
            vsegundoslat = (minseg - vminutoslat) * 60

            helip = textHelip2.Text
            rutpunto(helip)
            textHelip2.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)
        End If

        ' cuando se esta en grados
        If formato = frase3 Then
            If Textgradolon2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslon = Textgradolon2.Text
            rutpunto(gradoslon)

            ' Same decimal-degree split as panel 1. Fractions that are not exact in binary can
            ' leave seconds such as 44.9999…, which the display step rounds and carries.
            vueltas = Val(gradoslon)
            vgradoslon = Math.Truncate(vueltas)
            Dpasos = vueltas - vgradoslon
            vminutoslon = Math.Truncate(Dpasos * 60)
            vsegundoslon = (Dpasos * 60 - vminutoslon) * 60

            If textgradolat2.Text = "" Then
                completo = False
                Exit Sub
            End If
            gradoslat = textgradolat2.Text
            rutpunto(gradoslat)

            vueltas = Val(gradoslat)
            vgradoslat = Math.Truncate(vueltas)
            Dpasos = vueltas - vgradoslat
            vminutoslat = Math.Truncate(Dpasos * 60)
            vsegundoslat = (Dpasos * 60 - vminutoslat) * 60

            helip = textHelip2.Text
            rutpunto(helip)
            textHelip2.Text = Format(Val(helip), "0.000")
            vhelip = Val(helip)
        End If
    End Sub

    ''' <summary>
    ''' Writes one point into the panel-1 boxes in the layout selected in Combogrados1. First the
    ''' signed parts are normalised so that a seconds or minutes value that rounds to 60 carries
    ''' into the next unit. Then the signs become hemisphere letters and the absolute values are
    ''' formatted. The caller passes values from a reader, where every non-zero part of an axis has
    ''' the same sign.
    ''' </summary>
    Private Sub rut_enseñadatos_geodesica1(ByVal longrad As Double, ByVal lonmin As Double, ByVal lonseg As Double, _
                                            ByVal latgrad As Double, ByVal latmin As Double, ByVal latseg As Double, _
                                            ByVal cotaelip As Double)

        '-----------------------------------------------------------------------------------------------------------------------------------------
        '- Actualiza las cajas de texto que dependen del cuadro combo grados1
        '- Si es en grados minutos y segundos, grados y minutos ó solo grados
        '-----------------------------------------------------------------------------------------------------------------------------------------
        Dim distmin As Double
        Dim distmin2 As Double
        Dim dist As Double
        Dim newseg As Double
        Dim newmin As Double

        ' Seconds are compared after rounding to the five decimals used for display. 59.999999
        ' formats as 60.00000, so seconds become 0 and minutes go up by 1, avoiding a displayed
        ' 60. A value such as 75 becomes 15 with one carry, and only one carry is made.
        newseg = Val(Format(lonseg, "00.00000"))
        If lonseg > 0 And newseg = 60 Then lonseg = 0 : lonmin += 1
        If lonseg > 0 And newseg > 60 Then lonseg -= 60 : lonmin += 1
        If lonseg < 0 And newseg = -60 Then lonseg = 0 : lonmin -= 1
        If lonseg < 0 And newseg < -60 Then lonseg += 60 : lonmin -= 1

        ' Minutes are compared after rounding to a whole number. 59.6 formats as 60, so minutes
        ' become 0 and degrees go up by 1. Because seconds are handled first, 10° 59' 59.999999"
        ' becomes 11° 00' 0".
        newmin = CDbl(Format(lonmin, "00"))
        If lonmin > 0 And newmin = 60 Then lonmin = 0 : longrad += 1
        If lonmin > 0 And newmin > 60 Then lonmin -= 60 : longrad += 1
        If lonmin < 0 And newmin = -60 Then lonmin = 0 : longrad -= 1
        If lonmin < 0 And newmin < -60 Then lonmin += 60 : longrad -= 1

        ' Latitude is normalised with the same two carry steps as longitude.
        newseg = Val(Format(latseg, "00.00000"))
        If latseg > 0 And newseg = 60 Then latseg = 0 : latmin += 1
        If latseg > 0 And newseg > 60 Then latseg -= 60 : latmin += 1
        If latseg < 0 And newseg = -60 Then latseg = 0 : latmin -= 1
        If latseg < 0 And newseg < -60 Then latseg += 60 : latmin -= 1

        newmin = CDbl(Format(latmin, "00"))
        If latmin > 0 And newmin = 60 Then latmin = 0 : latgrad += 1
        If latmin > 0 And newmin > 60 Then latmin -= 60 : latgrad += 1
        If latmin < 0 And newmin = -60 Then latmin = 0 : latgrad -= 1
        If latmin < 0 And newmin < -60 Then latmin += 60 : latgrad -= 1

        ' Datos en grados minutos y segundos
        If Combogrados1.Text = frase1 Then
            ' When every part is zero on both axes, nothing is written and the boxes keep
            ' their current text. An incomplete reading also produces this case.
            If longrad = 0 And lonmin = 0 And lonseg = 0 And latgrad = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            ' Any negative part marks the axis as west. The parts are made positive because the
            ' sign now lives in comboLon1.
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon1.Text = "W"
            Else
                ' With no negative part, an existing W is kept, so positive values never flip a
                ' chosen west longitude back to E. Only a text other than W becomes E.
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

            ' Degrees beyond ±360 and minutes beyond ±60 are replaced by 0 before display. After
            ' the sign step, only the upper limits can apply.
            If longrad < -360 Or longrad > 360 Then longrad = 0
            If lonmin < -60 Or lonmin > 60 Then lonmin = 0
            ' Longitude degrees are padded to three digits and latitude degrees to two, with
            ' seconds at five decimals, matching the rounding used for the carry above.
            textgradolon1.Text = Format(longrad, "000")
            textminlon1.Text = Format(lonmin, "00")
            textseglon1.Text = Format(lonseg, "00.00000")
            rutpunto(textseglon1.Text)

            If latgrad < -90 Or latgrad > 90 Then latgrad = 0
            If latmin < -60 Or latmin > 60 Then latmin = 0
            textgradolat1.Text = Format(latgrad, "00")
            textminlat1.Text = Format(latmin, "00")
            TextSeglat1.Text = Format(latseg, "00.00000")
            rutpunto(TextSeglat1.Text)

            TextHelip1.Text = Format(cotaelip, "0.000")
            rutpunto(TextHelip1.Text)
        End If

        ' Datos en grados y minutos
        If Combogrados1.Text = frase2 Then
            ' Degrees-and-minutes layout uses the same all-zero exit and sign handling, then folds
            ' the seconds into decimal minutes.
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

            ' Only the degrees are range-checked in this layout. The minutes are written as a
            ' decimal value.
            If longrad < -360 Or longrad > 360 Then longrad = 0
            textgradolon1.Text = Format(longrad, "000")
            ' Decimal minutes are minutes plus seconds/60: 30' 45" gives 30.75, written as
            ' 30.7500000.
            distmin2 = lonmin + lonseg / 60
            textminlon1.Text = Format(distmin2, "00.0000000")
            rutpunto(textminlon1.Text)

            If latgrad < -90 Or latgrad > 90 Then latgrad = 0
            textgradolat1.Text = Format(latgrad, "00")
            distmin = latmin + latseg / 60
            textminlat1.Text = Format(distmin, "00.0000000")
            rutpunto(textminlat1.Text)

            TextHelip1.Text = Format(cotaelip, "0.000")
            rutpunto(TextHelip1.Text)
        End If

        ' Datos en grados
        If Combogrados1.Text = frase3 Then
            ' In decimal degrees too the guard returns only when every part is zero.
            If longrad = 0 And latgrad = 0 And lonmin = 0 And lonseg = 0 And latmin = 0 And latseg = 0 Then Exit Sub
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
            ' Degrees plus decimal minutes/60: 2° 30' 45" gives 2 + 30.75/60 = 2.5125, written as
            ' 002.512500000. Latitude uses two integer digits.
            distmin2 = lonmin + lonseg / 60
            dist = longrad + distmin2 / 60
            textgradolon1.Text = Format(dist, "000.000000000")
            rutpunto(textgradolon1.Text)

            distmin = latmin + latseg / 60
            dist = latgrad + distmin / 60
            textgradolat1.Text = Format(dist, "00.000000000")
            rutpunto(textgradolat1.Text)

            ' In every layout the height is written last with three decimals.
            TextHelip1.Text = Format(cotaelip, "0.000")
            rutpunto(TextHelip1.Text)
        End If
    End Sub

End Class
