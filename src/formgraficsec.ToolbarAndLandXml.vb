Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form


    ' para los cambios de dibujo

    ' para la medición, el zoom y desplazar el dibujo


    ' para la captura de imagenes

    ''' <summary>
    ''' Appends the Length attribute to longitudstr, then the pk and level of the first point after
    ''' the tag to pkstr and cotastr. None of the three is cleared here, so the caller must empty
    ''' them first.
    ''' </summary>
    Private Sub procesa_acord_landxml()


        Dim posi As Integer

        posi = InStr(1, lineatxt, "Length", vbTextCompare)
        ' 8 skips the word Length, the equals sign and the opening quote. If Length is at position
        ' 10, the value starts at 18.
        posi = posi + 8
        'aquest while recolleix la llargada que esta entre cometes de l'string
        While posi <= Len(lineatxt) AndAlso Mid(lineatxt, posi, 1) <> """"
            longitudstr = longitudstr & Mid(lineatxt, posi, 1)
            posi = posi + 1
        End While
        'ara anem a cercar la primera dada que tenim a la dreta de pk
        'es una cerca completa fins a trobar el simbol >
        While Mid(lineatxt, posi, 1) <> ">"
            posi = posi + 1
        End While
        ' si no es troba > voldra dir que no ho hem trobat amb una linia i hem de llegir el siguent rang
        If InStr(1, lineatxt, "</ParaCurve>", vbTextCompare) = 0 Then
            ' llegim sino ho hem trobat la siguent linea     
            lineatxt = LineInput(numfichasc)
            posi = 1 'inicialitzem la posicio al principi de la siguent linia
        Else
            posi = posi + 1
        End If
        'aquesta linia es el primer punt despres de l'inici
        'anem a treure la pk i la cota

        While (Mid(lineatxt, posi, 1) = " ")
            posi = posi + 1
        End While
        While posi <= Len(lineatxt) AndAlso (Mid(lineatxt, posi, 1) <> " ")
            pkstr = pkstr + Mid(lineatxt, posi, 1)
            posi = posi + 1
        End While
        'aqui tenim el pk a pkstr
        While (Mid(lineatxt, posi, 1) = " ")
            posi = posi + 1
        End While

        While (Mid(lineatxt, posi, 1) <> " ") And (posi <= Len(lineatxt))
            ' A < right after the level ends the value, leaving cotastr with what was read so far.
            If Mid(lineatxt, posi, 1) = "<" Then Exit Sub
            cotastr = cotastr + Mid(lineatxt, posi, 1)
            posi = posi + 1
        End While

    End Sub

    ''' <summary>
    ''' Reads the next line and takes its first two space-separated tokens as pk and level. The
    ''' level may run to the end of the line.
    ''' </summary>
    Private Sub procesa_verticeinicial()

        ' llegim la linia que ens permetra obtenir la pk del primer vertexinicial principal
        lineatxt = LineInput(numfichasc)

        posicio = 1

        While (Mid(lineatxt, posicio, 1) = " ")
            posicio = posicio + 1
        End While

        While posicio <= Len(lineatxt) AndAlso (Mid(lineatxt, posicio, 1) <> " ")
            pkstr = pkstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

        'aqui tenim el pk a pkstr

        While (Mid(lineatxt, posicio, 1) = " ")
            posicio = posicio + 1
        End While

        While (Mid(lineatxt, posicio, 1) <> " ") And (posicio <= Len(lineatxt))
            cotastr = cotastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

    End Sub

    Private Sub procesa_verticeinicial_landxml()


        posicio = InStr(1, lineatxt, "<PVI>", vbTextCompare)
        ' The length of the PVI tag is 5, so posicio lands just after it.
        posicio = posicio + Len("<PVI>")
        If InStr(1, lineatxt, "</PVI>", vbTextCompare) = 0 Then
            ' llegim sino ho hem trobat la siguent linea     
            lineatxt = LineInput(numfichasc)
            posicio = 1 'inicialitzem la posicio al principi de la siguent linia
        End If

        While (Mid(lineatxt, posicio, 1) = " ")
            posicio = posicio + 1
        End While

        While posicio <= Len(lineatxt) AndAlso (Mid(lineatxt, posicio, 1) <> " ")
            pkstr = pkstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

        'aqui tenim el pk a pkstr

        While (Mid(lineatxt, posicio, 1) = " ")
            posicio = posicio + 1
        End While

        While (Mid(lineatxt, posicio, 1) <> " ") And (posicio <= Len(lineatxt))
            If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
            cotastr = cotastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        End While

    End Sub


    ''' <summary>
    ''' On hover the four navigation buttons show boto_2 in dark red. On leave they restore the
    ''' image whose resource name is held in AAboton.
    ''' </summary>
    Private Sub primerasec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles primerasec.MouseLeave
        primerasec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        primerasec.ForeColor = Color.Cyan
    End Sub

    Private Sub primerasec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles primerasec.MouseMove
        primerasec.BackgroundImage = My.Resources.boto_2
        primerasec.ForeColor = Color.DarkRed
    End Sub

    Private Sub antsec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles antsec.MouseLeave
        antsec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        antsec.ForeColor = Color.Cyan
    End Sub

    Private Sub antsec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles antsec.MouseMove
        antsec.BackgroundImage = My.Resources.boto_2
        antsec.ForeColor = Color.DarkRed
    End Sub

    Private Sub possec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles possec.MouseLeave
        possec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        possec.ForeColor = Color.Cyan
    End Sub

    Private Sub possec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles possec.MouseMove
        possec.BackgroundImage = My.Resources.boto_2
        possec.ForeColor = Color.DarkRed
    End Sub

    Private Sub ultimasec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ultimasec.MouseLeave
        ultimasec.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ultimasec.ForeColor = Color.Cyan
    End Sub

    Private Sub ultimasec_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ultimasec.MouseMove
        ultimasec.BackgroundImage = My.Resources.boto_2
        ultimasec.ForeColor = Color.DarkRed
    End Sub

    Private Sub ToolPrimerPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        ToolComboPK.SelectedIndex = 0
    End Sub

    Private Sub ToolMenosPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Panel1.Focus()
        Dim pos As Integer = ToolComboPK.SelectedIndex
        If pos > 0 Then ToolComboPK.SelectedIndex = pos - 1
    End Sub

    Private Sub ToolMasPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Panel1.Focus()
        ' With no selection pos is -1, so the next section is the first one. With an empty list
        ' nothing changes.
        Dim maxposi As Integer = ToolComboPK.Items.Count
        Dim pos As Integer = ToolComboPK.SelectedIndex
        If pos < maxposi - 1 Then ToolComboPK.SelectedIndex = pos + 1
    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Panel1.Focus()
        Dim maxposi As Integer = ToolComboPK.Items.Count
        ' With an empty list this sets -1, which clears the selection.
        ToolComboPK.SelectedIndex = maxposi - 1
    End Sub

    Private Sub ToolZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        zoom = 2
        dibuja_seccion()
    End Sub

    Private Sub ToolZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_seccion()
    End Sub

    Private Sub ToolZoomTot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        accion = 0
        ventasec.Cursor = Cursors.Default
        zoom = 0
        dibuja_seccion()
    End Sub

    Private Sub ToolZoomVentana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        zoom = 3            'indica que lo que haremos es zoom en ventana
        accionmom = 1010    'acción que hacemos ahora, no se capturará en el mouse up
        ventasec.Cursor = Cursors.Cross
    End Sub


    Private Sub ToolConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim dlgcfg As New FormCFG
        Panel1.Focus()
        vcadena4 = "seccion"
        ' ShowDialog blocks, so the redraw below runs only after the dialog closes. vcadena4 is
        ' set before it opens.
        dlgcfg.ShowDialog()
        dlgcfg.Dispose()
        dibuja_seccion()
    End Sub

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rutina_salir()
    End Sub


    ''' <summary>
    ''' Finds the row of localpk whose pk equals the selected combo item and loads that section's
    ''' points into matcortes. Columns of localpk are: 0 record offset, 1 pk, 2 axis level, 3 number
    ''' of records. The test is exact Double equality, so the item must convert to exactly the
    ''' stored pk. Exit Sub stops at the first match, so a repeated pk always shows its first
    ''' section.
    ''' </summary>
    Private Sub ToolComboPK_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolComboPK.SelectedIndexChanged

        Dim repo As Integer
        Dim fila As Integer
        Dim aco1 As Double
        Dim aco2 As Double
        Dim cod1 As String
        Dim talud1 As Integer


        Dim total As Integer
        Dim contador As Integer
        Dim contador2 As Integer
        Dim final_cota_aprov As Integer ' indica porque fila teminamosla seccion con cota_aprov=1

        total = posimat
        For repo = 1 To total
            contador2 = CInt(localpk(repo, 0))
            pk = localpk(repo, 1)
            cotarasan = localpk(repo, 2) ' cota
            final_cota_aprov = CInt(localpk(repo, 3)) ' fila en donde la seccion ya no es cota aprovada

            If pk = ToolComboPK.SelectedItem Then
                '------ pk actual encontrado, ahora busquemos sus distancias angulares a ese mismo PK y la cota
                contador = 0
                matcortes(0, 0) = pk
                matcortes(0, 2) = cotarasan
                ' Records are read by record number from contador2+1 to
                ' contador2+final_cota_aprov. With a count of 0 the loop does not run, and
                ' totcortes stays at 0.
                totcortes = 0
                For fila = 1 To 2
                    matcortes(fila, 1) = 0
                    matcortes(fila, 2) = 0
                    matcortes(fila, 3) = 0
                    matcortesstr(fila) = ""
                Next
                For fila = contador2 + 1 To contador2 + final_cota_aprov

                    FileGet(numfichmediosecc, regmediosecc, fila)
                    aco1 = regmediosecc.secota
                    aco2 = regmediosecc.sedista
                    cod1 = regmediosecc.secodig
                    talud1 = regmediosecc.setalud
                    contador = contador + 1
                    matcortes(contador, 0) = pk
                    matcortes(contador, 1) = aco2
                    matcortes(contador, 2) = aco1
                    matcortesstr(contador) = cod1
                    matcortes(contador, 3) = talud1
                    totcortes = contador    'vamos almacenando el último contador del bucle

                Next

                ' Rows 1 and 2 are taken as the left and right points for the cross-fall.
                ' Rows 1 and 2 are cleared before reading, so with fewer than two points read the
                ' missing rows hold zeros.
                distai = matcortes(1, 1)
                cotai = matcortes(1, 2)
                codici = matcortesstr(1)
                taludi = matcortes(1, 3)

                distad = matcortes(2, 1)
                cotad = matcortes(2, 2)
                codicd = matcortesstr(2)
                taludd = matcortes(2, 3)

                'si las cotas están a la misma altura la pendiente es 0
                If cotad = cotai Then pendiente = 0
                'si las cotas no son la misma y las distancias tampoco (es decir, no es el punto cero) y 
                'las dos distancias estan por debajo de cero o las dos por encima de 0 la pendiente se ha de calcular como la resta del 
                ' valor absoluto de cada una
                If Not (cotad = cotai) And Not (distad = distai) And ((distai <= 0 And distad <= 0) Or (distai >= 0 And distad >= 0)) Then _
                  pendiente = (100 * (Math.Abs(cotad) - Math.Abs(cotai))) / Math.Abs((Math.Abs(distad) - Math.Abs(distai)))

                'si las dos cotas no son la misma, las distancias no son la misma y una es positiva y otra es
                'negativa, la pendiente debe calcularse como la suma del valor absoluto de cada una
                If Not (cotad = cotai) And Not (distad = distai) And (distai < 0 And distad > 0) Then _
                  pendiente = (100 * (Math.Abs(cotad) - Math.Abs(cotai))) / Math.Abs((Math.Abs(distad) + Math.Abs(distai)))
                '
                'si las dos distancias son iguales y las dos cotas son distintas la pendiente es 0.0, se produce cuando el talud cambia.
                If Not (cotad = cotai) And (distad = distai) Then pendiente = 0
                'observaremos que cuando la cota es la misma la pendiente es 0
                zoom = 0
                ' zoom is set to 0 before the list is refreshed, so every newly selected section
                ' starts at full extent.
                actualiza_lista_datos()
                posicortes = 1
                TrackBar1.Value = ToolComboPK.SelectedIndex
                Exit Sub
            End If
        Next

        '------- se ha terminado el for antes de encontrar el PK, no hay seccion


    End Sub
    Private Sub rut_zoomdespla()
        Panel1.Focus()
        zoom = 4        'indica que lo que haremos es zoom con desplazamiento
        accion = 1009   'el zoom definitivo, que es el que se captura en mouse up, pero los otros no
        ventasec.Cursor = Cursors.Hand
    End Sub


    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        accionmom = 1012    'acción que hacemos ahora, no se capturará en el mouse up
        ventasec.Cursor = Cursors.Cross

        ToolProceso1.Text = "Señalar primer punto"
        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""
        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""
        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""
        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""

    End Sub

    Private Sub rut_dibuja_NoPermanentes()
        Dim alc_x2 As Single    'alçada en X del primer punt de medició
        Dim acd_x2 As Single    'amplada en X del primer punt de medició
        Dim pend As Double

        'coordenades en pantalla
        Dim alc_x2ok As Single
        Dim acd_x2ok As Single
        Dim alc_y2ok As Single
        Dim acd_y2ok As Single

        Dim auxiliars1 As Single
        Dim auxiliars2 As Single

        If accionmom = 2010 Then   'dibujando la ventana de zoom
            ' World to screen: x goes to (x - xmin)*escala + increx, and y is flipped against the
            ' box height. Example: xmin 0, escala 10, increx 20, x 5 gives 70. With ymin 100, y
            ' 102, increy 20 and Height 400, y gives 400 - 43 = 357.
            alc_x2ok = (cxx2mom - xmin) * escala + increx
            acd_y2ok = -((cyy2mom - ymin) * escala + increy + 3 - ventasec.Height)
            ' alc_y2ok holds the screen X and acd_x2ok the screen Y of the second corner.
            alc_y2ok = (cxx3mom - xmin) * escala + increx
            acd_x2ok = -((cyy3mom - ymin) * escala + increy + 3 - ventasec.Height)

            ' The corners are ordered so the rectangle starts at its top-left with non-negative
            ' width and height, whichever way the user dragged.
            If alc_y2ok < alc_x2ok Then
                auxiliars1 = alc_y2ok
                alc_y2ok = alc_x2ok
                alc_x2ok = auxiliars1
            End If

            If acd_x2ok < acd_y2ok Then
                auxiliars2 = acd_x2ok
                acd_x2ok = acd_y2ok
                acd_y2ok = auxiliars2
            End If


            acd_x2 = acd_x2ok - acd_y2ok
            alc_x2 = alc_y2ok - alc_x2ok

            ' Refresh repaints the box first and so erases the previous rubber-band shape. The new
            ' one is drawn on top and is lost at the next repaint.
            ventasec.Refresh()
            gmom.DrawRectangle(pmom, alc_x2ok, acd_y2ok, alc_x2, acd_x2)


        End If

        ' Live measurement between the stored first point and the current cursor position.
        If accionmom = 2012 Then   'estamos haciendo la 2da medición
            cxx3mom = coordenadax
            cyy3mom = coordenaday

            'cordenadas en pantalla 1er punto medición
            alc_x2ok = (cxx2mom - xmin) * escala + increx
            acd_y2ok = -((cyy2mom - ymin) * escala + increy + 3 - ventasec.Height)
            'coordenadas en pantalla 2 punto medición
            alc_y2ok = (cxx3mom - xmin) * escala + increx
            acd_x2ok = -((cyy3mom - ymin) * escala + increy + 3 - ventasec.Height)

            ' The rise keeps its sign and is positive when the second point is higher. The run is
            ' made positive, and a zero run becomes 0.00001 so the division below cannot fail.
            acd_x2 = cyy3mom - cyy2mom
            alc_x2 = cxx3mom - cxx2mom
            If alc_x2 = 0 Then alc_x2 = 0.00001
            If alc_x2 < 0 Then alc_x2 = -alc_x2

            ' Example: first point (2, 100), second (7, 100.15) gives run 5, rise 0.15, pend 3.000
            ' and distance about 5.002. Both sides are capped.
            pend = (100 * acd_x2 / alc_x2)
            If pend > 999999 Then pend = 999999.999
            If pend < -999999 Then pend = -999999.999

            'midiendo la distancia directa por pitágoras
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            ventasec.Refresh() 'borra visibilidad de las medidas anteriores
            gmom.DrawLine(pmom, alc_x2ok, acd_y2ok, alc_y2ok, acd_x2ok)

            'sacar datos en tabla de datos para cada sector, izquierda y derecha
            ToolInfo1.Text = Format(alc_x2, "0.000")
            ToolInfo2.Text = Format(acd_x2, "0.000")
            ToolInfo3.Text = Format(pend, "0.000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")
        End If

    End Sub

    Private Sub ToolCaptura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)   'ponemos el icono de color rojo
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub

    Private Sub rut_deshabilitar_acciones()
        'rutina que hace que las medidas desaparezcan del canvas
        'si accionmom = 2012 es que está captando el punto

        If accionmom = 2012 Then    'No se ha llegado a capturar 2do punto
            accionmom = 0           'desactivamos los modos de NO permanentes 
            dinamicDist.Visible = False
            ToolProceso1.Text = ""
            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""
            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""
            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""
            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""
            ventasec.Cursor = Cursors.Default    'desactivamos el cursor

            'las medidas son volátiles, basta con refrescar
            ventasec.Refresh()
        End If
    End Sub

    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)


        Dim distanciatot As Double
        Dim mini As Double
        Dim valor_x1 As Double
        Dim valor_y1 As Double
        Dim valor_x2 As Double
        Dim valor_y2 As Double
        Dim verti As Integer
        Dim contador As Integer
        Dim quei As String
        quei = ""    'con esto quiero decir que almacenaremos si lo que hemos encontrado es un punto / aristas(incluye el vector)/vector/decido luego

        Xextrem = 99999
        Yextrem = 99999
        distanciatot = 99999    'es la distancia al cuadrado
        mini = 99999

        verti = 0
        contador = -1
        For Index = 1 To totcortes

            valor_x1 = matcortes(Index, 1)

            valor_y1 = matcortes(Index, 2)

            valor_x2 = matcortes(Index + 1, 1)

            valor_y2 = matcortes(Index + 1, 2)


            ' This is the true distance in section units, not its square.
            distanciatot = Math.Sqrt((coordenadax - (valor_x1)) ^ 2 + (coordenaday - (valor_y1)) ^ 2)

            ' The strict comparison keeps the first vertex on ties.
            If distanciatot < mini Then
                mini = distanciatot
                verti = Index
                quei = "punt"
            End If

        Next

        ' mini is in section units, so it is scaled to pixels before comparing with Npixels.
        ' Example: escala 20, Npixels 8 and a vertex 0.3 away gives 6 pixels, so the vertex is
        ' taken. Otherwise 99999 is returned in both outputs as "nothing near".
        If escala * Math.Abs(mini) < Npixels Then

            If quei = "punt" Then
                valor_x1 = matcortes(verti, 1)
                valor_y1 = matcortes(verti, 2)
                Xextrem = valor_x1
                Yextrem = valor_y1
            End If
        Else
            Xextrem = 99999
            Yextrem = 99999
        End If
    End Sub

    ''' <summary>
    ''' Reads the next CrossSect block and stores into matsec the points of the surface whose name
    ''' matches nom1. Row 0 is a header: (0,0) the point count, (0,1) the pk, (0,2) 1 for a section
    ''' found and 0 at the closing tag. At end of file before any non-blank line, matsec is left
    ''' untouched.
    ''' </summary>
    Private Sub procesa_seccion_Land_tipo2()

        Dim contador, contador2 As Integer
        Dim punt_inici As Boolean
        Dim nombre_sec_actual As String
        Dim X As Integer

        While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then
                    Continue While
                End If
                contador = 0
                contador2 = 0
                punt_inici = False
                matsec(0, 0) = 0
                matsec(0, 2) = 0
            Else
                Exit Sub
            End If
            Exit While
        End While


        If Not InStr(1, lineatxt, "</CrossSects>", vbTextCompare) = 0 Then  'acaba el fichero
            matsec(0, 2) = 0

            Exit Sub
        Else

            X = InStr(1, lineatxt, "<CrossSect sta", vbTextCompare)
            If X <> 0 Then
                'aqui llega si hemos encontrado el inicio de una seccion.
                'Obtenemos el valor del pk almacenado en el string pkstr
                pkstr = ""
                matsec(0, 2) = 1    'indicamos que ya se ha creado una seccion del PK que buscamos.

                ' 16 is the length of the CrossSect tag, a space, sta, an equals sign and the
                ' opening quote. X then lands on the first character of the station value.
                X = X + 16
                While X <= Len(lineatxt) AndAlso (Mid(lineatxt, X, 1) <> """")
                    pkstr = pkstr + Mid(lineatxt, X, 1)
                    X = X + 1
                End While
                ' Val always reads a period as the decimal point and stops at the first character
                ' that is not part of a number.
                matsec(0, 1) = Val(pkstr)

                While True  'salimos con un exit
                    nombre_sec_actual = ""

                    If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                    If Not InStr(1, lineatxt, "</CrossSects>", vbTextCompare) = 0 Or Not InStr(1, lineatxt, "</CrossSect>", vbTextCompare) = 0 _
                    Then
                        Exit While
                    End If
                    ' aqui podemos tener dos cosas: un punto o la información del perfil medio que no puede tener area.
                    X = 0
                    ' Only surface lines with no area attribute are taken as the cross-section
                    ' profile.
                    If Not InStr(1, lineatxt, "<DesignCrossSectSurf ", vbTextCompare) = 0 And InStr(1, lineatxt, "area=", vbTextCompare) = 0 Then
                        X = InStr(1, lineatxt, "name", vbTextCompare)
                        'aqui buscamos el nombre que tiene la seccion actual y lo compararemos con el seleccionado.
                        nombre_sec_actual = ""
                        ' 6 skips the word name, the equals sign and the opening quote.
                        X = X + 6
                        While X <= Len(lineatxt) AndAlso (Mid(lineatxt, X, 1) <> """")
                            nombre_sec_actual = nombre_sec_actual + Mid(lineatxt, X, 1)
                            X = X + 1
                        End While
                        'tengo en la variable nombre_sec_actual el nombre de la seccion en la que estoy

                        ' Comparo nombre_sec_actual con nom1 para ver si coincide.

                        If Not (Trim(nombre_sec_actual) = Trim(nom1)) Then
                            ' A non-matching surface is skipped line by line. Its point lines fail
                            ' the surface test in the outer loop and are ignored.
                            Continue While  'tengo que saltar al inicio del While
                        End If
                        ' Aquí empiezo a sacar las coordenadas de todos los puntos mientras aparezca <CrossSectPnt
                        While True
                            If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)

                            X = InStr(1, lineatxt, "<CrossSectPnt", vbTextCompare)
                            If Not (X = 0) Then 'se ha encontrado un punto
                                'aquí almacenamos los puntos
                                X = InStr(1, lineatxt, "code=", vbTextCompare)
                                codicstr = ""
                                If Not (X = 0) Then 'lo hemos encontrado, tiene codigo
                                    X = X + 6
                                    While X <= Len(lineatxt) AndAlso (Mid(lineatxt, X, 1) <> """")
                                        codicstr = codicstr + Mid(lineatxt, X, 1)
                                        X = X + 1
                                    End While
                                End If
                                ' The first > in the line is taken as the end of the point tag, so
                                ' no attribute value may contain >.
                                X = InStr(1, lineatxt, ">", vbTextCompare) 'encontrado el simbolo siguente será el primer numero
                                X = X + 1
                                '--cuidado lo que encontraremos entre dos espacios es la distancia y la cota es todo lo que hay hasta <
                                distastr = ""
                                cotastr = ""
                                While X <= Len(lineatxt) AndAlso (Mid(lineatxt, X, 1) <> " ")
                                    distastr = distastr + Mid(lineatxt, X, 1)
                                    X = X + 1
                                End While
                                'si hemos salido del while es por que hemos llegado al primer espacio. Dejamos el siguiente y nos
                                ' vamos  a buscar el dato de la cota.
                                X = X + 1
                                While (Mid(lineatxt, X, 1) <> "<")
                                    cotastr = cotastr + Mid(lineatxt, X, 1)
                                    X = X + 1
                                End While
                                ' Rows start at 1 on each call. matsec(0,0) is rewritten per
                                ' point, so it always equals the rows filled.
                                contador = contador + 1
                                matsec(0, 0) = contador
                                matsec(contador, 0) = Val(pkstr)
                                matsec(contador, 1) = Val(distastr)
                                matsec(contador, 2) = Val(cotastr)
                                matsecstr(contador) = codicstr
                            Else
                                '--- se han terminado los puntos de la superficie seleccionada
                                Exit While
                            End If
                        End While
                    Else
                        '--- no es la superficie que buscamos, seguimos leyendo
                    End If

                End While


            Else
                '-- aqui llega si no hemos encontrado el inicio que buscamos
            End If

        End If
    End Sub

End Class
