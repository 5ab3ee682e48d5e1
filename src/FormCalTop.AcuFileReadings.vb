' Reads a fixed-column survey text file whose lines are dispatched by their first two characters,
' and turns its observation lines into records in ListaPtos_ACU. realizar_lecturas_puntos reads
' the file twice: once to count lines for the progress bar, then again to send each line to a
' procesar_ routine. Those routines share form-level state: units, current station, instrument and
' prism heights, prism constant, pressure, temperature and default code. procesar_Puntos copies
' the values current at that moment into each record, so settings apply only to observation lines
' that come after them. comprobacion_errores_tomapuntos then scans the list for repeated readings,
' and calcular_parametros_adicionales fills in the corrected values of each record in place.
Imports OpenNETCF.Desktop.Communication
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    Private Sub realizar_lecturas_puntos()
        Dim cuentaptos, ncampos, t As Integer
        Dim fich As Integer
        Dim linea As String
        Dim tipoatributo As String
        ' A blank file name returns at once, leaving the progress bar and point list untouched.
        If Trim(nomfichACU) = "" Then
            Exit Sub
        End If
        cuentaptos = 0
        ncampos = 0
        fich = FreeFile()
        FileOpen(fich, nomfichACU, OpenMode.Input)
        ' Counting pass: cuentaptos counts observation lines, and ncampos becomes the progress bar
        ' maximum. A line can match more than one test, so a line starting "00NM" adds 3 (it also
        ' starts with "00") and "D2" or "77" lines add 2. Every code the second pass handles is
        ' counted at least once, so t never exceeds progreso1.Maximum.
        Do Until EOF(fich)
            'Contamos numero de registros
            linea = LineInput(fich)
            If Mid(linea, 1, 2) = "D9" Or Mid(linea, 1, 2) = "79" Then
                cuentaptos = cuentaptos + 1
            End If
            'Contamos numero de atributos simples existentes
            If Mid(linea, 1, 4) = "00NM" Or Mid(linea, 1, 2) = "D2" Or Mid(linea, 1, 2) = "E0" Or Mid(linea, 1, 2) = "E1" Or Mid(linea, 1, 2) = "77" Or Mid(linea, 1, 2) = "D9" Then
                ncampos = ncampos + 1
            End If
            If Mid(linea, 1, 4) = "00NM" Or Mid(linea, 1, 2) = "D2" Or Mid(linea, 1, 2) = "02" Or Mid(linea, 1, 2) = "07" Or Mid(linea, 1, 2) = "77" Or Mid(linea, 1, 2) = "79" Then
                ncampos = ncampos + 1
            End If
            If Mid(linea, 1, 2) = "64" Or Mid(linea, 1, 2) = "65" Or Mid(linea, 1, 2) = "00" Or Mid(linea, 1, 2) = "69" Then
                ncampos = ncampos + 1
            End If
        Loop
        ' FileClose takes an array of file numbers, so a one-element array closes just this
        ' handle.
        Dim inumerofilas(0) As Integer
        inumerofilas(0) = fich
        FileClose(inumerofilas)
        ' Without any D9 or 79 line nothing is parsed and only the message is shown.
        If cuentaptos = 0 Then
            mensaje(frase8, "A", frase0, respuesta)
        Else
            progreso1.Minimum = 0
            progreso1.Maximum = ncampos
            progreso1.Value = 0
            t = 0
            fich = FreeFile()
            FileOpen(fich, nomfichACU, OpenMode.Input)
            ' Parsing pass: each handled code advances t by one before its parser runs, so the bar
            ' tracks lines processed in file order.
            Do Until EOF(fich)
                linea = LineInput(fich)
                tipoatributo = Mid(linea, 1, 2)
                Select Case tipoatributo
                    Case "65"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Elipsoide(linea)

                    Case "69"
                        t = t + 1
                        progreso1.Value = t
                        procesar_EstacionCoordenadas(linea)
                    Case "00"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Unidades(linea)
                    Case "E0"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Est_i(linea)
                    Case "E1"
                        t = t + 1
                        progreso1.Value = t
                        procesar_refomision(linea)
                    Case "77"
                        t = t + 1
                        progreso1.Value = t
                        procesar_mprisma_Kprisma(linea)
                    Case "D9"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Puntos(linea)
                    Case "D2"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Presion_Temp_K(linea)
                    Case "65"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Elipsoide(linea)
                    Case "69"
                        t = t + 1
                        progreso1.Value = t
                        procesar_EstacionCoordenadas(linea)
                    Case "00"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Unidades(linea)

                    ' "02", "07" and "79" lines reuse the parsers of "E0", "E1" and "D9".
                    Case "02"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Est_i(linea)

                    Case "07"
                        t = t + 1
                        progreso1.Value = t
                        procesar_refomision(linea)

                    Case "77"
                        t = t + 1
                        progreso1.Value = t
                        procesar_mprisma_Kprisma(linea)

                    Case "79"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Puntos(linea)

                    Case "D2"
                        t = t + 1
                        progreso1.Value = t
                        procesar_Presion_Temp_K(linea)
                    ' Any other code, including "64" counted in the first pass, is ignored.
                    Case Else

                End Select
            Loop
            progreso1.Value = 0
            Dim inumerofilas2(0) As Integer
            inumerofilas2(0) = fich
            FileClose(inumerofilas2)
        End If

    End Sub
    ''' <summary>
    ''' Walks the list comparing each record with a reference record, normally the one just before
    ''' it. When a repeat of the same station and point disagrees beyond 0.2 in horizontal or
    ''' vertical, a group opens at that record (reng). The group closes at the record before the
    ''' next disagreement or the next change of point, and that index range goes to sufija_puntos
    ''' with a suffix "_A", "_B" and so on, one letter per group.
    ''' </summary>
    Private Sub comprobacion_errores_tomapuntos()
        Dim j As Integer
        Dim dif_Hra As Double
        Dim reng As Integer
        Dim registro As Integer
        Dim cod As Integer = 64
        Dim nested As Boolean = False
        Dim cod_arreglado As String
        Dim Hg1, Hg2, Vg1, Vg2 As Double
        Dim min1, min2 As Double
        Dim esta1, esta2 As String
        Dim npto1, npto2 As String
        Dim ib As Integer
        Dim H1, H2 As Double
        Dim s1, s2, s3, s4 As Double

        ' With fewer than two records there is nothing to compare.
        If ListaPtos_ACU.Count < 2 Then
            Exit Sub
        End If
        Punto_ACU = ListaPtos_ACU.Item(0)
        esta1 = Punto_ACU.Estacion
        npto1 = Punto_ACU.Npunto
        cod_arreglado = Punto_ACU.Codigo
        Hg1 = Punto_ACU.AHraw
        Vg1 = Punto_ACU.AVraw
        For registro = 1 To ListaPtos_ACU.Count - 1 Step 1
            Punto_ACU = ListaPtos_ACU.Item(registro)
            esta2 = Punto_ACU.Estacion
            npto2 = Punto_ACU.Npunto
            Hg2 = Punto_ACU.AHraw
            Vg2 = Punto_ACU.AVraw
            If Trim(esta2) = Trim(esta1) And Trim(npto2) = Trim(npto1) Then
                'Calculamos px y py so H1 lectura directa en la serie de lecturas
                'y H2 la lectura directa al repetir el punto
                calcula_dif_ang(Hg2, Hg1, 1, dif_Hra)
                s1 = dif_Hra

                'Calculamos px y py so H1 lectura directa en la serie de lecturas
                'y H2 la lectura inversa al repetir el punto
                calcula_dif_ang(Hg2, Hg1, -1, dif_Hra)
                s2 = dif_Hra

                ' The smaller of the two results from calcula_dif_ang, with signs 1 and -1, is
                ' kept.
                If s1 < s2 Then
                    min1 = s1
                Else
                    min1 = s2
                End If

                ' Readings are on a 400 full circle, so two readings taken on opposite faces
                ' differ by about 200. Folding removes that half turn: a difference of 199.95
                ' becomes 0.05.
                If min1 > 190 Then
                    min1 = min1 - 200
                    If min1 < 0 Then
                        min1 = -min1
                    End If
                End If

                ' Vertical readings above 200 are mirrored as 400 - V, so 300 and 100 compare as
                ' equal before the difference is taken.
                If Vg2 < 200 Then
                    H1 = Vg2
                Else
                    H1 = 400 - Vg2
                End If

                If Vg1 < 200 Then
                    H2 = Vg1
                Else
                    H2 = 400 - Vg1
                End If

                'Calculamos px y py so V1 lectura directa en la serie de lecturas
                'y V2 la lectura directa al repetir el punto
                calcula_dif_ang(H1, H2, 1, dif_Hra)
                s3 = dif_Hra


                'Calculamos px y py so V1 lectura directa en la serie de lecturas
                'y V2 la lectura inversa al repetir el punto
                calcula_dif_ang(H1, H2, -1, dif_Hra)
                s4 = dif_Hra

                If s3 < s4 Then
                    min2 = s3
                Else
                    min2 = s4
                End If


                ' Both differences within 0.2: the repeat agrees, the reference moves to this
                ' record and the group flag stays as it was.
                If min1 < 0.2 And min2 < 0.2 Then
                    esta1 = esta2
                    npto1 = npto2
                    Hg1 = Hg2
                    Vg1 = Vg2
                    GoTo lectura_correcta
                End If
                ' A second disagreement closes the open group at the previous record. registro is
                ' stepped back so the Next revisits this record. The reference is reloaded from
                ' the list so any change sufija_puntos made to that record is used.
                If nested = True Then
                    nested = False
                    ib = registro - 1
                    cod = cod + 1
                    cod_arreglado = "_" & Chr(cod)
                    sufija_puntos(ListaPtos_ACU, reng, ib, cod_arreglado)
                    registro = registro - 1

                    Punto_ACU = ListaPtos_ACU.Item(registro)
                    esta1 = Punto_ACU.Estacion
                    npto1 = Punto_ACU.Npunto
                    Hg1 = Punto_ACU.AHraw
                    Vg1 = Punto_ACU.AVraw
                Else
                    ' First disagreement opens a group starting at this record.
                    nested = True
                    reng = registro
                    esta1 = esta2
                    npto1 = npto2
                    Hg1 = Hg2
                    Vg1 = Vg2
                End If
            Else
                ' A change of station or point also closes an open group, with the same step back
                ' and reload.
                If nested = True Then
                    nested = False
                    ib = registro - 1
                    cod = cod + 1
                    cod_arreglado = "_" & Chr(cod)
                    sufija_puntos(ListaPtos_ACU, reng, ib, cod_arreglado)
                    registro = registro - 1
                    Punto_ACU = ListaPtos_ACU.Item(registro)
                    esta1 = Punto_ACU.Estacion
                    npto1 = Punto_ACU.Npunto
                    Hg1 = Punto_ACU.AHraw
                    Vg1 = Punto_ACU.AVraw
                Else
                    esta1 = esta2
                    npto1 = npto2
                    Hg1 = Hg2
                    Vg1 = Vg2
                End If
            End If
lectura_correcta:
        Next
        ' A group still open at the end runs to the last record.
        If nested = True Then
            ib = ListaPtos_ACU.Count - 1
            cod = cod + 1
            cod_arreglado = "_" & Chr(cod)
            sufija_puntos(ListaPtos_ACU, reng, ib, cod_arreglado)
        End If
    End Sub
    ''' <summary>
    ''' The station name and coordinates come from 16-character columns starting at 5, 21, 37 and
    ''' 53. rutpunto is applied to each coordinate string before it is stored.
    ''' </summary>
    Private Sub procesar_EstacionCoordenadas(ByVal linea As String)
        Dim registro As Integer
        Dim PtoEstacion As String
        Dim cox As String
        Dim coy As String
        Dim coz As String
        PtoEstacion = Trim(Mid(linea, 5, 16)) 'Estacion
        cox = Trim(Mid(linea, 21, 16)) 'coordenada x
        rutpunto(cox)
        coy = Trim(Mid(linea, 37, 16)) 'coordenada y
        rutpunto(coy)
        coz = Trim(Mid(linea, 53, 16)) 'coordenada z
        rutpunto(coz)
        ' mat_estaciones is 1-based with the name in column 1. The first line for a station wins,
        ' and later coordinates for the same name are ignored.
        For registro = 1 To totEstaciones Step 1
            If Trim(mat_estaciones(registro, 1)) = Trim(PtoEstacion) Then
                Exit Sub
            End If
        Next
        'Se realiza la asignación de matriz de estaciones
        totEstaciones = totEstaciones + 1
        mat_estaciones(totEstaciones, 1) = PtoEstacion
        mat_estaciones(totEstaciones, 2) = cox
        mat_estaciones(totEstaciones, 3) = coy
        mat_estaciones(totEstaciones, 4) = coz
    End Sub
    ''' <summary>
    ''' A blank semi-major axis field leaves both ellipsoid values unchanged.
    ''' </summary>
    Private Sub procesar_Elipsoide(ByVal linea As String)
        Dim reng As Integer
        If Trim(Mid(linea, 5, 16)) = "" Then
            Exit Sub
        End If
        facElipALocal = Val(Mid(linea, 5, 16))     '*********major sem-axis (m)
        ' The minor axis is taken from the row of mattablaelipsoides whose column 2 equals the
        ' axis exactly. With no match, facElipALocal is updated but facElipBLocal keeps its
        ' previous value.
        For reng = 1 To totmattablaelipsoides Step 1
            If mattablaelipsoides(reng, 2) = facElipALocal Then
                facElipBLocal = Val(mattablaelipsoides(reng, 3))
                Exit Sub
            End If
        Next
    End Sub
    Private Sub procesar_Projection(ByVal linea As String)
        Dim tpproyec As Integer
        Dim valor, restodoublegrad, gradosdouble, minutosdouble, segundosdouble As Double
        ' Only codes 3, 5 and 6 set tipoproyectadas; any other code keeps the previous name.
        tpproyec = Val(Mid(linea, 5, 1))
        If tpproyec = 3 Then
            tipoproyectadas = "Transversal Mercator"
        End If
        If tpproyec = 5 Then
            tipoproyectadas = "Lambert (1SP)"
        End If
        If tpproyec = 6 Then
            tipoproyectadas = "Lambert (2SP)"
        End If
        ' Decimal degrees are split by truncation: 40.5125 gives 40, then 0.5125*60 = 30.75 gives
        ' 30 minutes and 0.75*60 = 45 seconds. Truncation goes toward zero, so -3.5 gives -3, -30
        ' and 0, with the sign on every part.
        valor = Val(Mid(linea, 6, 16))  'latitud centra
        gradosdouble = Math.Truncate(valor)
        restodoublegrad = (valor - gradosdouble)
        minutosdouble = Math.Truncate(restodoublegrad * 60)
        segundosdouble = ((restodoublegrad * 60) - minutosdouble) * 60
        latcentragrad = gradosdouble
        latcentramin = minutosdouble
        latcentraseg = segundosdouble
        valor = Val(Mid(linea, 22, 16))  'longitud centra
        gradosdouble = Math.Truncate(valor)
        restodoublegrad = (valor - gradosdouble)
        minutosdouble = Math.Truncate(restodoublegrad * 60)
        segundosdouble = ((restodoublegrad * 60) - minutosdouble) * 60
        loncentragrad = gradosdouble
        loncentramin = minutosdouble
        loncentraseg = segundosdouble
        falsonorte = Val(Mid(linea, 54, 16))      'Falso Norte
        falsoeste = Val(Mid(linea, 70, 16))       'Falso Este
        factorescala = Val(Mid(linea, 102, 16))   'Factor de escala
        valor = Val(Mid(linea, 118, 16))             'Paralelo 1 Latitud
        gradosdouble = Math.Truncate(valor)
        restodoublegrad = (valor - gradosdouble)
        minutosdouble = Math.Truncate(restodoublegrad * 60)
        segundosdouble = ((restodoublegrad * 60) - minutosdouble) * 60
        paralelo1grad = gradosdouble
        paralelo1min = minutosdouble
        paralelo1seg = segundosdouble
        valor = Val(Mid(linea, 134, 16))             'Paralelo 2 Latitud
        gradosdouble = Math.Truncate(valor)
        restodoublegrad = (valor - gradosdouble)
        minutosdouble = Math.Truncate(restodoublegrad * 60)
        segundosdouble = ((restodoublegrad * 60) - minutosdouble) * 60
        paralelo2grad = gradosdouble
        paralelo2min = minutosdouble
        paralelo2seg = segundosdouble

    End Sub
    ''' <summary>
    ''' Each unit is a one-digit code at columns 41 to 45. A code not tested here leaves the earlier
    ''' setting in place.
    ''' </summary>
    Private Sub procesar_Unidades(ByVal linea As String)
        Dim aunang, aunitslin, aunitspres, aunitstemp, aunitsorde As Integer

        aunang = Val(Mid(linea, 41, 1))
        If aunang = 2 Then unidadAngulos = "gons"
        aunitslin = Val(Mid(linea, 42, 1))
        If aunitslin = 1 Then unidadDistancia = "metros"

        aunitspres = Val(Mid(linea, 43, 1))
        If aunitspres = 1 Then unidadPresion = "mmHg"
        If aunitspres = 3 Then unidadPresion = "mBar"

        aunitstemp = Val(Mid(linea, 44, 1))
        If aunitstemp = 1 Then unidadTemperatura = "celsius"

        aunitsorde = Val(Mid(linea, 45, 1))
        If aunitsorde = 1 Then ordenEjes = "N-E-elev"
        If aunitsorde = 2 Then ordenEjes = "E-N-elev"
    End Sub
    Private Sub procesar_Presion_Temp_K(ByVal linea As String)
        Dim valor As Double
        ' The conversion depends on unidadPresion, so the units line must come first. With any
        ' other unit presionactual is left as it was.
        valor = Val(Mid(linea, 5, 16))         'cogemos presión
        If unidadPresion = "mmHg" Then
            ' Dividing by 0.750064 turns 760 mmHg into about 1013.2 mbar.
            presionactual = valor / 0.750064   'pasar a mbar
        End If
        If unidadPresion = "mBar" Then
            presionactual = valor             'se mantine los mbar
        End If
        temperaturaactual = Val(Trim(Mid(linea, 21, 16)))  'Cogemos temperatura
        Konstanteactual = Val(Trim(Mid(linea, 37, 16)))

    End Sub
    ''' <summary>
    ''' The station and instrument height set here apply to every following observation until the
    ''' next such line.
    ''' </summary>
    Private Sub procesar_Est_i(ByVal linea As String)
        Estacionactual = Trim(Mid(linea, 5, 16))
        Iactual = Val(Trim(Mid(linea, 21, 16)))
    End Sub
    Private Sub procesar_refomision(ByVal linea As String)
        ' This value becomes the code of later observations whose own code field is blank.
        referenciaOmision = Trim(Mid(linea, 21, 16))
    End Sub
    Private Sub procesar_mprisma_Kprisma(ByVal linea As String)
        Mprismaactual = Val(Mid(linea, 5, 16))
        ' The field is divided by 1000, so a value of -30 is stored as -0.03.
        Kprismaactual = Val(Trim(Mid(linea, 21, 16))) / 1000
    End Sub
    Private Sub procesar_Puntos(ByVal linea As String)
        Dim npto, codsSJ As String
        npto = Trim(Mid(linea, 21, 16))
        If Trim(Mid(linea, 85, 16)) <> "" Then
            codsSJ = Trim(Mid(linea, 85, 16))
        Else
            codsSJ = referenciaOmision
        End If
        ' A zero, blank or non-numeric slope distance makes Val return 0, and the line adds no
        ' record.
        If Val(Trim(Mid(linea, 37, 16))) = 0 Then Exit Sub
        Punto_ACU.Estacion = Estacionactual                         'Estacion
        Punto_ACU.Npunto = npto                                     'Punto leido
        Punto_ACU.Codigo = codsSJ                                   'Codigo de punto leido
        Punto_ACU.i = Iactual                                       'Altura del instrumento
        Punto_ACU.m = Mprismaactual                                 'Altura del prisma
        ' Face and all derived fields start at zero or False; calcular_parametros_adicionales
        ' fills the corrections, AV and face later.
        Punto_ACU.cara = 0                                          'Cara del telescopio
        Punto_ACU.AHraw = Val(Trim(Mid(linea, 69, 16)))       'Acimut Horizontal
        Punto_ACU.AVraw = Val(Trim(Mid(linea, 53, 16)))       'Acimut vertical
        Punto_ACU.DIraw = Val(Trim(Mid(linea, 37, 16)))       'Distancia inclinad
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
        Punto_ACU.DesviacionH = 0
        Punto_ACU.DesviacionV = 0
        Punto_ACU.DesviacionD = 0
        Punto_ACU.fueraToleraH = False
        Punto_ACU.fueraToleraV = False
        Punto_ACU.fueraToleraD = False
        Punto_ACU.DRhorizonte = 0
        Punto_ACU.DRnivelmar = 0
        Punto_ACU.DRcuerdaarco = 0
        Punto_ACU.DRdistelipsoidal = 0
        ListaPtos_ACU.Add(Punto_ACU)
    End Sub
    ''' <summary>
    ''' For each record, computes a ppm value from pressure and temperature, the corrected distance
    ''' and two angle terms, then writes the record back to the same list index.
    ''' </summary>
    Private Sub calcular_parametros_adicionales()
        Dim c11 As Double
        Dim c12 As Double
        Dim c13 As Double
        Dim C1_local As Double
        Dim tipocara As Integer
        Dim registro As Integer
        Dim Con_Curv_H As Double
        Dim pi As Object = Math.PI
        Dim ppmcalculado As Double
        Dim pressAct As Double
        Dim tempsAct As Double
        Dim ck As Double
        Dim ckell As Double
        Dim ConsEDM As Double
        Dim AVrad As Double
        If ListaPtos_ACU.Count < 1 Then
            Exit Sub
        End If
        For registro = 0 To ListaPtos_ACU.Count - 1 Step 1
            Punto_ACU = ListaPtos_ACU.Item(registro)
            pressAct = Punto_ACU.presion
            tempsAct = Punto_ACU.Temperatura
            ck = Punto_ACU.DIraw
            ckell = Punto_ACU.kprisma
            ConsEDM = Punto_ACU.Konstante
            AVrad = Punto_ACU.AVraw
            ' At 1013.25 mbar and 20 degrees, 79.39*1013.25/293.15 is about 274.41, so ppm is
            ' close to zero.
            ppmcalculado = 274.41 - (79.39 * (pressAct / (273.15 + tempsAct)))
            c11 = ((ck + ckell) * ppmcalculado / 1000000)
            C1_local = (ck + ckell + c11)
            ' 4000000/(2*pi)/10000 equals 400/(2*pi), about 63.66, which turns a ratio in radians
            ' into units of a 400 circle. With C1_local 1000 and Konstante 0.13, c12 is about
            ' 0.0013 and c13 about 0.0050.
            c12 = (ConsEDM * C1_local / 6370000) * (4000000 / (2 * pi)) / 10000
            c13 = ((0.5 * C1_local / 6370000) * (4000000 / (2 * pi))) / 10000
            Con_Curv_H = AVrad + c12 - c13
            ' Face 1 only for raw verticals strictly between 0 and 200; exactly 0, exactly 200 and
            ' anything above give face 2.
            If AVrad > 0 And AVrad < 200 Then
                tipocara = 1
            Else
                tipocara = 2
            End If
            Punto_ACU.ppm = ppmcalculado
            Punto_ACU.CorDist = c11
            Punto_ACU.DI = C1_local
            Punto_ACU.CorRef = c12
            Punto_ACU.CorCurv = c13
            Punto_ACU.AV = Con_Curv_H
            Punto_ACU.cara = tipocara
            ListaPtos_ACU.Item(registro) = Punto_ACU
        Next
    End Sub

End Class
