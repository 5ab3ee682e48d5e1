' Computes corrected observation values and repeat-measurement deviations for the points held in
' ListaPtos_ACU, and shows them in GridPunt. calcular_parametros_adicionales derives a
' pressure/temperature scale factor, the corrected distance, vertical-angle corrections and the
' face (cara) of each point. calcular_DesviacionTipica splits the list into consecutive runs of
' the same station and hands each run to rut_cal_desviacion, which groups by point name and face
' and stores standard deviations and tolerance flags; calcular_parametros_GridEst walks the same
' runs for rut_cal_media_Estacion. llenar_gridPunt fills grid row i from list item i, and
' rut_cal_desviacion reads the checkbox of row i for item i, so the two must stay index-aligned.
' Every method uses the shared Punto_ACU field as its working copy and writes it back into the
' list after changing it.
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    Private Sub calcular_parametros_adicionales()
        'INICIALIZA PARÁMETROS
        If ListaPtos_ACU.Count < 1 Then Exit Sub
        For i = 0 To ListaPtos_ACU.Count - 1
            Punto_ACU = ListaPtos_ACU.Item(i)
            Dim pres, temp, dire, knz, konst, avr As Double
            pres = Punto_ACU.presion
            temp = Punto_ACU.Temperatura
            dire = Punto_ACU.DIraw
            knz = Punto_ACU.kprisma
            konst = Punto_ACU.Konstante
            avr = Punto_ACU.AVraw

            Dim npp, prala, prald, ccdi, dicorr, av As Double
            Dim cara As Integer
            Dim pi As Object = 3.141592653589793
            ' Parts-per-million factor from pressure and temperature; e.g. pres 1013, temp 15
            ' gives 1013/288.15 = 3.5155, times 79.39 = 279.10, so npp = 274.41 - 279.10 = -4.69.
            npp = 274.41 - 79.39 * (pres / (273.15 + temp))
            ' Distance correction applied to the raw distance plus prism constant; with dire + knz
            ' = 100 and npp = -4.69 this is -0.000469, so dicorr becomes 99.99953.
            av = (dire + knz) * npp / 1000000
            dicorr = dire + knz + av
            ' dicorr/6370000 is treated as an angle in radians and the factor 4000000/(2*pi)/10000
            ' equals 400/(2*pi), putting it on a 400-units-per-turn scale; for dicorr 1000 and
            ' konst 0.13 this gives about 0.0013.
            prala = konst * dicorr / 6370000 * (4000000 / (2 * pi)) / 10000
            ' Same conversion with a fixed 0.5 in place of konst; for dicorr 1000 this gives about
            ' 0.0050.
            prald = 0.5 * dicorr / 6370000 * (4000000 / (2 * pi)) / 10000
            ' Corrected vertical angle adds the first term and subtracts the second, so with the
            ' figures above AV = AVraw + 0.0013 - 0.0050.
            ccdi = avr + prala - prald
            ' Face 1 only for raw vertical angles strictly between 0 and 200; exactly 0, exactly
            ' 200, negatives and larger values all give face 2. rut_cal_desviacion uses the same
            ' test.
            If avr > 0 And avr < 200 Then
                cara = 1
            Else
                cara = 2
            End If
            Punto_ACU.ppm = npp
            Punto_ACU.CorDist = av
            Punto_ACU.DI = dicorr
            Punto_ACU.CorRef = prala
            Punto_ACU.CorCurv = prald
            Punto_ACU.AV = ccdi
            Punto_ACU.cara = cara
            ' Assigning the working copy back to index i keeps the results whether list items are
            ' structures or references.
            ListaPtos_ACU.Item(i) = Punto_ACU
        Next
    End Sub
    Private Sub calcular_DesviacionTipica()
        Dim j, k As Integer
        Dim matpospris(100, 3) As Double
        Dim matmedspris(100, 3) As Double
        Dim matmedspris2(3000, 1) As String
        Dim matpuntosest(1000) As Integer
        Dim coder, codep, pesta As String
        Dim ii, jj, kk, cuentapris, cuentapris2 As Integer

        coder = ""
        codep = ""

        If ListaPtos_ACU.Count < 1 Then Exit Sub
        'Inicializa la variable desviación para poder considerar que no se calcula
        'con los parámetros de tolerancia
        For ii = 0 To ListaPtos_ACU.Count - 1
            Punto_ACU = ListaPtos_ACU.Item(ii)
            Punto_ACU.DesviacionH = 0
            Punto_ACU.DesviacionV = 0
            Punto_ACU.DesviacionD = 0
            Punto_ACU.fueraToleraH = False
            Punto_ACU.fueraToleraV = False
            Punto_ACU.fueraToleraD = False
            ListaPtos_ACU.Item(ii) = Punto_ACU
        Next
        ' Index of the last point; the station walk below stops there.
        cuentapris2 = ListaPtos_ACU.Count - 1

        jj = 0
        kk = 0
        j = 0

' Each pass handles one run of consecutive points that share the station of the point at j.
siguiente_estacion:
        Punto_ACU = ListaPtos_ACU.Item(j)
        pesta = Punto_ACU.Estacion
        jj = j
        cuentapris = 0

        For k = j To cuentapris2
            Punto_ACU = ListaPtos_ACU.Item(k)
            coder = Punto_ACU.Estacion
            codep = Punto_ACU.Npunto
            ' Only contiguous points are grouped: the first differing station ends the run, so the
            ' same station appearing again later forms a separate run.
            If (coder = pesta) Then
                cuentapris = cuentapris + 1
                kk = k
                ' Entries are 1-based and hold the list index as text plus the point name; entries
                ' left over from a longer earlier run are never read, because only 1..cuentapris
                ' is passed on.
                matmedspris2(cuentapris, 0) = Str(k)
                matmedspris2(cuentapris, 1) = codep

            End If
            ' A run is flushed when a different station appears or the last point is reached; in
            ' the first case the differing point is not added and becomes the start of the next
            ' run.
            If (coder <> pesta) Or k = cuentapris2 Then
                rut_cal_desviacion(cuentapris, matmedspris2)
                ' kk is the last index of the run just processed; the walk ends once the run
                ' reached the end of the list.
                If (kk < cuentapris2) Then
                    j = kk + 1
                    GoTo siguiente_estacion

                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' matpos_prisma rows 1..totcuentamat hold a list index in column 0 and a point name in column
    ''' 1, all from one station run.
    ''' </summary>
    Private Sub rut_cal_desviacion(ByVal totcuentamat As Integer, ByVal matpos_prisma(,) As String)
        Dim i, j, k, kest As Integer
        Dim matpospris(100, 3) As Double
        Dim matmedspris(100, 3) As Double
        Dim matpuntosest(1000) As String
        Dim matpos_aux_est(3000) As Integer
        Dim codep, coder, cn, pesta, desca As String
        Dim posp, posest, cuentapos, obser_prista, obser_pris2c As Integer
        Dim diph, dipv, dipd, med, sumdif As Double
        Dim marcado As Boolean

        'cargar estación del primer punto
        kest = 1
        ' Seeding with the first name means the dedup loop below finds it at once for j = 1 and
        ' does not add it twice.
        coder = matpos_prisma(1, 1)
        matpuntosest(kest) = coder

        'Vemos cuantas tomas de prismas hay (dos caras) y montamos matpos_aux_est()
        'que hace referencia
        For j = 1 To totcuentamat
            coder = matpos_prisma(j, 1)
            ' Linear search over names gathered so far; a name is added only if not already
            ' present, keeping first-seen order.
            For k = 1 To kest
                If (coder = matpuntosest(k)) Then
                    GoTo saltar
                End If
            Next
            kest = kest + 1
            matpuntosest(kest) = coder
saltar:
        Next

        ' Deviations are computed separately for each distinct point name, over its repeated
        ' measurements in this run.
        For k = 1 To kest
            cuentapos = 0
            cn = matpuntosest(k)
            For j = 1 To totcuentamat
                If (cn = matpos_prisma(j, 1)) Then
                    cuentapos = cuentapos + 1
                    ' The text index from column 0 is converted back to an integer list position
                    ' here.
                    matpos_aux_est(cuentapos) = matpos_prisma(j, 0)

                End If

            Next
            'Inicializo datos
            obser_prista = 0
            obser_pris2c = 0
            matpospris.Initialize()
            matmedspris.Initialize()
            'seleccionar datos para cada estacion y colocar en dos matrices
            '(si hay dos puntos es que tenemos medidas de dos caras)
            For i = 1 To cuentapos
                posp = matpos_aux_est(i)
                ' Once the grid has rows, a point whose checkbox in column 0 is unticked is left
                ' out; it keeps the zero deviations and cleared flags set by
                ' calcular_DesviacionTipica.
                If (GridPunt.RowCount > 0) Then
                    marcado = GridPunt.Item(0, posp).EditedFormattedValue
                    If (marcado = False) Then
                        GoTo saltosi
                    End If
                End If
                Punto_ACU = ListaPtos_ACU.Item(posp)
                pesta = Punto_ACU.Estacion

                codep = Punto_ACU.Npunto
                desca = Punto_ACU.Codigo

                diph = Punto_ACU.AHraw
                dipv = Punto_ACU.AVraw
                dipd = Punto_ACU.DIraw

                ' Splits observations by face with the same vertical-angle rule used for cara, so
                ' each face gets its own statistics.
                If (dipv > 0 And dipv < 200) Then
                    obser_prista = obser_prista + 1
                    'Cara1
                    matpospris(obser_prista, 0) = posp
                    matpospris(obser_prista, 1) = diph
                    matpospris(obser_prista, 2) = dipv
                    matpospris(obser_prista, 3) = dipd
                Else
                    obser_pris2c = obser_pris2c + 1
                    'cara2
                    matmedspris(obser_pris2c, 0) = posp
                    matmedspris(obser_pris2c, 1) = diph
                    matmedspris(obser_pris2c, 2) = dipv
                    matmedspris(obser_pris2c, 3) = dipd
                End If
saltosi:
            Next

            'calcular desviación menos de dos observaciones
            If obser_prista = 1 Then
                'cargar posición del prisma para colocar desviaciones
                posest = matpospris(1, 0)
                ' A single observation of a face has no spread, so its deviations are forced to
                ' zero and its flags cleared.
                Punto_ACU = ListaPtos_ACU.Item(posest)
                Punto_ACU.DesviacionH = 0
                Punto_ACU.DesviacionV = 0
                Punto_ACU.DesviacionD = 0
                Punto_ACU.fueraToleraH = False
                Punto_ACU.fueraToleraV = False
                Punto_ACU.fueraToleraD = False
                ListaPtos_ACU.Item(posest) = Punto_ACU
            End If
            ' Each of the three quantities gets a mean and then a sample standard deviation; e.g.
            ' AHraw 100.0010 and 100.0030 give mean 100.0020, squared differences summing to
            ' 0.000002, and a deviation of 0.0014142.
            If obser_prista > 1 Then
                'calcular desviación 
                'Calculamos la media
                med = 0
                For i = 1 To obser_prista
                    med = med + matpospris(i, 1)
                Next
                med = med / (obser_prista)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_prista
                    sumdif = sumdif + (matpospris(i, 1) - med) ^ 2
                Next
                ' Dividing by n - 1 gives the sample form; the branch needs at least two
                ' observations, so the divisor is never zero.
                diph = Math.Sqrt((sumdif / (obser_prista - 1)))
                ' Angles are scaled by 10000, turning 0.0014142 into 14.1.
                diph = diph * 10000
                'Calculamos la media
                med = 0
                For i = 1 To obser_prista
                    med = med + matpospris(i, 2)
                Next
                med = med / (obser_prista)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_prista
                    sumdif = sumdif + (matpospris(i, 2) - med) ^ 2
                Next
                dipv = Math.Sqrt((sumdif / (obser_prista - 1)))
                dipv = dipv * 10000

                'Calculamos la media
                med = 0
                For i = 1 To obser_prista
                    med = med + matpospris(i, 3)
                Next
                med = med / (obser_prista)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_prista
                    sumdif = sumdif + (matpospris(i, 3) - med) ^ 2
                Next
                dipd = Math.Sqrt((sumdif / (obser_prista - 1)))
                ' Distances are scaled by 1000 instead; values 50.002 and 50.004 give 1.4.
                dipd = dipd * 1000
                'cargar desviación por cada una de las medidas
                For i = 1 To obser_prista
                    'cargar posición del prisma 
                    posest = matpospris(i, 0)
                    Punto_ACU = ListaPtos_ACU.Item(posest)
                    Punto_ACU.DesviacionH = diph
                    Punto_ACU.DesviacionV = dipv
                    Punto_ACU.DesviacionD = dipd

                    ' Tolerances are scaled by the same factors before comparing; with TolHz 0.001
                    ' the limit is 10, so 14.1 is flagged. Every observation of the group gets the
                    ' same values and flags.
                    If diph > TolHz * 10000 Then
                        Punto_ACU.fueraToleraH = True
                    Else
                        Punto_ACU.fueraToleraH = False
                    End If
                    If dipv > TolV * 10000 Then
                        Punto_ACU.fueraToleraV = True
                    Else
                        Punto_ACU.fueraToleraV = False
                    End If
                    If dipd > TolDist * 1000 Then
                        Punto_ACU.fueraToleraD = True
                    Else
                        Punto_ACU.fueraToleraD = False
                    End If
                    ListaPtos_ACU.Item(posest) = Punto_ACU
                Next
            End If

            'La segunda cara calcular desviación menos de dos observaciones
            If obser_pris2c = 1 Then
                'cargar posición del prisma para colocar desviaciones
                posest = matmedspris(1, 0)
                ' Second face handled exactly like the first: a single observation gets zeros and
                ' cleared flags.
                Punto_ACU = ListaPtos_ACU.Item(posest)
                Punto_ACU.DesviacionH = 0
                Punto_ACU.DesviacionV = 0
                Punto_ACU.DesviacionD = 0
                Punto_ACU.fueraToleraH = False
                Punto_ACU.fueraToleraV = False
                Punto_ACU.fueraToleraD = False
                ListaPtos_ACU.Item(posest) = Punto_ACU
            End If

            ' Same mean, sample deviation, scaling and tolerance test as for the first face,
            ' applied to the second-face observations.
            If obser_pris2c > 1 Then
                'calcular desviación 
                'Calculamos la media
                med = 0
                For i = 1 To obser_pris2c
                    med = med + matmedspris(i, 1)
                Next
                med = med / (obser_pris2c)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_pris2c
                    sumdif = sumdif + (matmedspris(i, 1) - med) ^ 2
                Next
                diph = Math.Sqrt((sumdif / (obser_pris2c - 1)))
                diph = diph * 10000
                'Calculamos la media
                med = 0
                For i = 1 To obser_pris2c
                    med = med + matmedspris(i, 2)
                Next
                med = med / (obser_pris2c)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_pris2c
                    sumdif = sumdif + (matmedspris(i, 2) - med) ^ 2
                Next
                dipv = Math.Sqrt((sumdif / (obser_pris2c - 1)))
                dipv = dipv * 10000

                'Calculamos la media
                med = 0
                For i = 1 To obser_pris2c
                    med = med + matmedspris(i, 3)
                Next
                med = med / (obser_pris2c)
                'Calculamos la desviación típica
                sumdif = 0
                For i = 1 To obser_pris2c
                    sumdif = sumdif + (matmedspris(i, 3) - med) ^ 2
                Next
                dipd = Math.Sqrt((sumdif / (obser_pris2c - 1)))
                dipd = dipd * 1000
                'cargar desviación por cada una de las medidas
                For i = 1 To obser_pris2c
                    'cargar posición del prisma 
                    posest = matmedspris(i, 0)
                    Punto_ACU = ListaPtos_ACU.Item(posest)
                    Punto_ACU.DesviacionH = diph
                    Punto_ACU.DesviacionV = dipv
                    Punto_ACU.DesviacionD = dipd

                    If diph > TolHz * 10000 Then
                        Punto_ACU.fueraToleraH = True
                    Else
                        Punto_ACU.fueraToleraH = False
                    End If
                    If dipv > TolV * 10000 Then
                        Punto_ACU.fueraToleraV = True
                    Else
                        Punto_ACU.fueraToleraV = False
                    End If
                    If dipd > TolDist * 1000 Then
                        Punto_ACU.fueraToleraD = True
                    Else
                        Punto_ACU.fueraToleraD = False
                    End If
                    ListaPtos_ACU.Item(posest) = Punto_ACU
                Next
            End If


        Next

    End Sub
    Private Sub llenar_gridPunt(ByVal primeravez As Boolean)
        ' Stays False if the list is empty, so completado marks a fully filled grid.
        completado = False

        If ListaPtos_ACU.Count < 1 Then
            Exit Sub
        End If
        ' One row per list item; row i always shows item i, which rut_cal_desviacion depends on
        ' when reading the checkboxes.
        GridPunt.RowCount = ListaPtos_ACU.Count
        Dim i, j As Integer
        Dim Sdesviacion, Shz, Sv As String

        For i = 0 To ListaPtos_ACU.Count - 1

            Punto_ACU = ListaPtos_ACU.Item(i)

            ' Only on the first fill are all checkboxes ticked; later refills keep whatever the
            ' user has ticked or cleared.
            If primeravez Then
                j = i
                'seleccionamos en grid
                GridPunt.Item(0, j).Value = True
            End If

            j = i
            GridPunt.Item(1, j).Value = Trim(Punto_ACU.Estacion)
            GridPunt.Item(2, j).Value = Trim(Punto_ACU.Npunto)
            GridPunt.Item(3, j).Value = Trim(Punto_ACU.Codigo)
            GridPunt.Item(4, j).Value = Format(Punto_ACU.i, "0.000")
            GridPunt.Item(5, j).Value = Format(Punto_ACU.m, "0.000")
            GridPunt.Item(6, j).Value = Format(Punto_ACU.cara, "0")
            GridPunt.Item(7, j).Value = Format(Punto_ACU.AHraw, "0.0000")
            GridPunt.Item(8, j).Value = Format(Punto_ACU.AVraw, "0.0000")
            GridPunt.Item(9, j).Value = Format(Punto_ACU.DIraw, "0.0000")
            GridPunt.Item(10, j).Value = Format(Punto_ACU.Konstante, "0.000")
            GridPunt.Item(11, j).Value = Format(Punto_ACU.CorRef, "0.0000")
            GridPunt.Item(12, j).Value = Format(Punto_ACU.CorCurv, "0.0000")
            GridPunt.Item(13, j).Value = Format(Punto_ACU.AV, "0.0000")
            GridPunt.Item(14, j).Value = Format(Punto_ACU.kprisma, "0.000")
            GridPunt.Item(15, j).Value = Format(Punto_ACU.Temperatura, "0")
            GridPunt.Item(16, j).Value = Format(Punto_ACU.presion, "0")
            GridPunt.Item(17, j).Value = Format(Punto_ACU.ppm, "0.0")
            GridPunt.Item(18, j).Value = Format(Punto_ACU.CorDist, "0.0000")
            GridPunt.Item(19, j).Value = Format(Punto_ACU.DI, "0.0000")

            ' A zero deviation is shown blank, covering single observations, unticked points and
            ' groups of identical readings, which also give exactly zero.
            If Punto_ACU.DesviacionH = 0 Then
                Shz = ""
            Else
                Shz = Format(Punto_ACU.DesviacionH, "0.0")
            End If

            GridPunt.Item(20, j).Value = Shz
            ' Blue means within tolerance and red means over it; the flag is checked independently
            ' of whether the value is shown blank.
            If Punto_ACU.fueraToleraH = False Then
                GridPunt.Item(20, j).Style.ForeColor = Color.Blue
            Else
                GridPunt.Item(20, j).Style.ForeColor = Color.Red
            End If
            If Punto_ACU.DesviacionV = 0 Then
                Sv = ""
            Else
                Sv = Format(Punto_ACU.DesviacionV, "0.0")
            End If
            GridPunt.Item(21, j).Value = Sv
            If Punto_ACU.fueraToleraV = False Then
                GridPunt.Item(21, j).Style.ForeColor = Color.Blue
            Else
                GridPunt.Item(21, j).Style.ForeColor = Color.Red
            End If
            If Punto_ACU.DesviacionD = 0 Then
                Sdesviacion = ""
            Else
                Sdesviacion = Format(Punto_ACU.DesviacionD, "0.0")
            End If
            GridPunt.Item(22, j).Value = Sdesviacion
            If Punto_ACU.fueraToleraD = False Then
                GridPunt.Item(22, j).Style.ForeColor = Color.Blue
            Else
                GridPunt.Item(22, j).Style.ForeColor = Color.Red
            End If
            ' Station and point-name cells are highlighted in red on LemonChiffon when any of the
            ' three flags is set.
            If Punto_ACU.fueraToleraH = False And Punto_ACU.fueraToleraV = False And Punto_ACU.fueraToleraD = False Then
                GridPunt.Item(1, j).Style.ForeColor = Color.Blue
                GridPunt.Item(1, j).Style.BackColor = Color.White
            Else
                GridPunt.Item(1, j).Style.ForeColor = Color.Red
                GridPunt.Item(1, j).Style.BackColor = Color.LemonChiffon
            End If

            If Punto_ACU.fueraToleraH = False And Punto_ACU.fueraToleraV = False And Punto_ACU.fueraToleraD = False Then
                GridPunt.Item(2, j).Style.ForeColor = Color.Blue
                GridPunt.Item(2, j).Style.BackColor = Color.White
            Else
                GridPunt.Item(2, j).Style.ForeColor = Color.Red
                GridPunt.Item(2, j).Style.BackColor = Color.LemonChiffon
            End If

        Next
        ' Clears the default selection of the first cell after filling.
        GridPunt.Item(0, 0).Selected = False
        gridpuntcargado = True
        completado = True
        primeravez = False

    End Sub
    Private Sub calcular_parametros_GridEst()
        Dim j, kk As Integer
        Dim matpospris(100, 3) As Double
        Dim matmedspris(100, 3) As Double
        Dim matmedspris2(3000, 1) As String
        Dim matpuntosest(1000) As Integer
        Dim coder, codep, pesta As String
        Dim jj, kkmay, cuentapris, cuentapris2 As Integer

        coder = ""
        codep = ""
        ' The counter is reset before the per-station calls below.
        cuentaresumen = 0

        If ListaPtos_ACU.Count < 1 Then Exit Sub
        cuentapris2 = ListaPtos_ACU.Count - 1

        jj = 0
        kkmay = 0
        kk = 0

' Same walk over consecutive runs of one station as in calcular_DesviacionTipica, using kk as the
' run start and kkmay as the last matching index.
siguiente_estacion:
        Punto_ACU = ListaPtos_ACU.Item(kk)
        pesta = Punto_ACU.Estacion
        jj = kk
        cuentapris = 0


        For j = kk To cuentapris2
            Punto_ACU = ListaPtos_ACU.Item(j)
            coder = Punto_ACU.Estacion
            codep = Punto_ACU.Npunto
            If (coder = pesta) Then
                cuentapris = cuentapris + 1
                kkmay = j
                matmedspris2(cuentapris, 0) = Str(j)
                matmedspris2(cuentapris, 1) = codep
            End If
            If (coder <> pesta) Or j = cuentapris2 Then
                ' Each run is passed as 1-based rows of text list index and point name, only
                ' entries 1..cuentapris being current.
                rut_cal_media_Estacion(cuentapris, matmedspris2)
                If (kkmay < cuentapris2) Then
                    kk = kkmay + 1
                    GoTo siguiente_estacion
                End If
            End If
        Next

    End Sub
End Class
