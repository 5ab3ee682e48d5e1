' Handles a form's plan and section view. It maps the drawing window to plan coordinates, steps
' through pk values listed in a combo box, and finds the plan point and azimuth at a pk by reading
' alignment records from an open random-access file. Circular arcs are sampled in 30 equal steps
' through analiza_circulo, either drawing each chord or keeping only the end point. Section rows
' in matcortes and matcortesstr are walked with a running current point to build limit points and
' section vertices. Helpers share state through form fields such as xtraz, longitraz, xsal and
' xxxpos, so each helper's inputs must be set right before it is called.
Imports System.Math

Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Derives the plan extents visible in ventaplan from its pixel size, the scale escala and the
    ''' origin xmin/ymin. With both offsets at zero, the left and bottom edges map straight to xmin
    ''' and ymin. Example: Width 600, escala 2 and xmin 1000 give xmaxventa = 600 / 2 + 1000 = 1300.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()

        increx = 0
        increy = 0
        increxx = increx
        increyy = increy

        xminventa = (0 - increx) / escala + xmin
        xmaxventa = ((ventaplan.Width) - increx) / escala + xmin
        yminventa = ((ventaplan.Height - ventaplan.Height) - increy) / escala + ymin
        ymaxventa = ((ventaplan.Height) - increy) / escala + ymin

    End Sub


    ''' <summary>
    ''' Closes file number numfichmedioplan, which hallar_xyacimut_pkbus reads with FileGet, and
    ''' only hides the form rather than disposing of it.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click

        FileClose(numfichmedioplan)
        Me.Hide()

    End Sub

    'SUBRUTINA PARA EL TEXTO DE PK DEL BUS 
    Private Sub Combopk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combopk.SelectedIndexChanged

        ' Loads the selected pk and up to nine following list items into pkbus1 to pkbus10, with
        ' their 1-based list positions in matpkplano(1) to (10). Each guard pos < total - k fills
        ' slot k+1 only while item pos + k exists. For 12 items and pos 5, slots 1 to 7 are filled
        ' and slots 8 to 10 keep whatever they held before.
        total = Combopk.Items.Count
        Dim pos As Integer
        pos = Combopk.SelectedIndex
        pkbus1 = Val(Combopk.Items.Item(pos))
        matpkplano(1) = pos + 1

        If pos < total - 1 Then
            pkbus2 = Val(Combopk.Items.Item(pos + 1))
            matpkplano(2) = pos + 2
        End If

        If pos < total - 2 Then
            pkbus3 = Val(Combopk.Items.Item(pos + 2))
            matpkplano(3) = pos + 3
        End If

        If pos < total - 3 Then
            pkbus4 = Val(Combopk.Items.Item(pos + 3))
            matpkplano(4) = pos + 4
        End If

        If pos < total - 4 Then
            pkbus5 = Val(Combopk.Items.Item(pos + 4))
            matpkplano(5) = pos + 5
        End If

        If pos < total - 5 Then
            pkbus6 = Val(Combopk.Items.Item(pos + 5))
            matpkplano(6) = pos + 6
        End If

        If pos < total - 6 Then
            pkbus7 = Val(Combopk.Items.Item(pos + 6))
            matpkplano(7) = pos + 7
        End If

        If pos < total - 7 Then
            pkbus8 = Val(Combopk.Items.Item(pos + 7))
            matpkplano(8) = pos + 8
        End If

        If pos < total - 8 Then
            pkbus9 = Val(Combopk.Items.Item(pos + 8))
            matpkplano(9) = pos + 9
        End If

        If pos < total - 9 Then
            pkbus10 = Val(Combopk.Items.Item(pos + 9))
            matpkplano(10) = pos + 10
        End If


        ' pkbus drives the redraw that follows, with dibuja_planta running before
        ' organiza_dibuja_cortes.
        pkbus = pkbus1
        textopk.Text = pkbus

        dibuja_planta()

        'subrutina que organiza y dibuja los cortes
        organiza_dibuja_cortes()


    End Sub

    'SUBRUTINAS PARA DESPLAMAR LA RUEDA 
    Private Sub desplamenosh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplamenosh.Click

        ' Stepping the selection back fires Combopk_SelectedIndexChanged again, which reloads the
        ' pk values and redraws; the first item is left as it is.
        If Not (Combopk.SelectedIndex = 0) Then
            Combopk.SelectedIndex = Combopk.SelectedIndex - 1
        End If
    End Sub


    Private Sub desplamash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles desplamash.Click

        Dim tam As Object
        tam = Combopk.Items.Count

        ' Advances one item unless the last one is selected; the resulting SelectedIndexChanged
        ' event does the redraw.
        If Combopk.SelectedIndex < tam - 1 Then
            Combopk.SelectedIndex = Combopk.SelectedIndex + 1
        End If

    End Sub


    ''' <summary>
    ''' Finds the alignment element whose range pkini &lt;= pkbus &lt; pkini + longini contains
    ''' pkbus and returns its plan point and azimuth in valorxp, valoryp and valorazp. Records are
    ''' read from 4 onward; if none contains pkbus, the outputs keep their earlier values. Type 1 is
    ''' solved by analiza_recta, 2 by analiza_circulo and 3 by analiza_rep_clotoide. Each solver is
    ''' fed through the shared traz fields and answers in xsal, ysal and azsal.
    ''' </summary>
    Private Sub hallar_xyacimut_pkbus()

        Dim j As Integer
        Dim tipo As String
        Dim pkini, radioini, longini, param, angini, longparcial, xxini, yyini, xxfin, yyfin As Double

        For j = 4 To totmedioplan
            FileGet(numfichmedioplan, regmedioplan, j)

            tipo = regmedioplan.ptipo
            pkini = regmedioplan.ppk
            xxini = regmedioplan.pxx
            yyini = regmedioplan.pyy
            angini = regmedioplan.paz
            radioini = regmedioplan.pradio
            longini = regmedioplan.plongi
            param = regmedioplan.pparam

            ' The end of an element is excluded, so a pk exactly on a boundary is matched by the
            ' next element's pkini case.
            If (pkbus >= pkini) And (pkbus < (pkini + longini)) Then
                ' At the element start the stored coordinates and azimuth are used directly, with
                ' no solver call.
                If (pkbus = pkini) Then
                    valorxp = xxini
                    valoryp = yyini
                    valorazp = angini
                    Exit Sub
                ElseIf Not (pkbus = pkini) Then
                    If tipo = 1 Then
                        pktraz = pkini
                        xtraz = xxini
                        ytraz = yyini
                        aztraz = angini
                        ' longitraz is the distance from the element start to pkbus; pkini 1200
                        ' and pkbus 1235.5 give 35.5.
                        longitraz = pkbus - pkini
                        analiza_recta()
                        valorxp = xsal
                        valoryp = ysal
                        valorazp = azsal

                        Exit Sub

                    ElseIf tipo = 2 Then
                        pktraz = pkini
                        xtraz = xxini
                        ytraz = yyini
                        aztraz = angini
                        longitraz = pkbus - pkini
                        radiotraz = radioini

                        analiza_circulo()
                        valorxp = xsal
                        valoryp = ysal
                        valorazp = azsal
                        Exit Sub

                    ElseIf tipo = 3 Then
                        pktraz = pkini
                        xtraz = xxini
                        ytraz = yyini
                        aztraz = angini
                        longparcial = pkbus - pkini
                        radiotraz = radioini
                        paramtraz = param

                        xxfin = xxini
                        yyfin = yyini

                        ' The previous record is read only when j > 4; on the first data record
                        ' trazoant, radioanttraz and paramanttraz keep their earlier values.
                        If j > 4 Then
                            FileGet(numfichmedioplan, regmedioplan, j - 1)
                            radioanttraz = regmedioplan.pradio
                            paramanttraz = regmedioplan.pparam
                            If regmedioplan.ptipo = 1 Then trazoant = "recta"
                            If regmedioplan.ptipo = 2 Then trazoant = "arco"
                            If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                        End If

                        ' The following record is always read, which leaves regmedioplan holding
                        ' record j + 1 when the sub returns.
                        FileGet(numfichmedioplan, regmedioplan, j + 1)
                        pkpostraz = regmedioplan.ppk
                        radiopostraz = regmedioplan.pradio
                        parampostraz = regmedioplan.pparam
                        xpostraz = regmedioplan.pxx
                        ypostraz = regmedioplan.pyy
                        azpostraz = regmedioplan.paz

                        If regmedioplan.ptipo = 1 Then trazopos = "recta"
                        If regmedioplan.ptipo = 2 Then trazopos = "arco"
                        If regmedioplan.ptipo = 3 Then trazopos = "clotoide"

                        ' Between a straight before and a clothoid after, the following element is
                        ' handed over as an arc with this element's radius and a zero parameter.
                        ' The next test does the same for the previous element when a clothoid
                        ' comes before and a straight after.
                        If trazoant = "recta" And trazopos = "clotoide" Then
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0.0
                        End If
                        If trazoant = "clotoide" And trazopos = "recta" Then
                            trazoant = "arco"
                            radioanttraz = radiotraz
                            paramanttraz = 0.0
                        End If

                        xxini = xxfin
                        yyini = yyfin

                        longitraz = longparcial
                        aztraz = angini
                        radiotraz = radioini
                        paramtraz = param

                        analiza_rep_clotoide()

                        valorxp = xsal
                        valoryp = ysal
                        valorazp = azsal
                        Exit Sub
                    End If
                End If
            End If

        Next

    End Sub


    Private Sub pinta_arco3()

        ' Draws a circular arc as 30 straight chords. Start point, azimuth and radius stay fixed
        ' in xtraz, ytraz, aztraz and radiotraz, and only longitraz changes between
        ' analiza_circulo calls, growing by longaux / 30. Each chord joins the last point to the
        ' new one.
        xtraz = xxtrazo
        ytraz = yytrazo
        aztraz = acimuttrazo
        Dim longaux As Double
        longaux = longitrazo
        radiotraz = radiotrazo
        longitraz = longaux
        Dim incre As Double
        incre = longaux / 30
        Dim xxx1, yyy1 As Double
        Dim xxx2, yyy2 As Double
        xxx1 = xtraz
        yyy1 = ytraz

        longitraz = incre

        Do
            analiza_circulo()
            xxxpos = xsal
            yyypos = ysal
            xxx1 = xxx1 - xmin
            yyy1 = yyy1 - ymin
            xxx2 = xxxpos - xmin
            yyy2 = yyypos - ymin

            ' Plan to screen: subtract the origin, scale by escala and add the offset. Then y is
            ' flipped against ventatu.Height with a 3-pixel margin, because screen y grows
            ' downward.
            xextremo1 = increx + xxx1 * escala
            yextremo1 = increy + yyy1 * escala
            yextremo1 = ventatu.Height - yextremo1 - 3
            xextremo2 = increx + xxx2 * escala
            yextremo2 = increy + yyy2 * escala
            yextremo2 = ventatu.Height - yextremo2 - 3

            pinta_recta()

            ' The chord end is kept in plan coordinates, since the origin is subtracted again on
            ' the next pass.
            xxx1 = xxxpos
            yyy1 = yyypos

            ' The 0.000001 margin lets the last step land on longaux despite rounding. For longaux
            ' 60 the steps are 2, 4, ... 60, and the loop stops once longitraz reaches 62.
            longitraz = longitraz + incre
        Loop Until longitraz > longaux + 0.000001
    End Sub

    Private Sub mat_valores_absolutos()

        Dim i As Integer
        Dim posant As Double
        Dim ang, xxini, yyini, xxfin, yyfin As Double
        Dim sentido As String
        Dim tipo As String
        Dim lonposi, lonnega, tan, seno, coseno As Double

        totlimites = 0

        For i = 1 To totcortes
            posant = matcortes(i, 0)
            xxfin = matcortes(i, 1)
            yyfin = matcortes(i, 2)
            tan = matcortes(i, 3)
            ang = matcortes(i, 4)
            lonposi = matcortes(i, 5)

            tipo = Trim(matcortesstr(i, 1))
            sentido = Trim(matcortesstr(i, 2))

            'calculo de la línea I
            If tipo = "Punto I" Then

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxfin
                mattramos(totlimites, 2) = yyfin

                xxini = xxfin
                yyini = yyfin
            End If

            If tipo = "Línea HV" Then
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxini + xxfin
                mattramos(totlimites, 2) = yyini + yyfin
                xxini = xxini + xxfin
                yyini = yyini + yyfin

            End If

            If tipo = "Línea PD" Then
                ' Slope in percent: a horizontal offset of 3.5 with tan -2 gives a vertical offset
                ' of -0.07.
                yyfin = xxfin * tan / 100
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxini + xxfin
                mattramos(totlimites, 2) = yyini + yyfin

                xxini = xxini + xxfin
                yyini = yyini + yyfin
            End If

            ' An absolute final point is stored and also becomes the new current point.
            If tipo = "Línea F" Then
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxfin
                mattramos(totlimites, 2) = yyfin

                xxini = xxfin
                yyini = yyfin
            End If

            If tipo = "Arc CA" Then

                ' For Arc CA the row's point is the centre, and the radius is its distance from
                ' the current point. The arc runs D when the centre's x is not less than the
                ' current x, otherwise I.
                lonposi = Sqrt(((xxini - xxfin) ^ 2) + ((yyini - yyfin) ^ 2))
                If (xxfin - xxini) >= 0 Then
                    sentido = "D"
                Else
                    sentido = "I"
                End If

                seno = yyini - yyfin
                coseno = xxini - xxfin
                ' Atan2 gives the direction from the centre to the current point in radians,
                ' brought into 0 to 2π before conver_pi_cen converts it through angconvert.
                angini = Atan2(seno, coseno)

                If angini < 0 Then angini = 2 * pi + angini

                angconvert = angini
                conver_pi_cen()
                angini = angconvert

                ' The converted angle is then handled on a 400 scale. A quarter turn of 100 is
                ' added for D or subtracted for I, and the result is wrapped, before it becomes
                ' the start azimuth for calcula_arco3.
                If sentido = "D" Then
                    angini = angini + 100
                    If (angini > 400) Then angini = angini - 400
                End If

                If sentido = "I" Then
                    angini = angini - 100
                    If (angini < 0) Then angini = angini + 400
                End If

                ' Arc length from the row's angle in degrees: radius 2 and ang 90 give 2π·2·90/360
                ' ≈ 3.1416.
                lonnega = 2 * pi * lonposi * ang / 360

                If sentido = "D" Then
                    ' The radius sign carries the turning direction into calcula_arco3, positive
                    ' for D and negative for I.
                    radiotrazo = lonposi
                Else
                    radiotrazo = -lonposi
                End If

                xx1 = xxini
                yy1 = yyini
                longitrazo = lonnega
                acimuttrazo = angini

                calcula_arco3()

                totlimites = totlimites + 1
                ' The two limit points are opposite corners of a square of half-side lonposi
                ' around the row's point.
                mattramos(totlimites, 1) = xxfin + lonposi
                mattramos(totlimites, 2) = yyfin + lonposi

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxfin - lonposi
                mattramos(totlimites, 2) = yyfin - lonposi

                ' calcula_arco3 leaves the arc end in xxxpos, yyypos, which becomes the current
                ' point for the next row.
                xxini = xxxpos
                yyini = yyypos
            End If

            If tipo = "Arc A" Then

                ' Arc A follows the Arc CA steps with the centre fixed at 0, 0, while its limit
                ' points are still placed around the row's xxfin, yyfin.
                lonposi = Sqrt(((xxini - 0) ^ 2) + ((yyini - 0) ^ 2))
                If (0 - xxini) >= 0 Then
                    sentido = "D"
                Else
                    sentido = "I"
                End If

                seno = yyini - 0
                coseno = xxini - 0
                angini = Atan2(seno, coseno)

                If angini < 0 Then angini = 2 * pi + angini

                angconvert = angini
                conver_pi_cen()
                angini = angconvert

                If sentido = "D" Then
                    angini = angini + 100
                    If (angini > 400) Then angini = angini - 400
                End If

                If sentido = "I" Then
                    angini = angini - 100
                    If (angini < 0) Then angini = angini + 400
                End If

                lonnega = 2 * pi * lonposi * ang / 360

                If sentido = "D" Then
                    radiotrazo = lonposi
                Else
                    radiotrazo = -lonposi
                End If

                xx1 = xxini
                yy1 = yyini
                longitrazo = lonnega
                acimuttrazo = angini

                calcula_arco3()

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxfin + lonposi
                mattramos(totlimites, 2) = yyfin + lonposi

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxfin - lonposi
                mattramos(totlimites, 2) = yyfin - lonposi

                xxini = xxxpos
                yyini = yyypos
            End If

            If tipo = "Arc FR" Then
                ' Arc FR stores the current point plus and minus the row's values, then jumps to
                ' the row's values as an absolute point.
                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxini + xxfin
                mattramos(totlimites, 2) = yyini + yyfin

                totlimites = totlimites + 1
                mattramos(totlimites, 1) = xxini - xxfin
                mattramos(totlimites, 2) = yyini - yyfin

                xxini = xxfin
                yyini = yyfin
            End If

        Next

    End Sub


    ''' <summary>
    ''' Finds the end of a circular arc without drawing, using the same 30-step march as
    ''' pinta_arco3, and returns it in xxxpos, yyypos. xx1 and yy1 are inputs but are overwritten
    ''' with the start of the last step. A zero length returns the start point at once, because a
    ''' zero step would never pass longaux.
    ''' </summary>
    Private Sub calcula_arco3()

        xtraz = xx1
        ytraz = yy1
        aztraz = acimuttrazo
        Dim longaux As Double
        longaux = longitrazo
        radiotraz = radiotrazo
        longitraz = longaux
        Dim incre As Double
        incre = longaux / 30
        If incre = 0 Then
            xxxpos = xx1
            yyypos = yy1
            Exit Sub
        End If
        Dim xxx2, yyy2 As Double
        Dim xxx1, yyy1 As Double
        xxx1 = xx1
        yyy1 = yy1
        longitraz = incre

        Do
            analiza_circulo()
            xxxpos = xsal
            yyypos = ysal
            xx1 = xxx1
            yy1 = yyy1
            xxx2 = xxxpos
            yyy2 = yyypos
            xxx1 = xxxpos
            yyy1 = yyypos

            longitraz = longitraz + incre
        Loop Until longitraz > longaux + 0.000001
    End Sub


    ''' <summary>
    ''' Builds section vertices in matvertices from the line-type rows only, skipping arcs. Column 1
    ''' holds x, column 2 y, column 3 a plan offset and column 4 the index read from matcorteejestr.
    ''' A seccion 1 call records the first centre and the rotation difang; any other value places
    ''' vertices relative to that centre, so the seccion 1 call must come first.
    ''' </summary>
    Private Sub gen_vertices(ByVal seccion As Integer, ByVal orden As Integer)       'seccion es 1 para el primer boton y 2 para el segundo

        Dim i As Integer
        Dim totposi, indicesali As Integer
        Dim sentido As String
        Dim tipo As String
        Dim xxini As Single
        Dim yyini As Single
        Dim tan As Single
        Dim ang As Single
        Dim xxini_pos As Single
        Dim yyini_pos As Single
        Dim lonposi As Single
        Dim anguloini, x2 As Single
        Dim angulovert As Single
        Dim angrapido, xincre, yincre As Single

        totposi = 0

        For i = 1 To totcortes
            xxini = matcortes(i, 1)
            yyini = matcortes(i, 2)
            tan = matcortes(i, 3)
            ang = matcortes(i, 4)
            lonposi = matcortes(i, 5)
            tipo = Trim(matcortesstr(i, 1))
            sentido = Trim(matcortesstr(i, 2))

            If sentido = "fa" Then sentido = "NO"
            If sentido = "tr" Then sentido = "SI"

            'calculo de la línea I
            If tipo = "Punto I" Then

                totposi = totposi + 1
                matvertices(totposi, 1) = xxini
                matvertices(totposi, 2) = yyini
                matvertices(totposi, 3) = 0

                xxini_pos = xxini
                yyini_pos = yyini
            End If

            If tipo = "Línea HV" Then
                xxini = xxini_pos + xxini
                yyini = yyini_pos + yyini

                totposi = totposi + 1
                matvertices(totposi, 1) = xxini
                matvertices(totposi, 2) = yyini
                matvertices(totposi, 3) = 0

                xxini_pos = xxini
                yyini_pos = yyini

            End If

            If tipo = "Línea PD" Then
                ' Same percent slope rule as in mat_valores_absolutos, applied before the offset
                ' is made absolute.
                yyini = xxini * tan / 100
                xxini = xxini_pos + xxini
                yyini = yyini_pos + yyini

                totposi = totposi + 1
                matvertices(totposi, 1) = xxini
                matvertices(totposi, 2) = yyini
                matvertices(totposi, 3) = 0

                xxini_pos = xxini
                yyini_pos = yyini

            End If

            If tipo = "Línea F" Then

                totposi = totposi + 1
                matvertices(totposi, 1) = xxini
                matvertices(totposi, 2) = yyini
                matvertices(totposi, 3) = 0

                xxini_pos = xxini
                yyini_pos = yyini
            End If

        Next

        ' totcont keeps the vertex count for both placement loops below.
        totcont = totposi

        'RUTINA PARA EL CALCULO DE LAS Xs CUANDO SE PULSAN LOS BOTONES CABECERA Y COLAS
        'RUTINA PARA PRIMER CORTE EN EJE DE PLANTA
        angrapido = 0.017453292 'pi/180, constante que nos convierte los grados a radianes

        If seccion = 1 Then
            centroAZ = Val(matcorteejestr(orden, 1))
            centroX = Val(matcorteejestr(orden, 2))
            centroY = Val(matcorteejestr(orden, 3))
            indicesali = Val(matcorteejestr(orden, 5))

            ' difang rotates the first section's azimuth onto 400; centroAZ 350 gives 50.
            difang = 400 - centroAZ

            ' With seccion 1 the vertices stay in section coordinates, with column 3 cleared and
            ' every vertex carrying indicesali.
            For i = 1 To totcont
                matvertices(i, 3) = 0
                matvertices(i, 4) = indicesali
            Next
        End If

        'RUTINA PARA SEGUNDO CORTE EN EJE PLANTA
        If Not (seccion = 1) Then
            centroAZotro = Val(matcorteejestr(orden, 1))
            centroXotro = Val(matcorteejestr(orden, 2))
            centroYotro = Val(matcorteejestr(orden, 3))
            indicesali = Val(matcorteejestr(orden, 5))

            ' dista is the plan distance between the first and second section centres.
            dista = Math.Sqrt(((centroX - centroXotro) ^ 2) + ((centroY - centroYotro) ^ 2))
            dista = Math.Abs(dista)

            ' The second centre's azimuth is turned by the same difang: 360 with difang 50 gives
            ' 410, wrapped to 10.
            anguloini = centroAZotro + difang

            If anguloini > 400 Then
                anguloini = anguloini - 400
            End If

            ' After the conver_cente_sexa call, anguloini is used on a 360 scale, with angrapido
            ' turning it into radians for Cos and Sin.
            conver_cente_sexa(anguloini)
            xincre = dista * Cos(anguloini * angrapido)
            yincre = dista * Sin(anguloini * angrapido)

            ' Vertex 1 is moved first because every other vertex is placed from its updated
            ' position. Column 3 takes the plan offset while column 2 keeps the section height.
            matvertices(1, 1) = matvertices(1, 1) + xincre
            matvertices(1, 3) = yincre
            matvertices(1, 4) = indicesali

            For i = 2 To totcont

                x2 = matvertices(i, 1)

                ' Negative x is laid out at +90 from anguloini and positive x at -90. An x2 of 0
                ' keeps the previous angulovert, but its zero distance adds nothing.
                If x2 < 0 Then
                    angulovert = anguloini + 90
                    If angulovert > 360 Then
                        angulovert = angulovert - 360
                    End If
                End If

                If x2 > 0 Then
                    angulovert = anguloini - 90
                    If angulovert < 0 Then
                        angulovert = angulovert + 360
                    End If
                End If

                x2 = Math.Abs(x2)

                xincre = x2 * Cos(angulovert * angrapido)
                yincre = x2 * Sin(angulovert * angrapido)

                ' Each vertex ends at vertex 1 plus its own distance along the perpendicular, so
                ' its original x is replaced rather than shifted.
                matvertices(i, 1) = matvertices(1, 1) + xincre
                matvertices(i, 3) = matvertices(1, 3) + yincre

            Next
        End If
    End Sub

End Class
