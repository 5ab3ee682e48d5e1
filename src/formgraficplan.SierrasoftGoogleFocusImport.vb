' Loads a horizontal alignment plan from one of three source formats into the shared random-access
' file intermedio.mpl, then sets up the form's PK list, trackbar and plan extents, fills the data
' grid for one element, and computes the scale and offsets that map plan coordinates onto the
' ventaplan panel. Each loader follows the same path: a converter writes the file and returns its
' record count, the file is opened under numfichmedio with totmedio set, the parameter routines
' run, and then the PK list and rut_busquedaMinMaxXY read element records from record 4 onward.
' rut_busquedaMinMaxXY needs that open file and totmedio, and the calculo_tamaño routines read the
' xmin..ymax it leaves, so they only make sense after a load.
Partial Public Class formgraficplan
  Inherits System.Windows.Forms.Form

  '*****************************************************************************************
  Private Sub modelo_SIERRASOFT()
    Dim ntotal As Integer
    Dim mat(9) As String
    ' All three loaders use this path; their converter writes it and the rest of the form reads it
    ' through numfichmedio.
    Dim fich1 As String = direccionbase & "\intermedio.mpl"
    Dim fich2 As String = (nomplanta2tot)
    Dim nume As Integer
    Dim lon As Integer
    Dim pk, valor, pkanty As Double
    Dim errorz As String = ""
    Dim pxx, pyy As Double

    ' Builds fich1 from the source plan fich2 and returns the number of records in ntotal.
    Call converplan_de_SIERRASOFT(fich2, fich1, ntotal, errorz)
    ' The converter has told the user and set finalizar when the plan gave too few elements.
    If finalizar = True Then Exit Sub

    ' Using the structure's length as the record length makes FileGet by record number line up
    ' with the records the converter wrote; the file stays open for later reads.
    lon = Len(regmedioplan)
    numfichmedio = FreeFile()
    FileOpen(numfichmedio, fich1, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lon)
    totmedio = ntotal

    convereje.proceso.Text = frase14
    repregraf.proceso.Text = frase14

    Call rutpasa_fich_array_parametros()
    Call rut_calcula_parametros()

    ' The -99999 start makes sure the first PK is always added, and only PKs equal to the one just
    ' before are skipped, so 0, 0, 120.5 lists 0 and 120.5. Rounding to 6 decimals makes tiny
    ' float differences compare equal.
    pkanty = -99999
    ToolComboPK.Items.Clear()
    For nume = 4 To totmedio - 1
      FileGet(numfichmedio, regmedioplan, nume)
      pk = Val(regmedioplan.ppk)
      pk = Math.Round(pk, 6)
      If pkanty <> pk Then
        ToolComboPK.Items.Add(pk)
      End If
      pkanty = pk
    Next nume

    ' calcula xmin, xmax, ymin, ymax
    Call rut_busquedaMinMaxXY()

    ' With totmedio 5 the only element is record 4. For an arc a flat axis is widened by the
    ' radius, so radius -50 with xmin = xmax = 100 gives 50 to 200; otherwise the axis gets 30
    ' units, so no span stays zero for the scale division.
    If totmedio = 5 Then 'sólo una curva
      FileGet(numfichmedio, regmedioplan, 4)
      pxx = regmedioplan.pxx
      pyy = regmedioplan.pyy
      valor = regmedioplan.pradio
      nume = regmedioplan.ptipo
      If nume = 2 Then
        If xmin = xmax Then
          xmin -= Math.Abs(valor)
          xmax += Math.Abs(2 * valor)
        End If
        If ymin = ymax Then
          ymin -= Math.Abs(valor)
          ymax += Math.Abs(2 * valor)
        End If
      Else
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
      End If
    Else
      If xmin = xmax Then
        xmax = xmin + 30
      End If
      If ymin = ymax Then
        ymax = ymin + 30
      End If
    End If

    ' Full-plan extents are kept separately because the calculo_tamaño routines work from
    ' xmin..ymax.
    xminplan = xmin
    xmaxplan = xmax
    yminplan = ymin
    ymaxplan = ymax

    convereje.proceso.Text = " "
    repregraf.proceso.Text = " "

    TrackBar1.Minimum = 0
    ' One trackbar step for each PK entry in the list.
    TrackBar1.Maximum = ToolComboPK.Items.Count - 1

    zoom = 0
    ' This needs at least one PK in the list, that is a totmedio of 5 or more.
    ToolComboPK.SelectedIndex = 0

  End Sub
  '*****************************************************************************************
  Private Sub modelo_GOOGLE()
    Dim nume As Integer
    Dim reg As New regismedioalza
    Dim regplan As regismedioplanta
    Dim ntotal As Integer
    Dim lon As Integer
    Dim pk, valor, pkanty As Double
    Const maxi As Integer = 10000
    Dim tabla(maxi, 5) As Double
    Dim fich1 As String = direccionbase & "\intermedio.mpl"
    Dim fich2 As String = (nomjobtot)
    Dim errorz As String = ""
    Dim pxx, pyy As Double
    Dim tipo As Integer

    ' Unlike the SIERRASOFT loader, there is no finalizar check here, so the load goes on with
    ' whatever ntotal the converter returns.
    Call converplan_de_GOOGLE(fich2, fich1, ntotal, errorz)

    ' The record length comes from the local regplan, which this loader reads with, while
    ' rut_busquedaMinMaxXY reads the same file through regmedioplan.
    lon = Len(regplan)
    numfichmedio = FreeFile()
    FileOpen(numfichmedio, fich1, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lon)
    totmedio = ntotal

    convereje.proceso.Text = frase14
    repregraf.proceso.Text = frase14

    Call rutpasa_fich_array_parametros()
    Call rut_calcula_parametros()

    pkanty = -99999
    ToolComboPK.Items.Clear()
    For nume = 4 To totmedio - 1
      FileGet(numfichmedio, regplan, nume)
      pk = Val(regplan.ppk)
      pk = Math.Round(pk, 6)
      If pkanty <> pk Then
        ToolComboPK.Items.Add(pk)
      End If
      pkanty = pk
    Next nume

    ' calcula xmin, xmax, ymin, ymax
    Call rut_busquedaMinMaxXY()

    If totmedio = 5 Then 'sólo una curva
      FileGet(numfichmedio, regplan, 4)
      pxx = regplan.pxx
      pyy = regplan.pyy
      valor = regplan.pradio
      tipo = regplan.ptipo
      If tipo = 2 Then
        If xmin = xmax Then
          xmin -= Math.Abs(valor)
          xmax += Math.Abs(2 * valor)
        End If
        If ymin = ymax Then
          ymin -= Math.Abs(valor)
          ymax += Math.Abs(2 * valor)
        End If
      Else
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
      End If
    Else
      If xmin = xmax Then
        xmax = xmin + 30
      End If
      If ymin = ymax Then
        ymax = ymin + 30
      End If

    End If

    xminplan = xmin
    xmaxplan = xmax
    yminplan = ymin
    ymaxplan = ymax

    convereje.proceso.Text = " "
    repregraf.proceso.Text = " "

    TrackBar1.Minimum = 0
    TrackBar1.Maximum = ToolComboPK.Items.Count - 1

    zoom = 0
    ToolComboPK.SelectedIndex = 0
  End Sub
  '*****************************************************************************************
  Private Sub modelo_FOCUS2()
    Dim ntotal As Integer
    Dim mat(10) As String
    Dim fich1 As String = direccionbase & "\intermedio.mpl"
    Dim fich2 As String = (nomplanta2tot)
    Dim nume As Integer
    Dim lon As Integer
    Dim pk, pkanty As Double
    Dim errorz As String = ""
    Dim pxx, pyy As Double

    ' There is no finalizar check after this converter either.
    Call converplan_de_FOCUS2(fich2, fich1, ntotal, errorz)

    lon = Len(regmedioplan)
    numfichmedio = FreeFile()
    FileOpen(numfichmedio, fich1, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lon)
    totmedio = ntotal

    convereje.proceso.Text = frase14
    repregraf.proceso.Text = frase14

    Call rutpasa_fich_array_parametros()
    Call rut_calcula_parametros()

    pkanty = -99999
    ToolComboPK.Items.Clear()
    For nume = 4 To totmedio - 1
      FileGet(numfichmedio, regmedioplan, nume)
      pk = Val(regmedioplan.ppk)
      pk = Math.Round(pk, 6)
      If pkanty <> pk Then
        ToolComboPK.Items.Add(pk)
      End If
      pkanty = pk
    Next nume

    ' calcula xmin, xmax, ymin, ymax
    Call rut_busquedaMinMaxXY()

    If totmedio = 5 Then 'sólo una curva
      FileGet(numfichmedio, regmedioplan, 4)
      pxx = regmedioplan.pxx
      pyy = regmedioplan.pyy
      ' radio is not declared in this method, so this also leaves the single element's radius in
      ' that shared variable.
      radio = regmedioplan.pradio
      nume = regmedioplan.ptipo
      If nume = 2 Then
        If xmin = xmax Then
          xmin -= Math.Abs(radio)
          xmax += Math.Abs(2 * radio)
        End If
        If ymin = ymax Then
          ymin -= Math.Abs(radio)
          ymax += Math.Abs(2 * radio)
        End If
      Else
        If xmin = xmax Then xmax = xmin + 30
        If ymin = ymax Then ymax = ymin + 30
      End If
    Else
      If xmin = xmax Then
        xmax = xmin + 30
      End If
      If ymin = ymax Then
        ymax = ymin + 30
      End If
    End If

    xminplan = xmin
    xmaxplan = xmax
    yminplan = ymin
    ymaxplan = ymax

    convereje.proceso.Text = " "
    repregraf.proceso.Text = " "

    TrackBar1.Minimum = 0
    TrackBar1.Maximum = ToolComboPK.Items.Count - 1

    zoom = 0
    ToolComboPK.SelectedIndex = 0

  End Sub


  ''' <summary>
  ''' Writes the current element's d-values into column 1 of graficgridplan and then redraws the
  ''' plan.
  ''' </summary>
  Private Sub actualiza_lista_datos()
    Dim ncolumn, nfila As Integer
    Dim lit As String

    nfila = 0 : ncolumn = 0 : graficgridplan.Item(ncolumn, nfila).Selected = False
    lit = ""
    ' Only types 1, 2 and 3 get a name; any other dtipo leaves the cell empty.
    If dtipo = 1 Then lit = "Recta"
    If dtipo = 2 Then lit = "Arco"
    If dtipo = 3 Then lit = "Clotoide"
    nfila = 0 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = lit

    ' Rows 2 to 5 hold the start values and rows 7 to 10 the end values; rows 1 and 6 are not
    ' written. Azimuths get four decimals and the other values three.
    nfila = 2 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dpk, "#0.000")
    nfila = 3 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(daz, "##0.0000")
    nfila = 4 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dxx, "#0.000")
    nfila = 5 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dyy, "#0.000")

    nfila = 7 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dpkfin, "#0.000")
    nfila = 8 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dazfin, "##0.0000")
    nfila = 9 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dxxfin, "#0.000")
    nfila = 10 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dyyfin, "#0.000")

    nfila = 11 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dlongi, "##0.000")

    nfila = 12 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dradio, "##0.000")
    nfila = 13 : ncolumn = 1 : graficgridplan.Item(ncolumn, nfila).Value = Format(dparam, "##0.000")

    Call dibuja_planta()
  End Sub
  '******************************************************************************
  Private Sub rut_busquedaMinMaxXY()
    ' These locals hide the same-named values that actualiza_lista_datos shows, so a scan leaves
    ' the grid's element data unchanged.
    Dim daz, dlongi, dradio As Double
    Dim x1, y1 As Double
    Dim tipo, nume As Integer

    ' Starting the bounds from the first element's point means the min/max never include a zero
    ' that is not part of the plan.
    FileGet(numfichmedio, regmedioplan, 4) 'se lee el primer punto
    xmin = regmedioplan.pxx
    ymin = regmedioplan.pyy
    xmax = xmin
    ymax = ymin
    dradio = regmedioplan.pradio

    ' This reads through record totmedio, one record further than the PK loops in the loaders.
    For nume = 4 To totmedio
      FileGet(numfichmedio, regmedioplan, nume)
      x1 = regmedioplan.pxx
      y1 = regmedioplan.pyy
      dradio = Math.Abs(regmedioplan.pradio)
      tipo = regmedioplan.ptipo
      daz = regmedioplan.paz
      dlongi = regmedioplan.plongi

      If x1 < xmin Then xmin = x1
      If x1 > xmax Then xmax = x1
      If y1 < ymin Then ymin = y1
      If y1 > ymax Then ymax = y1

      ' For an arc, the start point alone can miss the curve's bulge, so analiza_circulo is also
      ' given the start, azimuth, half the length and the absolute radius through the traz
      ' variables, and the point it returns in xsal/ysal is added to the bounds.
      If tipo = 2 Then 'comprueba curva
        xtraz = x1 : ytraz = y1 : aztraz = daz
        longitraz = dlongi / 2
        radiotraz = dradio
        Call analiza_circulo()
        x1 = xsal : y1 = ysal
        If x1 < xmin Then xmin = x1
        If x1 > xmax Then xmax = x1
        If y1 < ymin Then ymin = y1
        If y1 > ymax Then ymax = y1
      End If

    Next nume
  End Sub
  '***************************************************************************************
  Private Sub calculo_tamaño_visu()
    ' Fits the plan extents into ventaplan with a 20-pixel margin on every side. Taking the
    ' smaller of the two axis scales keeps the plan's proportions, and the leftover space is split
    ' evenly to centre it.
    Dim escax, escay As Object
    Dim dm, dp, difx, dify As Object

    dm = xmax - xmin
    dp = ymax - ymin
    difx = ventaplan.Width - 40
    dify = ventaplan.Height - 40

    ' Example: a 840x640 panel and spans of 400 by 100 give scales 2 and 6, so escala is 2, increx
    ' is (800-800)/2+20 = 20 and increy is (600-200)/2+20 = 220.
    escax = difx / dm
    escay = dify / dp
    If escay < escax Then
      escala = escay
    Else
      escala = escax
    End If

    increx = (difx - dm * escala) / 2 + 20
    increy = (dify - dp * escala) / 2 + 20
    increxx = increx
    increyy = increy

    ' Turns the panel edges back into plan coordinates: pixel offset p maps to (p - incre) /
    ' escala + min, so offset 0 gives xmin - increx/escala.
    xminventa = (-increx) / escala + xmin
    xmaxventa = (ventaplan.Width - increx) / escala + xmin
    yminventa = (ventaplan.Height - ventaplan.Height - increy) / escala + ymin
    ymaxventa = (ventaplan.Height - 0 - increy) / escala + ymin

  End Sub
  '***************************************************************************************
  Private Sub calculo_tamaño_proporcional()
    ' This is the same fit with no margin. If either span is zero it returns early, and escala and
    ' the offsets keep their previous values.
    Dim escax, escay As Object
    Dim dm, dp, difx, dify As Object
    Dim ban As Boolean

    dm = xmax - xmin
    dp = ymax - ymin
    difx = ventaplan.Width
    dify = ventaplan.Height

    ban = dm = 0 Or dp = 0
    If ban Then Exit Sub

    escax = difx / dm
    escay = dify / dp
    If escay < escax Then
      escala = escay
    Else
      escala = escax
    End If

    increy = (dify - dp * escala) / 2
    increx = (difx - dm * escala) / 2
    increxx = increx
    increyy = increy

    xminventa = (-increx) / escala + xmin
    xmaxventa = (ventaplan.Width - increx) / escala + xmin
    yminventa = (ventaplan.Height - ventaplan.Height - increy) / escala + ymin
    ymaxventa = (ventaplan.Height - increy) / escala + ymin

  End Sub
  '***************************************************************************************
  Private Sub calculo_tamaño_rueda()
    ' Keeps the current escala and sets both offsets to zero, so xmin and ymin sit at the panel's
    ' zero pixel offset and the visible extents come from escala alone.
    increx = 0
    increy = 0
    increxx = increx
    increyy = increy

    xminventa = (-increx) / escala + xmin
    xmaxventa = (ventaplan.Width - increx) / escala + xmin
    yminventa = (ventaplan.Height - ventaplan.Height - increy) / escala + ymin
    ymaxventa = (ventaplan.Height - increy) / escala + ymin

  End Sub
End Class
