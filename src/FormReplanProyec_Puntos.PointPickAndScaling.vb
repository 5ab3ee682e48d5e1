' Handles the mouse on the point drawing surface ventapunt, loads the point file and computes the
' world-to-screen mapping shared by drawing and picking. modelo_ASCii reads a text file into
' matnomcod and matvalxyz, fills ToolComboNP and sets the extents xmin..xmax and ymin..ymax. The
' calculo_tamaño routines turn those extents into escala and the pixel offsets increx and increy.
' The click handler inverts that mapping to snap to the nearest point or to show where the cursor
' falls on the axis. Resize, wheel and middle double-click set a zoom code and call dibuja_puntos
' to redraw.
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Alt+left click picks the nearest point and puts its name in ToolComboNP. Shift+left click
    ''' shows the projection onto the axis. Both turn the click back into world coordinates first.
    ''' </summary>
    Private Sub ventapunt_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseClick
        Dim distomin As Double
        Dim distpasada As Double
        Dim texto As String = ""

        Dim i As Integer

        Dim j As Integer

        Dim difx As Double
        Dim dify As Double
        Dim difz As Double

        Dim posx As Single
        Dim posy As Single

        Dim npuntoanter As String
        Dim npuntomin As String

        Dim penblanco As New Pen(Color.White, 1)
        If Control.ModifierKeys = Keys.Alt And e.Button = Windows.Forms.MouseButtons.Left Then

            coorXant = MousePosition.X
            coorYant = MousePosition.Y
            ' Inverse of the drawing map: world = (pixel - offset) / escala + minimum. For
            ' example, with escala 2, increx 20, xmin 100 and e.X 60, the result is (60-20)/2+100
            ' = 120. Y is flipped because pixel rows grow downward, and the 3-pixel term matches
            ' the forward map used below.
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventapunt.Height - e.Y - 3 - increy) / escala + ymin

            difx = coordenadax
            dify = coordenaday

            ' Large starting values so that the first point checked always becomes the current
            ' nearest.
            distomin = 9999999999
            distpasada = 999999999

            npuntomin = ""
            npuntoanter = ""

            ' The snap radius is in screen pixels. The world distance is multiplied by escala
            ' before the test, so the radius stays 20 pixels at any zoom. For example, 3 world
            ' units at escala 4 is 12 pixels, which is a hit.
            Npixels = 20

            For i = 1 To totmedio
                npuntoanter = matnomcod(i, 0)
                texto = matnomcod(i, 1)
                difx = matvalxyz(i, 0)
                dify = matvalxyz(i, 1)
                difz = matvalxyz(i, 2)

                ' Only planar distance counts; the Z value read into difz plays no part.
                distomin = Math.Sqrt((difx - coordenadax) ^ 2 + (dify - coordenaday) ^ 2) ' distancia entre punto del fichero y puntero de ventana

                ' Strict less-than, so on a tie the earlier row in the table wins.
                If distomin < distpasada Then ' buscamos entre todos los puntos cual es el más cercano a la posición actual del cursor
                    distpasada = distomin
                    npuntomin = npuntoanter

                End If

            Next i
            If Not npuntoanter = "" And (escala * Math.Abs(distpasada) < Npixels) Then
                ToolComboNP.Text = npuntomin
                ' A hit among the measured points ends the handler, so the projected points are
                ' searched only when none lay within range.
                Exit Sub
            End If

            'POSICION PUNTOS PROYEC ***************************************************************************


            distomin = 9999999999
            distpasada = 999999999

            npuntomin = ""
            npuntoanter = ""

            Npixels = 20

            ' Same nearest-point search as above, run over the projected-point tables matnomcodpro
            ' and matvalxyzpro.
            For i = 1 To totmedio
                npuntoanter = matnomcodpro(i, 0)
                texto = matnomcodpro(i, 1)
                difx = matvalxyzpro(i, 0)
                dify = matvalxyzpro(i, 1)
                difz = matvalxyzpro(i, 2)

                distomin = Math.Sqrt((difx - coordenadax) ^ 2 + (dify - coordenaday) ^ 2) ' distancia entre punto del fichero y puntero de ventana

                If distomin < distpasada Then ' buscamos entre todos los puntos cual es el más cercano a la posición actual del cursor
                    distpasada = distomin
                    npuntomin = npuntoanter

                End If

            Next i
            ' On a miss the combo keeps its previous text.
            If Not npuntoanter = "" And (escala * Math.Abs(distpasada) < Npixels) Then
                ToolComboNP.Text = npuntomin
            End If

        End If


        '*************************************************************************************************
        '*  MUESTRA  POSICION SOBRE EJE
        If Control.ModifierKeys = Keys.Shift And e.Button = Windows.Forms.MouseButtons.Left Then

            coorXant = MousePosition.X
            coorYant = MousePosition.Y
            coordenadax = (e.X - increx) / escala + xmin
            coordenaday = (ventapunt.Height - e.Y - 3 - increy) / escala + ymin

            difx = coordenadax
            dify = coordenaday

            ' The routine is given the world point of the click. Its results are read back
            ' afterwards from distomin, Xproyec, Yproyec, pkproyec, Acimutproyec, Radioproyec,
            ' Paramproyec and tipoelementproyec.
            Me.rutlocaliza_dista_xyproyec(difx, dify, distomin, Xproyec, Yproyec, Ntrazo, pkproyec, Acimutproyec, Radioproyec, Paramproyec, tipoelementproyec)
            If escala * Math.Abs(distomin) < Npixels Then
                ' Forward map from world to pixel, the inverse of the two lines that computed
                ' coordenadax and coordenaday. For y this gives Height - ((Yproyec-ymin)*escala +
                ' increy + 3).
                posx = (Xproyec - xmin) * escala + increx ' posicion x punto
                posy = -((Yproyec - ymin) * escala + increy + 3 - ventapunt.Height) ' posicion y punto

                'MUESTRA VENTANA DE coordenadas
                If posx + 10 + 160 < ventapunt.Width And posy + 10 + 90 < ventapunt.Height Then
                    graficgridEje.Left = 12 + posx + 10
                    graficgridEje.Top = 44 + posy + 10
                ElseIf posx + 10 + 160 > ventapunt.Width And posy + 10 + 90 < ventapunt.Height Then
                    graficgridEje.Left = 12 + posx - graficgridEje.Width - 10
                    graficgridEje.Top = 44 + posy + 10
                ElseIf posx + 10 + 160 < ventapunt.Width And posy + 10 + 90 > ventapunt.Height Then
                    graficgridEje.Left = 12 + posx + 10
                    graficgridEje.Top = 44 + posy - graficgridEje.Height - 10
                ElseIf posx + 10 + 160 > ventapunt.Width And posy + 10 + 90 > ventapunt.Height Then
                    graficgridEje.Left = 12 + posx - graficgridEje.Width - 10
                    graficgridEje.Top = 44 + posy - graficgridEje.Height - 10
                End If
                'ResumenValoresProyeccion

                If tipoelementproyec = 1 Then texto = "Recta" ' 1 es recta
                If tipoelementproyec = 2 Then texto = "Circular"
                If tipoelementproyec = 3 Then texto = "Clotoide"

                ' The chainage row is filled from cadenatext after this call.
                FormatoTexto_Clip(pkproyec, cadenatext)

                i = 0
                j = 2
                ' Values go into column 2, rows 0 to 6 in order: element type, chainage, X, Y,
                ' azimuth, radius and parameter.
                graficgridEje.Item(j, i).Value = texto
                i = 1
                j = 2
                graficgridEje.Item(j, i).Value = cadenatext
                i = 2
                j = 2
                graficgridEje.Item(j, i).Value = Format$(Xproyec, "0.000")
                i = 3
                j = 2
                graficgridEje.Item(j, i).Value = Format$(Yproyec, "0.000")
                i = 4
                j = 2
                graficgridEje.Item(j, i).Value = Format$(Acimutproyec, "0.0000")
                i = 5
                j = 2
                graficgridEje.Item(j, i).Value = Format$(Radioproyec, "0.000")
                i = 6
                j = 2
                graficgridEje.Item(j, i).Value = Format$(Paramproyec, "0.000")

                graficgridEje.Visible = True
                ' Repaints first, so the cross drawn next through gmom lands on the fresh image
                ' instead of being painted over.
                ventapunt.Refresh()
                ' Two 20-pixel white strokes form a cross centred on the projected point.
                gmom.DrawLine(penblanco, posx - 10, posy, posx + 10, posy)
                gmom.DrawLine(penblanco, posx, posy - 10, posx, posy + 10)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A middle-button double click resets to the initial view: accion and zoom go to 0 and the
    ''' points are redrawn. zoom acts as a mode code read by dibuja_puntos; this file sets 0, 3, 5
    ''' and 6.
    ''' </summary>
    Private Sub ventapunt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventapunt.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Middle Then ' si se pulsa boton central
            Panel1.Focus()
            accion = 0
            zoom = 0
            dibuja_puntos()
            ventapunt.Cursor = Cursors.Cross

        End If
    End Sub

    Private Sub FormReplanProyec_Puntos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moves focus to Panel1 on every mouse move over the form.
        Panel1.Focus()

    End Sub

    Private Sub FormReplanProyec_Puntos_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel ' eventos rueda raton


        ' The wheel acts only when the pointer lies strictly inside the ventapunt rectangle, in
        ' form coordinates.
        If e.Location.X > ventapunt.Left And e.Location.X < ventapunt.Left + ventapunt.Width And e.Location.Y > ventapunt.Top And e.Location.Y < ventapunt.Top + ventapunt.Height Then


            ' Forward wheel (positive delta) uses zoom code 5 and backward wheel uses 6. A zero
            ' delta does nothing.
            If e.Delta > 0 Then 'zoom
                zoom = 5
                dibuja_puntos()
            End If

            If e.Delta < 0 Then 'zoom
                zoom = 6
                dibuja_puntos()

            End If
        End If
    End Sub

    Private Sub FormReplanProyec_Puntos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' ventapunt sits at (12,44), the same offsets the click handler adds to place the info
        ' grid. Its width leaves room for graficgridpunt on the right.
        ventapunt.Top = 44
        ventapunt.Left = 12
        ventapunt.Width = Me.Width - 12 - 4 - graficgridpunt.Width - 25
        ventapunt.Height = Me.Height - 120 - 25
        Panel3.Width = ventapunt.Width
        Panel3.Height = 31
        ' Panel3 with the TrackBar sits directly under the drawing, overlapping it by one pixel.
        Panel3.Top = ventapunt.Top + ventapunt.Height - 1
        Panel3.Left = 12
        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2


        graficgridpunt.Top = 44
        graficgridpunt.Left = 12 + ventapunt.Width + 3

        ' Copies the current extents into the cxx/cyy values, then redraws with zoom code 3.
        cxxmin = xmin
        cxxmax = xmax
        cyymin = ymin
        cyymax = ymax
        zoom = 3
        dibuja_puntos()

    End Sub
    ''' <summary>
    ''' Reads nompuntostot line by line and splits each line into tokens separated by spaces, commas
    ''' or control characters. Token 3 is the name, token 4 the code and tokens 5 to 7 are X, Y and
    ''' Z. Rows are stored from index 1 up to totmedio. After reading, it fills ToolComboNP and the
    ''' TrackBar range and widens degenerate extents. finalizar is set to True when the load is
    ''' abandoned.
    ''' </summary>
    Private Sub modelo_ASCii()

        Dim linea As Integer

        Dim letrapc() As String

        Dim ncaract As String ' codigo ASC letra
        Dim letra As String ' letra

        Dim frase As String
        Dim regismedio As regismediopuntos

        Dim filtroficheros As Boolean = False

        Dim desplazamiento As Integer
        Dim Numpuntaux As String

        Dim npunto As String

        Dim nombre As String

        Dim maxatri As Integer

        Dim numerr As Integer

        Dim difx As Double
        Dim dify As Double
        Dim difz As Double

        Dim matAux(,) As Double

        Dim i As Integer

        Dim codigosasc() As String

        Dim longitudcadena As Double
        Dim Linia As Integer
        Dim codastring As String

        Dim errores As Formerrores_pun_2
        Dim vforden As Integer
        Dim Nombrepto As String

        Dim cadacimu As String

        regismedio = New regismediopuntos

        ReDim letrapc(30)
        '*****************   FICHERO ASCII
        ReDim matcadena(100)

        ReDim matAux(10, 5)
        ReDim codigosasc(5)
        ' Any runtime error from here on jumps to controlerr.
        On Error GoTo controlerr

        numfichasc = FreeFile()
        FileOpen(numfichasc, nompuntostot, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        totmedio = 0
        Linia = 0
        linea = 0
        Npunto = ""
        nombre = ""
        codastring = ""
        numerr = 0

        For i = 1 To 10
            letrapc(i) = " "
        Next i

        Dim NextSia As Integer
        Dim texto1 As String

        ' An empty file shows message frase7, closes the files and abandons the load.
        If EOF(numfichasc) Then
            mensaje(frase7, "A", frase0, respuesta)
            FileClose(numfichasc)
            FileClose(numfichmedio)
            finalizar = True
            Exit Sub
        End If

        Do While Not EOF(numfichasc)

loop33:
            texto1 = LineInput(numfichasc)
            Linia = Linia + 1
            ' linea stays 0, so this skip test never drops a line.
            If Linia <= linea Then GoTo loop33

            texto1 = Trim(texto1)
            If texto1 = "" Then GoTo noleecomentarios34
            ncaract = Mid(texto1, 1, 1)
            NextSia = Asc(ncaract)
            If (NextSia >= 48 And NextSia <= 57) Or (NextSia >= 65 And NextSia <= 90) Or (NextSia >= 97 And NextSia <= 122) Then
                filtroficheros = True
            End If


            longitudcadena = Len(texto1)
            ' ************MIRAMOS SI LINEA BLANCO o MENOR DE 2 DE LONG PARA PASAR
            If longitudcadena = 0 Or longitudcadena = 1 Then GoTo noleecomentarios34
            desplazamiento = 1
            vforden = 0
            ' *******************************************************************

loop1035:
            ' Skips separators until a token starts. vforden counts tokens, so "12, 5 A" yields
            ' letrapc(1)="12", letrapc(2)="5" and letrapc(3)="A".
            ncaract = Mid(texto1, desplazamiento, 1)
            NextSia = Asc(ncaract)

            If NextSia = 0 Or ncaract = " " Or ncaract = "," Or NextSia < 33 Then
                desplazamiento = desplazamiento + 1
                If desplazamiento <= longitudcadena Then GoTo loop1035
                GoTo epuntos1042
            End If
            vforden = vforden + 1

            frase = ""
            letra = ""


loop1037:
            ncaract = Mid(texto1, desplazamiento, 1)
            NextSia = Asc(ncaract)
            If NextSia <> 0 Then
                ' A separator ends the current token and returns to skipping.
                If (ncaract = " " Or ncaract = "," Or NextSia < 33) Then
                    frase = ""
                    GoTo loop1035
                End If
                letra = ncaract
                frase = frase + letra
                ' The slot is rewritten as each character is appended, so it always holds the
                ' token read so far.
                letrapc(vforden) = frase

            End If
            desplazamiento = desplazamiento + 1
            ' The end of the line also ends the last token.
            If desplazamiento > longitudcadena Then GoTo epuntos1042
            GoTo loop1037

epuntos1042:

            Numpuntaux = 0              'Npto sistema
            difx = 0
            dify = 0
            difz = 0
            cadacimu = ""
            For maxatri = 1 To 5
                rutpunto(letrapc(maxatri))
            Next maxatri


            ' Val reads the leading numeric part of a string and gives 0 for non-numeric text. An
            ' empty slot holds " ", so a missing coordinate becomes 0.
            codastring = letrapc(4)
            difx = Val(letrapc(5)) 'pdx
            dify = Val(letrapc(6)) 'pdy
            difz = Val(letrapc(7)) 'pdz
            Nombrepto = Trim(letrapc(3))

            ' totmedio is both the running row count and the 1-based row index.
            totmedio = totmedio + 1
            matnomcod(totmedio, 0) = codastring
            matnomcod(totmedio, 1) = Nombrepto

            matvalxyz(totmedio, 0) = difx
            matvalxyz(totmedio, 1) = dify
            matvalxyz(totmedio, 2) = difz



noleecomentarios34:
loop1036:
            ' Resets the first ten token slots so that a shorter next line does not inherit tokens
            ' from this one.
            For Maxatri = 1 To 10
                letrapc(Maxatri) = " "
            Next Maxatri

            If EOF(numfichasc) Then GoTo recarga109
        Loop
recarga109:
        FileClose(numfichasc)

        If numerr <> 0 Then
            errores = New Formerrores_pun_2
            posi = numerr
            errores.ShowDialog()
            If vcadena1 = "cancelar" Then
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

        End If
        ReDim matcadena(1)

        ' No usable point: shows message frase7 and abandons the load.
        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ' Codes are added in file order, so combo index k-1 matches table row k. The TrackBar
        ' range 0..Count-1 follows the same indexing.
        ToolComboNP.Items.Clear()
        For maxatri = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(maxatri, 0))
        Next maxatri

        rut_busquedaMinMaxXY()
        ' A zero span is widened by 30 units. For example, a single point at (100,200) gives the
        ' window 100..130 by 200..230.
        If totmedio = 1 Then ' si solo hay un punto se amplía el plano 30 unidades desde el punto
            xmax = xmin + 30
            ymax = ymin + 30
        End If
        ' si son iguales los valores maximos a los minimos se amplía el plano 30 unidades
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
        ' The *pun copies keep the extents of the whole data set.
        xminpun = xmin
        xmaxpun = xmax
        yminpun = ymin
        ymaxpun = ymax
        primerdibujo = True
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = ToolComboNP.Items.Count - 1
        zoom = 0
        ToolComboNP.SelectedIndex = 0

        Exit Sub
controlerr:

        ' Errors other than 9 record numerr, set finalizar and leave the routine.
        numerr = Err.Number
        FileClose(numfichasc)

        finalizar = True
        ' Error 9 is a subscript out of range, raised for example by a line with more than 30
        ' tokens, which overflows letrapc. That error shows message frase12.
        If numerr = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes the current point's values into column 1 of graficgridpunt. Rows 3, 8 and 13 are left
    ''' alone. Rows whose value is missing are hidden, and the drawing is redrawn at the end.
    ''' </summary>
    Private Sub actualiza_lista_datos()

        Dim colum As Integer
        Dim fila As Integer

        Dim longitudtramo As Double
        Dim textoformat As String = ""
        Dim codpuntoformat As Integer
        fila = 0
        colum = 0
        graficgridpunt.Item(colum, fila).Selected = False

        If dtipo = 1 Then textoformat = "recta"
        If dtipo = 2 Then textoformat = "arco"
        If dtipo = 3 Then textoformat = "clotoide"
        ' Segment length from start and end chainage, shown in row 16.
        longitudtramo = dpkfin - dpkini

        fila = 0
        colum = 1

        graficgridpunt.Item(colum, fila).Value = dNP

        fila = 1
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dpk, "#0.000")

        fila = 2
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(ddista, "#0.000")

        fila = 4
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dxx, "#0.000")


        fila = 5
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dyy, "#0.000")


        fila = 6
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dcota, "#0.000")

        ' An elevation of exactly 0 is treated as absent, so the row is hidden. The same rule
        ' applies to the projected elevation in row 11.
        If dcota = 0 Then

            graficgridpunt.Rows(6).Visible = False
        Else
            graficgridpunt.Rows(6).Visible = True
        End If

        fila = 7
        colum = 1
        graficgridpunt.Item(colum, fila).Value = dcodic


        codpuntoformat = Asc(dcodic)

        ' Row 7 is hidden when the code is blank or starts with a null character.
        If Trim(dcodic) = "" Or codpuntoformat = 0 Then
            graficgridpunt.Rows(7).Visible = False
        Else
            graficgridpunt.Rows(7).Visible = True
        End If

        fila = 9
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dxxpro, "#0.000")

        fila = 10
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dyypro, "#0.000")


        fila = 11
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dcotapro, "#0.000")

        If dcotapro = 0 Then

            graficgridpunt.Rows(11).Visible = False
        Else
            graficgridpunt.Rows(11).Visible = True
        End If

        fila = 12
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dAz, "#0.0000")

        fila = 14
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dpkini, "#0.000")

        fila = 15
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dpkfin, "#0.000")

        fila = 16
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(longitudtramo, "#0.000")

        fila = 17
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dradio, "#0.000")

        fila = 18
        colum = 1
        graficgridpunt.Item(colum, fila).Value = Format$(dparam, "#0.000")

        fila = 19
        colum = 1
        graficgridpunt.Item(colum, fila).Value = textoformat


        dibuja_puntos()

    End Sub


    ''' <summary>
    ''' Seeds the minimum and maximum from row 1 and scans rows 1..totmedio, so it needs at least
    ''' one point. modelo_ASCii checks for that before calling it.
    ''' </summary>
    Private Sub rut_busquedaMinMaxXY()
        Dim ic As Integer
        Dim difx As Double
        Dim dify As Double

        xmin = matvalxyz(1, 0) ' inicia variables minimo y maximo con el primer valor de la matriz matvalxyz
        ymin = matvalxyz(1, 1)
        xmax = xmin
        ymax = ymin

        For ic = 1 To totmedio ' busca maximo y minimos de la matriz
            difx = matvalxyz(ic, 0)
            dify = matvalxyz(ic, 1)
            If difx < xmin Then xmin = difx
            If difx > xmax Then xmax = difx
            If dify < ymin Then ymin = dify
            If dify > ymax Then ymax = dify

        Next ic


    End Sub

    ''' <summary>
    ''' Fits the extents into ventapunt with a 20-pixel margin on each side. The smaller axis ratio
    ''' becomes escala so that both axes fit, and the spare space is split evenly. For example, a
    ''' 440x340 window with 100x50 extents gives ratios 4 and 6, so escala is 4, increx is 20 and
    ''' increy is (300-200)/2+20 = 70.
    ''' </summary>
    Private Sub calculo_tamaño_visu() ' siempre escoge el zoom con menos campo

        Dim zoomx As Object
        Dim zoomy As Object
        Dim difenx As Object
        Dim difeny As Object
        Dim difx As Object
        Dim dify As Object

        difx = xmax - xmin
        dify = ymax - ymin

        difenx = ventapunt.Width - 40
        difeny = ventapunt.Height - 40
        zoomx = difenx / difx
        zoomy = difeny / dify

        If zoomy < zoomx Then
            escala = zoomy
        Else
            escala = zoomx
        End If

        increx = ((difenx - difx * escala) / 2) + 20
        increy = ((difeny - dify * escala) / 2) + 20

        increxx = increx
        increyy = increy

        ' Finds the world window visible in ventapunt by applying the inverse map to the pixel
        ' edges.
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventapunt.Width - increx) / escala) + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height) - increy) / escala + ymin
        ymaxventa = ((ventapunt.Height - 0) - increy) / escala + ymin

    End Sub
    ''' <summary>
    ''' Same fit with no margin. When either span is zero it returns early, leaving escala and the
    ''' offsets unchanged.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional() ' siempre escoge el zoom con menos campo

        Dim zoomx As Object
        Dim zoomy As Object
        Dim difenx As Object
        Dim difeny As Object
        Dim difx As Object
        Dim dify As Object

        difx = xmax - xmin
        dify = ymax - ymin

        difenx = ventapunt.Width
        difeny = ventapunt.Height

        If difx = 0 Or dify = 0 Then
            Exit Sub
        End If
        zoomx = difenx / difx
        zoomy = difeny / dify

        If zoomy < zoomx Then
            escala = zoomy
        Else
            escala = zoomx
        End If

        increy = (difeny - dify * escala) / 2
        increx = (difenx - difx * escala) / 2

        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventapunt.Width - increx) / escala) + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height) - increy) / escala + ymin
        ymaxventa = ((ventapunt.Height) - increy) / escala + ymin

    End Sub

    ''' <summary>
    ''' Keeps the current escala and drops the offsets, so (xmin, ymin) maps to the pixel origin.
    ''' The visible window is then recomputed from that.
    ''' </summary>
    Private Sub calculo_tamaño_rueda()


        increx = 0
        increy = 0

        increxx = increx
        increyy = increy
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventapunt.Width - increx) / escala) + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height) - increy) / escala + ymin
        ymaxventa = ((ventapunt.Height) - increy) / escala + ymin

    End Sub
End Class
