' Takes the country, projection and datum picked in the combo boxes and looks them up in the
' shared table mattabla. It fills the projection parameters, the datum transformation parameters
' and the WGS84 ellipsoid axes, then runs the point-processing chain that fills the result grids.
' Most of the lookups write module-level fields or ByRef arguments rather than returning values,
' so the order of calls in the ejecutar_lista_procesos routines matters. The rest of the code
' swaps button images on hover and enforces the dependencies among the checkboxes in column 0 of
' GridResultados.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Scans mattabla from row 1 and stops at the first row whose country column (1) matches
    ''' TextPais and whose datum key (column 5, a slash, column 18) matches TextDatum. The
    ''' projection is not part of this match. If no row matches, every ByRef argument keeps whatever
    ''' value it had on entry. The angle texts are split into degree, minute and second parts, and
    ''' each part carries the sign, so callers must combine them with the same sign.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, _
                        ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, _
                        ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double, _
                        ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, _
                        ByRef paralelo1grad As Double, ByRef paralelo1min As Double, ByRef paralelo1seg As Double, _
                        ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)
        '=================================================================
        'A partir de pais, datum y proyeccion muestra todos los valores
        '=================================================================
        Dim grados As Double, minutos As Double, segundos As Double, datumproyec As String
        Dim LatCentrales As String, LonCentrales As String, paralelo1 As String, paralelo2 As String
        Dim signolatcent As String, signoloncent As String
        Dim signoparalelo1 As String, signoparalelo2 As String
        Dim n As Integer
        datumproyec = ""
        For n = 1 To totmattabla
            ' The key is rebuilt for every row, so TextDatum must hold exactly the trimmed column
            ' 5 text, a slash and the trimmed column 18 text.
            datumproyec = Trim(mattabla(n, 5)) & "/" & Trim(mattabla(n, 18))
            If Trim(mattabla(n, 1)) = Trim(TextPais) And datumproyec = Trim(TextDatum) Then
                tipoproyectadas = Trim(mattabla(n, 3)) 'UTM LCC...
                LatCentrales = Trim(mattabla(n, 6)) ' Hemisferio, latitud central
                signolatcent = Trim(mattabla(n, 7)) 'Signo de latitud central, N o S
                LonCentrales = Trim(mattabla(n, 8))
                signoloncent = Trim(mattabla(n, 9)) 'Signo de longitud central, O, E o W
                ' Val reads only the leading numeric part of the cell, so an empty or non-numeric
                ' cell yields 0 for the false northing, false easting and scale factor.
                falsonorte = Trim(Val(mattabla(n, 10))) 'Falso norte
                falsoeste = Trim(Val(mattabla(n, 11))) 'Falso este
                factorescala = Trim(Val(mattabla(n, 12))) 'Factor de escala en meridiano central
                paralelo1 = Trim(mattabla(n, 16)) 'Paralelo1 form
                paralelo2 = Trim(mattabla(n, 17)) 'Paralelo2 form

                ' The hemisphere letter is removed inside rut_descomponer_grados, which is why the
                ' sign comes from column 7 instead. For example, "33º26'" with sign S gives -33,
                ' -26 and 0; the zero seconds stay unsigned.
                Call rut_descomponer_grados(LatCentrales, grados, minutos, segundos) 'Analiza hemisferio central
                ' Only an exact "S" negates the latitude. Any other letter, or a blank, leaves the
                ' parts positive.
                If signolatcent = "S" And grados <> 0 Then latcentragrad = -grados Else latcentragrad = grados
                If signolatcent = "S" And minutos <> 0 Then latcentramin = -minutos Else latcentramin = minutos
                If signolatcent = "S" And segundos <> 0 Then latcentraseg = -segundos Else latcentraseg = segundos


                Call rut_descomponer_grados(LonCentrales, grados, minutos, segundos) 'Analiza longitud meridiano central
                ' Both "O" and "W" mark a negative longitude, and anything else, such as "E",
                ' keeps it positive. As with the latitude, each nonzero part is negated
                ' separately.
                If (signoloncent = "O" Or signoloncent = "W") And grados <> 0 Then loncentragrad = -grados Else loncentragrad = grados
                If (signoloncent = "O" Or signoloncent = "W") And minutos <> 0 Then loncentramin = -minutos Else loncentramin = minutos
                If (signoloncent = "O" Or signoloncent = "W") And segundos <> 0 Then loncentraseg = -segundos Else loncentraseg = segundos


                ' A blank parallel leaves its three ByRef outputs untouched, so they keep the
                ' values they had before the call. This matters for projections that use no
                ' standard parallels.
                If Trim(paralelo1) <> "" Then
                    Call rut_descomponer_grados(paralelo1, grados, minutos, segundos) 'Cuando se descomponen los grados en segundos no considera la S
                    ' The sign comes from the last character of the raw text, because
                    ' rut_descomponer_grados strips that letter before parsing. Here all three
                    ' parts are negated, including zeros.
                    signoparalelo1 = Mid(paralelo1, Len(paralelo1), 1)
                    If signoparalelo1 = "S" Then
                        paralelo1grad = -grados
                        paralelo1min = -minutos
                        paralelo1seg = -segundos
                    Else
                        paralelo1grad = grados
                        paralelo1min = minutos
                        paralelo1seg = segundos
                    End If
                End If

                If Trim(paralelo2) <> "" Then
                    Call rut_descomponer_grados(paralelo2, grados, minutos, segundos) 'Cuando se descomponen los grados en segundos no considera la S
                    signoparalelo2 = Mid(paralelo2, Len(paralelo2), 1)
                    If signoparalelo2 = "S" Then
                        paralelo2grad = -grados
                        paralelo2min = -minutos
                        paralelo2seg = -segundos
                    Else
                        paralelo2grad = grados
                        paralelo2min = minutos
                        paralelo2seg = segundos
                    End If
                End If
                ' Only the first matching row is used. Later rows with the same country and datum
                ' are ignored.
                Exit For

            End If
        Next
    End Sub

    ''' <summary>
    ''' First strips a trailing N, S, E, O or W. Then it finds the degree mark º, the first single
    ''' quote, and the seconds mark (two single quotes, or else a double quote), and cuts the text
    ''' between them. For "40º25'30''N", º is at 3, the single quote is at 6 and the double single
    ''' quote is at 9, giving 40, 25 and 30. Blank input gives three zeros. Text with minute or
    ''' second marks but no º matches none of the cases and also gives zeros.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, _
                                ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        '=================================================================
        'Descompone una variable de tipo string con grados minutos y segundos separados por signos '
        'y retorna 3 variables  de tipo double grados minutos y segundos
        '=================================================================
        Dim indicegra As Integer
        Dim indicemin1 As Integer
        Dim indicemin2 As Integer
        Dim indicepunto As Integer
        Dim wgrados As String
        Dim wminutos As String
        Dim wsegundos As String
        wgrados = ""
        wminutos = ""
        wsegundos = ""

        palabra = Trim(palabra)

        If palabra = "" Then
            grados = 0
            minutos = 0
            segundos = 0
        Else
            ' The hemisphere letter is dropped before the marks are searched, so the sign never
            ' reaches Val. Callers read it separately.
            If Mid(palabra, Len(palabra), 1) = "N" Or _
                    Mid(palabra, Len(palabra), 1) = "S" Or _
                    Mid(palabra, Len(palabra), 1) = "E" Or _
                    Mid(palabra, Len(palabra), 1) = "O" Or _
                    Mid(palabra, Len(palabra), 1) = "W" Then palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))

            ' Only the º character is recognised as the degree marker.
            indicegra = InStr(1, palabra, "º", CompareMethod.Text)
            indicemin1 = InStr(1, palabra, "'", CompareMethod.Text)
            indicemin2 = InStr(1, palabra, "''", CompareMethod.Text)
            ' If no pair of single quotes is found, a double quote is accepted as the seconds
            ' marker instead.
            If indicemin2 = 0 Then indicemin2 = InStr(1, palabra, """", CompareMethod.Text)
            indicepunto = InStr(1, palabra, ".", CompareMethod.Text)


            ' When the first single quote is also the start of the seconds mark, there are no
            ' minutes. For example, "40º30''" gives single-quote and seconds positions both at 6,
            ' so seconds = "30" and minutes stay 0.
            If indicegra <> 0 And indicemin1 <> 0 And indicemin2 <> 0 Then

                wgrados = Trim(Mid(palabra, 1, indicegra - 1))
                If indicemin1 = indicemin2 Then
                    wsegundos = Trim(Mid(palabra, indicegra + 1, indicemin2 - 1 - indicegra))
                Else
                    wminutos = Trim(Mid(palabra, indicegra + 1, indicemin1 - 1 - indicegra))
                    wsegundos = Trim(Mid(palabra, indicemin1 + 1, indicemin2 - 1 - indicemin1))
                End If

            End If


            ' Degrees and minutes only: "12º45'" yields 12, 45 and 0.
            If indicegra <> 0 And indicemin1 <> 0 And indicemin2 = 0 Then
                wgrados = Mid(palabra, 1, indicegra - 1)
                wminutos = Mid(palabra, indicegra + 1, indicemin1 - 1 - indicegra)
            End If

            If indicegra <> 0 And indicemin1 = 0 And indicemin2 = 0 Then
                wgrados = Mid(palabra, 1, indicegra - 1)
            End If

            ' With no marks at all, the whole text goes to Val, so a plain decimal such as "-3.5"
            ' becomes -3.5 degrees with zero minutes and seconds.
            If indicegra = 0 And indicemin1 = 0 And indicemin2 = 0 Then wgrados = palabra

            ' Val uses a period as the decimal separator whatever the culture, and any missing
            ' part reads as 0.
            grados = Val(wgrados)
            minutos = Val(wminutos)
            segundos = Val(wsegundos)
        End If
    End Sub

    ''' <summary>
    ''' Matches country, projection and datum (the datum key is built as in
    ''' rut_buscardatos_proyectada). It sets the module-level metodo from column 19 and two
    ''' parameter groups: dX1..S1 from columns 20–26 and dX2..S2 from columns 27–33. There is no
    ''' Exit For, so when several rows match, the last one wins. When none matches, the previous
    ''' values stay in place.
    ''' </summary>
    Private Sub rut_halla_Metodo(paisselec As String, proyecselec As String, datumselec As String)
        '=================================================================
        'A partir de la proyección retorna el método
        '=================================================================
        Dim proyectppal As String, datumpaisselec As String, pais As String
        Dim n As Integer

        For n = 1 To totmattabla
            pais = Trim(mattabla(n, 1))
            proyectppal = Trim(mattabla(n, 3))
            datumpaisselec = Trim(mattabla(n, 5)) & "/" & Trim(mattabla(n, 18))

            If pais = paisselec And proyectppal = proyecselec And datumpaisselec = datumselec Then
                metodo = Trim(mattabla(n, 19))
                dX1 = Val(Trim(mattabla(n, 20)))
                dY1 = Val(Trim(mattabla(n, 21)))
                dZ1 = Val(Trim(mattabla(n, 22)))
                rX1 = Val(Trim(mattabla(n, 23)))
                rY1 = Val(Trim(mattabla(n, 24)))
                rZ1 = Val(Trim(mattabla(n, 25)))
                S1 = Val(Trim(mattabla(n, 26)))
                dX2 = Val(Trim(mattabla(n, 27)))
                dY2 = Val(Trim(mattabla(n, 28)))
                dZ2 = Val(Trim(mattabla(n, 29)))
                rX2 = Val(Trim(mattabla(n, 30)))
                rY2 = Val(Trim(mattabla(n, 31)))
                rZ2 = Val(Trim(mattabla(n, 32)))
                S2 = Val(Trim(mattabla(n, 33)))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Reads the a and b values (columns 2 and 3) of the first row whose untrimmed name equals
    ''' TextElipso into facElipAGlobal and facElipBGlobal. An unknown name leaves both unchanged.
    ''' </summary>
    Private Sub rut_busca_valoresAB_Globales_elipsoide(TextElipso As String)
        '=================================================================
        'Retorna los valores a y b en metros para el elipsoide de trabajo
        '=================================================================
        Dim n As Integer
        For n = 1 To totmattablaelipsoides
            If mattablaelipsoides(n, 1) = TextElipso Then
                facElipAGlobal = Val(mattablaelipsoides(n, 2))
                facElipBGlobal = Val(mattablaelipsoides(n, 3))
                Exit For
            End If


        Next
    End Sub


    ''' <summary>
    ''' Each hover pair works the same way: MouseMove shows boto_2 with dark red text, and
    ''' MouseLeave restores the resource whose name is held in AAboton, looked up by name, with
    ''' white text.
    ''' </summary>
    Private Sub salir_MouseLeave(sender As Object, e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub


    Private Sub calculardista_MouseLeave(sender As Object, e As System.EventArgs) Handles calculardista.MouseLeave
        calculardista.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        calculardista.ForeColor = Color.White
    End Sub

    Private Sub calculardista_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles calculardista.MouseMove
        calculardista.BackgroundImage = My.Resources.boto_2
        calculardista.ForeColor = Color.DarkRed
    End Sub


    ''' <summary>
    ''' The config and eligeACU buttons only swap between their two images; their text colour is
    ''' left alone.
    ''' </summary>
    Private Sub config_MouseLeave(sender As Object, e As System.EventArgs) Handles config.MouseLeave
        config.BackgroundImage = My.Resources.configura_1
    End Sub

    Private Sub config_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles config.MouseMove
        config.BackgroundImage = My.Resources.configura_2
    End Sub

    Private Sub calculaReduccionArchivo_MouseLeave(sender As Object, e As System.EventArgs) Handles calculaReduccionArchivo.MouseLeave
        calculaReduccionArchivo.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        calculaReduccionArchivo.ForeColor = Color.White
    End Sub

    Private Sub calculaReduccionArchivo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles calculaReduccionArchivo.MouseMove
        calculaReduccionArchivo.BackgroundImage = My.Resources.boto_2
        calculaReduccionArchivo.ForeColor = Color.DarkRed
    End Sub
    Private Sub eligeACU_MouseLeave(sender As Object, e As System.EventArgs) Handles eligeACU.MouseLeave
        eligeACU.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub eligeACU_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligeACU.MouseMove
        eligeACU.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub calculaReduccion_MouseLeave(sender As Object, e As System.EventArgs) Handles calculaReduccion.MouseLeave
        calculaReduccion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        calculaReduccion.ForeColor = Color.White
    End Sub

    Private Sub calculaReduccion_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles calculaReduccion.MouseMove
        calculaReduccion.BackgroundImage = My.Resources.boto_2
        calculaReduccion.ForeColor = Color.DarkRed
    End Sub
    Private Sub entradatos_MouseLeave(sender As Object, e As System.EventArgs) Handles entradatos.MouseLeave
        entradatos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        entradatos.ForeColor = Color.White
    End Sub

    Private Sub entradatos_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles entradatos.MouseMove
        entradatos.BackgroundImage = My.Resources.boto_2
        entradatos.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Rows 0 and 1 mirror their column 0 checkbox onto two form checkboxes. Rows 3 to 7 form a
    ''' chain: checking a row also checks every row from 3 up to the one below it, and unchecking a
    ''' row clears every row above it up to 7. Only the row index is tested, so a content click in
    ''' any column applies that row's rule using the column 0 state. Row 2 has no rule.
    ''' </summary>
    Private Sub GridResultados_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridResultados.CellContentClick
        Dim fila As Integer, marcameteo As Boolean, marcaref As Boolean, marcaObs As Boolean, marcaObsref As Boolean
        Dim marcapunt As Boolean, marcapuntref As Boolean, marcabis As Boolean

        fila = e.RowIndex
        If fila = 0 Then
            ' EditedFormattedValue gives the checkbox state the user just produced, before it is
            ' committed to Value.
            marcameteo = GridResultados(0, 0).EditedFormattedValue
            If marcameteo = True Then form1ChkBoxCorrMeteo.Checked = True Else form1ChkBoxCorrMeteo.Checked = False
        End If
        If fila = 1 Then
            marcaref = GridResultados(0, 1).EditedFormattedValue
            If marcaref = True Then form1ChkBoxCorrAngRef.Checked = True Else form1ChkBoxCorrAngRef.Checked = False
        End If

        ' Checking row 7 forces rows 3 to 6 on. Unchecking it changes nothing, since no row
        ' depends on it.
        If fila = 7 Then
            marcabis = GridResultados(0, 7).EditedFormattedValue
            If marcabis = True Then
                GridResultados(0, 3).Value = True
                GridResultados(0, 4).Value = True
                GridResultados(0, 5).Value = True
                GridResultados(0, 6).Value = True
                GridResultados.CurrentCell = GridResultados(1, 0)
                GridResultados(1, 0).Selected = False
            End If

        End If

        ' For example, clearing row 6 also clears row 7, while checking it sets rows 3, 4 and 5.
        If fila = 6 Then
            marcapuntref = GridResultados(0, 6).EditedFormattedValue
            If marcapuntref = True Then
                GridResultados(0, 3).Value = True
                GridResultados(0, 4).Value = True
                GridResultados(0, 5).Value = True
                ' Moving the current cell to column 1 of row 0 takes focus off the clicked
                ' checkbox, and deselecting that cell leaves nothing highlighted.
                GridResultados.CurrentCell = GridResultados(1, 0)
                GridResultados(1, 0).Selected = False
            Else
                GridResultados(0, 7).Value = False
            End If
        End If

        If fila = 5 Then
            marcapunt = GridResultados(0, 5).EditedFormattedValue
            If marcapunt = True Then
                GridResultados(0, 3).Value = True
                GridResultados(0, 4).Value = True
                GridResultados.CurrentCell = GridResultados(1, 0)
                GridResultados(1, 0).Selected = False

            Else
                GridResultados(0, 6).Value = False
                GridResultados(0, 7).Value = False
            End If
        End If

        ' Row 4 needs row 3; clearing row 4 drops the rows above it, 5 to 7.
        If fila = 4 Then
            marcaObs = GridResultados(0, 4).EditedFormattedValue
            If marcaObs = True Then
                GridResultados(0, 3).Value = True
                GridResultados.CurrentCell = GridResultados(1, 0)
                GridResultados(1, 0).Selected = False
            Else
                GridResultados(0, 5).Value = False
                GridResultados(0, 6).Value = False
                GridResultados(0, 7).Value = False
            End If
        End If

        If fila = 3 Then
            marcaObsref = GridResultados(0, 3).EditedFormattedValue
            If marcaObsref = True Then
                GridResultados.CurrentCell = GridResultados(1, 0)
                GridResultados(1, 0).Selected = False
            Else
                GridResultados(0, 4).Value = False
                GridResultados(0, 5).Value = False
                GridResultados(0, 6).Value = False
                GridResultados(0, 7).Value = False
            End If
        End If
        ' This runs for every click, including rows without a rule, so focus never stays on a
        ' checkbox cell.
        GridResultados.CurrentCell = GridResultados(1, 0)
        GridResultados(1, 0).Selected = False
    End Sub

    ''' <summary>
    ''' Moving the current cell first takes any checkbox cell out of editing before its Value is
    ''' overwritten. The form checkboxes are then re-synced from rows 0 and 1, which now read False.
    ''' </summary>
    Private Sub desmarcaTot_Click(sender As System.Object, e As System.EventArgs) Handles desmarcaTot.Click
        Dim columna As Integer, fila As Integer, marcameteo As Boolean, marcaref As Boolean
        GridResultados.CurrentCell = GridResultados(1, 0)
        For fila = 0 To 7
            columna = 0
            GridResultados(columna, fila).Value = False
        Next

        marcameteo = GridResultados(0, 0).EditedFormattedValue
        If marcameteo = True Then form1ChkBoxCorrMeteo.Checked = True Else form1ChkBoxCorrMeteo.Checked = False
        marcaref = GridResultados(0, 1).EditedFormattedValue
        If marcaref = True Then form1ChkBoxCorrAngRef.Checked = True Else form1ChkBoxCorrAngRef.Checked = False
        GridResultados(1, 0).Selected = False
    End Sub

    ''' <summary>
    ''' The same as desmarcaTot but sets every row to True. This satisfies the row 3–7 chain
    ''' trivially and turns both form checkboxes on.
    ''' </summary>
    Private Sub marcaTot_Click(sender As System.Object, e As System.EventArgs) Handles marcaTot.Click
        Dim columna As Integer, fila As Integer, marcameteo As Boolean, marcaref As Boolean

        GridResultados.CurrentCell = GridResultados(1, 0)
        For fila = 0 To 7
            columna = 0
            GridResultados(columna, fila).Value = True
        Next

        marcameteo = GridResultados(0, 0).EditedFormattedValue
        If marcameteo = True Then form1ChkBoxCorrMeteo.Checked = True Else form1ChkBoxCorrMeteo.Checked = False
        marcaref = GridResultados(0, 1).EditedFormattedValue
        If marcaref = True Then form1ChkBoxCorrAngRef.Checked = True Else form1ChkBoxCorrAngRef.Checked = False
        GridResultados(1, 0).Selected = False
    End Sub

    ''' <summary>
    ''' Full run for manually read points. The combo texts must be copied into TextPais,
    ''' TextProyeccion and TextDatum first, because the lookups read them. aElipsoide and bElipsoide
    ''' are set from the WGS84 row before calculaExcentricitat is called. ListaPtos_ACU is emptied
    ''' before the points are read, so each run starts from an empty list.
    ''' </summary>
    Private Sub ejecutar_lista_procesos()
        TextPais = Trim(ComboPais.Text)
        TextProyeccion = Trim(ComboProyec.Text)
        TextDatum = Trim(ComboDatum.Text)
        Call rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, _
                                loncentragrad, loncentramin, loncentraseg, _
                                    falsonorte, falsoeste, factorescala, _
                                        paralelo1grad, paralelo1min, paralelo1seg, _
                                            paralelo2grad, paralelo2min, paralelo2seg)

        Call rut_halla_Metodo(TextPais, TextProyeccion, TextDatum)
        Call rut_busca_valoresAB_Globales_elipsoide("WGS84")
        aElipsoide = facElipAGlobal
        bElipsoide = facElipBGlobal
        Call calculaExcentricitat()
        ListaPtos_ACU.Clear()

        Call realizar_lecturas_puntos()
        Call comprobacion_errores_tomapuntos()
        Call calcular_parametros_adicionales()
        Call calcular_parametros_adicionales_2()
        Call calcular_DesviacionTipica()
        ' The full runs pass True to llenar_gridPunt, while the modification run passes False.
        Call llenar_gridPunt(True)
        Call calcular_parametros_GridEst()
        Call llenar_gridEst()

    End Sub

    ''' <summary>
    ''' Repeats only the calculation and grid-filling steps. It does no lookups, no ellipsoid setup
    ''' and no point reading, so it depends on the projection, datum, ellipsoid and ListaPtos_ACU
    ''' state left by an earlier full run.
    ''' </summary>
    Private Sub ejecutar_lista_procesos_modificaciones()

        Call calcular_parametros_adicionales()
        Call calcular_parametros_adicionales_2()
        Call calcular_DesviacionTipica()
        Call llenar_gridPunt(False)
        Call calcular_parametros_GridEst()
        Call llenar_gridEst()
    End Sub

    ''' <summary>
    ''' Same sequence as ejecutar_lista_procesos, except that analisis_fichero_JXL replaces both
    ''' realizar_lecturas_puntos and comprobacion_errores_tomapuntos.
    ''' </summary>
    Private Sub ejecutar_lista_procesos_JXL()
        TextPais = Trim(ComboPais.Text)
        TextProyeccion = Trim(ComboProyec.Text)
        TextDatum = Trim(ComboDatum.Text)
        Call rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, _
                                        loncentragrad, loncentramin, loncentraseg, _
                                                                    falsonorte, falsoeste, factorescala, _
                                                                        paralelo1grad, paralelo1min, paralelo1seg, _
                                                                            paralelo2grad, paralelo2min, paralelo2seg)


        Call rut_halla_Metodo(TextPais, TextProyeccion, TextDatum)

        Call rut_busca_valoresAB_Globales_elipsoide("WGS84")

        aElipsoide = facElipAGlobal
        bElipsoide = facElipBGlobal

        Call calculaExcentricitat()

        ' Cleared before analisis_fichero_JXL runs, so the list holds only this run's points.
        ListaPtos_ACU.Clear()

        Call analisis_fichero_JXL()
        Call calcular_parametros_adicionales()
        Call calcular_parametros_adicionales_2()
        Call calcular_DesviacionTipica()
        Call llenar_gridPunt(True)
        Call calcular_parametros_GridEst()
        Call llenar_gridEst()
    End Sub

End Class
