' Recomputes the vertical alignment held as fixed-size records 4 to totmedio in the random-access
' file numfichmedio, and runs the measure and ground-profile tools of the elevation view.
' recalcular_trazado walks the records and derives each point's entry and exit grades from its
' neighbours' apk and acota values. It then resizes each point's span apkinitram to apkfintram
' from akv. rut_buscarextremo_trazoeje_trazofondo reads those spans to snap a click to the nearest
' point, curve end or ground segment end in alistLongi. The measure tool moves through accionmom
' states: rut_dibuja_NoPermanentes draws on gmom between cxx2mom/cyy2mom and cxx3mom/cyy3mom, and
' Escape clears state 2012.
Imports System.math

Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form
#Region "Variables"

#End Region

#Region "Calcular cota del extremo final de una tramo, en el caso de que la regla es extender la última cota"
    ''' <summary>
    ''' Rebuilds grades and curve spans after points change, rewriting records in place; each record
    ''' is read with FileGet into regmedioalza, edited and put back, so fields not set here keep
    ''' their stored values.
    ''' </summary>
    Private Sub recalcular_trazado()

        Dim pdpn, pdp, pdpc As Double
        Dim tt As Integer

        ' Copies of record fields: names ending in n hold the previous record, names ending in c
        ' hold the next record, and plain names hold the current one.
        Dim y1, y2, lado, longi1, penent1, pensal1, initram1, fintram1 As Double
        Dim y1n, ladon, longi1n, penent1n, pensal1n, initram1n, fintram1n As Double
        Dim ladoc, longi1c, penent1c, pensal1c, initram1c, fintram1c As Double
        Dim j As Integer

        ' With record 4 alone there are no neighbours, so its length and grades are zeroed and its
        ' span collapses onto its own apk.
        If totmedio = 4 Then
            FileGet(numfichmedio, regmedioalza, 4)
            pdp = regmedioalza.apk
            y1 = regmedioalza.acota
            lado = regmedioalza.akv
            longi1 = regmedioalza.alongi
            penent1 = regmedioalza.apenentra
            pensal1 = regmedioalza.apensale
            initram1 = regmedioalza.apkinitram
            fintram1 = regmedioalza.apkfintram

            regmedioalza.alongi = 0
            regmedioalza.apenentra = 0
            regmedioalza.apensale = 0
            regmedioalza.apkinitram = pdp
            regmedioalza.apkfintram = pdp
            '------------------------
            FilePut(numfichmedio, regmedioalza, 4)
            '-------------------------------

        ElseIf totmedio = 5 Then
            'PDP inicial
            FileGet(numfichmedio, regmedioalza, 5)

            ' With records 4 and 5, the last record has no following straight, so its span ends at
            ' its own apk and its exit grade is zeroed; record 4 is left as stored.
            regmedioalza.apkfintram = regmedioalza.apk
            '-----------------------------
            regmedioalza.apensale = 0
            '------------------------
            FilePut(numfichmedio, regmedioalza, 5)
            '-------------------------------

        ElseIf tt = totmedio And totmedio > 4 Then
            'PDP anterior inicial
            FileGet(numfichmedio, regmedioalza, totmedio - 1)
            pdpn = regmedioalza.apk
            y1n = regmedioalza.acota
            ladon = regmedioalza.akv
            longi1n = regmedioalza.alongi
            penent1n = regmedioalza.apenentra
            pensal1n = regmedioalza.apensale
            initram1n = regmedioalza.apkinitram
            fintram1n = regmedioalza.apkfintram
            'PDP ultimo pulsado
            FileGet(numfichmedio, regmedioalza, totmedio)
            pdp = regmedioalza.apk
            y1 = regmedioalza.acota
            lado = regmedioalza.akv
            longi1 = regmedioalza.alongi
            penent1 = regmedioalza.apenentra
            pensal1 = regmedioalza.apensale
            initram1 = regmedioalza.apkinitram
            fintram1 = regmedioalza.apkfintram
            '-----------------------------------
            'PSEUDO-PORFIA cambio la cota del pdp ultimo pulsado
            penent1 = 100 * ((y1 - y1n) / (pdp - pdpn))
            ' The previous record's exit grade and the last record's entry grade are the same
            ' straight, so both take the grade just computed.
            pensal1n = penent1
            If ladon = 0 Then
                initram1n = initram1n  'para no acumular errores y no se corra el initram
                fintram1n = pdp
                initram1 = pdp 'para evitar opcion ? de la parte superior
                fintram1 = pdp 'para evitar opcion ? de la parte superior
            End If
            If ladon <> 0 Then
                ' The previous curve length is akv times the change between its stored entry grade
                ' and the new exit grade, centred on its apk.
                longi1n = ladon * ((pensal1n - penent1n) / 100)
                If longi1n < 0 Then longi1n = -longi1n
                initram1n = pdpn - (longi1n / 2)
                fintram1n = pdpn + (longi1n / 2)
                initram1 = fintram1n 'para evitar opcion ? de la parte superior
                fintram1 = pdp
            End If
            '------------------------------------
            FileGet(numfichmedio, regmedioalza, totmedio - 1)
            regmedioalza.apensale = pensal1n
            regmedioalza.apkinitram = initram1n
            regmedioalza.apkfintram = fintram1n
            FilePut(numfichmedio, regmedioalza, totmedio - 1)
            'EL RESTO
            FileGet(numfichmedio, regmedioalza, totmedio)
            regmedioalza.apenentra = penent1
            regmedioalza.apkinitram = initram1
            regmedioalza.apkfintram = fintram1
            FilePut(numfichmedio, regmedioalza, totmedio)
        End If

        '----------------------PDP--------------------------------------------------
        If totmedio > 5 Then
            ' Each pass handles interior record j with neighbours j-1 and j+1, writing j-1, then
            ' j+1, then j; the next pass rereads j as its previous record and j+1 as its current
            ' one, so it sees these writes.
            For j = 5 To totmedio - 1
                'Penultimo
                FileGet(numfichmedio, regmedioalza, j - 1)
                pdpn = regmedioalza.apk
                y1n = regmedioalza.acota
                ladon = regmedioalza.akv
                longi1n = regmedioalza.alongi
                penent1n = regmedioalza.apenentra
                pensal1n = regmedioalza.apensale
                initram1n = regmedioalza.apkinitram
                fintram1n = regmedioalza.apkfintram
                'Siguiente
                FileGet(numfichmedio, regmedioalza, j + 1)
                pdpc = regmedioalza.apk
                y2 = regmedioalza.acota
                ladoc = regmedioalza.akv
                longi1c = regmedioalza.alongi
                penent1c = regmedioalza.apenentra
                pensal1c = regmedioalza.apensale
                initram1c = regmedioalza.apkinitram
                fintram1c = regmedioalza.apkfintram
                'Actual
                FileGet(numfichmedio, regmedioalza, j)
                pdp = regmedioalza.apk
                y1 = regmedioalza.acota
                lado = regmedioalza.akv
                longi1 = regmedioalza.alongi
                penent1 = regmedioalza.apenentra
                pensal1 = regmedioalza.apensale
                initram1 = regmedioalza.apkinitram
                fintram1 = regmedioalza.apkfintram
                '__________________________________
                'PSEUDO-PORFIA: cambio la cota del pdp actual y net
                penent1 = 100 * ((y1 - y1n) / (pdp - pdpn))
                ' Grades are percent over the straight to each neighbour: apk 100 to 200 with
                ' acota 10 to 12 gives an entry grade of 2. Equal apk values give an infinite or
                ' NaN grade, since these are Double divisions.
                pensal1 = 100 * ((y2 - y1) / (pdpc - pdp))
                'parto penetr y salid
                pensal1n = penent1
                penent1c = pensal1
                '-----------------------
                If pensal1 - penent1 > 0 Then
                    ' akv keeps its size but takes the sign of the grade change: positive when the
                    ' exit grade is larger, negative otherwise, equal grades included.
                    lado = Abs(lado)
                Else
                    lado = -Abs(lado)
                End If
                ' A zero akv means no curve, so the current span runs from its own apk to the next
                ' record's apk.
                If lado = 0 Then
                    initram1 = pdp
                    fintram1 = pdpc 'para evitar opcion ? de la parte superior (causa de inventarse PDP c)
                    longi1 = 0
                End If
                If lado <> 0 Then  'obliga a dar lado a la hora de hacer la medida, no momento señalar y substituir punto de medir
                    ' Length is akv times the grade change over 100, made positive and centred on
                    ' apk: akv -5000 with grades 2 then -1 gives 150, so the span is apk-75 to
                    ' apk+75.
                    longi1 = lado * ((pensal1 - penent1) / 100)
                    If longi1 < 0 Then longi1 = -longi1
                    initram1 = pdp - (longi1 / 2)
                    fintram1 = pdp + (longi1 / 2)
                End If
                ' This must follow the current span: a previous record without a curve ends at the
                ' current curve start, or at the current apk when there is no curve.
                If ladon = 0 Then
                    If lado = 0 Then fintram1n = pdp
                    If lado <> 0 Then fintram1n = initram1
                End If
                If ladon <> 0 Then
                    ' The previous curve is resized from its stored entry grade and its new exit
                    ' grade; a current record without a curve then starts where that curve ends.
                    longi1n = ladon * ((pensal1n - penent1n) / 100)
                    If longi1n < 0 Then longi1n = -longi1n
                    initram1n = pdpn - (longi1n / 2)
                    fintram1n = pdpn + (longi1n / 2)
                    If lado = 0 Then initram1 = fintram1n 'para evitar opcion ? de la parte superior
                End If
                '_________________________________
                '_________________________________
                'FALTA 1ªcorrec
                FileGet(numfichmedio, regmedioalza, j - 1)
                ' Record j-1 is reread before writing, so only its exit grade and span change.
                regmedioalza.apensale = pensal1n
                regmedioalza.apkinitram = initram1n
                regmedioalza.apkfintram = fintram1n
                FilePut(numfichmedio, regmedioalza, j - 1)
                '_______________________________________
                '-------------------------------------
                'FALTA 2ªcorrec
                If ladoc = 0 Then
                    ' With no curve at the next record, a current record without a curve runs to
                    ' the next apk, while a current curve moves the next span's start to that
                    ' curve's end.
                    If lado = 0 Then fintram1 = pdpc
                    If lado <> 0 Then initram1c = fintram1 'para evitar opcion ? de la parte superior (causa de inventarse PDP c)
                End If
                If ladoc <> 0 Then
                    ' The next curve is resized from its new entry grade and stored exit grade; a
                    ' current record without a curve ends where that curve begins.
                    longi1c = ladoc * ((pensal1c - penent1c) / 100)
                    If longi1c < 0 Then longi1c = -longi1c
                    initram1c = pdpc - (longi1c / 2)
                    fintram1c = pdpc + (longi1c / 2)
                    If lado = 0 Then fintram1 = initram1c
                End If
                FileGet(numfichmedio, regmedioalza, j + 1)
                regmedioalza.apenentra = penent1c
                regmedioalza.apkinitram = initram1c
                regmedioalza.apkfintram = fintram1c
                ' When j+1 is the last record, nothing follows it, so its exit grade is zeroed and
                ' its span ends at its own apk, as in the two-record case.
                If j = totmedio - 1 Then
                    regmedioalza.apensale = 0
                    regmedioalza.apkfintram = regmedioalza.apk
                End If
                FilePut(numfichmedio, regmedioalza, j + 1)
                '-------------------------------------------------------------------------------
                'ACTUAL
                FileGet(numfichmedio, regmedioalza, j)
                ' The sign-adjusted akv is stored, so a later pass sizes this curve with the sign
                ' it gets here.
                regmedioalza.akv = lado
                regmedioalza.alongi = longi1
                regmedioalza.apenentra = penent1
                regmedioalza.apensale = pensal1
                regmedioalza.apkinitram = initram1
                regmedioalza.apkfintram = fintram1
                FilePut(numfichmedio, regmedioalza, j)
                '---------------------------------------------------------------------------------------
            Next
        End If
    End Sub
#End Region

#Region "Definición herramientas"
    ''' <summary>
    ''' Starts the measure tool in accionmom 1012 with a cross cursor and a first-point prompt, and
    ''' shows the four info labels empty for the readouts rut_dibuja_NoPermanentes writes.
    ''' </summary>
    Private Sub ToolMedir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMedir.Click

        Panel1.Focus()
        accionmom = 1012
        ventaalza.Cursor = Cursors.Cross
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

    Private Sub ToolCaptura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click

        ' Toggles capturar and shows the matching toolbar image, looked up by the resource name in
        ' AAcaptura2 when on and AAcaptura when off.
        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If

    End Sub
#End Region

#Region "Para substituircrear Longi, Parcial y las herramientas de deshacer. Pulsado izq. en alzado"

    'Para substituircrear Longi, Parcial y las herramientas de deshacer.
    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)

        ' Returns in Xextrem and Yextrem the candidate nearest the click among alignment points,
        ' curve ends and visible ground segment ends, or 99999 for both when none is near enough.
        Dim y1n, pdpn, y1, pdp, y2, pdpc As Double
        Dim i As Integer
        Dim initram1, fintram1, penent1, pensal1, Cota_ini1, Cota_fin1 As Double
        Dim regtrazos As regisfondo
        Dim distancia, distancia1, x1, y11, x2, y22 As Double
        Dim trazomasproximo As String = ""

        ' 99999 marks no hit for callers and also seeds the nearest distance, so a candidate must
        ' be closer than that to count.
        Xextrem = 99999
        Yextrem = 99999
        distancia = 99999
        distancia1 = 99999
        Dim codtrazo As Integer = 0
        Dim codtrazofondo As Integer = -1


        '-----Puntos de medio y trozos de medio
        For i = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, i)
            pdp = regmedioalza.apk
            y1 = regmedioalza.acota

            '1º posicion sobre eje
            distancia = Math.Sqrt(((coordenadax - pdp) * relacionejes) ^ 2 + (coordenaday - y1) ^ 2)
            If distancia < distancia1 Then
                distancia1 = distancia
                codtrazo = i
                trazomasproximo = "eje"
            End If

            '2º posicion sobre trozo inclinado
            If regmedioalza.akv <> 0 Then
                'PDP anterior 
                If i > 4 Then
                    FileGet(numfichmedio, regmedioalza, i - 1)
                    pdpn = regmedioalza.apk
                    y1n = regmedioalza.acota
                End If
                FileGet(numfichmedio, regmedioalza, i)
                pdpc = regmedioalza.apk
                y2 = regmedioalza.acota
                initram1 = regmedioalza.apkinitram
                fintram1 = regmedioalza.apkfintram
                penent1 = regmedioalza.apenentra
                pensal1 = regmedioalza.apensale
                'primer tanteo (sin pseudoporfías) de cota extremos
                'coordenadax (en mm), pdpn y pdp(en px), y1n e y1(en mm).
                Cota_ini1 = y1n + ((initram1 - pdpn) * (penent1 / 100))
                ' Curve end elevations are projected along each grade: y1n 10, pdpn 100, penent1 2
                ' and initram1 150 give Cota_ini1 11; the exit end projects from record i itself
                ' with pensal1.
                Cota_fin1 = y2 + ((fintram1 - pdpc) * (pensal1 / 100))
                ' These elevations are written back to record i, so the search itself updates
                ' acotainitram and acotafintram, which the eje_initram and eje_fintram cases read
                ' below.
                FileGet(numfichmedio, regmedioalza, i)
                regmedioalza.acotainitram = Cota_ini1
                regmedioalza.acotafintram = Cota_fin1
                FilePut(numfichmedio, regmedioalza, i)
                x1 = regmedioalza.apkinitram
                y11 = Cota_ini1
                distancia = Math.Sqrt(((coordenadax - x1) * relacionejes) ^ 2 + (coordenaday - y11) ^ 2)
                If distancia < distancia1 Then
                    distancia1 = distancia
                    codtrazo = i
                    trazomasproximo = "eje_initram"
                End If
                x1 = regmedioalza.apkfintram
                y11 = Cota_fin1
                distancia = Math.Sqrt(((coordenadax - x1) * relacionejes) ^ 2 + (coordenaday - y11) ^ 2)
                If distancia < distancia1 Then
                    distancia1 = distancia
                    codtrazo = i
                    trazomasproximo = "eje_fintram"
                End If
            End If
        Next i
        '-----Trozos de fondo
        If alistLongi.Count <> 0 And verlongitudinal = True Then
            ' Ground segments count only when verlongitudinal is set; both ends of each alistLongi
            ' entry are candidates, and codtrazofondo keeps the entry index apart from codtrazo.
            For i = 0 To alistLongi.Count - 1
                regtrazos = alistLongi.Item(i)
                x1 = regtrazos.fx1
                y11 = regtrazos.fy1
                x2 = regtrazos.fx2
                y22 = regtrazos.fy2

                distancia = Math.Sqrt(((coordenadax - x1) * relacionejes) ^ 2 + (coordenaday - y11) ^ 2)
                If distancia < distancia1 Then
                    distancia1 = distancia
                    codtrazofondo = i
                    trazomasproximo = "fondo1"
                End If

                distancia = Math.Sqrt(((coordenadax - x2) * relacionejes) ^ 2 + (coordenaday - y22) ^ 2)
                If distancia < distancia1 Then
                    distancia1 = distancia
                    codtrazofondo = i
                    trazomasproximo = "fondo2"
                End If
            Next
        End If

        ' The nearest candidate is accepted only when escala times its distance over relacionejes
        ' is below Npixels; trazomasproximo then picks which stored coordinates are returned.
        If escala * Math.Abs(distancia1) / relacionejes < Npixels Then

            '---------------------------------Substituir
            If trazomasproximo = "eje" Then
                FileGet(numfichmedio, regmedioalza, codtrazo)
                Xextrem = regmedioalza.apk
                Yextrem = regmedioalza.acota  '*********expresada en mm
            End If

            '-----------ORG solo mas proximo a ejes initram
            If trazomasproximo = "eje_initram" Then
                FileGet(numfichmedio, regmedioalza, codtrazo)
                Xextrem = regmedioalza.apkinitram
                Yextrem = regmedioalza.acotainitram  '*********expresada en mm
            End If

            '-------------ORG solo mas proximo a ejes fintram
            If trazomasproximo = "eje_fintram" Then
                FileGet(numfichmedio, regmedioalza, codtrazo)
                Xextrem = regmedioalza.apkfintram
                Yextrem = regmedioalza.acotafintram  '*********expresada en mm
            End If

            '--------------------------------Substituir
            If trazomasproximo = "fondo1" Then
                regtrazos = alistLongi.Item(codtrazofondo)
                Xextrem = regtrazos.fx1
                Yextrem = regtrazos.fy1
            End If

            If trazomasproximo = "fondo2" Then
                regtrazos = alistLongi.Item(codtrazofondo)
                Xextrem = regtrazos.fx2
                Yextrem = regtrazos.fy2
            End If

        Else
            Xextrem = 99999
            Yextrem = 99999

        End If
    End Sub
    'Para deshacer, igual a la de la BROCA: deshace acciones que requieren dos clicks
    Private Sub rut_deshabilitar_acciones()

        ' Only state 2012, where the measure line follows the cursor, is cancelled: accionmom
        ' returns to 0, the readouts are hidden and cleared, and the cursor is reset.
        If accionmom = 2012 Then
            accionmom = 0
            Me.dinamicDist.Visible = False

            ToolProceso1.Text = ""
            Me.ToolText1.Visible = False
            Me.ToolInfo1.Visible = False
            Me.ToolInfo1.Text = ""
            Me.ToolText2.Visible = False
            Me.ToolInfo2.Visible = False
            Me.ToolInfo2.Text = ""
            Me.ToolText3.Visible = False
            Me.ToolInfo3.Visible = False
            Me.ToolInfo3.Text = ""
            Me.ToolText4.Visible = False
            Me.ToolInfo4.Visible = False
            Me.ToolInfo4.Text = ""

            ventaalza.Cursor = Cursors.Default
            ventaalza.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Draws the temporary overlay for the current measure state: a rectangle for 2010, a line with
    ''' four readouts for 2012; other states draw nothing.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()
        Dim ltoty, ltotx, f2, e2 As Single
        Dim respen As Double
        Dim xc, yc As Single
        Dim xd, yd As Single


        'los label de las tolinfo
        If accionmom = 2010 Then 'señalado punto final
            ' Data to screen: x is (value - xmin) * escalax + increx, and y is subtracted from
            ' ventaalza.Height less 3 and increy, so larger values are drawn higher.
            e2 = ((cxx2mom - xmin) * escalax) + increx
            f2 = -(((cyy2mom - ymin) * escalay) + increy + 3 - ventaalza.Height)
            xd = ((cxx3mom - xmin) * escalax) + increx
            yd = -(((cyy3mom - ymin) * escalay) + increy + 3 - ventaalza.Height)
            ' Corners are swapped so DrawRectangle gets the top-left corner and a non-negative
            ' width and height, whichever way the points were picked.
            If xd < e2 Then
                xc = xd
                xd = e2
                e2 = xc
            End If
            If yd < f2 Then
                yc = yd
                yd = f2
                f2 = yc
            End If

            ltoty = yd - f2
            ltotx = xd - e2

            ' ventaalza is refreshed before each draw, so the overlay is drawn after the control
            ' repaints.
            ventaalza.Refresh()
            gmom.DrawRectangle(pmom, e2, f2, ltotx, ltoty)
        End If

        'AUN no ha llegado el punto o vinimos de deshacer puntomedio --> dar las cotas iniciales
        If accionmom = 2012 Then  ' Me han llamado desde puntomedio ya antes
            cxx3mom = coordenadax ' la redefino por si ha hecho un deshacer 
            cyy3mom = coordenaday

            e2 = ((cxx2mom - xmin) * escalax) + increx
            f2 = -(((cyy2mom - ymin) * escalay) + increy + 3 - ventaalza.Height)
            xd = ((cxx3mom - xmin) * escalax) + increx
            yd = -(((cyy3mom - ymin) * escalay) + increy + 3 - ventaalza.Height)
            ' Run and rise are in data units, not pixels; the run is made positive so the grade's
            ' sign follows the rise alone, and a zero run becomes 0.00001 to avoid dividing by
            ' zero.
            ltoty = cyy3mom - cyy2mom
            ltotx = cxx3mom - cxx2mom
            If ltotx = 0 Then ltotx = 0.00001
            If ltotx < 0 Then ltotx = -ltotx
            ' Example: dx -20 and dy 1 give ltotx 20 and a grade of 5 %. Large grades are
            ' capped for display.
            respen = 100 * ltoty / ltotx
            If respen > 999999 Then respen = 999999.999
            If respen < -999999 Then respen = -999999.999

            ' This distance uses plain data coordinates, without the relacionejes weighting used
            ' for snapping.
            distanciamedida = System.Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            ventaalza.Refresh()
            gmom.DrawLine(pmom, e2, f2, xd, yd)
            ToolInfo1.Text = Format(ltotx, "0.000")
            ToolInfo2.Text = Format(ltoty, "0.000")
            ToolInfo3.Text = Format(respen, "0.000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")
        End If 'acción 2012

    End Sub
#End Region


    ''' <summary>
    ''' Escape cancels through rut_deshabilitar_acciones, so it only has an effect in accionmom
    ''' 2012.
    ''' </summary>
    Private Sub formentraalzaman_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            rut_deshabilitar_acciones()
        End If

    End Sub


#Region "Añadir trazo fondo longitudinal, subsituir Longi, Mover Longi"

    ''' <summary>
    ''' The menu and toolstrip add and replace items all store their mode string in vcadena1 and
    ''' pass it to rut_Fondos.
    ''' </summary>
    Private Sub AñadirLongitudinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AñadirLongitudinalToolStripMenuItem.Click

        Modul_variables.vcadena1 = "añadir"
        rut_Fondos(vcadena1)
    End Sub

    Private Sub SubstituirLongitudinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubstituirLongitudinalToolStripMenuItem.Click

        vcadena1 = "substituir"
        rut_Fondos(vcadena1)
    End Sub

    ''' <summary>
    ''' Drops every ground segment, clears fondoalzacargado and redraws; the replace and delete
    ''' toolstrip buttons are hidden because no segment remains.
    ''' </summary>
    Private Sub EliminarLongitudinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminarLongitudinalToolStripMenuItem.Click

        fondoalzacargado = False
        alistLongi.Clear()
        dibuja_alzado()

        Me.SubstituirLonToolStrip.Visible = False
        Me.EliminarLonToolStrip.Visible = False
    End Sub

    ''' <summary>
    ''' The handler body is empty, so choosing this item does nothing here.
    ''' </summary>
    Private Sub CancelarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelarToolStripMenuItem.Click

    End Sub

    Private Sub AñadirLonToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AñadirLonToolStrip.Click
        vcadena1 = "añadir"
        rut_Fondos(vcadena1)
    End Sub


    Private Sub SubstituirLonToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubstituirLonToolStrip.Click
        vcadena1 = "substituir"
        rut_Fondos(vcadena1)
    End Sub


    ''' <summary>
    ''' Same effect as the delete menu item above.
    ''' </summary>
    Private Sub EliminarLonToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminarLonToolStrip.Click
        fondoalzacargado = False
        alistLongi.Clear()
        dibuja_alzado()

        Me.SubstituirLonToolStrip.Visible = False
        Me.EliminarLonToolStrip.Visible = False
    End Sub

#End Region

End Class
