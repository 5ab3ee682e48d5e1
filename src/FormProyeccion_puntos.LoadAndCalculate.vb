' Drives a point-projection window that relates survey points to an alignment and optional
' profile. On load it chooses a button/folder image set from formatover, fills captions and
' message strings through leeretiqueta, reads two path strings from records 42 and 41 of the
' random-access file dataconvert.cfg, and disables every output control. calcular_Click calls a
' fixed chain of loading routines, then either converts each point's X,Y into a station and offset
' or does the reverse, optionally adds a profile elevation, fills the grid and re-enables output.
' salir_Click writes the two paths back to the same records and closes. Both run on shared state
' (alist, alistalza, alistpun, totpuntos, finalizar), and calcular_Click is guarded by calculando.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-entry guard for calcular_Click: Application.DoEvents inside its loops can dispatch a
    ''' second click on calcular while a run is still in progress; the Finally block always clears
    ''' it.
    ''' </summary>
    Private calculando As Boolean

    Private Sub FormProyeccion_puntos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Values 1 and 2 select the skin; any other value leaves AAboton, AAcarpeta and
        ' AAgraficplan as they already were.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAgraficplan = "planta_111"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAgraficplan = "planta_111"
        End If

        ' Images are looked up by name so the skin chosen above applies at runtime;
        ' ResourceManager.GetObject returns Nothing for an unknown name, which leaves the control
        ' without an image.
        eligepuntos.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        calcular.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)


        Me.BackColor = colorfons
        Me.Text = leeretiqueta("Proyeccion_puntos", "me")
        grupo1.Text = leeretiqueta("Proyeccion_puntos", "grupo1")
        grupo2.Text = leeretiqueta("Proyeccion_puntos", "grupo2")
        grupo3.Text = leeretiqueta("Proyeccion_puntos", "grupo3")
        ' Sets the captions of indexes 0 to 13, so the grid needs at least 14 columns or this line
        ' range throws.
        Datagrid1.Columns(0).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_0")
        Datagrid1.Columns(1).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_1")
        Datagrid1.Columns(2).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_2")
        Datagrid1.Columns(3).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_3")
        Datagrid1.Columns(4).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_4")
        Datagrid1.Columns(5).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_5")
        Datagrid1.Columns(6).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_6")
        Datagrid1.Columns(7).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_7")
        Datagrid1.Columns(8).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_8")
        Datagrid1.Columns(9).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_9")
        Datagrid1.Columns(10).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_10")
        Datagrid1.Columns(11).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_11")
        Datagrid1.Columns(12).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_12")
        Datagrid1.Columns(13).HeaderText = leeretiqueta("Proyeccion_puntos", "Datagrid1_13")

        Label1.Text = leeretiqueta("Proyeccion_puntos", "Label1")
        Label2.Text = leeretiqueta("Proyeccion_puntos", "Label2")
        Label16.Text = leeretiqueta("Proyeccion_puntos", "Label16")
        Label5.Text = leeretiqueta("Proyeccion_puntos", "Label5")
        Checkplanta.Text = leeretiqueta("Proyeccion_puntos", "Checkplanta")
        Checkalzado.Text = leeretiqueta("Proyeccion_puntos", "Checkalzado")
        opcionespasal.Text = leeretiqueta("Proyeccion_puntos", "opcionespasal")
        opcioncomasal.Text = leeretiqueta("Proyeccion_puntos", "opcioncomasal")
        opciontabsal.Text = leeretiqueta("Proyeccion_puntos", "opciontabsal")
        calcular.Text = leeretiqueta("Proyeccion_puntos", "calcular")
        generar.Text = leeretiqueta("Proyeccion_puntos", "generar")
        salir.Text = leeretiqueta("Proyeccion_puntos", "salir")
        ' The frase strings are kept for later messages; calcular_Click passes frase11 and frase0
        ' to mensaje for its station-range warning.
        frase0 = leeretiqueta("Proyeccion_puntos", "frase0")
        frase1 = leeretiqueta("Proyeccion_puntos", "frase1")
        frase2 = leeretiqueta("Proyeccion_puntos", "frase2")
        frase3 = leeretiqueta("Proyeccion_puntos", "frase3")
        frase4 = leeretiqueta("Proyeccion_puntos", "frase4")
        frase5 = leeretiqueta("Proyeccion_puntos", "frase5")
        frase6 = leeretiqueta("Proyeccion_puntos", "frase6")
        frase7 = leeretiqueta("Proyeccion_puntos", "frase7")
        frase8 = leeretiqueta("Proyeccion_puntos", "frase8")
        frase9 = leeretiqueta("Proyeccion_puntos", "frase9")
        frase10 = leeretiqueta("Proyeccion_puntos", "frase10")
        frase11 = leeretiqueta("Proyeccion_puntos", "frase11")
        frase12 = leeretiqueta("Proyeccion_puntos", "frase12")
        frase13 = leeretiqueta("Proyeccion_puntos", "frase13")
        frase14 = leeretiqueta("Proyeccion_puntos", "frase14")
        frase15 = leeretiqueta("Proyeccion_puntos", "frase15")
        frase16 = leeretiqueta("Proyeccion_puntos", "frase16")
        frase17 = leeretiqueta("Proyeccion_puntos", "frase17")
        frase18 = leeretiqueta("Proyeccion_puntos", "frase18")
        frase19 = leeretiqueta("Proyeccion_puntos", "frase19")
        frase20 = leeretiqueta("Proyeccion_puntos", "frase20")
        frase21 = leeretiqueta("Proyeccion_puntos", "frase21")
        frase22 = leeretiqueta("Proyeccion_puntos", "frase22")
        frase23 = leeretiqueta("Proyeccion_puntos", "frase23")
        frase24 = leeretiqueta("Proyeccion_puntos", "frase24")
        frase25 = leeretiqueta("Proyeccion_puntos", "frase25")
        frase26 = leeretiqueta("Proyeccion_puntos", "frase26")
        frase27 = leeretiqueta("Proyeccion_puntos", "frase27")
        frase28 = leeretiqueta("Proyeccion_puntos", "frase28")
        frase29 = leeretiqueta("Proyeccion_puntos", "frase29")

        ' Clearing first stops the list from holding duplicate entries if Load runs again on the
        ' same instance.
        formatoeje.Items.Clear()
        formatoeje.Items.Add("CLIP")
        formatoeje.Items.Add("ISPOL")
        formatoeje.Items.Add("INROADS")
        formatoeje.Items.Add("MDT")
        formatoeje.Items.Add("LANDXML")
        formatoeje.Items.Add("GOOGLE EARTH")
        formatoeje.Items.Add("TRIMBLE ROADS (RXL)")
        formatoeje.Items.Add("MXROAD")
        formatoeje.Items.Add("CARTOMAP")
        formatoeje.Items.Add("PROTOPO")
        formatoeje.Items.Add("HTRAZADO")
        formatoeje.Items.Add("SIERRASOFT")
        formatoeje.Items.Add("DATACONVERT")

        ' The record length is taken from the size of regconfig, so FileGet and FilePut address
        ' fixed-size records by their 1-based number, here 42 and 41.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        FileGet(numfichconfig, regconfig, 42) '--->nombre camino puntos propuestos
        ' Trim strips the padding that a fixed-length field carries back from the file.
        caminopuntos = Trim(regconfig.cs3)
        FileGet(numfichconfig, regconfig, 41) '--->nombre camino eje propuesto
        caminoeje = Trim(regconfig.cs3)
        FileClose(numfichconfig)

        ' Output, export and graphic controls stay disabled until calcular_Click completes a full
        ' run and turns them back on.
        Checkplanta.Enabled = False
        Checkalzado.Enabled = False
        eligeplanta.Enabled = False
        eligeplanta.BackgroundImage = My.Resources.carpeta_3
        eligealzado.Enabled = False
        eligealzado.BackgroundImage = My.Resources.carpeta_3
        grupo3.Enabled = False
        eligegen.Enabled = False
        eligegen.BackgroundImage = My.Resources.carpeta_3
        generar.Enabled = False
        generar.BackgroundImage = My.Resources.boto_3
        salir.ForeColor = Color.White
        graficplan.Enabled = False

    End Sub
    ''' <summary>
    ''' Runs one full calculation. If any load step sets finalizar, it jumps to salirr and leaves
    ''' the output controls unchanged.
    ''' </summary>
    Private Sub calcular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calcular.Click
        Dim contpun As Integer
        Dim contpun2 As Integer
        Dim pkfintramo As Double
        Dim pkini As Double
        Dim pkfin As Double
        Dim pkini2 As Double
        Dim pkfin2 As Double
        Dim xproye As Double
        Dim yproye As Double
        Dim distaproye As Double
        Dim ntraz As Integer
        Dim acimut As Double
        Dim radio As Double
        Dim param As Double
        Dim tipelem As Integer
        Dim xpunto As Double
        Dim ypunto As Double
        Dim dis As Double
        Dim pkcalzada As Double
        Dim pkinitramo As Double
        Dim cotacalzada As Double

        ' A click that arrives while a run is active is ignored.
        If calculando Then Exit Sub
        calculando = True
        Try
        ' The grid is emptied before loading, so a run that aborts early shows no rows from an
        ' earlier run.
        Datagrid1.RowCount = 0

        Call rut_cargar_puntos() '-----> nombre camino del fichero con nombre de los puntos del camino y con las coordenadas de estos
        Call rut_formato_entrada_planta() '-----> recuperar formato de entrada de los puntos del eje
        ' finalizar is reset here so the next click starts clean; the GoTo leaves through the
        ' Finally block, which clears calculando.
        If finalizar = True Then
            finalizar = False
            GoTo salirr
        End If
        Call rut_formato_entrada_alzado() '----> recupear formato de entrada alzado longitudinal
        If finalizar = True Then
            finalizar = False
            GoTo salirr
        End If
        Call rut_calcula_parametros()



        'calculo varibles de comprobacion
        elemento = alist.Item(0)
        ' The first and last alignment elements give the station range, and the same pattern gives
        ' the range of the profile.
        pkini = elemento.propk
        elemento = alist.Item(alist.Count - 1)
        pkfin = elemento.propk
        If Checkalzado.Checked = True Then
            elementoalza = alistalza.Item(0)
            pkini2 = elementoalza.mapk
            elementoalza = alistalza.Item(alistalza.Count - 1)
            pkfin2 = elementoalza.mapk

            ' Stations are compared at 3 decimals, so 100.0004 against 100.0 rounds to 100.000 on
            ' both sides and raises no warning. A real gap only shows a message, and the
            ' calculation continues.
            If Math.Round(pkini, 3) < Math.Round(pkini2, 3) Or Math.Round(pkfin, 3) > Math.Round(pkfin2, 3) Then
                Call mensaje(frase11, "A", frase0, respuesta)
            End If
        End If

        'calculo puntos
        elementopun = alistpun.Item(0)
        ' The first point alone decides the mode for the whole list. For example, X=500, Y=300,
        ' pk=0, dis=0 selects coordinate-to-station conversion, while X=0, Y=0, pk=120, dis=5
        ' selects the reverse. A point that is all zeros also goes to the reverse branch.
        xpunto = elementopun.punproX
        ypunto = elementopun.punproY
        pkcalzada = elementopun.punpropk
        dis = elementopun.punprodista

        If (xpunto <> 0 Or ypunto <> 0) And pkcalzada = 0 And dis = 0 Then   '------ Pasar coord X e Y a pk y distales
            Progres.Minimum = 0
            ' With totpuntos equal to 1 the bar range collapses to 0..0, which Value=0 still
            ' satisfies.
            Progres.Maximum = totpuntos - 1
            Progres.Value = 0
            For contpun = 0 To totpuntos - 1
                Progres.Value = contpun
                ' DoEvents keeps the window responsive, so the next line stops the loop if the
                ' form was closed or hidden meanwhile. Exit Sub inside Try still runs Finally and
                ' clears calculando.
                Application.DoEvents()
                If Me.IsDisposed OrElse Not Me.Visible Then Exit Sub
                elementopun = alistpun.Item(contpun)
                xpunto = elementopun.punproX
                ypunto = elementopun.punproY

                ' Every value after ypunto is returned through its parameter and copied into the
                ' point below, including the station (pkcalzada) and offset (distaproye).
                Call rutlocaliza_dista_xyproyec(xpunto, ypunto, distaproye, xproye, yproye, ntraz, pkcalzada, acimut, radio, param, tipelem, pkinitramo, pkfintramo)
                elementopun.punpropk = pkcalzada 'pkcalzada
                elementopun.punprodista = distaproye 'dis
                elementopun.punproXpro = xproye
                elementopun.punproYpro = yproye
                elementopun.punproNtraz = ntraz 'carrril del punto proyectado
                elementopun.punproAcimut = acimut 'acimut
                elementopun.punproRadio = radio
                elementopun.punproParam = param 'tipo de curva
                elementopun.punproTipo = tipelem '0 planta,1 alzado--->tipo elemento (recta,acuerdo,longitudinal)
                elementopun.punproPKinitramplan = pkinitramo 'pk inicial poyo
                elementopun.punproPKfintramplan = pkfintramo 'pk  final apoyo
                alistpun.Item(contpun) = elementopun

            Next
        Else            '----------- PAsar de pk y distales a coord X e Y
            Progres.Minimum = 0
            Progres.Maximum = totpuntos - 1
            Progres.Value = 0
            For contpun = 0 To totpuntos - 1
                Progres.Value = contpun
                Application.DoEvents()
                If Me.IsDisposed OrElse Not Me.Visible Then Exit Sub
                elementopun = alistpun.Item(contpun)
                pkcalzada = elementopun.punpropk
                dis = elementopun.punprodista
                Call rutlocaliza_xyproyec_xy(pkcalzada, dis, xproye, yproye, xpunto, ypunto, ntraz, acimut, radio, param, tipelem, pkinitramo, pkfintramo)
                elementopun.punproX = xpunto
                elementopun.punproY = ypunto
                elementopun.punproXpro = xproye
                elementopun.punproYpro = yproye
                elementopun.punproNtraz = ntraz 'carril
                elementopun.punproAcimut = acimut
                elementopun.punproRadio = radio
                elementopun.punproParam = param
                elementopun.punproTipo = tipelem
                elementopun.punproPKinitramplan = pkinitramo
                elementopun.punproPKfintramplan = pkfintramo
                ' Point numbers are assigned 1-based only in this branch; the coordinate branch
                ' keeps whatever punproNP the points already had.
                elementopun.punproNP = contpun + 1
                alistpun.Item(contpun) = elementopun
            Next
        End If

        'añadimos coordenada Z
        If Checkalzado.Checked = True Then  '------> si hay rasante
            ' This runs after both branches because it needs each point's station, which the
            ' coordinate branch only computes above. Without a profile, punproZpro is left
            ' untouched.
            For contpun2 = 0 To totpuntos - 1
                elementopun = alistpun.Item(contpun2)
                pkcalzada = elementopun.punpropk
                Call hallar_cota_rasante(pkcalzada, cotacalzada) '--->hallar cota rasante
                elementopun.punproZpro = cotacalzada
                alistpun.Item(contpun2) = elementopun
            Next
        End If

        'llenar data grid
        Call rut_llenar_grid()

        ' These controls are re-enabled only on this success path; aborts and early exits skip
        ' them.
        grupo3.Enabled = True
        eligegen.Enabled = True
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        generar.Enabled = True
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
        Progres.Value = 0
        graficplan.Enabled = True
        graficplan.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)

' The label sits inside Try so the GoTo jumps above still pass through Finally.
salirr:
        Finally
            calculando = False
        End Try

    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click

        ' Uses the same record length as Load, so record numbers 42 and 41 address the same slots
        ' that Load read.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        ' Each record is read before its path is replaced, so the other fields in that record are
        ' written back unchanged.
        FileGet(numfichconfig, regconfig, 42) '--->nombre camino puntos propuestos
        regconfig.cs3 = Trim(caminopuntos)
        FilePut(numfichconfig, regconfig, 42)
        FileGet(numfichconfig, regconfig, 41) '--->nombre camino eje propuesto
        regconfig.cs3 = Trim(caminoeje)
        FilePut(numfichconfig, regconfig, 41)
        FileClose(numfichconfig)

        ' The paths saved above become the starting values the next time Load reads this file.
        Me.Hide()
        Me.Close()

    End Sub


End Class
