' Computes geometric parameters for each element of the alignment list alisteje, and handles the
' capture and measure toolbar buttons. rut_calcula_parametros reads each element together with its
' successor and writes results back into the same slot. Straight elements get a slope and
' intercept. Curved elements get a centre point and two perpendicular azimuths. Angles are in
' gradians, wrapped into 0 to 400. Centre points come from the shared trace fields (pktraz,
' aztraz, xtraz, ytraz, radiotraz, paramtraz, longitraz): they are set, analiza_recta is called,
' and the result is read back from xp and yp.
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    'Variables locales a este formulario-------------------------------------


    Private Sub rut_calcula_parametros()
        '-----------------------------
        'trata todos los puntos excepto los límites
        'calcula parámetros asocidos a la línea poligonal  
        '-----------------------------
        Dim zz As Double
        ' The loop runs from inc to toteje - 2 because each pass reads the element at kk + 1. The
        ' last element is therefore never processed, and a list of fewer than two elements makes
        ' no pass.
        Dim inc As Integer = 0

        Dim x1, y1, x2, y2, paramcurv, rad As Double

        Dim xposteal, yposteal, acimposteal, radposteal As Double
        Dim xancal, yancal, acimanteal, radanteal As Double
        Dim xpropio, ypropio, acimpropio, pksprop As Double
        Dim tipoprop, tipoanteal, tipoposteal As Integer
        Dim M1, N1, M2, N2, M3, N3 As Double
        Dim XX, YY As Double
        Dim kk As Integer
        Dim G As Double

        '--------------------------------------------------
        ' Recorre las recta buscando la intersección entre 
        ' las prolongaciones a los dos lados
        '--------------------------------------------------
        For kk = inc To toteje - 2

            '--------------------------------------------------
            ' Tipo, coordenadas y acimut del elemento anterior
            '--------------------------------------------------
            If kk <> 0 Then
                ' elementoeje is a shared field that is reused for the previous, next and current
                ' element in turn.
                elementoeje = alisteje(kk - 1)
                tipoanteal = elementoeje.protipo
                xancal = elementoeje.proX
                yancal = elementoeje.proY
                acimanteal = elementoeje.proAz
                radanteal = elementoeje.proradio
            End If

            '--------------------------------------------------
            ' Tipo, coordenadas y acimut del tramo posterior al elemento
            '--------------------------------------------------
            elementoeje = alisteje(kk + 1)
            tipoposteal = elementoeje.protipo
            xposteal = elementoeje.proX
            yposteal = elementoeje.proY
            acimposteal = elementoeje.proAz
            radposteal = elementoeje.proradio
            ' The current element is reloaded last, so the writes below land on it before it is
            ' stored back into alisteje(kk).
            elementoeje = alisteje(kk)

            '--------------------------------------------------
            ' Tipo, coordenadas y acimut del propio elemento
            '--------------------------------------------------
            tipoprop = elementoeje.protipo
            xpropio = elementoeje.proX
            ypropio = elementoeje.proY
            acimpropio = elementoeje.proAz
            pksprop = elementoeje.prolongitud
            rad = elementoeje.proradio
            paramcurv = elementoeje.proparam
            ' These are reset on each pass so a new element does not inherit values. For example,
            ' a type 2 element with a zero radius takes neither sign branch and stores 0 for both
            ' perpendicular azimuths.
            XX = 0.0
            YY = 0.0
            x1 = 0.0
            y1 = 0.0


            '--------------------------------------------------
            ' Coge la M1, N1
            '--------------------------------------------------
            M1 = 0
            N1 = 0

            If tipoprop = 1 Then
                ' Line through the element's own start and its successor's start. With (0,0) and
                ' (10,5), M1 = (0-5)/(0-10) = 0.5 and N1 = (0*5-10*0)/(0-10) = 0. Equal X values
                ' give an infinite or NaN Double, not an exception.
                M1 = (ypropio - yposteal) / (xpropio - xposteal)
                N1 = (xpropio * yposteal - xposteal * ypropio) / (xpropio - xposteal)
                elementoeje.proM = M1
                elementoeje.proN = N1
            End If

            If tipoprop = 2 Then
                If rad > 0 Then
                    ' The sign of the radius picks the side. A positive radius turns the azimuth
                    ' +100 gradians, a right angle, and a negative one turns it -100. For example,
                    ' 350 + 100 = 450, which wraps to 50.
                    zz = acimpropio + 100

                    If zz > 400.0 Then
                        zz = zz - 400.0
                    End If
                End If
                If rad < 0 Then
                    zz = acimpropio - 100
                    If zz < 0 Then
                        zz = zz + 400.0
                    End If
                End If
                ' Traces from the element's start along the perpendicular for a length of |rad|,
                ' with zero radius and parameter. The point left in xp and yp is stored as the
                ' centre.
                pktraz = 0.0
                aztraz = zz
                xtraz = xpropio
                ytraz = ypropio
                radiotraz = 0.0
                paramtraz = 0.0
                If rad > 0 Then
                    longitraz = rad
                Else
                    longitraz = -rad
                End If
                Call analiza_recta()
                XX = xp
                YY = yp
                elementoeje.proXcentro = XX
                elementoeje.proYcentro = YY

                ' These perpendiculars turn the opposite way from zz, so they point from the
                ' centre outward to the start and end points. For example, with azimuth 100 and
                ' rad > 0, zz is 200 and x1 is 0.
                If rad < 0 Then
                    x1 = acimpropio + 100.0
                    If x1 > 400.0 Then
                        x1 = x1 - 400.0
                    End If
                End If

                If rad > 0 Then
                    x1 = acimpropio - 100.0
                    If x1 < 0 Then
                        x1 = x1 + 400.0
                    End If
                End If

                If rad < 0 Then
                    y1 = acimposteal + 100.0
                    If y1 > 400.0 Then
                        y1 = y1 - 400.0
                    End If
                End If

                If rad > 0 Then
                    y1 = acimposteal - 100.0
                    If y1 < 0 Then
                        y1 = y1 + 400.0
                    End If
                End If
                ' Both perpendicular azimuths stay 0 when rad is zero.
                elementoeje.proAzperpen1 = x1
                elementoeje.proAzperpen2 = y1

            End If

            'calculo de la M2, N2 para recta trazada desde arranque de la recta actual
            If tipoprop = 3 Then
                ' Type 3 always turns +100, whatever the sign of the radius. A 100-unit trace
                ' gives a second point, so the normal at the start can be written as y = M2·x +
                ' N2.
                zz = acimpropio + 100.0
                If zz > 400.0 Then
                    zz = zz - 400.0
                End If
                pktraz = 0.0
                aztraz = zz
                xtraz = xpropio
                ytraz = ypropio
                radiotraz = 0.0
                paramtraz = 0.0
                longitraz = 100.0
                Call analiza_recta()
                x2 = xp
                y2 = yp
                M2 = (ypropio - y2) / (xpropio - x2)
                N2 = (xpropio * y2 - x2 * ypropio) / (xpropio - x2)

                'calculo de la M3, N3 para recta trazada desde el elemento posterior
                zz = acimposteal + 100.0
                If zz > 400.0 Then
                    zz = zz - 400.0
                End If
                pktraz = 0.0
                aztraz = zz
                xtraz = xposteal
                ytraz = yposteal
                radiotraz = 0.0
                paramtraz = 0.0
                longitraz = 100.0
                Call analiza_recta()
                x2 = xp
                y2 = yp
                M3 = (yposteal - y2) / (xposteal - x2)
                N3 = (xposteal * y2 - x2 * yposteal) / (xposteal - x2)

                '--------------------------------------------------
                ' Calcula intersección entre la dos rectas
                ' Donde se corta la prolongación
                '--------------------------------------------------
                XX = (N2 - N3) / (M3 - M2)
                YY = N2 + M2 * XX

                elementoeje.proXcentro = XX
                elementoeje.proYcentro = YY

                '--------------------------------------------------
                ' Calcular angulo entre ambas rectas, a partir de 
                ' la intersección en el centro.
                '--------------------------------------------------
                Call halla_angulo_centesimal(XX, YY, xpropio, ypropio, G)
                x1 = G
                Call halla_angulo_centesimal(XX, YY, xposteal, yposteal, G)
                y1 = G
                elementoeje.proAzperpen1 = x1
                elementoeje.proAzperpen2 = y1
            End If
            ' Every processed element records its successor's start as its own end point, whatever
            ' its type. It is then written back to the list.
            elementoeje.proX2 = xposteal
            elementoeje.proY2 = yposteal
            alisteje(kk) = elementoeje
        Next kk
    End Sub

    Private Sub ToolCaptura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolCaptura.Click
        ' Toggles capture mode and swaps the button image between the resource names held in
        ' AAcaptura and AAcaptura2.
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If
    End Sub

    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolMedir.Click
        ' Focus moves to Panel1 so later mouse and key input goes there. Then the measure action
        ' is recorded in accionmom.
        Panel1.Focus()
        '-----------------------------
        'Categoria: Control 
        '-----------------------------
        accionmom = 1012

        '-----------------------------
        'Cambia icono del ratón 
        '-----------------------------
        ventapunt.Cursor = Cursors.Cross
        ToolProceso1.Text = "Señalar primer punto"

        ' The four text and info pairs are shown and cleared so the measurement starts with empty
        ' readouts.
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
End Class
