Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables
Imports System.Math
Imports System.Collections

Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    '#############################################################################################################
    'DATA CONVERT N 2.0
    'Script navega por el fichero JXL para extraer informacion requerida para su conversion a cualquier formato 
    'y en especial a coordenadas 3D
    '-------------------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------------------

    Private Sub procesar_Unidades(ByVal linea As String)

        Dim un_angulos, un_distancias, un_presion, un_temperatura, orden_ejes As Integer

        ' Fixed-width record. Mid is 1-based, and columns 41 to 45 hold one digit each. An
        ' unrecognised or non-numeric code (Val gives 0) leaves the previous unit in place.
        un_angulos = Val(Mid(linea, 41, 1))
        If un_angulos = 2 Then unidadAngulos = "gons"
        un_distancias = Val(Mid(linea, 42, 1))
        If un_distancias = 1 Then unidadDistancia = "metros"
        un_presion = Val(Mid(linea, 43, 1))
        If un_presion = 1 Then unidadPresion = "mmHg"
        If un_presion = 3 Then unidadPresion = "mBar"
        un_temperatura = Val(Mid(linea, 44, 1))
        If un_temperatura = 1 Then unidadTemperatura = "celsius"
        orden_ejes = Val(Mid(linea, 45, 1))
        If orden_ejes = 1 Then ordenEjes = "N-E-elev"
        If orden_ejes = 2 Then ordenEjes = "E-N-elev"

    End Sub

    Private Sub procesar_Presion_Temp_K(ByVal linea As String)

        Dim valor_presion As Double

        valor_presion = Val(Mid(linea, 5, 16))
        ' Converts mmHg to millibar, e.g. 760 mmHg / 0.750064 ≈ 1013.25 mBar. Any other unit
        ' leaves presionactual at its previous value.
        If unidadPresion = "mmHg" Then presionactual = valor_presion / 0.750064
        If unidadPresion = "mBar" Then presionactual = valor_presion
        temperaturaactual = Val(Trim(Mid(linea, 21, 16)))
        Konstanteactual = Val(Trim(Mid(linea, 37, 16)))

    End Sub

    Private Sub procesar_Est_i(ByVal linea As String)

        Estacionactual = Trim(Mid(linea, 5, 16))
        Iactual = Val(Trim(Mid(linea, 21, 16)))

    End Sub

    Private Sub procesar_refomision(ByVal linea As String)

        referenciaOmision = Trim(Mid(linea, 21, 16))

    End Sub

    Private Sub procesar_mprisma_Kprisma(ByVal linea As String)

        Mprismaactual = Val(Mid(linea, 5, 16))
        ' Scaled by 1/1000, e.g. 30 becomes 0.030.
        Kprismaactual = Val(Trim(Mid(linea, 21, 16))) / 1000

    End Sub

    Private Sub procesar_Puntos(ByVal linea As String)

        Dim nombre As String
        Dim codigo As String

        nombre = Trim(Mid(linea, 21, 16))
        ' Columns 85-100 hold the code. When they are blank, the default reference read by
        ' procesar_refomision is used.
        If Trim(Mid(linea, 85, 16)) <> "" Then
            codigo = Trim(Mid(linea, 85, 16))
        Else
            codigo = referenciaOmision
        End If

        ' Columns 37-52 hold the distance. A zero or non-numeric distance drops the record
        ' entirely.
        If Val(Trim(Mid(linea, 37, 16))) = 0 Then
            Exit Sub
        Else
            Punto_ACU.Estacion = Estacionactual
            Punto_ACU.Npunto = nombre
            Punto_ACU.Codigo = codigo
            Punto_ACU.i = Iactual
            Punto_ACU.m = Mprismaactual
            Punto_ACU.cara = 0 ' en Trimble la cara es CDCI
            ' Hz is read from columns 69-84 and V from 53-68, the reverse of their order in the
            ' line.
            Punto_ACU.AHraw = Val(Trim((Mid(linea, 69, 16))))
            Punto_ACU.AVraw = Val(Trim(Mid(linea, 53, 16)))
            Punto_ACU.DIraw = Val(Trim(Mid(linea, 37, 16)))
            Punto_ACU.kprisma = Kprismaactual
            Punto_ACU.Temperatura = temperaturaactual
            Punto_ACU.presion = presionactual
            Punto_ACU.ppm = 0
            Punto_ACU.CorDist = 0
            Punto_ACU.DI = 0
            Punto_ACU.Konstante = Konstanteactual
            Punto_ACU.CorRef = 0
            Punto_ACU.CorCurv = 0
            Punto_ACU.AV = 0

            Me.ListaPtos_ACU.Add(Punto_ACU)

        End If

    End Sub

    ''' <summary>
    ''' The point list is cleared first because analisis_fichero_JXL only appends, so a second run
    ''' would otherwise duplicate every observation.
    ''' </summary>
    Private Sub ejecutar_lista_procesos_JXL()

        Dim primeravez As Boolean
        primeravez = True

        'vaciamos el contenido de listas y grids que contendrán los datos
        ListaPtos_ACU.Clear()

        'analizamos todo el FBK_TRIMBLE (fichero de registros de observación)
        analisis_fichero_JXL()
        'calcula los parametros adicionales como DG DR AngV HA y comprueba errores, incompletos y p.fijo
        calcular_parametros_adicionales()

        'calculamos la desviacion tipica
        calcular_DesviacionTipica()

        'enviamos los datos al grid de puntos
        llenar_gridPunt(primeravez)

        'calculamos los parámetros correspondientes a cada estación
        calcular_parametros_GridEst()

        'enviamos los datos al grid de estaciones
        llenar_gridEst()

    End Sub

#Region "Analisis_fichero_ACU"

    Private Sub analisis_fichero_JXL()

        Dim numlin As Integer
        Dim bndBloqueFieldbook As Boolean
        Dim gsd, vgd As Double 'Hz y V convertidos
        Dim Punto, Code As String

        'GENERAMOS UNA LISTA CON EL CONTENIDO DE LOS PUNTOS DEL FBK_TRIMBLE DE CDCI

        Dim freeUnitsRecordPos As Integer
        Dim cadena0, cadena1, cadena2, cadena3, cadena4, cadena5, cadena6, cadena7, cadena8 As String
        Dim aa, bb, cc, dd, ee, ff, gg, hh, ii As String

        numlin = 0
        ' FreeFile returns an unused file number. The file is opened for sequential input and
        ' closed at the end of the method.
        freeUnitsRecordPos = FreeFile()

        'abrimos el fichero de aplicación ACU_TRIMBLE Formato JXL, que hemos elegido como entrada de datos
        FileOpen(freeUnitsRecordPos, (nomfichACU), OpenMode.Input)

        bndBloqueFieldbook = False

        Do Until EOF(freeUnitsRecordPos)

            'leemos secuencialmente el fichero FBK hasta que encontramos el inicio del registro FBk ("<FieldBook>")
            cadena0 = LineInput(freeUnitsRecordPos)

            'nos posicionamos en el inicio del Bloque FBk de observaciones CDCI
            If InStr(1, cadena0, "<FieldBook>", CompareMethod.Text) Then
                bndBloqueFieldbook = True
            End If

            ' The inner loop reads the FieldBook body line by line until the closing tag or end of
            ' file. Lines before <FieldBook> are only scanned for the opening tag.
            Do While bndBloqueFieldbook = True

                If EOF(freeUnitsRecordPos) = False Then
                    cadena0 = LineInput(freeUnitsRecordPos)
                Else
                    bndBloqueFieldbook = False
                    'salir de repeat
                    Exit Do
                End If

                ' InStr with CompareMethod.Text matches regardless of case and returns a position,
                ' so any nonzero result counts as found.
                If InStr(1, cadena0, "</FieldBook>", CompareMethod.Text) Then
                    'salir de repeat while
                    bndBloqueFieldbook = False
                    Exit Do

                Else '/FieldBook

                    '<UnitsRecord use-Azimuth="False" Distance="Metres" Angle="Gons" Pressure="millibar" Temperature="Celsius" Coordinates="East-North-Elevation">
                    If InStr(1, cadena0, "<UnitsRecord ", CompareMethod.Text) Then

                        ' Every out field is reset before the call, so nothing from an earlier
                        ' record is carried into this one.
                        cc = ""
                        bb = ""
                        cadena4 = ""
                        aa = ""
                        cadena7 = ""
                        ee = ""
                        hh = ""
                        ff = ""
                        procesa_UnitsRecord_JXL(freeUnitsRecordPos, cc, bb, cadena4, aa, cadena7, ee, hh, ff)

                        ' The angle unit is kept as the raw attribute text, unlike the other
                        ' units, which are mapped to internal names.
                        unidadAngulos = cadena4
                        If cc = "Metres" Then unidadDistancia = "metros"
                        ' Pressure is assumed to be mmHg unless the record says MilliBar, so the
                        ' AtmosphereRecord conversion has a unit to select.
                        unidadPresion = "mmHg" 'se aceptara que siempre estará en esta unidad
                        If ff = "MilliBar" Then unidadPresion = "mBar"
                        If hh = "Celsius" Then unidadTemperatura = "celsius"
                        If ee = "North-East-Elevation" Then ordenEjes = "N-E-elev"
                        If ee = "East-North-Elevation" Then ordenEjes = "E-N-elev"

                    End If

                    '<AtmosphereRecord Pressure="775.0530" Temperature="17.0000" Humidity="" Guess="True" Constant="1.0000"/>
                    If InStr(1, cadena0, "<AtmosphereRecord ", CompareMethod.Text) Then

                        ' Same reset as above. Here cadena4 carries the Constant, not the angle
                        ' unit.
                        aa = "" 'Pressure
                        bb = "" 'Temperature
                        cadena3 = "" 'Humidity
                        cadena4 = "" 'Constant

                        procesa_AtmosphereRecord_JXL(freeUnitsRecordPos, aa, bb, cadena3, cadena4)

                        ' Uses the unit from the last UnitsRecord. If none has been read,
                        ' unidadPresion can match neither case and presionactual stays unchanged.
                        Select Case unidadPresion

                            Case "mmHg" : presionactual = Val(aa) / 0.750064
                            Case "mBar" : presionactual = Val(aa)

                        End Select

                        temperaturaactual = Val(bb)
                        Konstanteactual = Val(cadena4)

                    End If

                    '<StationRecord Name="A" InstrumentHeight="1.5328" StationUnknown="false" Set="true" Easting="0.0000" Northing="0.0" Elevation="0.0000"  HasElevation="false" Order="1"/>
                    If InStr(1, cadena0, "<StationRecord ", CompareMethod.Text) Then

                        cadena1 = "" 'Name
                        cadena2 = "" 'InstrumentHeight

                        procesa_StationRecord_JXL(freeUnitsRecordPos, cadena1, cadena2)

                        Estacionactual = Trim(cadena1)
                        Iactual = Val(cadena2)

                    End If

                    '<TargetRecord SOURCEID="" Name="BASE B RETRR" IsIndexPoint="" PriViewEasting="" PriViewNorthing="" PriViewElevation="" SecViewEasting="" SecViewNorthing="" SecViewElevation="" OffsetAzimuth="0.0000" OffsetH="0.0000" OffsetV="0.0000%" PrismConstant="-30.0000"/>
                    If InStr(1, cadena0, "<TargetRecord ", CompareMethod.Text) Then

                        cadena2 = "" 'offsetH
                        cadena4 = "" 'PrismConstant

                        procesa_TargetRecord_JXL(freeUnitsRecordPos, cadena2, cadena4)

                        ' The prism height is taken from the PrismConstant attribute and the prism
                        ' constant from OffsetH.
                        Mprismaactual = Val(cadena4)
                        Kprismaactual = Val(cadena2)

                    End If

                    '<PointRecord SOURCEID="" Name="A" Easting="0.0000" Northing="0.0000" Elevation="0.0000" PointSymbol="Occupy" Code="A" Date="02-03-11" Time="10:13:23.32" LineWorkPoint="false" LineStyle="0.0000"Prefix="" Suffix="" TotalCount="" ID="">

                    '<ObservationRecord RODBASE="" SOURCEID="" PRISMANAME="A.1" InstrumentHeight="2.0000" Backsight="2.0000" PrismConstant="30.0000" Face="Face Left" MeasuredHz="0.0000" MeasuredV="99.5603" MeasuredDist="7.9924" Date="02-03-11" Time="10:15:11.88" AtmPressure="775.0530" AtmTemperature="17.0000" Humidity="" Description=""/>

                    '</PointRecord>

                    If InStr(1, cadena0, "<PointRecord ", CompareMethod.Text) Then

                        ' Fifteen out fields are reset. As used below, cadena3 is the point type,
                        ' cadena5 the distance, cadena6 and cadena7 Hz and V, cadena4 the pressure
                        ' and dd the temperature.
                        cadena1 = ""
                        cadena2 = ""
                        cc = ""
                        ee = ""
                        gg = ""
                        cadena3 = ""
                        cadena6 = ""
                        cadena7 = ""
                        cadena5 = ""
                        cadena8 = ""
                        cadena4 = ""
                        dd = ""
                        ff = ""
                        hh = ""
                        ii = ""

                        procesa_PointRecord_JXL(freeUnitsRecordPos, cadena1, cadena2, cc, ee, gg, cadena3, cadena6, cadena7, cadena5, cadena8, cadena4, dd, ff, hh, ii)

                        'si es un punto operativo "Normal", tomamos los valores, si está incompletos los ignoramos

                        If cadena3 = "Normal" Then

                            Punto = cadena1
                            Code = cadena2

                            ' A zero or non-numeric distance marks an incomplete observation.
                            ' Continue Do restarts the inner FieldBook loop, so nothing is added
                            ' for this record.
                            If Val(cadena5) = 0 Then Continue Do 'si es incompleto, no toma ese punto y sigue con el siguiente

                            ' Dividing by 0.9 converts degrees to gons, e.g. 90 becomes 100 and
                            ' 360 becomes 400, so AHraw and AVraw are stored in gons.
                            gsd = Val(cadena6) / 0.9
                            vgd = Val(cadena7) / 0.9

                            Punto_ACU.Estacion = Estacionactual
                            Punto_ACU.Npunto = Punto
                            Punto_ACU.Codigo = Code
                            Punto_ACU.i = Iactual
                            Punto_ACU.m = Mprismaactual
                            Punto_ACU.cara = 0 ' en Trimble la cara es CDCI
                            Punto_ACU.AHraw = gsd
                            Punto_ACU.AVraw = vgd
                            Punto_ACU.DIraw = Val(cadena5)
                            Punto_ACU.kprisma = Kprismaactual
                            ' Temperature and pressure come from this observation's own fields,
                            ' not from the last AtmosphereRecord. The pressure is stored as read,
                            ' with no mmHg conversion.
                            Punto_ACU.Temperatura = Val(dd)
                            Punto_ACU.presion = Val(cadena4)
                            Punto_ACU.ppm = 0
                            Punto_ACU.CorDist = 0
                            Punto_ACU.DI = 0
                            Punto_ACU.Konstante = Konstanteactual
                            Punto_ACU.CorRef = 0
                            Punto_ACU.CorCurv = 0
                            Punto_ACU.AV = 0

                            Me.ListaPtos_ACU.Add(Punto_ACU)

                        End If

                    End If 'fin de IF PUNTO
                End If 'fin de IF /fieldbook
            Loop 'FIN DE BLOQUE FBK DE OBSERVACIONES_CD
        Loop 'fin de eof
        ' Reset the progress bar once the file has been read.
        Me.progreso1.Value = 0
        FileClose(freeUnitsRecordPos)
    End Sub
#End Region

    ''' <summary>
    ''' Precondition: Lista holds at least one observation, because Lista(1) and the divisions by
    ''' Lista.Count fail on an empty collection. Descriptive fields are copied from the first
    ''' observation only. Each call appends exactly one averaged point to ListaMedia.
    ''' </summary>
    Private Sub CalculaMedia(ByRef ListaMedia As Collection, ByVal Lista As Collection)

        'Esta sub calcula un punto medio de todos los guardados en la lista

        ' los parámetros están cargados en la variable ListaPtos
        ' Esta variable se carga con el siguiente formato
        'Add -> Observaciones
        'Key -> Npunto+Cara

        Dim PtOperativo As New ACU_Pto   ' punto actual operativo (base)
        Const pi As Double = 3.14159265358979 'Atn(1) * 4
        Dim SumaHz, SumaV, SumaSD, SumaR, DG As Double
        Dim cuenta As Integer
        Dim esGon400 As Boolean
        Dim temp As Double

        '1. Calculamos media angular
        'Comprueba que la primera observación es Gon 400

        If Val(Lista(1).AngHz) > 395 Then
            esGon400 = True
        Else
            esGon400 = False
        End If

        'Ángulos Hz

        SumaHz = 0
        SumaV = 0
        SumaSD = 0
        SumaR = 0

        For cuenta = 1 To Lista.Count
            If esGon400 = True Then
                If 400 - Val(Lista(cuenta).AngHz) > 395 Then
                    temp = Val(Lista(cuenta).AngHz) + 400
                    temp = Round(temp, 6)
                Else
                    temp = Val(Lista(cuenta).AngHz)
                End If
            Else
                If Val(Lista(cuenta).AngHz) > 395 Then
                    temp = Val(Lista(cuenta).AngHz) - 400
                    temp = Round(temp, 6)
                Else
                    temp = Val(Lista(cuenta).AngHz)
                End If
            End If
            SumaHz = SumaHz + temp

            'Ángulos V
            DG = Abs(Val(Lista(cuenta).DG) * (Sin(0.9 * Val(Lista(cuenta).AngV) * (pi / 180))))
            SumaV = SumaV + Val(Lista(cuenta).AngV)
            SumaSD = SumaSD + Val(Lista(cuenta).DG)
            SumaR = SumaR + DG

        Next

        ' Only the Hz mean is rounded, to 4 decimals. The V, DG and DR means stay unrounded, and V
        ' gets no wrap-around handling.
        SumaHz = CDbl(Round(SumaHz / Lista.Count, 4))
        SumaV = SumaV / Lista.Count
        SumaSD = SumaSD / Lista.Count
        SumaR = SumaR / Lista.Count

        'devolvemos 400 a Q y 200 a P
        If SumaHz >= 400 Then SumaHz = SumaHz - 400
        If SumaHz < 0 Then SumaHz = SumaHz + 400

        'rellenamos media de acuerdo con los datos disponibles del primer punto de su lista
        PtOperativo = Nothing
        PtOperativo.NObs = Lista(1).NObs
        PtOperativo.Codigo = Lista(1).Codigo
        PtOperativo.BasePto = Lista(1).BasePto 'nombre de la base al que pertenece la lista de observación
        PtOperativo.ObsIni = Lista(1).ObsIni 'Primera observacion de la lista
        PtOperativo.Referencia = Lista(1).Referencia 'Si el punto operativo es un punto de referencia
        PtOperativo.TipoObservacion = Lista(1).TipoObservacion
        PtOperativo.PTotal = Lista(1).PTotal 'numero total de puntos

        PtOperativo.AngHZ = SumaHz
        PtOperativo.AngV = SumaV
        PtOperativo.DG = SumaSD
        PtOperativo.DR = SumaR
        PtOperativo.ErrorDist = 9999
        PtOperativo.ErrorHZ = 9999
        PtOperativo.ErrorV = 9999

        ListaMedia.Add(PtOperativo)

    End Sub

    ''' <summary>
    ''' Removes item 1 until the list is empty. Collection is 1-based and shifts the remaining items
    ''' down on each removal. An empty list is left untouched.
    ''' </summary>
    Private Sub BorrarLista(ByRef Lista As Collection)

        'Borra todo el contenido de la lista pasada como parámetro

        Do While Lista.Count <> 0
            Lista.Remove(1)
        Loop

    End Sub


    Private Sub config_Click(sender As Object, e As EventArgs) Handles config.Click

        Dim fichcfg As Integer
        Dim reglon As Integer

        Dim formCFG As New FormCFG_2
        Dim varconf As New regisconfig

        'Invocamos al Formulario de configuraciones y cargamos los parametros de tolerancia que pudiera haber en el fichero de datos
        vcadena4 = "datosCD/CI"
        formCFG.ShowDialog()

        'INICIALIZACION DE VARIABLES DEL FICHERO DE CONFIGURACION
        reglon = Len(varconf)

        fichcfg = FreeFile()
        FileOpen(fichcfg, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , reglon)

        ' Tolerances come from record 46 of the random-access config file. The record length is
        ' Len(varconf), so the layout of regisconfig must match the way the file was written.
        FileGet(fichcfg, varconf, 46)


        TolDist = varconf.cd1
        TolHz = varconf.cd2
        TolV = varconf.cd3

        FileClose(fichcfg)

        'Necesitamos que la lista tenga mas de 1 pto para poder calcular esto
        If ListaPtos_ACU.Count < 2 Then Exit Sub

        'una nueva lectura de las tolerancias modifica las diferencias en las lista de puntos
        ejecutar_lista_procesos_modificaciones()

    End Sub


    Private Sub aplicar_Click(sender As Object, e As EventArgs) Handles aplicar.Click


        ' After the warning, K is clamped to [0.99, 1.01], e.g. 1.05 becomes 1.01. Non-numeric
        ' text reads as 0 and becomes 0.99. The station grid is then recomputed.
        If Val(textK.Text) < 0.99 Or Val(textK.Text) > 1.01 Then
            mensaje(frase8, "A", frase0, respuesta)
            If Val(textK.Text) < 0.99 Then textK.Text = "0.99"
            If Val(textK.Text) > 1.01 Then textK.Text = "1.01"
        End If

        calcular_parametros_GridEst()
        llenar_gridEst()

    End Sub

    Private Sub GridPunt_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridPunt.CellContentClick

        'si se modifican las n observaciones a 1 se calcula media y desviacion
        If completado = True Then
            ejecutar_lista_procesos_modificaciones()
        End If

    End Sub

    Private Sub GridPunt_DoubleClick(sender As Object, e As MouseEventArgs) Handles GridPunt.MouseDoubleClick
        'asienta fila y columna del doble click
        Dim fila, columna, cuenta As Integer
        Dim cadena As String
        cadena = ""

        fila = GridPunt.CurrentCell.RowIndex
        columna = GridPunt.CurrentCell.ColumnIndex


        'si pulsa en la columna de punto o codigo hace aparecer el menu contextual
        If columna = 1 Or columna = 2 Or columna = 3 Or columna = 4 Or columna = 5 _
        Or columna = 10 Or columna = 14 Or columna = 15 Or columna = 16 Then
        Else
            Exit Sub
        End If

        'si no hay datos, no hay menu
        If fila = -1 Then Exit Sub

        'miramos en la columna correspondiente si hay filas seleccionadas 
        For cuenta = 0 To Me.GridPunt.RowCount - 1
            If GridPunt.Item(columna, cuenta).Selected = True Then Exit For
        Next cuenta

        'si el recorrido termina sin filas seleccionadas, no sale el cm
        If cuenta = Me.GridPunt.RowCount Then
            ContextMenu1.Items(2).Enabled = False
            ContextMenu1.Items(3).Enabled = False
            ContextMenu1.Items(4).Enabled = False
            ContextMenu1.Items(5).Enabled = False
            Exit Sub
        End If

        'habria que ver si hay mas de 1 fila seleccionada y en ese caso solo permitir algunas operaciones
        numceldasselec = 0
        For cuenta = 0 To Me.GridPunt.RowCount - 1
            If GridPunt.Item(columna, cuenta).Selected = True Then
                numceldasselec += 1
            End If
        Next cuenta
        cadena = GridPunt.Item(columna, fila).Value
        rutpunto(cadena)

        ContextMenu1.Items(0).Text = cadena
        'si hay mas de dos opciones seleccionadas deshabilita cambiar nombre
        If numceldasselec > 1 Then
            ContextMenu1.Items(2).Enabled = False
            ContextMenu1.Items(3).Enabled = False
            ContextMenu1.Items(4).Enabled = False
            ContextMenu1.Items(5).Enabled = True
        Else
            ContextMenu1.Items(2).Enabled = True
            ContextMenu1.Items(3).Enabled = True
            ContextMenu1.Items(4).Enabled = True
            ContextMenu1.Items(5).Enabled = False

        End If

        Dim x As Integer = Control.MousePosition.X
        Dim y As Integer = Control.MousePosition.Y
        GridPunt.Item(columna, fila).Selected = True
        GridPunt.Focus()
        ContextMenu1.Show(Me.GridPunt, e.Location)
    End Sub

    Private Sub GridPunt_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridPunt.CellMouseUp
        'asienta fila y columna del click
        Dim fila, columna, cuenta As Integer
        Dim cadena As String
        cadena = ""

        'condiciona que picknfiling esté a false para que pueda seleccionar filas con el raton y no permita mover una fila
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            fila = e.RowIndex
            columna = e.ColumnIndex

            'si no hay datos, no hay menu
            If fila = -1 Then Exit Sub

            'si la celda pulsada no está seleccionada, no hay opciones
            If Me.GridPunt.Item(columna, fila).Selected = False Then
                ContextMenu1.Items(2).Enabled = False
                ContextMenu1.Items(3).Enabled = False
                ContextMenu1.Items(4).Enabled = False
                ContextMenu1.Items(5).Enabled = False
                Exit Sub
            End If
            'habria que ver si hay mas de 1 fila seleccionada y en ese caso solo permitir algunas operaciones

            numceldasselec = 0
            For cuenta = 0 To Me.GridPunt.RowCount - 1
                If GridPunt.Item(columna, cuenta).Selected = True Then
                    numceldasselec += 1
                End If
            Next cuenta
            cadena = GridPunt.Item(columna, fila).Value
            rutpunto(cadena)

            ContextMenu1.Items(0).Text = cadena

            'si hay mas de dos opciones seleccionadas deshabilita cambiar nombre
            If numceldasselec > 1 Then
                ContextMenu1.Items(2).Enabled = False
                ContextMenu1.Items(3).Enabled = False
                ContextMenu1.Items(4).Enabled = False
                ContextMenu1.Items(5).Enabled = True

            Else
                ContextMenu1.Items(2).Enabled = True
                ContextMenu1.Items(3).Enabled = True
                ContextMenu1.Items(4).Enabled = True
                ContextMenu1.Items(5).Enabled = False

            End If

        End If
    End Sub

    Private Sub FormDatosCDCI_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' A click anywhere on the form hides the help list.
        If Me.ListAyuda.Visible = True Then ListAyuda.Visible = False
    End Sub

#Region "imprimir"
    Private Sub imprimir()
        Dim freelineout As Integer
        Dim punt As Integer
        freelineout = FreeFile()

        'salida a fichero
        'creo un fich de salida
        FileOpen(freelineout, (nomfichSalva), OpenMode.Output)

        'paso a este fichero los datos del Grid
        Select Case dialogoSalva.FilterIndex
            Case 1 : GeneraFormatoCompleto(freelineout, ListaEst, ListaPtos)
            Case 2 : GeneraFormatoResumido(freelineout, ListaEst, ListaPtos)
            Case 3 : GeneraFormatoTopcalnuevo(freelineout, ListaEst, ListaPtos)
            Case 4 : GeneraFormatoMDTnuevo(freelineout, ListaEst, ListaPtos)
            Case 5

                For punt = 1 To ListaPtos.Count
                    ListaAuxiliar.Add(ListaPtos(punt))
                Next
                GenerarSalidaCompleta(freelineout, ListaAuxiliar, ListaEst, TolDist, TolHz, TolV)


            Case 6           'genera la lista media si todavía está vacía
                ' The averaged list is built only while it is empty and is reused by later
                ' exports.
                If ListaMedia.Count = 0 Then GeneraListaMedia(ListaPtos, ListaMedia)
                GeneraFormatoVisuales(freelineout, ListaEst, ListaMedia)
            Case 7
                If ListaMedia.Count = 0 Then GeneraListaMedia(ListaPtos, ListaMedia)
                GeneraFormatoTopcal21(freelineout, ListaEst, ListaMedia)
        End Select

        FileClose(freelineout)

    End Sub
#End Region

End Class
