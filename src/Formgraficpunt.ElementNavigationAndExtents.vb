' Handles the point-view form's element navigation, data grid and drawing extents. gendxf_Click_1
' copies the in-memory point arrays to a random-access intermediate file and opens the DXF form.
' The combo selection handler scans the open element file for the chosen station, loads that
' element and the next one into shared d* fields, then fills the grid and redraws. The first,
' last, next and previous handlers only move comboNP's selection and reset zoom to 7.
' rut_busquedaMinMaxXY finds the drawing's bounding box, and the calculo_tamaño routines turn that
' box into escala, offsets and the world window shown in ventapunt, so the box search must run
' before them.
Imports Microsoft.VisualBasic


Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    Private Sub gendxf_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gendxf.Click
        Dim fi As Formdxf_pun = New Formdxf_pun


        Dim i, longitud, numfic As Integer
        Dim puntos As regismediopuntos = New regismediopuntos
        Panel1.Focus()

        ' Record length comes from the structure itself, so each FilePut slot matches the layout
        ' of regismediopuntos.
        longitud = Len(puntos)
        numfic = FreeFile()
        FileOpen(numfic, direccionbase + "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, , longitud)

        ' Arrays are used from index 1, and point i lands at record i + 3, so the first point is
        ' record 4 and records 1 to 3 are not written here.
        For i = 1 To totmedio

            puntos.nnpunto = matnomcod(i, 0)
            puntos.ncodic = matnomcod(i, 1)
            puntos.ncoorx = matvalxyz(i, 0)
            puntos.ncoory = matvalxyz(i, 1)
            puntos.ncoorz = matvalxyz(i, 2)
            FilePut(numfic, puntos, i + 3)
        Next
        ' Records how many point records were written after record 3.
        totmediopundxf = totmedio

        FileClose(numfic)
        fi.Show()
    End Sub
    Private Sub combonp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Scans backwards from the second-to-last record down to record 4; the last record is
        ' never a candidate because a match also reads the record after it for the element's end
        ' values.
        Dim cont = totmedio - 1
        Do While cont > 3
            FileGet(numfichmedio, regmedioplan, cont)
            Dim tipo As Integer
            Dim npk, az, ny, nx, r, longi, par As Double
            tipo = regmedioplan.ptipo
            npk = regmedioplan.ppk
            nx = regmedioplan.pxx
            ny = regmedioplan.pyy
            az = regmedioplan.paz
            longi = regmedioplan.plongi
            r = regmedioplan.pradio
            par = regmedioplan.pparam
            ' Rounding to six decimals lets tiny floating-point noise, e.g. 1250.0000004, still
            ' match the selected station value.
            npk = Math.Round(npk, 6)

            If npk = comboNP.SelectedItem Then
                dtipo = tipo
                dpk = npk
                daz = az
                dlongi = longi
                dradio = r
                dparam = par
                dxx = nx
                dyy = ny
                ' The next record's start station, azimuth and coordinates serve as this element's
                ' end point.
                FileGet(numfichmedio, regmedioplan, cont + 1)
                dpkfin = regmedioplan.ppk
                dazfin = regmedioplan.paz
                dxxfin = regmedioplan.pxx
                dyyfin = regmedioplan.pyy
                actualiza_lista_datos()

                ' Keeps the trackbar in step with the combo; because the scan runs from the end,
                ' the last record sharing a station is the one loaded.
                TrackBar1.Value = comboNP.SelectedIndex

                Exit Sub
            End If

            cont -= 1
        Loop


    End Sub
    Private Sub primerperfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        ' Zoom is reset to 7 before the selection moves to the first item.
        zoom = 7

        comboNP.SelectedIndex = 0
    End Sub
    Private Sub ultimoperfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 7
        Dim totalelem As Integer
        totalelem = comboNP.Items.Count
        ' With an empty list this sets index -1, which clears the selection.
        comboNP.SelectedIndex = totalelem - 1
    End Sub
    Private Sub masperfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 7
        Dim totalelem, elemactual As Integer
        totalelem = comboNP.Items.Count
        elemactual = comboNP.SelectedIndex
        ' Stays on the last item instead of wrapping around.
        If elemactual < totalelem - 1 Then
            comboNP.SelectedIndex = elemactual + 1
        End If
    End Sub
    Private Sub menosperfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Focus()
        zoom = 7
        Dim elemactual As Integer
        elemactual = comboNP.SelectedIndex
        ' Stays on the first item instead of wrapping around.
        If elemactual > 0 Then
            comboNP.SelectedIndex = elemactual - 1
        End If
    End Sub
    Private Sub actualiza_lista_datos()
        Dim nfila, ncolumna As Integer
        nfila = 0
        ncolumna = 0
        ' Clears the highlight on the top-left cell so the grid shows values without a selected
        ' cell.
        graficgridpunt.Item(ncolumna, nfila).Selected = False
        ' escaneo de las opciones del radio buton1
        Dim tipo As String = ""
        ' Types other than 1, 2 or 3 leave the type cell empty.
        If dtipo = 1 Then
            tipo = "Recta"
        End If
        If dtipo = 2 Then
            tipo = "Arco"
        End If
        If dtipo = 3 Then
            tipo = "Clotoide"
        End If
        nfila = 0
        ncolumna = 1
        graficgridpunt.Item(ncolumna, nfila).Value = tipo

        ' Values go to column 1 at fixed rows; rows 1 and 6 are not written here, so whatever they
        ' hold stays. Stations and coordinates use three decimals, e.g. 1234.5 shows as 1234.500.
        nfila = 2
        ncolumna = 1
        Dim ddpknum As Double
        ddpknum = dpk
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddpknum, "#0.000")


        nfila = 3
        ncolumna = 1
        Dim ddaznum As Double
        ddaznum = daz
        ' Azimuths get four decimals, e.g. 45.5 shows as 45.5000.
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddaznum, "##0.0000")


        nfila = 4
        ncolumna = 1
        Dim ddxxnum As Double
        ddxxnum = dxx
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddxxnum, "#0.000")

        nfila = 5
        ncolumna = 1
        Dim ddyynum As Double
        ddyynum = dyy
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddyynum, "#0.000")

        nfila = 7
        ncolumna = 1
        Dim ddpkfinnum As Double
        ddpkfinnum = dpkfin
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddpkfinnum, "#0.000")

        nfila = 8
        ncolumna = 1
        Dim ddazfinnum As Double
        ddazfinnum = dazfin
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddazfinnum, "##0.0000")


        nfila = 9
        ncolumna = 1
        Dim dxxfinnum As Double
        dxxfinnum = dxxfin
        graficgridpunt.Item(ncolumna, nfila).Value = Format(dxxfinnum, "#0.000")

        nfila = 10
        ncolumna = 1
        Dim dyyfinnum As Double
        dyyfinnum = dyyfin
        graficgridpunt.Item(ncolumna, nfila).Value = Format(dyyfinnum, "#0.000")

        nfila = 11
        ncolumna = 1
        Dim ddlongiNum As Double
        ddlongiNum = dlongi
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddlongiNum, "##0.000")

        nfila = 12
        ncolumna = 1
        Dim dradionum As Double
        dradionum = dradio
        graficgridpunt.Item(ncolumna, nfila).Value = Format(dradionum, "##0.000")

        nfila = 13
        ncolumna = 1
        Dim ddparamNum As Double
        ddparamNum = dparam
        graficgridpunt.Item(ncolumna, nfila).Value = Format(ddparamNum, "##0.000")
        ' Redraws the view once the grid reflects the newly loaded element.
        dibuja_puntos()
    End Sub
    ''''''''''''''''''''''''''''''''''''
    ' Se busca la xmin y xmax; la ymin e ymax
    ' se realiza una busqueda del punto mas bajo y el punto más alto
    ' asi como el mas hacia la derecha y el mas a la izquierda 
    ' en las intersecciones su coor x, su coor y
    ''''''''''''''''''''''''''''''''''''
    Private Sub rut_busquedaMinMaxXY()
        Dim i, tipo As Integer
        Dim az, longi, r, xx, yy As Double
        ' Seeds the box with record 4, the first element record, so min and max start from a real
        ' point rather than zero.
        FileGet(numfichmedio, regmedioplan, 4)
        xmin = regmedioplan.pxx
        ymin = regmedioplan.pyy
        xmax = xmin
        ymax = ymin
        r = regmedioplan.pradio
        For i = 4 To totmedio
            FileGet(numfichmedio, regmedioplan, i)
            xx = regmedioplan.pxx
            yy = regmedioplan.pyy
            ' The radius is passed on without its sign.
            r = Math.Abs(regmedioplan.pradio)
            tipo = regmedioplan.ptipo
            az = regmedioplan.paz
            longi = regmedioplan.plongi
            If xx < xmin Then xmin = xx
            If xx > xmax Then xmax = xx
            If yy < ymin Then ymin = yy
            If yy > ymax Then ymax = yy

            'comprueba si hay curvas circulares
            If tipo = 2 Then
                ' An arc can bulge past its endpoint coordinates, so analiza_circulo is fed the
                ' arc's start, azimuth, half its length and radius through shared fields, and the
                ' point it leaves in xsal and ysal also widens the box.
                xtraz = xx : ytraz = yy
                aztraz = az
                longitraz = longi / 2.0
                radiotraz = r
                ' llama al circulo
                analiza_circulo()
                xx = xsal : yy = ysal
                If xx < xmin Then xmin = xx
                If xx > xmax Then xmax = xx
                If yy < ymin Then ymin = yy
                If yy > ymax Then ymax = yy

            End If

        Next

    End Sub
    Private Sub calculo_tamaño_visu()
        Dim proporxx, proporyy, anchoventa, altoventa As Object
        Dim rancho, ralto As Object
        rancho = xmax - xmin
        ralto = ymax - ymin

        ' A 20-pixel margin on each side; the smaller of the two ratios becomes escala so both
        ' axes fit.
        anchoventa = ventapunt.Width - 40
        altoventa = ventapunt.Height - 40

        proporxx = anchoventa / rancho
        proporyy = altoventa / ralto

        If proporyy < proporxx Then
            escala = proporyy
        Else
            escala = proporxx
        End If

        ' Half the leftover space centres the non-limiting axis, plus the margin. Example: a 440
        ' by 340 panel and a 200 by 100 box give ratios 2 and 3, escala 2, increx 20 and increy
        ' 70, so the window runs from xmin-10 to xmin+210 and from ymin-35 to ymin+135.
        increx = (anchoventa - rancho * escala) / 2 + 20
        increy = (altoventa - ralto * escala) / 2 + 20
        increxx = increx
        increyy = increy

        ' Maps the panel edges back to world coordinates: pixel p corresponds to (p - increx) /
        ' escala + xmin; the Height - Height term makes the edge pixel 0.
        xminventa = (0.0 - increx) / escala + xmin
        xmaxventa = (ventapunt.Width - increx) / escala + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height - increy) / escala + ymin)
        ymaxventa = ((ventapunt.Height - 0 - increy) / escala + ymin)
    End Sub
    Private Sub calculo_tamaño_proporcional()
        Dim proporxx, proporyy, anchoventa, altoventa As Object
        Dim rancho, ralto As Object
        rancho = xmax - xmin
        ralto = ymax - ymin

        anchoventa = ventapunt.Width
        altoventa = ventapunt.Height
        ' A zero width or height leaves escala, the offsets and the window from the previous call
        ' untouched.
        If rancho = 0 Or ralto = 0 Then Exit Sub
        proporxx = anchoventa / rancho
        proporyy = altoventa / ralto

        If proporyy < proporxx Then
            escala = proporyy
        Else
            escala = proporxx
        End If

        ' No margin here: the box fills the panel along its limiting axis and is centred on the
        ' other.
        increy = (altoventa - ralto * escala) / 2
        increx = (anchoventa - rancho * escala) / 2
        increxx = increx
        increyy = increy

        xminventa = (0.0 - increx) / escala + xmin
        xmaxventa = (ventapunt.Width - increx) / escala + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height - increy) / escala + ymin)
        ymaxventa = ((ventapunt.Height - increy) / escala + ymin)
    End Sub
    Private Sub calculo_tamaño_rueda()
        ' Keeps the current escala and puts xmin, ymin exactly at the panel origin, so only the
        ' visible window is recomputed.
        increx = 0
        increy = 0
        increxx = increx
        increyy = increy

        xminventa = (0.0 - increx) / escala + xmin
        xmaxventa = (ventapunt.Width - increx) / escala + xmin
        yminventa = ((ventapunt.Height - ventapunt.Height - increy) / escala + ymin)
        ymaxventa = ((ventapunt.Height - increy) / escala + ymin)
    End Sub


End Class
