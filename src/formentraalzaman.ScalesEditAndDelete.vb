' Computes drawing extents and screen scales for an elevation profile kept as records 4 onward of
' the random-access file numfichmedio, and handles editing and deleting those records through
' Datagrid1. recalcula_MaxMin, or its limited variant, fills xmin/xmax/ymin/ymax from each
' record's apk and acota. The calculo_tamaño_* routines then combine those extents with
' ventaalza's size to set escalax/escalay, the pixel offsets increx/increy and the world
' coordinates of the window edges (xminventa to ymaxventa). halla_cota interpolates a cota along
' matvertices. rut_borrar removes only the last record, pushes it onto the ARlist undo list,
' repairs the new last record and recomputes the extents before redrawing.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    Private Sub recalcula_MaxMin()

        Dim i As Integer
        Dim pk, cota As Double

        ' Defaults apply when the file holds no data record (totmedio of 3 or less), because data
        ' records start at record 4.
        xmin = 0
        xmax = 100
        ymin = 0
        ymax = 50

        If totmedio > 3 Then
            ' Min and max are seeded from record 4 rather than from zero, so a profile lying
            ' entirely at high pk or cota is not stretched back to the origin.
            FileGet(numfichmedio, regmedioalza, 4)
            xmin = regmedioalza.apk
            ymin = regmedioalza.acota
            xmax = xmin
            ymax = ymin
            For i = 4 To totmedio
                FileGet(numfichmedio, regmedioalza, i)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                If pk < xmin Then xmin = pk
                If pk > xmax Then xmax = pk
                If cota < ymin Then ymin = cota
                If cota > ymax Then ymax = cota
            Next
        End If

        ' Only the vertical span is widened here; with a single record xmin still equals xmax.
        If ymin = ymax Then ymin -= 1 : ymax += 1 '100218

        ' recalcula_MaxMin_limitado rewrites xmin to ymax but not these alza copies, so they keep
        ' the full-profile extents.
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
    End Sub

    Private Sub recalcula_MaxMin_limitado(ByVal elementos As Integer)

        Dim i As Integer
        Dim pk, cota As Double

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin

        ' If there are fewer than elementos records after record 4, every record is scanned.
        ' Otherwise, with totmedio 20 and elementos 5, the seed comes from record 16 and the loop
        ' covers records 15 to 20, which is six records.
        If totmedio < 4 + elementos Then
            FileGet(numfichmedio, regmedioalza, 4)
            xmin = regmedioalza.apk
            ymin = regmedioalza.acota
            xmax = xmin
            ymax = ymin
            For i = 4 To totmedio
                FileGet(numfichmedio, regmedioalza, i)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                If pk < xmin Then xmin = pk
                If pk > xmax Then xmax = pk
                If cota < ymin Then ymin = cota
                If cota > ymax Then ymax = cota
            Next

        Else
            FileGet(numfichmedio, regmedioalza, totmedio - elementos + 1)
            xmin = regmedioalza.apk
            ymin = regmedioalza.acota
            xmax = xmin
            ymax = ymin
            For i = totmedio - elementos To totmedio
                FileGet(numfichmedio, regmedioalza, i)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                If pk < xmin Then xmin = pk
                If pk > xmax Then xmax = pk
                If cota < ymin Then ymin = cota
                If cota > ymax Then ymax = cota
            Next
        End If

        ' The widening by 30 happens only when totmedio is not 5, so with exactly two records a
        ' zero span is left as it is.
        If totmedio = 5 Then
            FileGet(numfichmedio, regmedioalza, 4)
            pk = regmedioalza.apk
            cota = regmedioalza.acota
        Else
            If xmin = xmax Then xmax = xmin + 30
            If ymin = ymax Then ymax = ymin + 30
        End If

    End Sub

    Private Sub calculo_tamaño_visu_xy()

        Dim tamañox, tamañoy, tamañovx, tamañovy, factor1, factor2 As Double

        tamañox = xmax - xmin
        tamañoy = ymax - ymin
        tamañovx = ventaalza.Width - 100
        tamañovy = ventaalza.Height - 100

        ' factor1 is pixels per x unit and factor2 is the x scale that makes y fit once y is
        ' divided by relacionejes. Taking the smaller one makes both axes fit. Example: a 500x300
        ' usable area, x span 1000, y span 50 and relacionejes 10 give factor1 0.5 and factor2 60,
        ' so escala is 0.5 and escalay is 0.05.
        factor1 = tamañovx / tamañox
        factor2 = tamañovy / (tamañoy / relacionejes)

        If factor2 < factor1 Then
            escala = factor2
        Else
            escala = factor1
        End If

        escalax = escala
        escalay = escala / relacionejes

        ' Half the unused space centres the drawing, and the +50 restores the margin removed by
        ' the -100 above. In the example, increx is 50 and increy is (300-2.5)/2+50 = 198.75.
        increx = (tamañovx - (tamañox * escalax)) / 2 + 50
        increy = (tamañovy - (tamañoy * escalay)) / 2 + 50

        increxx = increx
        increyy = increy

        ' These invert pixel = (world - min) * scale + offset at pixel 0 and at the full width or
        ' height, giving the world range visible in ventaalza.
        xminventa = ((-increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = (((ventaalza.Height - ventaalza.Height) - increy) / escalay) + ymin
        ymaxventa = (((ventaalza.Height - 0) - increy) / escalay) + ymin

    End Sub

    Private Sub halla_cota()

        Dim i As Integer
        Dim difx, dify, pkn1, cotan2, pkn, cotan As Double

        For i = 1 To totvertices - 1
            pkn = matvertices(i, 1)
            cotan = matvertices(i, 2)
            pkn1 = matvertices(i + 1, 1)
            cotan2 = matvertices(i + 1, 2)

            ' quitado el truncamiento porque el valor de pkbuscado a alguna cota no lo cogia ej: pk 5  2393 tb cogia 5 possale 239384
            pkn = Math.Round(pkn, 4)
            cotan = Math.Round(cotan, 4)
            pkn1 = Math.Round(pkn1, 4)
            cotan2 = Math.Round(cotan2, 4)

            ' Values are rounded to 4 decimals so that a pk typed to match a vertex compares equal
            ' despite floating-point noise. pkbuscado itself is overwritten with the rounded
            ' value.
            pkbuscado = Math.Round(pkbuscado, 4)

            difx = pkn1 - pkn
            dify = cotan2 - cotan

            If pkn = pkbuscado Then
                cotabuscada = cotan
                Exit Sub
            End If
            If pkn1 = pkbuscado Then
                cotabuscada = cotan2
                Exit Sub
            End If
            ' This is linear interpolation inside a segment. Vertices (100,10) and (200,20) with
            ' pkbuscado 150 give 10 + 50*10/100 = 15. The strict test only matches segments where
            ' pk ascends. If no segment matches, cotabuscada keeps its previous value.
            If pkn < pkbuscado And pkbuscado < pkn1 Then
                cotabuscada = cotan + (pkbuscado - pkn) * dify / difx
                Exit Sub
            End If
        Next
    End Sub

    Private Sub calculo_tamaño_proporcional_xy()

        Dim tamañox, tamañoy, tamañovx, tamañovy, factor1, factor2 As Double

        tamañox = xmax - xmin
        tamañoy = ymax - ymin
        tamañovx = ventaalza.Width - 100
        tamañovy = ventaalza.Height - 100

        ' A zero span exits before any division, leaving escala, the offsets and the window edges
        ' from the previous call.
        If tamañox = 0 Or tamañoy = 0 Then
            Exit Sub
        End If

        factor1 = tamañovx / tamañox
        factor2 = tamañovy / (tamañoy / relacionejes)
        If factor2 < factor1 Then
            escala = factor2
        Else
            escala = factor1
        End If

        escalax = escala
        escalay = escala / relacionejes

        increy = (tamañovy - (tamañoy * escalay)) / 2 + 50
        increx = (tamañovx - (tamañox * escalax)) / 2 + 50

        increxx = increx
        increyy = increy

        xminventa = ((-increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub

    Private Sub calculo_tamaño_proporcional_xy_desplazamiento()

        ' Recomputes only the window edges, using the current offsets and scales, for when xmin,
        ' ymin, increx or increy have changed but the scale has not.
        increxx = increx
        increyy = increy

        xminventa = ((-increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub

    Private Sub calculo_tamaño_escalarelativa_xy()

        Dim escalapk, escalacota, relacionejesx, tamañox, tamañoy, tamañovx, tamañovy As Double

        ' Keeps the current ratio between the x and y scales, and fits against the whole window
        ' with no 50-pixel margin.
        relacionejesx = escalax / escalay
        tamañox = xmax - xmin
        tamañoy = ymax - ymin
        tamañovx = ventaalza.Width
        tamañovy = ventaalza.Height

        If tamañox = 0 Or tamañoy = 0 Then
            Exit Sub
        End If

        escalapk = tamañovx / tamañox
        escalacota = tamañovy / tamañoy

        ' When the two fit scales are equal, neither branch runs and escalax/escalay stay as they
        ' were.
        If escalacota < escalapk Then
            escalax = escalapk
            escalay = escalax / relacionejesx
        End If

        If escalacota > escalapk Then
            escalay = escalacota
            escalax = escalay * relacionejesx
        End If

        ' The offsets can be negative when the drawing is larger than the window. Example: width
        ' 800 and x span 400 give escalapk 2; height 400 and y span 100 give escalacota 4. With
        ' ratio 1, escalax becomes 4 and increx is (800-1600)/2 = -400.
        increy = (tamañovy - (tamañoy * escalay)) / 2
        increx = (tamañovx - (tamañox * escalax)) / 2

        increxx = increx
        increyy = increy

        xminventa = ((-increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = (((ventaalza.Height - ventaalza.Height) - increy) / escalay) + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub

    Private Sub calculo_tamaño_rueda()
        '060209 ajustado la forma de calcular increxx e increyy

        increx = 0
        increy = 0

        increxx = increx
        increyy = increy

        ' With zero offsets, pixel 0 maps exactly to xmin and ymin, and a single escala serves
        ' both axes.
        xminventa = ((-increx) / escala) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escala) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escala + ymin
        ymaxventa = ((ventaalza.Height - increy) / escala) + ymin

    End Sub

    Private Sub calculo_tamaño_rueda_xy()
        '060209 ajustado la forma de calcular increxx e increyy

        increx = 0
        increy = 0

        increxx = increx
        increyy = increy

        ' Same as calculo_tamaño_rueda but with separate escalax and escalay.
        xminventa = ((-increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub

    Private Sub rut_editar()

        Dim i As Integer
        Dim longi As Double

        ' A totregistro of -1 means the grid has no rows, so there is nothing to load.
        If totregistro = -1 Then
            Exit Sub
        End If

        'matriz de regis de alzado
        grupo4.Enabled = False
        grupo5.Enabled = True

        color_casillas()

        ' When several cells are selected, the last selected row wins. After a direct
        ' double-click, registroselecEdit keeps the value it already has.
        If directodobleclick = False Then
            For i = 0 To totregistro
                If Datagrid1.Item(0, i).Selected Then
                    registroselecEdit = i
                End If
            Next
        End If

        If registroselecEdit = 0 Then
            TextLongi.Text = "0"
        End If

        ' TextLongi shows the pk step from the previous row. Rows with pk 100 and 150 give
        ' 50.00000.
        If registroselecEdit <> 0 Then
            longi = Val(Datagrid1.Item(0, registroselecEdit).Value) - Val(Datagrid1.Item(0, registroselecEdit - 1).Value)
            TextLongi.Text = Format(longi, "0.00000")
        End If

        ' Grid columns 0, 1, 2, 3 and 5 hold pk, cota, kv, longitud and psale; column 4 is not
        ' loaded.
        TextPk.Text = Datagrid1.Item(0, registroselecEdit).Value
        Textcota.Text = Datagrid1.Item(1, registroselecEdit).Value
        Textkv.Text = Datagrid1.Item(2, registroselecEdit).Value
        Textlongitud.Text = Datagrid1.Item(3, registroselecEdit).Value
        Textpsale.Text = Datagrid1.Item(5, registroselecEdit).Value

        If oppkentra.Checked Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
        Else
            TextPk.Enabled = False
            TextLongi.Enabled = True
        End If
        Textcota.Enabled = True
        ' This test uses registroselec, the index found by rut_borrar's scan, rather than
        ' registroselecEdit.
        If registroselec = 0 Then
            Textkv.Enabled = False
        Else
            Textkv.Enabled = True
        End If

        color_casillas()

        If oppkentra.Checked Then
            TextPk.Focus()
        Else
            TextLongi.Focus()
        End If

        TextPk.ForeColor = Color.Black
        Textcota.ForeColor = Color.Black
        Textkv.ForeColor = Color.Black
        Textlongitud.ForeColor = Color.Black
        Textpsale.ForeColor = Color.Black

        ' modoeditar marks that insertar now applies the edit instead of adding a row.
        modoeditar = True

        Grupo2.Text = frase4
        insertar.Text = frase5
        cancelar.Enabled = True
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
        opkv.Enabled = True
        oplongitud.Enabled = True
        oppsale.Enabled = True
        opkv.Visible = True
        oplongitud.Visible = True
        oppsale.Visible = True

        ' Each option makes exactly one of Textkv, Textlongitud or Textpsale editable. Pk or longi
        ' stays governed by oppkentra.
        If opkv.Checked = True Then
            If oppkentra.Checked Then
                TextPk.Enabled = True
                TextLongi.Enabled = False
            Else
                TextPk.Enabled = False
                TextLongi.Enabled = True
            End If
            Textcota.Enabled = True
            Textkv.Enabled = True
            Textlongitud.Enabled = False
            Textpsale.Enabled = False
        End If

        If oplongitud.Checked = True Then
            If oppkentra.Checked Then
                TextPk.Enabled = True
                TextLongi.Enabled = False
            Else
                TextPk.Enabled = False
                TextLongi.Enabled = True
            End If
            Textcota.Enabled = True
            Textkv.Enabled = False
            Textlongitud.Enabled = True
            Textpsale.Enabled = False
        End If

        If oppsale.Checked = True Then
            If oppkentra.Checked Then
                TextPk.Enabled = True
                TextLongi.Enabled = False
            Else
                TextPk.Enabled = False
                TextLongi.Enabled = True
            End If
            Textcota.Enabled = True
            Textkv.Enabled = False
            Textlongitud.Enabled = False
            Textpsale.Enabled = True
        End If

        color_casillas()

        If oppkentra.Checked Then
            TextPk.Focus()
        Else
            TextLongi.Focus()
        End If

    End Sub

    Private Sub rut_borrar()

        'matriz de alzado
        Dim i As Integer
        Dim pke, cotae, pkane, longie, pentrae, psalee, pkinite, pkfine As Double

        ' As in rut_editar, the last selected row decides registroselec.
        For i = 0 To totregistro
            If Datagrid1.Item(0, i).Selected Then
                registroselec = i
            End If
        Next

        ' Only the last record can be deleted. Any other selection is moved to the last row and
        ' the routine returns, so a second call is needed.
        If totmedio > 4 Then
            If registroselec <> totregistro Then      '090520100411 añadido condicion
                Datagrid1.Item(0, totregistro).Selected = True
                Exit Sub
            End If
        End If

        mensaje(frase25, "SN", frase0, respuesta)

        ' 7 matches MsgBoxResult.No.
        If respuesta = 7 Then Exit Sub

        If registroselec = totregistro Then
            FileGet(numfichmedio, regmedioalza, totmedio)
            pke = regmedioalza.apk
            cotae = regmedioalza.acota
            pkane = regmedioalza.akv
            longie = regmedioalza.alongi
            pentrae = regmedioalza.apenentra
            psalee = regmedioalza.apensale
            pkinite = regmedioalza.apkinitram
            pkfine = regmedioalza.apkfintram
            With elementoAR
                .alARregistro = totmedio
                .alARaccion = "borrar"
                .alARpk = pke
                .alARcota = cotae
                .alARkv = pkane
                .alARlongi = longie
                .alARpenentra = pentrae
                .alARpensale = psalee
                .alARpkinitram = pkinite
                .alARpkfintram = pkfine
            End With
            ' Entries beyond posicionAR are redo steps and are discarded first. With 5 entries and
            ' posicionAR 2, two entries are removed, the new one is appended, and posicionAR
            ' becomes 3.
            While ARlist.Count > posicionAR + 1
                Call ARlist.RemoveAt(ARlist.Count - 1)
            End While
            ARlist.Add(elementoAR)
            posicionAR = ARlist.Count - 1       '070420100307 para poder deshacer la 1ª ocurrencia
            ToolDeshacer.Enabled = True
            ToolRehacer.Enabled = False
            cambios = True

            ' The record is not erased from the file; lowering totmedio just excludes it from
            ' every later read.
            If totmedio >= 4 Then
                totmedio -= 1
            End If

            ' With one record left, it has no outgoing data: its psale is zeroed and its tram ends
            ' at its own pk.
            If totmedio = 4 Then
                'el registro restante deberá cumplir ciertas premisas
                FileGet(numfichmedio, regmedioalza, 4)
                regmedioalza.apensale = 0
                regmedioalza.apkfintram = regmedioalza.apk
                FilePut(numfichmedio, regmedioalza, totmedio)
            End If

            ' With two records left, record 5 becomes a zero-length tram at its own pk, and record
            ' 4's tram is extended to reach it.
            If totmedio = 5 Then
                FileGet(numfichmedio, regmedioalza, 5)
                pkinite = regmedioalza.apk
                regmedioalza.alongi = 0
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = pkinite
                regmedioalza.apkfintram = pkinite
                FilePut(numfichmedio, regmedioalza, 5)
                FileGet(numfichmedio, regmedioalza, 4)
                regmedioalza.apkfintram = pkinite
                FilePut(numfichmedio, regmedioalza, 4)
            End If

            ' The new last record starts its tram where the previous record's tram ended and ends
            ' at its own pk, with longi and psale cleared.
            If totmedio > 5 Then
                FileGet(numfichmedio, regmedioalza, totmedio - 1)
                pkfine = regmedioalza.apkfintram
                FileGet(numfichmedio, regmedioalza, totmedio)
                regmedioalza.alongi = 0
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = pkfine
                regmedioalza.apkfintram = regmedioalza.apk
                FilePut(numfichmedio, regmedioalza, totmedio)
            End If

            rellenar_grid()

            If totmedio > 0 Then
                TextPk.Text = ""
                Textcota.Text = ""
                Textkv.Text = ""
            End If

            ' Extents are recomputed from the shortened file and zoom is reset before redrawing.
            calculadografalza = False
            recalcula_MaxMin()
            zoom = 0
            dibuja_alzado()
        End If
    End Sub

End Class
