' Computes the geometry of a cross-section template and drives the temporary drawing tools on the
' ventatu panel. rut_calcula_valores loads the section's piece rows from matplanstr into matcortes
' and matcortesstr. It then chains each piece from the previous piece's end point, storing start,
' end, centre and arc length in columns 7 to 13. rut_buscarextremo_trazoeje_trazofondo and
' rut_inifin_superselec read those results later. rut_dibuja_NoPermanentes maps model coordinates
' to pixels through xmin, ymin, escala, increx and increy to draw the zoom frame or the measuring
' line, and rut_deshabilitar_acciones leaves measuring mode.
Imports System.Math

Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves the window in this order: clears both call flags, closes the file number held in
    ''' numfichmedio, re-enables graficsec2 and graficsec3 on both convereje and repregraf, and
    ''' hides the form before the close is posted.
    ''' </summary>
    Private Sub rutina_salir()

        llamarepregrafsec = False
        llamaconvereje = False
        FileClose(numfichmedio)
        convereje.graficsec2.Enabled = True
        convereje.graficsec3.Enabled = True
        repregraf.graficsec2.Enabled = True
        repregraf.graficsec3.Enabled = True
        Me.Hide()
        ' Posted: a close asked for during Load then takes effect once Load has ended, as on
        ' Windows (Mono would dispose the form inside Show).
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    ''' <summary>
    ''' Tests the start point of every row, but the end point of the last row only, because chained
    ''' rows begin where the previous row ended. The nearest point is returned only if it lies
    ''' within Npixels screen pixels; otherwise both outputs are 99999.
    ''' </summary>
    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)
        'BUSCA EL EXTREMO MAS PROXIMO AL CURSOR DEL TRAZO EJE O TRAZO FONDO PARA MODIFICAR SUS COORDENADAS

        Dim i As Integer
        Dim distancia As Double
        Dim dista As Double
        Dim XP0 As Double, YP0 As Double, XP05 As Double, YP05 As Double, XD0 As Double, YD0 As Double
        Dim p As Integer, sentidostr As String = ""

        ' 99999 is both the "nothing found" result and the starting minimum. The strict less-than
        ' tests below keep the earliest row when two distances tie.
        Xextrem = 99999
        Yextrem = 99999
        dista = 99999
        distancia = 99999
        p = 0

        For i = 1 To totcortes

            XP0 = matcortes(i, 7)
            YP0 = matcortes(i, 8)
            XP05 = matcortes(i, 9)
            YP05 = matcortes(i, 10)

            distancia = Sqrt(((coordenadax - XP0) ^ 2) + ((coordenaday - YP0) ^ 2))
            If distancia < dista Then
                dista = distancia
                p = i
                sentidostr = "punt"
            End If
            If i = totcortes Then
                distancia = Sqrt(((coordenadax - XP05) ^ 2) + ((coordenaday - YP05) ^ 2))
                If distancia < dista Then
                    dista = distancia
                    p = i
                    sentidostr = "puntfin"
                End If
            End If
        Next

        ' The model distance times escala gives pixels: with escala 2 and dista 3 the point is 6
        ' pixels away and is taken only if Npixels exceeds 6. With no rows, sentidostr stays empty
        ' and the outputs stay 99999.
        If escala * Math.Abs(dista) < Npixels Then

            If sentidostr = "punt" Then
                XD0 = matcortes(p, 7)
                YD0 = matcortes(p, 8)
                Xextrem = XD0
                Yextrem = YD0
            End If
            If sentidostr = "puntfin" Then
                XD0 = matcortes(p, 9)
                YD0 = matcortes(p, 10)
                Xextrem = XD0
                Yextrem = YD0
            End If

        Else

            Xextrem = 99999
            Yextrem = 99999

        End If

    End Sub

    ''' <summary>
    ''' Draws the temporary shape for the current tool in accionmom: 2010 is a zoom frame and 2012
    ''' is a measuring line. Nothing is drawn for other values.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()
        Dim breal As Single, betacalc As Single
        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single
        Dim aux As Double

        If accionmom = 2010 Then
            ' ZOOM
            x1 = ((cxx2mom - xmin) * escala) + (increx)
            y1 = -((cyy2mom - ymin) * escala + (increy) + 3 - ventatu.Height)
            x2 = ((cxx3mom - xmin) * escala) + (increx)
            y2 = -((cyy3mom - ymin) * escala + (increy) + 3 - ventatu.Height)
            ' Swapping the corners gives a top-left corner and a non-negative width and height
            ' whichever way the user dragged. Example: x1 80 and x2 20 become 20 and 80, for a
            ' width of 60.
            If x2 < x1 Then
                aux = x2
                x2 = x1
                x1 = aux
            End If
            If y2 < y1 Then
                aux = y2
                y2 = y1
                y1 = aux
            End If
            betacalc = (y2 - y1)
            breal = (x2 - x1)
            ' Refresh repaints the panel first, which clears the previous temporary frame. The new
            ' frame is then drawn on top through gmom.
            ventatu.Refresh()
            gmom.DrawRectangle(pmom, x1, y1, breal, betacalc)
        End If

        If accionmom = 2012 Then
            ' MEDIDA DISTANCIA
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            x1 = ((cxx2mom - xmin) * escala) + (increx)
            y1 = -((cyy2mom - ymin) * escala + (increy) + 3 - ventatu.Height)
            x2 = ((cxx3mom - xmin) * escala) + (increx)
            y2 = -((cyy3mom - ymin) * escala + (increy) + 3 - ventatu.Height)

            betacalc = (cyy3mom - cyy2mom)
            breal = (cxx3mom - cxx2mom)

            ' The horizontal distance is shown unsigned and never zero, so the slope in percent
            ' never divides by zero; the vertical distance keeps its sign. Example: from (0,0) to
            ' (-4,1) shows 4.000, 1.000 and a slope of 25.000. Large slopes are capped.
            If breal = 0 Then breal = 0.00001
            If breal < 0 Then breal = -breal
            aux = 100 * betacalc / breal
            If aux > 999999 Then aux = 999999.999
            If aux < -999999 Then aux = -999999.999

            ' The straight distance ignores direction. In the example above, from (0,0) to (-4,1)
            ' it is the square root of 17, shown as 4.123.
            distanciamedida = Sqrt(((cxx2mom - cxx3mom) ^ 2) + ((cyy2mom - cyy3mom) ^ 2))
            ventatu.Refresh()
            gmom.DrawLine(pmom, x1, y1, x2, y2)
            ToolInfo1.Text = Format$(breal, "0.000")
            ToolInfo2.Text = Format$(betacalc, "0.000")
            ToolInfo3.Text = Format$(aux, "0.000")
            ToolInfo4.Text = Format$(distanciamedida, "0.000")

        End If
    End Sub

    ''' <summary>
    ''' Cancels measuring mode (2012) only; any other mode is left untouched. It hides the four
    ''' text/info pairs, empties them, restores the default cursor and repaints to erase the line.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If accionmom = 2012 Then
            accionmom = 0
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
            ventatu.Cursor = Windows.Forms.Cursors.Default
            ventatu.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Works in two passes: it first copies the piece rows of section NomSeccion into matcortes,
    ''' then walks them in order to compute coordinates. totcortes ends as the number of piece rows.
    ''' </summary>
    Private Sub rut_calcula_valores(ByVal PKselec As Double, ByVal cotarasante As Double, ByVal NomSeccion As String)
        Dim i As Integer, j As Integer, p As Integer, totcortesst As Integer
        Dim xx1 As Double, yy1 As Double, xx2 As Double, yy2 As Double, xc As Double, yc As Double
        Dim xxfin As Double, yyfin As Double
        Dim sentido As String, sentidoangul As String
        Dim Selecplanstr As String, NomPunto As String
        Dim pparcial As Double, sobreancho As Double, rec As Double
        Dim aux As Double, aux2 As Double, angini2 As Double, angfin2 As Double
        Dim radioant As Double, grad1 As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim auxs As Double, auxss As Double, auxsss As Double
        Dim valord As Double, valor2d As Double, valor1 As Double, valor2 As Double, valor3 As Double, valor4 As Double, valor5 As Double, valor6 As Double
        Dim Xcentro_arco1 As Double, Xcentro_arco2 As Double, Ycentro_arco1 As Double, Ycentro_arco2 As Double

        posi = 0
        ' Row 0 holds the selected PK and the cotarasante level; piece rows start at 1.
        matcortes(0, 0) = PKselec
        matcortes(0, 2) = cotarasante

        totcortes = 0


        ' For "None", the section is a single "Punto I" at the origin that carries the current
        ' pendiente.
        If NomSeccion = "None" Then

            posi = posi + 1
            matcortes(posi, 0) = PKselec
            matcortes(posi, 1) = 0
            matcortes(posi, 2) = 0
            matcortes(posi, 3) = pendiente
            matcortes(posi, 4) = 0
            matcortes(posi, 5) = 0
            matcortesstr(posi, 1) = "Punto I"
            matcortesstr(posi, 2) = "false"
            matcortesstr(posi, 3) = ""
            totcortes = posi

        Else
            ' BUCLE DE SUPERFICIES 
            For i = 0 To ComboSuperficies.Items.Count - 1
                Selecplanstr = ComboSuperficies.Items(i)
                ' BUCLE DE INTODUCCION DE DATOS DE ENLACES
                For j = 1 To totmatplanstr

                    If (matplanstr(j, 0) = NomSeccion) And (matplanstr(j, 8) = Selecplanstr) Then


                        ' Column 1 of a matching header row gives how many piece rows follow it
                        ' directly; the inner loop copies exactly those rows. Numeric columns are
                        ' read with Val, so non-numeric text becomes 0.
                        totcortesst = CInt(matplanstr(j, 1))

                        For p = j + 1 To j + totcortesst
                            NomPunto = matplanstr(p, 1)
                            ' dista, pendiente and radio here are form-level fields, so after
                            ' loading they hold the values of the last piece row copied.
                            dista = Val(matplanstr(p, 2))
                            pparcial = Val(matplanstr(p, 3))
                            pendiente = Val(matplanstr(p, 4))
                            sobreancho = Val(matplanstr(p, 5))
                            radio = Val(matplanstr(p, 6))
                            sentido = matplanstr(p, 7)

                            posi = posi + 1
                            matcortes(posi, 0) = PKselec
                            matcortes(posi, 1) = dista
                            matcortes(posi, 2) = pparcial
                            matcortes(posi, 3) = pendiente
                            matcortes(posi, 4) = sobreancho
                            matcortes(posi, 5) = radio
                            matcortesstr(posi, 1) = NomPunto
                            matcortesstr(posi, 2) = Trim(sentido)
                            matcortesstr(posi, 3) = Trim(Selecplanstr)

                            totcortes = posi

                        Next

                    End If

                Next
            Next

        End If

        ' With no piece rows, columns 7 to 13 keep their earlier contents and no coordinates are
        ' computed.
        If totcortes = 0 Then Exit Sub

        'SECUENCIA DE CÁLCULO DE COORDENADAS
        For i = 1 To totcortes
            ' This block-local dista shadows the form-level dista written while loading. The
            ' coordinate pass therefore leaves that field as loading left it.
            Dim dista As Double

            dista = matcortes(i, 1)
            pparcial = matcortes(i, 2)
            pendiente = matcortes(i, 3)
            sobreancho = matcortes(i, 4)
            radio = matcortes(i, 5)
            NomPunto = Trim(matcortesstr(i, 1))
            sentido = Trim(matcortesstr(i, 2))

            ' "Punto I" sets an absolute start point and restarts the running point xxant/yyant,
            ' so the next piece begins here. Its end and centre columns are zero.
            If NomPunto = "Punto I" Then
                xx1 = dista
                yy1 = pparcial
                xxant = dista
                yyant = pparcial
                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = 0
                matcortes(i, 10) = 0
                matcortes(i, 11) = 0
                matcortes(i, 12) = 0
                matcortes(i, 13) = 0

            End If
            ' "Línea HV" adds dista and pparcial as offsets. Example: running point (5,1) with 3
            ' and -2 ends at (8,-1).
            If NomPunto = "Línea HV" Then
                xx1 = xxant
                yy1 = yyant
                xxant = xxant + dista
                yyant = yyant + pparcial
                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 11) = 0
                matcortes(i, 12) = 0
                matcortes(i, 13) = 0
            End If

            ' "Línea PD" advances by dista horizontally, with a rise of dista * pendiente / 100
            ' (in percent) placed in the form-level increx and increy. Example: dista 10 and
            ' pendiente 5 give a rise of 0.5.
            If NomPunto = "Línea PD" Then
                xx1 = xxant
                yy1 = yyant
                increx = dista
                increy = increx * pendiente / 100

                xxant = xxant + dista
                yyant = yyant + increy
                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 11) = 0
                matcortes(i, 12) = 0
                matcortes(i, 13) = 0
            End If

            ' "Línea F" jumps to an absolute end point given by dista and pparcial, whatever the
            ' previous position was.
            If NomPunto = "Línea F" Then
                xx1 = xxant
                yy1 = yyant
                xxant = dista
                yyant = pparcial
                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 11) = 0
                matcortes(i, 12) = 0
                matcortes(i, 13) = 0
            End If

            ' "Arc A" keeps its centre fixed at the origin, and its radius is the distance from
            ' the running point. sobreancho is the swept angle on a 400-unit turn, so rec =
            ' 2·pi·r·sobreancho/400; radius 10 and sobreancho 100 give a quarter circumference of
            ' 15.708.
            If NomPunto = "Arc A" Then
                xx1 = xxant
                yy1 = yyant
                xx2 = 0
                yy2 = 0
                radio = Sqrt(((xxant - xx2) ^ 2) + (yyant - yy2) ^ 2)


                sentidoangul = "D"


                aux = yyant - yy2
                aux2 = xxant - xx2

                ' Atan2 returns an angle in (-pi, pi]. Adding 2·pi to negative values brings it
                ' into [0, 2·pi) before conversion. The 100 added afterwards is a quarter of the
                ' 400 range, wrapped back when it passes 400.
                angini = Math.Atan2(aux, aux2)
                If angini < 0 Then angini = 2 * pi + angini


                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                If sentidoangul = "D" Then
                    angini = angini + 100
                    If angini > 400 Then angini = angini - 400
                End If


                rec = 2 * pi * radio * sobreancho / 400

                If sentidoangul = "D" Then
                    radiotrazo = radio
                Else
                    radiotrazo = -radio
                End If
                ' Me. writes the form fields, not the locals of the same names. These fields,
                ' together with longitrazo, acimuttrazo and radiotrazo, are set before
                ' calcula_arco3, and its result is read back from xxxpos and yyypos.
                Me.xx1 = xxant
                Me.yy1 = yyant
                longitrazo = rec
                acimuttrazo = angini
                calcula_arco3()


                xxant = xxxpos
                yyant = yyypos

                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 5) = radio
                matcortes(i, 11) = xx2
                matcortes(i, 12) = yy2
                matcortes(i, 13) = rec
            End If

            ' "Arc CA" works like "Arc A", except that the centre is taken from dista and
            ' pparcial. The radius is again the distance from the running point to that centre.
            If NomPunto = "Arc CA" Then
                xx1 = xxant
                yy1 = yyant
                xx2 = dista
                yy2 = pparcial
                radio = Sqrt(((xxant - dista) ^ 2) + (yyant - pparcial) ^ 2) 'nuevo radio
                rec = 2 * pi * radio * sobreancho / 400
                sentidoangul = "D"


                aux = yyant - pparcial
                aux2 = xxant - dista

                angini = Math.Atan2(aux, aux2)
                If angini < 0 Then angini = 2 * pi + angini


                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                If sentidoangul = "D" Then
                    angini = angini + 100
                    If angini > 400 Then angini = angini - 400
                End If

                rec = 2 * pi * radio * sobreancho / 400
                If sentidoangul = "D" Then
                    radiotrazo = radio
                Else
                    radiotrazo = -radio
                End If

                Me.xx1 = xxant
                Me.yy1 = yyant
                longitrazo = rec
                acimuttrazo = angini
                calcula_arco3()


                xxant = xxxpos
                yyant = yyypos

                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 5) = radio
                matcortes(i, 11) = xx2
                matcortes(i, 12) = yy2
                matcortes(i, 13) = rec
            End If


            ' "Arc FR" finds the centre from the start point, the end point and the given radius.
            ' It then works out the swept angle itself and stores it in column 4 in place of the
            ' loaded value.
            If NomPunto = "Arc FR" Then
                xx1 = xxant
                yy1 = yyant
                xxfin = dista
                yyfin = pparcial
                radioant = radio
                grad1 = 0
                x1 = xx1
                y1 = yy1
                ' When the two points share an x or y coordinate, the radius and end coordinates
                ' are nudged by tiny amounts to keep valor4 and the later divisions away from
                ' zero. The flags let each nudge be undone after the centre is found.
                If xxant = dista Or yyant = pparcial Then
                    radio = radio + 0.00001
                    auxs = -1
                Else
                    auxs = 0
                End If
                If xxant = dista Then
                    dista = dista + 0.000001
                    auxss = -1
                Else
                    auxss = 0
                End If
                If yyant = pparcial Then
                    pparcial = pparcial + 0.000001
                    auxsss = -1
                Else
                    auxsss = 0
                End If
                x2 = dista
                y2 = pparcial
                ' Subtracting the two circle equations leaves the line valor3·x + valor4·y =
                ' valor2d - valord, that is y = valor5 - valor6·x. Substituting it into the first
                ' circle gives valor1·x² + valor2·x + valor3 = 0, whose square root is real only
                ' when the points are no more than 2·radio apart.
                valord = (x1 ^ 2) + (y1 ^ 2) - (radio ^ 2)
                valor2d = (x2 ^ 2) + (y2 ^ 2) - (radio ^ 2)
                valor6 = valor2d - valord
                valor3 = 2 * (x2 - x1)
                valor4 = 2 * (y2 - y1)
                valor5 = valor6 / valor4
                If valor6 = 0 Then
                    valor5 = 0
                End If
                valor6 = valor3 / valor4
                If valor3 = 0 Then
                    valor6 = 0
                End If
                If valor4 = 0 Then
                    valor5 = 999999
                    valor6 = 999999
                End If
                valor1 = (valor6 ^ 2) + 1
                valor2 = (2 * y1 * valor6) - (2 * valor5 * valor6) - (2 * x1)
                valor3 = -(2 * y1 * valor5) + (valor5 ^ 2) + valord
                Xcentro_arco1 = (-valor2 + Sqrt((valor2 ^ 2) - 4 * valor1 * valor3)) / (2 * valor1)
                Xcentro_arco2 = (-valor2 - Sqrt((valor2 ^ 2) - 4 * valor1 * valor3)) / (2 * valor1)
                Ycentro_arco1 = valor5 - (valor6 * Xcentro_arco1)
                Ycentro_arco2 = valor5 - (valor6 * Xcentro_arco2)
                ' Of the two candidate centres, the one with the lower y is kept. Example: from
                ' (0,0) to (2,2) with radius 2, the candidates are (2,0) and (0,2), and (2,0) is
                ' chosen.
                If Ycentro_arco1 < Ycentro_arco2 Then
                    xc = Xcentro_arco1
                    yc = Ycentro_arco1
                Else
                    xc = Xcentro_arco2
                    yc = Ycentro_arco2
                End If
                'FIN RUTINA EN LA QUE SE CALCULA EL ARCO CON FORMULA 1 Y CALCULO EL DEL CENTRO
                'PUNTO INICIAL DEL ARCO
                xc = Round(xc, 3)
                yc = Round(yc, 3)

                If auxs = -1 Then
                    radio = radio - 0.00001 'RECUPERO EL VALOR ULTIMO

                End If
                If auxss = -1 Then
                    dista = dista - 0.000001 'RECUPERO EL VALOR ULTIMO

                End If
                If auxsss = -1 Then
                    pparcial = pparcial - 0.000001 'RECUPERO EL VALOR ULTIMO

                End If

                ' The direction flag is "D" when sentido is "NO" or "FALSE" in any letter case;
                ' any other text, empty included, gives "I".
                If UCase(sentido) = "NO" Or UCase(sentido) = "FALSE" Then
                    sentidoangul = "D"
                Else
                    sentidoangul = "I"
                End If


                aux = yyant - yc
                aux2 = xxant - xc


                angini = Math.Atan2(aux, aux2)
                If angini < 0 Then angini = 2 * pi + angini


                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                angini2 = angini


                ' "D" turns the radial angle a quarter of the 400 range one way and "I" turns it
                ' the other way, each wrapped back into 0 to 400.
                If sentidoangul = "D" Then
                    angini = angini + 100
                    If angini > 400 Then angini = angini - 400
                End If
                If sentidoangul = "I" Then
                    angini = angini - 100
                    If angini < 0 Then angini = angini + 400
                End If
                ' PUNTO FINAL DEL ARCO cogiendo el valor del centro calculador en la rutina
                If UCase(sentido) = "NO" Or UCase(sentido) = "FALSE" Then
                    sentidoangul = "D"
                Else
                    sentidoangul = "I"
                End If


                aux = pparcial - yc
                aux2 = dista - xc


                angfin = Math.Atan2(aux, aux2)
                If angfin < 0 Then angfin = 2 * pi + angfin
                angconvert = angfin
                conver_pi_cen()
                angfin = angconvert
                angfin2 = angfin


                If sentidoangul = "D" Then
                    angfin = angfin + 100
                    If angfin > 400 Then angfin = angfin - 400
                End If
                If sentidoangul = "I" Then
                    angfin = angfin - 100
                    If angfin < 0 Then angfin = angfin + 400
                End If
                ' The swept angle uses the unshifted angles angini2 and angfin2: "D" counts upward
                ' from start to end and "I" counts downward, wrapping through 400. Example: "D"
                ' from 350 to 50 gives 400 - 350 + 50 = 100, and equal angles give 400.
                If UCase(sentido) = "NO" Or UCase(sentido) = "FALSE" Then
                    If angini2 < angfin2 Then
                        sobreancho = angfin2 - angini2
                    Else
                        sobreancho = 400 - angini2 + angfin2
                    End If
                Else
                    If angini2 > angfin2 Then
                        sobreancho = angini2 - angfin2
                    Else
                        sobreancho = 400 - angfin2 + angini2
                    End If
                End If

                rec = 2 * pi * radio * sobreancho / 400
                ' The stored end point is the requested end taken from the row, not a point
                ' recomputed from the centre.
                xxant = xxfin
                yyant = yyfin

                matcortes(i, 7) = xx1
                matcortes(i, 8) = yy1
                matcortes(i, 9) = xxant
                matcortes(i, 10) = yyant
                matcortes(i, 4) = sobreancho
                matcortes(i, 11) = xc
                matcortes(i, 12) = yc
                matcortes(i, 13) = rec
            End If

        Next

    End Sub

    ''' <summary>
    ''' Finds the first and last rows whose column-3 surface name matches the surface selected in
    ''' the combo. Both stay 0 when no row matches.
    ''' </summary>
    Private Sub rut_inifin_superselec()
        Dim i As Integer
        Dim nomsuper As String

        iniposicortes = 0 : finposicortes = 0
        For i = 1 To totcortes
            nomsuper = Trim(matcortesstr(i, 3))
            If nomsuper = ComboSuperficies.SelectedItem Then
                If iniposicortes = 0 Then
                    iniposicortes = i
                    finposicortes = i
                Else
                    finposicortes = i
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Resets posicortes to 0 before actualiza_lista_datos runs.
    ''' </summary>
    Private Sub rut_vaciaGrids_ventatu()

        posicortes = 0
        actualiza_lista_datos()

    End Sub

End Class
