' Computes reduced distances and per-point repeatability statistics for the total-station readings
' in ListaPtos_ACU, and shows them in the GridPunt grid. calcular_parametros_adicionales_2 finds
' each reading's station in mat_estaciones, projects the station and the prism through
' analiza_recta and rut_proyecLoc_proyecGlo, and stores the outputs of rut_Calculos_Reduccion on
' the point. calcular_DesviacionTipica and calcular_parametros_GridEst both walk the list in runs
' of consecutive readings from the same station. Each run goes, as a 1-based table of list index
' and point number, to rut_cal_desviacion or to rut_cal_media_Estacion. rut_cal_desviacion reads
' the checkbox column of GridPunt, so grid rows must match list indices one to one, and
' llenar_gridPunt fills the grid that way and paints the stored deviations and tolerance flags.
' Every routine edits a point through the shared Punto_ACU variable and writes it back to the same
' index.
Partial Public Class FormCalTop
    Inherits Form







    ''' <summary>
    ''' Fills the reduced-distance fields of every point. Several shared fields are read by
    ''' analiza_recta and rut_proyecLoc_proyecGlo: the Est*Local values, the *traz inputs, Z2p,
    ''' tipoGeoide and opH2p. Each of them is set just before the call that reads it, so the order
    ''' of the steps below matters.
    ''' </summary>
    Private Sub calcular_parametros_adicionales_2()

        'rutinea que calcula los parametros que me faltan
        Dim j As Integer

        ' With an empty list nothing is computed and no point is touched.
        If ListaPtos_ACU.Count < 1 Then

            Exit Sub

        End If
        'Para cada punto medido calcula todos los parametros
        For j = 0 To ListaPtos_ACU.Count - 1


            ' Works on the shared Punto_ACU copy of point j, which is stored back into slot j at
            ' the end of this iteration.
            Punto_ACU = ListaPtos_ACU.Item(j)

            Dim nomestacion As String
            Dim zenit As Double
            Dim ahraw As Double
            Dim avraw As Double
            Dim dhraw As Double
            Dim aparato As Double
            Dim marca As Double
            Dim pO As Double
            Dim te As Double
            Dim knstdr As Double
            Dim kprisma As Double
            Dim OrdDeri As Double
            Dim presion As Double


            nomestacion = Punto_ACU.Estacion
            ahraw = Punto_ACU.AHraw
            avraw = Punto_ACU.AVraw
            dhraw = Punto_ACU.DIraw
            aparato = Punto_ACU.i
            marca = Punto_ACU.m
            te = Punto_ACU.Temperatura
            presion = Punto_ACU.presion
            kprisma = Punto_ACU.kprisma
            knstdr = Punto_ACU.Konstante


            ' The prism constant is added once here. The horizontal length, the prism elevation
            ' and the rut_Calculos_Reduccion call all receive the corrected distance.
            dhraw = dhraw + kprisma 'Sumamos la constante del Prisma

            Dim i As Integer ' para buscar un nombre en el fichero de aproximaciones de coordenadas
            Dim x As Double = 0
            Dim y As Double = 0
            Dim cota As Double = 0
            ' Linear search of the 1-based station table by trimmed name, and the first match
            ' wins. If no row matches, x, y and cota stay 0, so the point is reduced with its
            ' station at the origin and at height 0.
            For i = 1 To totEstaciones
                If Trim(mat_estaciones(i, 1)) = Trim(nomestacion) Then
                    ' Val reads the leading numeric text of the cell and gives 0 when the cell
                    ' does not start with a number.
                    x = Val(mat_estaciones(i, 2))
                    y = Val(mat_estaciones(i, 3))
                    cota = Val(mat_estaciones(i, 4))
                Exit For
                End If


            Next

            'Calcula zenit
            Dim zenit1 As Double
            Dim longi2p As Double


            ' The reading is copied into the shared Est*Local fields. The rest of this iteration
            ' reads the distance, angles and heights from these fields rather than from the
            ' locals.
            EstdistaGeometricaLocal = dhraw
            EstangVertiLocal = avraw
            EstangHorizonLocal = ahraw
            EstmLocal = marca
            EstiLocal = aparato

            zenit = EstangVertiLocal
            ' conversion_cen_pi fills zenit1 from the raw vertical angle, and zenit1 is then used
            ' with Math.Cos and Math.Sin, which take radians.
            conversion_cen_pi(zenit, zenit1)
            ' Horizontal length for analiza_recta is the slope distance times the cosine of
            ' zenit1. For example, 100 m with zenit1 = 0.1 rad gives 100 × 0.995 = 99.50 m.
            longi2p = EstdistaGeometricaLocal * Math.Cos(zenit1)


            'hay que trabajar para que esta rutina me de la distacia al elipsoide no reducida al MOP
            'para ello hay que traer los datos de coordenadas locales para usar la rutina: analiza_recta

            'primero hacemos con la distancia bruta AV+AZ+I-M

            Dim zzz21br As Double
            Dim signo1 As Double
            Dim zzz12br As Double


            ' analiza_recta takes its start point, pktraz, azimuth and length from these shared
            ' fields, with pktraz set to 0 and the start at the station. It leaves the end point
            ' in xsal and ysal.
            pktraz = 0
            xtraz = x
            ytraz = y

            Dim xini As Double
            Dim yini As Double
            Dim xfi As Double
            Dim yfi As Double
            Dim alzadaini As Double
            Dim alzadafin As Double

            ' The raw horizontal angle is used directly as the azimuth of the line.
            aztraz = EstangHorizonLocal
            longitraz = longi2p
            analiza_recta()

            ' The end of the line is taken as the prism's plan position. Its elevation, computed
            ' next, is the station height plus i minus m plus d·sin(zenit1). For example, cota 50,
            ' i 1.60, m 1.30, d 100 and zenit1 0.1 rad give 50 + 0.30 + 9.98 = 60.28.
            xfi = xsal
            yfi = ysal


            'Calcula BR de distancia elipsoidica PRIMERO hay que calcular la cota del prisma
            zzz21br = cota + (EstiLocal - EstmLocal) + EstdistaGeometricaLocal * Math.Sin(zenit1)

            Dim latfi As Double
            Dim longfi As Double
            Dim utmx As Double
            Dim utmy As Double
            Dim longi1 As Double

            ' Station projection: the station's own height goes in through Z2p and alzadaini, with
            ' tipoGeoide set to "ninguno".
            xini = x
            yini = y
            Z2p = cota
            alzadaini = Z2p
            tipoGeoide = "ninguno"
            rut_proyecLoc_proyecGlo(xini, yini, alzadaini, latfi, longfi, utmx, utmy)

            ' When recalcular_proyec_proyecUTM is set, the projection is repeated with opH2p set
            ' and alzadaini reloaded from Z2p, so the second call starts from the same height as
            ' the first. opH2p is not cleared in this routine, so it stays True for every later
            ' call made here.
            If recalcular_proyec_proyecUTM = True Then
                opH2p = True
                alzadaini = Z2p
                rut_proyecLoc_proyecGlo(xini, yini, alzadaini, latfi, longfi, utmx, utmy)
            End If

            ' Only longfi and the two UTM outputs of the station projection are kept, and signo1
            ' carries that longfi value into rut_Calculos_Reduccion.
            longi1 = longfi
            signo1 = longi1
            UtmEstacioAlzElip = utmx
            UtmEstacioKVal = utmy


            xini = xfi
            yini = yfi
            ' Same projection for the prism, using its computed plan position and its elevation
            ' zzz21br. Its longfi value ends up in zzz12br.
            Z2p = zzz21br
            alzadaini = Z2p
            tipoGeoide = "ninguno"
            rut_proyecLoc_proyecGlo(xini, yini, alzadaini, latfi, longfi, utmx, utmy)

            If recalcular_proyec_proyecUTM = True Then
                opH2p = True
                alzadaini = Z2p
                rut_proyecLoc_proyecGlo(xini, yini, alzadaini, latfi, longfi, utmx, utmy)
            End If

            longi1 = longfi
            zzz12br = longi1
            UtmPrismaAlzElip = utmx
            UtmPrismaKVal = utmy

            'Calculamos todo para un punto con las dist brutas
            Dim elipso As Double
            Dim tMEDDIST As Double
            Dim tMEDNOELI As Double
            Dim tZEROR As Double
            Dim medgeodesica As Double
            Dim DrHNN As Double
            Dim tAux1 As Double
            Dim tAux2 As Double
            Dim tAux3 As Double
            Dim tAux4 As Double
            Dim tAux5 As Double
            Dim tAux6 As Double
            Dim tAux7 As Double
            Dim tAux8 As Double
            Dim tAux9 As Double
            Dim tAux10 As Double
            Dim tAux11 As Double
            Dim tAux12 As Double

            'es el DRhorizonte
            Dim DRhorizonte As Double 'DR en la linea 3ª


            ' Runs the distance reduction from the raw observations, with the prism constant
            ' already in the distance, plus the two projection results. Only DRhorizonte, DrHNN,
            ' tMEDNOELI, medgeodesica and elipso are kept, and the tAux, tMEDDIST and tZEROR
            ' outputs are discarded.
            rut_Calculos_Reduccion(te, presion, dhraw, avraw, aparato, marca, knstdr, _
            signo1, zzz12br, tMEDDIST, tZEROR, _
            tAux1, tAux2, tAux3, tAux4, tAux5, tAux6, tAux7, tAux8, tAux9, _
            DRhorizonte, tAux10, DrHNN, tAux11, tMEDNOELI, tAux12, _
            medgeodesica, elipso)

            ' The four stored distances are kept as magnitudes, so a negative result has its sign
            ' flipped: -123.4567 becomes 123.4567.
            If DRhorizonte < 0 Then DRhorizonte = -DRhorizonte
            If tMEDNOELI < 0 Then tMEDNOELI = -tMEDNOELI
            If DrHNN < 0 Then DrHNN = -DrHNN
            If medgeodesica < 0 Then medgeodesica = -medgeodesica


            Punto_ACU.DRhorizonte = DRhorizonte 'para la Hz sin el AE
            Punto_ACU.DRnivelmar = DrHNN
            Punto_ACU.DRcuerdaarco = tMEDNOELI
            Punto_ACU.DRdistelipsoidal = medgeodesica
            Punto_ACU.ElipsoFacEscala = elipso


            ' The write-back puts the updated point in slot j so the grid and later routines see
            ' the new reduced distances.
            ListaPtos_ACU.Item(j) = Punto_ACU


        Next


    End Sub

    ''' <summary>
    ''' Recomputes the H, V and D deviations and tolerance flags for the whole list. Every point is
    ''' first reset to 0 and marked in tolerance. A point that is unchecked in the grid keeps that
    ''' zero deviation, which llenar_gridPunt shows as a blank cell.
    ''' </summary>
    Private Sub calcular_DesviacionTipica()


        'Rutina que busca los valores que tiene que visualizar

        Dim k As Integer
        Dim estcuenta As String
        Dim estactual As String
        Dim npcuenta As String
        Dim matrizcuenta As Integer

        Dim resultado1(100, 3) As Double 'min=50
        Dim resultado11(100, 3) As Double 'min=50

        Dim matrizpos(3000, 1) As String
        Dim estamova(1000) As Integer


        estcuenta = ""

        npcuenta = ""

        If ListaPtos_ACU.Count < 1 Then

            Exit Sub

        End If
        'Pone todas las desviaciones a cero
        For k = 0 To ListaPtos_ACU.Count - 1


            Punto_ACU = ListaPtos_ACU.Item(k)


            Punto_ACU.DesviacionH = 0
            Punto_ACU.DesviacionV = 0
            Punto_ACU.DesviacionD = 0

            Punto_ACU.fueraToleraH = False
            Punto_ACU.fueraToleraV = False
            Punto_ACU.fueraToleraD = False

            ListaPtos_ACU.Item(k) = Punto_ACU

        Next

        Dim p As Integer
        Dim marcaestacion1 As Integer

        Dim p2 As Integer

        ' The Do loop splits the list into runs of consecutive points with the same Estacion,
        ' starting at h. A station that reappears after a different one forms a separate run. For
        ' example, stations A, A, B, A give the runs [0,1], [2] and [3].
        p = ListaPtos_ACU.Count - 1
        p2 = 0
        marcaestacion1 = 0
        Dim h As Integer
        h = 0
        Do


            Punto_ACU = ListaPtos_ACU.Item(h)

            estactual = Punto_ACU.Estacion

            p2 = h
            matrizcuenta = 0

            For k = h To p


                Punto_ACU = ListaPtos_ACU.Item(k)

                estcuenta = Punto_ACU.Estacion

                npcuenta = Punto_ACU.Npunto

                If (estcuenta = estactual) Then
                    matrizcuenta = matrizcuenta + 1
                    marcaestacion1 = k

                    ' Run members are listed from row 1. Column 0 holds the list index as text,
                    ' where Str adds a leading space for non-negative numbers, and column 1 holds
                    ' the point number Npunto. Rows past matrizcuenta may still hold an earlier
                    ' run's data and are never read.
                    matrizpos(matrizcuenta, 0) = Str(k)
                    matrizpos(matrizcuenta, 1) = npcuenta
                End If

                ' A run ends at the first point from another station or at the last point of the
                ' list.
                If (estcuenta <> estactual) Or k = p Then

                    rut_cal_desviacion(matrizcuenta, matrizpos)

                    ' After a differing point, h jumps to the point after the run's last match,
                    ' which is that differing point, and the walk restarts. When the run reached
                    ' the end of the list, marcaestacion1 equals p, the For loop finishes and Exit
                    ' Do ends the walk.
                    If marcaestacion1 < p Then h = marcaestacion1 + 1 : Continue Do
                End If

            Next k

            Exit Do
        Loop


    End Sub


    ''' <summary>
    ''' For one station run, groups readings by point number and, within each point, by telescope
    ''' face. It then stores the sample standard deviation of each group on every reading in it.
    ''' Angle deviations are multiplied by 10000 and distance deviations by 1000, both for display
    ''' and for comparison with TolHz, TolV and TolDist scaled the same way.
    ''' </summary>
    Private Sub rut_cal_desviacion(ByVal totcuentamat As Integer, ByVal matpos_prisma As String(,))


        Dim j As Integer
        Dim AHraw1 As Double
        Dim AVraw1 As Double
        Dim marcaponto As Integer

        Dim i1 As Integer
        Dim xww As String


        Dim estactual As String
        Dim npacogido As String
        Dim codigo As String

        Dim k As Integer
        Dim h As Integer

        Dim AHpromedio As Double
        Dim AVpromedio As Double
        Dim DIraw1 As Double
        Dim marcaes As Integer

        Dim resultado1(100, 3) As Double 'min=50
        Dim resultado11(100, 3) As Double 'min=50

        Dim estallevan(1000) As String
        Dim quienesva(3000) As Integer


        Dim marcapunto As Integer
        Dim activo As Boolean

        Dim fm As Integer
        Dim DesvIntH As Double
        Dim DesvIntV As Double
        Dim DesvIntD As Double

        Dim AHsumaparcial As Double
        Dim AHsumatotal As Double
        Dim AVsumaparcial As Double


        'Buscamos las estaciones distintas
        k = 1
        ' Distinct point numbers of the run are kept in first-seen order from row 1, seeded with
        ' the first member.
        estallevan(k) = matpos_prisma(1, 1)
        For h = 1 To totcuentamat

            xww = matpos_prisma(h, 1)

            For i1 = 1 To k

                If xww = estallevan(i1) Then Exit For

            Next i1

            ' The inner search ends with i1 = k + 1 only when no stored name matched, and that is
            ' how a new name is detected and appended.
            If i1 > k Then k = k + 1 : estallevan(k) = xww
        Next h

        Dim bestas As Integer
        Dim bquienesva As Integer
        Dim estacionA As String
        Dim nix As Integer

        'Ahora buscamos los quienes asociados a una estacion
        For j = 1 To k
            ' For each distinct point number, quienesva collects the list indices of its readings,
            ' converting the column 0 text back to Integer.
            nix = 0
            estacionA = estallevan(j)

            For bestas = 1 To totcuentamat

                If estacionA = matpos_prisma(bestas, 1) Then
                    nix = nix + 1
                    quienesva(nix) = matpos_prisma(bestas, 0)
                End If

            Next bestas

            'ahora esta estacion debe de coger los puntos para calcular
            'las desviaciones dentro de una estacion
            marcaponto = 0
            marcaes = 0

            ' Only rows 1 to marcaponto and 1 to marcaes are read later, so values left over from
            ' the previous point number do not affect the result.
            resultado1.Initialize()
            resultado11.Initialize()

            For bquienesva = 1 To nix

                marcapunto = quienesva(bquienesva)

                ' Column 0 of GridPunt is the active checkbox, and its displayed value, including
                ' an edit not yet committed, decides whether the reading counts. The grid row is
                ' indexed by the list index. While the grid has no rows, every reading counts.
                If GridPunt.RowCount > 0 Then

                    activo = GridPunt.Item(0, marcapunto).EditedFormattedValue
                    If activo = False Then Continue For

                End If


                Punto_ACU = ListaPtos_ACU.Item(marcapunto)


                estactual = Punto_ACU.Estacion


                npacogido = Punto_ACU.Npunto

                codigo = Punto_ACU.Codigo

                AHraw1 = Punto_ACU.AHraw
                AVraw1 = Punto_ACU.AVraw
                DIraw1 = Punto_ACU.DIraw

                'ahora debemos de ver si es una cara del teodolito
                If AVraw1 > 0 And AVraw1 < 200 Then

                    ' Readings with AVraw strictly between 0 and 200 go to resultado1. All others,
                    ' including exactly 0 or 200, go to resultado11, so the two faces are treated
                    ' separately. Each table holds up to 100 readings starting at row 1.
                    marcaponto = marcaponto + 1

                    resultado1(marcaponto, 0) = marcapunto
                    resultado1(marcaponto, 1) = AHraw1
                    resultado1(marcaponto, 2) = AVraw1
                    resultado1(marcaponto, 3) = DIraw1


                Else

                    marcaes = marcaes + 1

                    resultado11(marcaes, 0) = marcapunto
                    resultado11(marcaes, 1) = AHraw1
                    resultado11(marcaes, 2) = AVraw1
                    resultado11(marcaes, 3) = DIraw1


                End If


            Next ' bquienesva


            ' A single reading on a face has no spread, so its point stays at zero and in
            ' tolerance. A face with no readings writes nothing.
            If marcaponto = 1 Then 'Es el unico punto visto desde esta estacion

                'asigna todas desviaciones a cero
                marcapunto = resultado1(1, 0)


                Punto_ACU = ListaPtos_ACU.Item(marcapunto)

                Punto_ACU.DesviacionH = 0
                Punto_ACU.DesviacionV = 0
                Punto_ACU.DesviacionD = 0

                Punto_ACU.fueraToleraH = False
                Punto_ACU.fueraToleraV = False
                Punto_ACU.fueraToleraD = False


                ListaPtos_ACU.Item(marcapunto) = Punto_ACU

            End If

            'Buscamos si es una cara del teodolito 

            If marcaponto > 1 Then

                AHsumaparcial = 0

                For fm = 1 To marcaponto

                    AHsumaparcial = AHsumaparcial + resultado1(fm, 1)

                Next fm

                ' Sample standard deviation divides by n - 1, so it needs at least two readings,
                ' which the marcaponto > 1 test guarantees. For example, AHraw 50.0010 and 50.0000
                ' have mean 50.0005 and squared deviations that sum to 0.0000005, giving a
                ' deviation of 0.000707, stored as 7.1.
                AHpromedio = AHsumaparcial / marcaponto

                ' Calculamos la desviacion estandar
                Dim AVpromedio2 As Double
                Dim DesvHz As Double

                AVpromedio2 = 0
                For fm = 1 To marcaponto
                    AVpromedio2 = AVpromedio2 + (resultado1(fm, 1) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaponto - 1))
                DesvIntH = DesvHz * 10000

                'Para las Verticales
                AVsumaparcial = 0
                For fm = 1 To marcaponto

                    AVsumaparcial = AVsumaparcial + resultado1(fm, 2)

                Next fm
                ' AHpromedio and AVpromedio2 are reused here to hold the vertical-angle mean and
                ' its sum of squares.
                AHpromedio = AVsumaparcial / marcaponto

                ' Calculamos la desviacion estandar
                AVpromedio2 = 0
                For fm = 1 To marcaponto
                    AVpromedio2 = AVpromedio2 + (resultado1(fm, 2) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaponto - 1))
                DesvIntV = DesvHz * 10000


                'Para las distancias oblicuas
                AVsumaparcial = 0
                For fm = 1 To marcaponto

                    AVsumaparcial = AVsumaparcial + resultado1(fm, 3)

                Next fm
                AHpromedio = AVsumaparcial / marcaponto

                ' Calculamos la desviacion estandar
                AVpromedio2 = 0
                For fm = 1 To marcaponto
                    AVpromedio2 = AVpromedio2 + (resultado1(fm, 3) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaponto - 1))
                ' Distance spread is multiplied by 1000. For example, 100.002 and 100.000 give a
                ' deviation of 0.001414, stored as 1.4.
                DesvIntD = DesvHz * 1000 'milimetros


                'Ahora habría que pasarles estas desviaciones a todos los que ha visto esta estacion
                'este lo hace ya para cada estacion, mejor.

                For fm = 1 To marcaponto

                    ' Every reading of this face gets the same three deviations. Column 0 held the
                    ' list index as a Double, which is converted back here.
                    marcapunto = resultado1(fm, 0)

                    Punto_ACU = ListaPtos_ACU.Item(marcapunto)

                    Punto_ACU.DesviacionH = DesvIntH
                    Punto_ACU.DesviacionV = DesvIntV
                    Punto_ACU.DesviacionD = DesvIntD

                    ' A flag is raised only when the deviation is strictly greater than the scaled
                    ' tolerance, so an equal value stays in tolerance.
                    If DesvIntH > (TolHz * 10000) Then Punto_ACU.fueraToleraH = True Else Punto_ACU.fueraToleraH = False
                    If DesvIntV > (TolV * 10000) Then Punto_ACU.fueraToleraV = True Else Punto_ACU.fueraToleraV = False
                    If DesvIntD > (TolDist * 1000) Then Punto_ACU.fueraToleraD = True Else Punto_ACU.fueraToleraD = False

                    ListaPtos_ACU.Item(marcapunto) = Punto_ACU

                Next fm


            End If


            ' The second face repeats the same steps on resultado11, with marcaes as its count.
            If marcaes = 1 Then
                'Es el unico punto visto desde esta estacion


                'asigna todas desviaciones a cero
                marcapunto = resultado11(1, 0)


                Punto_ACU = ListaPtos_ACU.Item(marcapunto)


                Punto_ACU.DesviacionH = 0
                Punto_ACU.DesviacionV = 0
                Punto_ACU.DesviacionD = 0

                Punto_ACU.fueraToleraH = False
                Punto_ACU.fueraToleraV = False
                Punto_ACU.fueraToleraD = False


                ListaPtos_ACU.Item(marcapunto) = Punto_ACU

            End If


            'Buscamos si es una cara del teodolito 

            If marcaes > 1 Then

                AHsumaparcial = 0

                For fm = 1 To marcaes

                    AHsumaparcial = AHsumaparcial + resultado11(fm, 1)

                Next fm

                AHpromedio = AHsumaparcial / marcaes

                ' Calculamos la desviacion estandar
                Dim AVpromedio2 As Double
                Dim DesvHz As Double

                AVpromedio2 = 0
                For fm = 1 To marcaes
                    AVpromedio2 = AVpromedio2 + (resultado11(fm, 1) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaes - 1))
                DesvIntH = DesvHz * 10000

                'Para las Verticales
                AVsumaparcial = 0
                For fm = 1 To marcaes

                    AVsumaparcial = AVsumaparcial + resultado11(fm, 2)

                Next fm
                AHpromedio = AVsumaparcial / marcaes

                ' Calculamos la desviacion estandar
                AVpromedio2 = 0
                For fm = 1 To marcaes
                    AVpromedio2 = AVpromedio2 + (resultado11(fm, 2) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaes - 1))
                DesvIntV = DesvHz * 10000


                'Para las distancias oblicuas
                AVsumaparcial = 0
                For fm = 1 To marcaes

                    AVsumaparcial = AVsumaparcial + resultado11(fm, 3)

                Next fm
                AHpromedio = AVsumaparcial / marcaes

                ' Calculamos la desviacion estandar
                AVpromedio2 = 0
                For fm = 1 To marcaes
                    AVpromedio2 = AVpromedio2 + (resultado11(fm, 3) - AHpromedio) ^ 2
                Next fm

                DesvHz = Math.Sqrt(AVpromedio2 / (marcaes - 1))
                DesvIntD = DesvHz * 1000 'milimetros


                'Ahora habría que pasarles estas desviaciones a todos los que ha visto esta estacion
                'este lo hace ya para cada estacion, mejor.

                For fm = 1 To marcaes

                    ' Each reading belongs to exactly one face table, so each list index is
                    ' written by only one of the two blocks.
                    marcapunto = resultado11(fm, 0)

                    Punto_ACU = ListaPtos_ACU.Item(marcapunto)

                    Punto_ACU.DesviacionH = DesvIntH
                    Punto_ACU.DesviacionV = DesvIntV
                    Punto_ACU.DesviacionD = DesvIntD

                    If DesvIntH > (TolHz * 10000) Then Punto_ACU.fueraToleraH = True Else Punto_ACU.fueraToleraH = False
                    If DesvIntV > (TolV * 10000) Then Punto_ACU.fueraToleraV = True Else Punto_ACU.fueraToleraV = False
                    If DesvIntD > (TolDist * 1000) Then Punto_ACU.fueraToleraD = True Else Punto_ACU.fueraToleraD = False

                    ListaPtos_ACU.Item(marcapunto) = Punto_ACU

                Next fm


            End If


        Next j


    End Sub

    ''' <summary>
    ''' Loads every point into GridPunt, with row j for list index j, formatting numbers with fixed
    ''' decimals and coloring cells by the tolerance flags. When primeravez is True, the column 0
    ''' checkbox of every row is ticked, and otherwise the existing checkbox values are left
    ''' unchanged.
    ''' </summary>
    Private Sub llenar_gridPunt(ByVal primeravez As Boolean)


        ' completado stays False while rows are being written and becomes True only after the last
        ' row.
        completado = False

        Dim estacion As String
        Dim codigo As String
        Dim ncol As Integer
        Dim linea As String

        ' With an empty list the routine returns with completado still False and gridpuntcargado
        ' unchanged.
        If ListaPtos_ACU.Count < 1 Then Exit Sub

        ' Setting RowCount to the list size keeps grid rows aligned with list indices, which
        ' rut_cal_desviacion relies on when it reads the checkbox column.
        GridPunt.RowCount = ListaPtos_ACU.Count

        Dim marcapuntoNPActivar As Integer
        Dim j As Integer

        For j = 0 To ListaPtos_ACU.Count - 1

            Punto_ACU = ListaPtos_ACU.Item(j)

            If primeravez = True Then
                marcapuntoNPActivar = j


                ncol = 0
                GridPunt.Item(ncol, marcapuntoNPActivar).Value = True

            End If


            'Las columnas seran las variables del punto
            marcapuntoNPActivar = j

            ncol = 1
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Trim(Punto_ACU.Estacion)

            ncol = 2
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Trim(Punto_ACU.Npunto)

            ncol = 3
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Trim(Punto_ACU.Codigo)

            ncol = 4
            ' Format follows the current culture's decimal separator. Heights and constants get
            ' three decimals, and angles and distances get four.
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.i, "0.000")

            ncol = 5
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.m, "0.000")

            ncol = 6
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.cara, "0")

            ncol = 7
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.AHraw, "0.0000")

            ncol = 8
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.AVraw, "0.0000")

            ncol = 9
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DIraw, "0.0000")

            ncol = 10
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.Konstante, "0.000")

            ncol = 11
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.CorRef, "0.0000")

            ncol = 12
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.CorCurv, "0.0000")

            ncol = 13
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.AV, "0.0000")

            ncol = 14
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.kprisma, "0.000")

            ncol = 15
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.Temperatura, "0")

            ncol = 16
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.presion, "0")

            ncol = 17
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.ppm, "0.0")

            ncol = 18
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.CorDist, "0.0000")

            ncol = 19
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DI, "0.0000")

            ncol = 20
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DRhorizonte, "0.0000")

            ncol = 21 ' columna 21
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DRnivelmar, "0.0000")

            ncol = 22
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DRcuerdaarco, "0.0000")

            ncol = 23
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = Format(Punto_ACU.DRdistelipsoidal, "0.0000")

            ' A zero deviation is shown as an empty cell. A point with one reading, an unchecked
            ' point and an exactly zero spread therefore look the same.
            If Punto_ACU.DesviacionH = 0 Then
                linea = ""
            Else
                linea = Format(Punto_ACU.DesviacionH, "0.0")
            End If
            ncol = 24
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = linea

            'coloreamos las desviaciones de color azul si está toleradas y roja si no está tolerada
            If Punto_ACU.fueraToleraH = False Then

                ' Blue when within tolerance and red when the flag is set. A blank cell is colored
                ' too.
                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Blue
            Else
                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Red

            End If

            If Punto_ACU.DesviacionV = 0 Then
                linea = ""
            Else
                linea = Format(Punto_ACU.DesviacionV, "0.0")
            End If
            ncol = 25
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = linea

            'coloreamos las desviaciones de color azul si está toleradas y roja si no está tolerada
            If Punto_ACU.fueraToleraV = False Then

                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Blue
            Else
                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Red

            End If

            If Punto_ACU.DesviacionD = 0 Then
                linea = ""
            Else
                linea = Format(Punto_ACU.DesviacionD, "0.0")
            End If
            ncol = 26
            GridPunt.Item(ncol, marcapuntoNPActivar).Value = linea
            If Punto_ACU.fueraToleraD = False Then

                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Blue

            Else
                GridPunt.Item(ncol, marcapuntoNPActivar).Style.ForeColor = Color.Red

            End If

            ' The station and point cells in columns 1 and 2 turn red on LemonChiffon if any of
            ' the three flags is set, and blue on white otherwise.
            If Punto_ACU.fueraToleraH = False And Punto_ACU.fueraToleraV = False And Punto_ACU.fueraToleraD = False Then
                GridPunt.Item(1, marcapuntoNPActivar).Style.ForeColor = Color.Blue
                GridPunt.Item(1, marcapuntoNPActivar).Style.BackColor = Color.White
            Else
                GridPunt.Item(1, marcapuntoNPActivar).Style.ForeColor = Color.Red
                GridPunt.Item(1, marcapuntoNPActivar).Style.BackColor = Color.LemonChiffon
            End If

            If Punto_ACU.fueraToleraH = False And Punto_ACU.fueraToleraV = False And Punto_ACU.fueraToleraD = False Then
                GridPunt.Item(2, marcapuntoNPActivar).Style.ForeColor = Color.Blue
                GridPunt.Item(2, marcapuntoNPActivar).Style.BackColor = Color.White
            Else
                GridPunt.Item(2, marcapuntoNPActivar).Style.ForeColor = Color.Red
                GridPunt.Item(2, marcapuntoNPActivar).Style.BackColor = Color.LemonChiffon
            End If


        Next ' cargando grid-listapuntos


        ' Clears the selection of the first cell. gridpuntcargado and completado are set only
        ' after every row has been written.
        GridPunt.Item(0, 0).Selected = False
        gridpuntcargado = True

        completado = True
        primeravez = False

    End Sub

    ''' <summary>
    ''' Same station-run walk as calcular_DesviacionTipica, but each run goes to
    ''' rut_cal_media_Estacion and no deviations are reset here. cuentaresumen is set to 0 before
    ''' the empty-list check, so it is cleared even when the list is empty.
    ''' </summary>
    Private Sub calcular_parametros_GridEst()
        'rutinea que calcula los parametros que me faltan

        Dim j As Integer
        Dim estcuenta As String
        Dim estactual As String
        Dim npcuenta As String
        Dim matrizcuenta As Integer


        Dim resultado1(100, 3) As Double 'min=50
        Dim resultado11(100, 3) As Double 'min=50

        Dim matrizpos(3000, 1) As String
        Dim estamova(1000) As Integer


        estcuenta = ""

        npcuenta = ""

        cuentaresumen = 0

        If ListaPtos_ACU.Count < 1 Then

            Exit Sub
        End If

        Dim p As Integer
        Dim marcaestacion1 As Integer

        Dim p2 As Integer

        p = ListaPtos_ACU.Count - 1
        p2 = 0
        marcaestacion1 = 0
        Dim h As Integer
        h = 0

        ' Runs are consecutive points sharing Estacion. In matrizpos, rows 1 to matrizcuenta hold
        ' the list index as text and the point number.
        Do


            Punto_ACU = ListaPtos_ACU.Item(h)

            estactual = Punto_ACU.Estacion

            p2 = h
            matrizcuenta = 0

            For j = h To p


                Punto_ACU = ListaPtos_ACU.Item(j)

                estcuenta = Punto_ACU.Estacion

                npcuenta = Punto_ACU.Npunto

                If (estcuenta = estactual) Then
                    matrizcuenta = matrizcuenta + 1
                    marcaestacion1 = j


                    matrizpos(matrizcuenta, 0) = Str(j)
                    matrizpos(matrizcuenta, 1) = npcuenta
                End If

                If (estcuenta <> estactual) Or j = p Then
                    rut_cal_media_Estacion(matrizcuenta, matrizpos)

                    ' h moves to the first point of the next run. When the run reached the last
                    ' point, the For loop ends and Exit Do stops the walk.
                    If marcaestacion1 < p Then h = marcaestacion1 + 1 : Continue Do
                End If

            Next j

            Exit Do
        Loop


    End Sub

End Class
