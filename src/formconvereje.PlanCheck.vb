' Checks and repairs a horizontal alignment. Lines from intermedio2.mpl become fixed-length
' records in intermedio.mpl. For each straight, arc or clothoid, the end point computed by
' analiza_recta, analiza_circulo or analiza_clotoide (through shared variables such as pktraz and
' xsal) is compared with the next record's start. A mismatch opens a dialog whose ssrespuesta
' reply cancels, recalculates through rut_recalcular_planta, or accepts. Later passes insert
' straights between paired clothoids, flag falling chainages and cap arc lengths at a full circle;
' if anything changed, the plan, vertical (.maz) and section (.mse) files are rewritten.
Partial Public Class formconvereje
    Inherits Form

    ''' <summary>
    ''' Runs the whole check in a fixed order: read tolerances, load and validate the plan records,
    ''' compare each joint, insert straights between clothoids, check chainage order, cap arc
    ''' lengths, and then, only if error1 was raised, rewrite the plan, vertical and section files.
    ''' Every early Exit Sub first sets Modul_variables.finalizar to True. tipo, trazoant, trazopos,
    ''' dista and the *traz values are not declared here; they are set just before each
    ''' argument-less analiza_* call, and those calls' results are read back from Modul_variables.
    ''' </summary>
    Private Sub comprobacion_planta()
        '''''''''''''''''''''''''''''''
        'COMPROBACION DE LA PLANTA
        '''''''''''''''''''''''''''''''
        Dim regismedio As New Modul_variables.regismedioplanta
        Dim contador, contador1, longi1 As Integer 'contadores y longitudes de las caddenas de palabra
        Dim j As Integer
        Dim anadaic As Integer 'numero de palabra dentro de la linea
        Dim valid As Integer 'para que se analice
        Dim numregis As Integer 'numero de registros del archivo intermedio
        Dim letra As String 'caracteres para la palabra
        Dim palabra As String 'palabra en construccion
        Dim puntosor As String 'linea leida del archivo
        Dim punt As Integer 'numero de lineas leidas
        Dim puntos(20) As String 'palabras
        ' As the record assignments below show, these hold one plan record: k1 the chainage (ppk),
        ' x1 and x2 the x and y coordinates, ysel the azimuth, dxy the length, enter1 the radius
        ' and enter2 the parameter.
        Dim k1, k2, k3, x1, x2, ysel, dxy, enter1, enter2 As Double
        Dim azsal, xsal, ysal As Double
        Dim xposter, yposter, azposter As Double
        Dim azimut As Single
        ' Position, position and azimuth tolerances read from the configuration record; cd1 bounds
        ' x and cd2 bounds y in every joint comparison.
        Dim cd1, cd2, cd3 As Double
        Dim rep As Integer 'decimales de la coordenada siguiente
        Dim error1, salir As Boolean
        Dim perfx, perfy, desf, salto, xorig, yorig As Double
        Dim dessf, dessf1 As String
        Dim transpla As Modul_variables.regisplanta
        Dim long1, long2, longrec, longcirc As Double
        Dim analit, analist As Integer
        Dim tipol, tipolpos, tipopos As String
        Dim xpos, ypos, azpos, radiopos, parampos, longiposter As Double
        ' Old and new chainage of the record that follows an arc whose length was capped at a full
        ' circle. As uninitialised locals they stay 0 when no arc is capped, and the vertical and
        ' section passes then replace 0 with 0, which changes nothing.
        Dim k2poster, k2zor As Double
        Dim linea1, linea2, linea3, linea4, linea5, linea6, linea9, linea1new As String
        Dim zzlinea2, zzlinea3, zzlinea4, zzlinea5, zzlinea6, zzlinea7 As String
        Dim aplicada, acota As Double
        Dim acotaf1, acotaf2, acotaf3, aplicadaf As Double
        Dim kfsc1, numpun, distsec As Double
        Dim analis2 As Integer
        Dim foca As Integer
        Dim longc1, longc As Integer
        Dim arch1, escri As Integer
        Dim registro3 As Modul_variables.regisconfig
        registro3 = New Modul_variables.regisconfig
        ' From here on a failing statement (missing file, unreadable record, failed conversion) is
        ' skipped and execution continues with the next one; nothing in this method reads Err, so
        ' such failures leave values as they were.
        On Error Resume Next
        '***Lectura del archivo de configuracion para leer las consignas de cantidades de error 
        longc1 = Len(registro3)
        arch1 = FreeFile()
        FileOpen(arch1, Modul_variables.direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longc1)
        FileGet(arch1, registro3, 35)
        cd1 = registro3.cd1
        cd2 = registro3.cd2
        cd3 = registro3.cd3
        FileClose(arch1)
        '***Se suma 0.15 mm ya que siempre hay una diferencia de decimales
        cd1 = cd1 + 0.00015
        cd2 = cd2 + 0.00015
        '*************************************************************
        '1 LECTURA DEL ARCHIVO DE COORDENADAS DE LA PLANTA
        If (Checkplanta.Checked = True Or Modul_variables.plantacheck = True) And Trim(nomplanta2.Text) <> "" Then
            foca = FreeFile()
            ' The text plan is read sequentially through foca, while escri is a random-access file
            ' of regismedio-sized records. Record numbers in escri are 1-based and match numregis.
            FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.mpl", OpenMode.Input) '<nos sitiutes en el principio del archivo 
            longc = Len(regismedio)
            escri = FreeFile()
            FileOpen(escri, Modul_variables.direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longc)
            numregis = 0
            error1 = False
            salir = False
            proceso.Text = frase102
            proceso.BackColor = Modul_variables.colorfase2
            ' punt counts text lines read. The first two are skipped: the rewrite further down
            ' writes exactly two leading lines, a header and a "p.i" start line, so a rewritten
            ' file reads back without them being taken as segments.
            Do
55:
                puntosor = LineInput(foca)
                punt = punt + 1
                If punt = 1 Or punt = 2 Then
                Else
                    ' Splits the line into words separated by spaces, commas or control characters
                    ' (codes below 33). The 1024 label skips separators; the 1030 label appends
                    ' characters to palabra and stores it in puntos(anadaic) after each character,
                    ' so the slot holds the word so far. Example: "cir 100.5,20" gives
                    ' puntos(1)="cir", puntos(2)="100.5", puntos(3)="20".
                    longi1 = Len(puntosor)
                    j = 1
                    anadaic = 0
                    palabra = ""
1024:
                    letra = Mid(puntosor, j, 1) '<letra
                    valid = Asc(letra)
                    If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                        j = j + 1
                        If j <= longi1 Then GoTo 1024
                    Else
                        anadaic = anadaic + 1
1030:
                        letra = Mid(puntosor, j, 1)
                        valid = Asc(letra)
                        ' A separator ends the word without advancing j; jumping back re-reads
                        ' that same character in the skipping branch, which then advances past it.
                        If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                            palabra = ""
                            GoTo 1024
                        End If
                        palabra = palabra & letra
                        puntos(anadaic) = palabra
                        j = j + 1
                        If j <= longi1 Then GoTo 1030
                    End If
1034:
                    k1 = 0
                    x1 = 0
                    x2 = 0
                    ysel = 0
                    enter1 = 0
                    enter2 = 0
                    'RUTINA PARA COMPROBAR TODAS LAS VARIABLES Y LAS LETRAS INTRODUCIDAS
                    For contador = 1 To 6
                        rutpunto(puntos(contador))
                    Next
                    '*******************************
                    '**** DEFINICION DEL TIPO ******
                    '****************************
                    tipo = 1 'recta por defecto
                    If Trim(puntos(1)) = "rec" Then tipo = 1
                    If Trim(puntos(1)) = "cir" Then tipo = 2
                    If Trim(puntos(1)) = "clo" Then tipo = 3
                    '**** partes del eje en planta 
                    k1 = Val(puntos(2))
                    x1 = Val(puntos(3))
                    x2 = Val(puntos(4))
                    ysel = Val(puntos(5))
                    dxy = Val(puntos(6))
                    enter1 = Val(puntos(7))
                    enter2 = Val(puntos(8))
                    numregis = numregis + 1
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'EN ESTA RUTINA SE PASA A UN ARCHIVO COMPLETO CON TODOS LOS DATOS DEL PLAN
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    regismedio.ppk = k1 'punto kilometrico
                    regismedio.pxx = x1
                    regismedio.pyy = x2
                    regismedio.paz = ysel
                    regismedio.pradio = enter1
                    regismedio.pparam = enter2
                    regismedio.plongi = dxy
                    regismedio.ptipo = tipo
                    ' FilePut writes at position numregis without truncating the random file, so
                    ' records left beyond numregis by an earlier run stay in the file; every loop
                    ' below stops at numregis and does not read them.
                    FilePut(escri, regismedio, numregis)
                End If
44:
            Loop Until EOF(foca)
            FileClose(foca)
            ' With three or fewer records the progress bar keeps whatever range it had before.
            If numregis > 3 Then
                progreso1.Minimum = 0
                progreso1.Maximum = numregis
                progreso1.Value = 0
            End If
            ' Validation pass over every record, run before any geometry. The first failure shows
            ' a message, sets finalizar, clears the bar and leaves the method.
            For contador = 1 To numregis
                progreso1.Value = contador
                FileGet(escri, regismedio, contador)
                k1 = regismedio.ppk
                x1 = regismedio.pxx
                x2 = regismedio.pyy
                ysel = regismedio.paz
                enter1 = regismedio.pradio
                enter2 = regismedio.pparam
                dxy = regismedio.plongi
                tipo = regismedio.ptipo
                'COMPROBACION DE LA PLANTA

                If tipo = 2 And enter1 = 0 Then
                    ''''''''''''''''''''''''''''''''errores de tipo,radio y parametro''''''''''''''''''''
                    mensaje(frase103 & Str(k1) & frase104, "A", frase124, respuesta)
                    Modul_variables.finalizar = True
                    progreso1.Value = 0
                    Exit Sub
                End If
                ' A clothoid cannot be the first record: the clothoid branch below takes its
                ' neighbour type and entry radius from the previous record, which the first one
                ' lacks.
                If tipo = 3 And contador = 1 Then
                    mensaje(frase105, "A", frase125, respuesta)
                    Modul_variables.finalizar = True
                    progreso1.Value = 0
                    Exit Sub
                End If

                ' The three clothoid checks together require both a nonzero radius and a nonzero
                ' parameter, each missing combination getting its own message text.
                If tipo = 3 And enter1 = 0 And enter2 <> 0 Then

                    mensaje(frase103 & Str(k1) & frase106, "A", frase125, respuesta)
                    Modul_variables.finalizar = True
                    progreso1.Value = 0
                    Exit Sub
                End If

                If tipo = 3 And enter1 <> 0 And enter2 = 0 Then

                    mensaje(frase103 & Str(k1) & frase107, "A", frase125, respuesta)
                    Modul_variables.finalizar = True
                    progreso1.Value = 0
                    Exit Sub
                End If

                If tipo = 3 And enter1 = 0 And enter2 = 0 Then

                    mensaje(frase103 & Str(k1) & frase108, "A", frase125, respuesta)
                    Modul_variables.finalizar = True
                    progreso1.Value = 0
                    Exit Sub
                End If

            Next

            ' The joint pass covers numregis - 1 records because the last record is the end point
            ' and has no outgoing segment whose end could be compared.
            If numregis > 3 Then
                progreso1.Minimum = 0
                progreso1.Maximum = numregis - 1
                progreso1.Value = 0
            End If
            ' aplicaorigen starts False for the pass and becomes True once the user chooses to
            ' keep the original data for a segment.
            Modul_variables.aplicaorigen = False
            ' For each segment, the end point is computed from its own record and compared with
            ' the start of record contador + 1. The recalculation branch lowers contador so that
            ' the same segment is visited again.
            For contador = 1 To numregis - 1
                progreso1.Value = contador
                FileGet(escri, regismedio, contador)
                k1 = regismedio.ppk
                x1 = regismedio.pxx
                x2 = regismedio.pyy
                ysel = regismedio.paz
                enter1 = regismedio.pradio
                enter2 = regismedio.pparam
                dxy = regismedio.plongi
                tipo = regismedio.ptipo

                '''''''''''''''''''''''''''''''''''''''
                'CALCULOS EN EL CASO DE QUE SEA RECTA'''

                If tipo = 1 Then
                    '1 CALCULO SALIDAS
                    pktraz = k1
                    xtraz = x1
                    ytraz = x2
                    aztraz = ysel
                    longitraz = dxy
                    Call analiza_recta()
                    xsal = Modul_variables.xsal
                    ysal = Modul_variables.ysal
                    azsal = Modul_variables.azsal
                    'llamada a siguiente tramo
                    FileGet(escri, regismedio, contador + 1)
                    xposter = regismedio.pxx
                    yposter = regismedio.pyy
                    azposter = regismedio.paz
                    ' trazopos holds the next record's numeric type code here; the comparison with
                    ' 1 below relies on implicit conversion.
                    trazopos = regismedio.ptipo
                    azimut = 0.015
                    'COMPROBACIONES
                    If xposter - cd1 - 0.003 < xsal And xsal < xposter + cd1 + 0.003 Then
                        Modul_variables.xbueno = True
                    Else
                        Modul_variables.xbueno = False
                    End If

                    If yposter - cd2 - 0.003 < ysal And ysal < yposter + cd2 + 0.003 Then
                        Modul_variables.ybueno = True
                    Else
                        Modul_variables.ybueno = False
                    End If

                    ' The azimuth window is ±0.015 for straights and arcs, strict on both ends.
                    If azposter - azimut < azsal And azsal < azposter + azimut Then
                        Modul_variables.azbueno = True
                    Else
                        Modul_variables.azbueno = False
                    End If

                    'CALCULOS DE ERRORES
                    If trazopos = 1 Then
                        Modul_variables.azbueno = True
                    End If
                    '*****************************************************************
                    If Modul_variables.xbueno = False Or Modul_variables.ybueno = False Or Modul_variables.azbueno = False Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'FORMULARIO DE ERRORES
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'DATOS
                        valtipo = "recta"
                        valpkini = pktraz
                        valxini = xtraz
                        valyini = ytraz
                        valazini = aztraz
                        vallonini = longitraz
                        valradioini = 0
                        valparamini = 0
                        valxori = xposter
                        valyori = yposter
                        valazori = azposter
                        valxcal = Modul_variables.xsal
                        valycal = Modul_variables.ysal
                        valazcal = Modul_variables.azsal
                        formerrores_plan.ShowDialog()
                        '*********************************************
                        If ssrespuesta = "cancelar" Then
                            'ENTONCES SE CANCELA TODO EL PROCESO DE CONVERSION
                            Modul_variables.finalizar = True
                            FileClose(escri)
                            Exit Sub
                        ElseIf ssrespuesta = "calculados" Then
                            'HAY QUE RECALCULAR LA RECTA SI EL ERROR SOLO ESTA EN Y Y AZ
                            error1 = True
                            FileGet(escri, regismedio, numregis)
                            perfx = regismedio.pxx 'initram del perfil
                            perfy = regismedio.pyy 'finniram del perfil
                            ' Both lists receive every record in file order, list index i holding
                            ' record i + 1. rut_recalcular_planta then works on alist, and rlist
                            ' is compared with it afterwards as the earlier positions.
                            alist.Clear()
                            rlist.Clear()
                            For contador1 = 1 To numregis
                                FileGet(escri, regismedio, contador1)
                                k1 = regismedio.ppk
                                x1 = regismedio.pxx
                                x2 = regismedio.pyy
                                ysel = regismedio.paz
                                enter1 = regismedio.pradio
                                enter2 = regismedio.pparam
                                dxy = regismedio.plongi
                                tipo = regismedio.ptipo
                                transpla.plpk = k1
                                transpla.plxx = x1
                                transpla.plyy = x2
                                transpla.plaz = ysel
                                transpla.plradio = enter1
                                transpla.plparam = enter2
                                transpla.pllongi = dxy
                                transpla.pltipo = tipo
                                alist.Add(transpla)
                                rlist.Add(transpla)
                            Next
                            ' contador - 1 turns the 1-based record number of the failing segment
                            ' into its 0-based list index; failing record 5, for example, is
                            ' passed as index 4.
                            Call rut_recalcular_planta(contador - 1, alist)
                            ' Writes each recalculated entry back over record index + 1, so the
                            ' random file now holds the recalculated plan.
                            For contador1 = 0 To alist.Count - 1 ' De la lista 
                                transpla = alist.Item(contador1)
                                k1 = transpla.plpk
                                x1 = transpla.plxx
                                x2 = transpla.plyy
                                ysel = transpla.plaz
                                enter1 = transpla.plradio
                                enter2 = transpla.plparam
                                dxy = transpla.pllongi
                                tipo = transpla.pltipo
                                FileGet(escri, regismedio, contador1 + 1)
                                regismedio.ppk = k1
                                regismedio.pxx = x1
                                regismedio.pyy = x2
                                regismedio.paz = ysel
                                regismedio.pradio = enter1
                                regismedio.pparam = enter2
                                regismedio.plongi = dxy
                                regismedio.ptipo = tipo
                                FilePut(escri, regismedio, contador1 + 1)
                            Next
                            ' salto ends as the largest start-point displacement of any record. An
                            ' entry whose start moved by 0.003 in x and 0.004 in y, for example,
                            ' contributes 0.005.
                            salto = 0
                            For contador1 = 0 To alist.Count - 1 ' De la lista original se mira cuanto ha variado de posicion 
                                transpla = rlist.Item(contador1)
                                xorig = transpla.plxx
                                yorig = transpla.plyy

                                transpla = alist.Item(contador1)
                                x1 = transpla.plxx
                                x2 = transpla.plyy

                                dista = Math.Sqrt(((x1 - xorig) ^ 2) + ((x2 - yorig) ^ 2))

                                If dista > salto Then
                                    salto = dista
                                End If
                            Next
                            FileGet(escri, regismedio, numregis)
                            x1 = regismedio.pxx
                            x2 = regismedio.pyy
                            ' desf is the distance the final point moved. Both figures are shown
                            ' in metres with three decimals.
                            desf = Math.Sqrt((x1 - perfx) ^ 2 + (x2 - perfy) ^ 2)
                            dessf = Format(desf, "0.000")
                            dessf1 = Format(salto, "0.000")
                            Call mensaje(frase159 & dessf & " mtrs ." & vbLf & frase160 & dessf1 & " mtrs .", "A", frase0, respuesta)
                            ' Lowering contador and jumping to the label just before Next lets the
                            ' For increment bring contador back to the same record. Record 5, for
                            ' example, goes 5 → 4 → 5, so the recalculated segment is checked
                            ' again and can reopen the dialog.
                            contador = contador - 1
                            GoTo 22
                        ElseIf ssrespuesta = "continuar" Then
                            ' Accepting the originals leaves at least one flag False, so the
                            ' next-record update below is skipped and the file keeps its
                            ' coordinates.
                            aplicaorigen = True
                        End If
                    End If
                    ' Within tolerance, separa_decimales fills rep from the next start x. When rep
                    ' is below 6, that record's start x and y are replaced with the computed end,
                    ' keeping its azimuth, and error1 is raised so that the files are rewritten at
                    ' the end.
                    If Modul_variables.xbueno = True And Modul_variables.ybueno = True And Modul_variables.azbueno = True Then
                        'MODIFICACIONES EN LA LINEA SIGUIENTE
                        FileGet(escri, regismedio, contador + 1)
                        xposter = regismedio.pxx 'PROCESO DE LA COOORDENADA SIGUIENTE
                        separa_decimales(xposter, rep)
                        If rep < 6 Then
                            'SE ACTUALIZA EL INITRAM EN EL ARCHIVO
                            regismedio.pxx = xsal
                            regismedio.pyy = ysal
                            FilePut(escri, regismedio, contador + 1)
                            error1 = True
                        End If
                    End If
                    ' trazoant names this element for the clothoid branch, which also re-reads the
                    ' previous type from the file when contador is above 1.
                    trazoant = "recta"
                    '''''''''''''''''''''''''''''''''''''
                    '****FINALIZACION DEL TRAMO RECTA**'
                    '''''''''''''''''''''''''''''''''''
                End If
                '''''''''''''''''''''''''''''''''''''''''''''
                'CALCULOS EN EL CASO DE QUE SEA CIRCULO 'INICIO'
                If tipo = 2 Then

                    pktraz = k1
                    Modul_variables.xtraz = x1
                    Modul_variables.ytraz = x2
                    aztraz = ysel
                    longitraz = dxy
                    radiotraz = enter1
                    Call analiza_circulo()
                    xsal = Modul_variables.xsal
                    ysal = Modul_variables.ysal
                    azsal = Modul_variables.azsal
                    'llamada a siguiente tramo
                    FileGet(escri, regismedio, contador + 1)
                    xposter = regismedio.pxx
                    yposter = regismedio.pyy
                    azposter = regismedio.paz
                    azimut = 0.015
                    'COMPROBACIONES
                    If xposter - cd1 < xsal And xsal < xposter + cd1 Then
                        Modul_variables.xbueno = True
                    Else
                        Modul_variables.xbueno = False
                    End If

                    If yposter - cd2 < ysal And ysal < yposter + cd2 Then
                        Modul_variables.ybueno = True
                    Else
                        Modul_variables.ybueno = False
                    End If

                    If azposter - azimut < azsal And azsal < azposter + azimut Then
                        Modul_variables.azbueno = True
                    Else
                        Modul_variables.azbueno = False
                    End If

                    ' The dialog data match the straight case except for the "arco" label and the
                    ' radius, which is passed as valradioini.
                    If Modul_variables.xbueno = False Or Modul_variables.ybueno = False Or Modul_variables.azbueno = False Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'FORMULARIO DE ERRORES
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'DATOS
                        valtipo = "arco"
                        valpkini = pktraz
                        valxini = xtraz
                        valyini = ytraz
                        valazini = aztraz
                        vallonini = longitraz
                        valradioini = radiotraz
                        valparamini = 0
                        valxori = xposter
                        valyori = yposter
                        valazori = azposter
                        valxcal = Modul_variables.xsal
                        valycal = Modul_variables.ysal
                        valazcal = Modul_variables.azsal
                        formerrores_plan.ShowDialog()
                        '*********************************************
                        If ssrespuesta = "cancelar" Then
                            'ENTONCES SE CANCELA TODO EL PROCESO DE CONVERSION
                            Modul_variables.finalizar = True
                            FileClose(escri)
                            Exit Sub
                        ElseIf ssrespuesta = "calculados" Then
                            'HAY QUE RECALCULAR LA ALINEACION SI EL ERROR SOLO ESTA EN Y Y AZ
                            error1 = True
                            FileGet(escri, regismedio, numregis)
                            perfx = regismedio.pxx 'initram del perfil
                            perfy = regismedio.pyy 'finniram del perfil
                            alist.Clear()
                            rlist.Clear()
                            For contador1 = 1 To numregis
                                FileGet(escri, regismedio, contador1)
                                k1 = regismedio.ppk
                                x1 = regismedio.pxx
                                x2 = regismedio.pyy
                                ysel = regismedio.paz
                                enter1 = regismedio.pradio
                                enter2 = regismedio.pparam
                                dxy = regismedio.plongi
                                tipo = regismedio.ptipo
                                transpla.plpk = k1
                                transpla.plxx = x1
                                transpla.plyy = x2
                                transpla.plaz = ysel
                                transpla.plradio = enter1
                                transpla.plparam = enter2
                                transpla.pllongi = dxy
                                transpla.pltipo = tipo
                                alist.Add(transpla)
                                rlist.Add(transpla)
                            Next
                            Call rut_recalcular_planta(contador - 1, alist)
                            For contador1 = 0 To alist.Count - 1 ' De la lista 
                                transpla = alist.Item(contador1)

                                k1 = transpla.plpk
                                x1 = transpla.plxx
                                x2 = transpla.plyy
                                ysel = transpla.plaz
                                enter1 = transpla.plradio
                                enter2 = transpla.plparam
                                dxy = transpla.pllongi
                                tipo = transpla.pltipo
                                FileGet(escri, regismedio, contador1 + 1)
                                regismedio.ppk = k1
                                regismedio.pxx = x1
                                regismedio.pyy = x2
                                regismedio.paz = ysel
                                regismedio.pradio = enter1
                                regismedio.pparam = enter2
                                regismedio.plongi = dxy
                                regismedio.ptipo = tipo
                                FilePut(escri, regismedio, contador1 + 1)
                            Next
                            salto = 0
                            For contador1 = 0 To alist.Count - 1 ' De la lista original se mira cuanto ha variado de posicion 
                                transpla = rlist.Item(contador1)
                                xorig = transpla.plxx
                                yorig = transpla.plyy

                                transpla = alist.Item(contador1)
                                x1 = transpla.plxx
                                x2 = transpla.plyy

                                dista = Math.Sqrt(((x1 - xorig) ^ 2) + ((x2 - yorig) ^ 2))

                                If dista > salto Then
                                    salto = dista
                                End If
                            Next
                            FileGet(escri, regismedio, numregis)
                            x1 = regismedio.pxx
                            x2 = regismedio.pyy
                            desf = Math.Sqrt((x1 - perfx) ^ 2 + (x2 - perfy) ^ 2)
                            dessf = Format(desf, "0.000")
                            dessf1 = Format(salto, "0.000")
                            Call mensaje(frase159 & dessf & " mtrs ." & vbLf & frase160 & dessf1 & " mtrs .", "A", "Atención", respuesta)
                            contador = contador - 1
                            GoTo 22
                        ElseIf ssrespuesta = "continuar" Then
                            aplicaorigen = True
                        End If
                    End If
                    '*************************************
                    'MODIFICACIONES EN LA LINEA SIGUIENTE
                    '*************************************
                    If Modul_variables.xbueno = True And Modul_variables.ybueno = True And Modul_variables.azbueno = True Then
                        FileGet(escri, regismedio, contador + 1)
                        xposter = regismedio.pxx 'PROCESO DE LA COOORDENADA SIGUIENTE
                        separa_decimales(xposter, rep)
                        If rep < 6 Then
                            'SE ACTUALIZA EL INITRAM EN EL ARCHIVO
                            regismedio.pxx = xsal
                            regismedio.pyy = ysal
                            FilePut(escri, regismedio, contador + 1)
                            error1 = True
                        End If
                    End If
                    trazoant = "arco"
                    '''''''''''''''''''''''''''''''''''''
                    '****FINALIZACION DEL TRAMO ARCO***'
                    '''''''''''''''''''''''''''''''''''
                End If

                '''''''''''''''''''''''''''''''''''''''''''''''
                'CALCULOS EN EL CASO DE QUE SEA CLOTOIDE'''
                If tipo = 3 Then
                    '1 CALCULO SALIDAS
                    pktraz = k1
                    xtraz = x1
                    ytraz = x2
                    aztraz = ysel
                    longitraz = dxy
                    radiotraz = enter1
                    paramtraz = enter2
                    ' Re-reading the previous record makes trazoant match the element before this
                    ' one even when the previous iteration was a recalculation jump that skipped
                    ' the trazoant assignment.
                    If contador > 1 Then
                        FileGet(escri, regismedio, contador - 1)
                        radioanttraz = regismedio.pradio
                        paramanttraz = regismedio.pparam
                        If regismedio.ptipo = 1 Then trazoant = "recta"
                        If regismedio.ptipo = 2 Then trazoant = "arco"
                        If regismedio.ptipo = 3 Then trazoant = "clotoide"
                    End If
                    ' For the last checked segment, the next record is the end point, so the next
                    ' type is inferred as the opposite of the previous one. If the previous one
                    ' was itself a clothoid, trazopos keeps its earlier value.
                    If contador <> numregis - 1 Then
                        FileGet(escri, regismedio, contador + 1)
                        radiopostraz = regismedio.pradio
                        parampostraz = regismedio.pparam
                        If regismedio.ptipo = 1 Then trazopos = "recta"
                        If regismedio.ptipo = 2 Then trazopos = "arco"
                        If regismedio.ptipo = 3 Then trazopos = "clotoide"
                    Else
                        If trazoant = "recta" Then
                            trazopos = "arco"
                        End If
                        If trazoant = "arco" Then
                            trazopos = "recta"
                        End If
                    End If
                    '''''''''''''''''''''''''''''''''''''''
                    '***ERRORES EN EL PROCESO DE DATOS DEL PLAN
                    If trazoant <> "arco" And trazopos = "arco" Or trazoant = "arco" And trazopos <> "arco" Then
                        longrec = paramtraz ^ 2 / radiotraz
                        If longrec < 0 Then
                            longrec = longrec * -1
                        End If
                        If longrec - 0.01 > longitraz Or longrec + 0.01 < longitraz Then
                            Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                        End If
                    End If
                    ' A clothoid between two arcs: the check depends on whether both radii turn
                    ' the same way.
                    If trazoant = "arco" And trazopos = "arco" Then
                        ''''''''''''''''''
                        '1-> son signo iguales
                        If radioanttraz > 0 And radiopostraz > 0 Or radioanttraz < 0 And radiopostraz < 0 Then
                            If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                                long1 = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                long2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longrec = long2 + longitraz
                                If longrec - 0.01 > long1 Or longrec + 0.01 < long1 Then
                                    Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                            If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                                long1 = paramtraz ^ 2 / Math.Abs(radioanttraz)
                                long2 = paramtraz ^ 2 / Math.Abs(radiopostraz)
                                longrec = long1 + longitraz
                                If longrec - 0.01 > long2 Or longrec + 0.01 < long2 Then
                                    Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                                End If
                            End If
                        End If
                        '''''''''''''''''''
                        '2->signos distintos
                        If radioanttraz > 0 And radiopostraz < 0 Or radioanttraz < 0 And radiopostraz > 0 Then
                            longrec = paramtraz ^ 2 / Math.Abs(radiotraz)
                            If longrec - 0.01 > longitraz Or longrec + 0.01 < longitraz Then
                                Call mensaje("PK: " & Str(pktraz) & frase109, "A", frase0, respuesta)
                            End If
                        End If
                    End If
                    ' The neighbour is rewritten so that analiza_clotoide sees one straight side
                    ' with radius 0 and one arc side using this clothoid's own radius. A
                    ' neighbouring clothoid counts as an arc on the far side of a straight, and as
                    ' a straight on the far side of an arc.
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "arco" And trazopos = "clotoide" Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "arco" Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    ' A second normalisation sets the radius and parameter values for the
                    ' straight-to-arc and arc-to-straight pairs. The parameter on each side is
                    ' zeroed and the arc side takes radiotraz, not the neighbour's own radius.
                    If contador <> numregis - 1 Then
                        If trazoant = "recta" And trazopos = "arco" Then
                            radioanttraz = 0
                            paramanttraz = 0
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If trazoant = "arco" And trazopos = "recta" Then
                            radioanttraz = radiotraz
                            paramanttraz = 0
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                    Else
                        If trazoant = "recta" Then
                            trazopos = "arco"
                            radioanttraz = 0
                            paramanttraz = 0
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If trazoant = "arco" Then
                            trazopos = "recta"
                            radioanttraz = radiotraz
                            paramanttraz = 0
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                    End If
                    Call analiza_clotoide()
                    'llamada a siguiente tramo
                    xsal = Modul_variables.xsal
                    ysal = Modul_variables.ysal
                    azsal = Modul_variables.azsal
                    FileGet(escri, regismedio, contador + 1)
                    xposter = regismedio.pxx
                    yposter = regismedio.pyy
                    azposter = regismedio.paz
                    ' The azimuth tolerance for clothoids is set to 0.005 here, a third of the
                    ' 0.015 used for straights and arcs. cd3 keeps this value for the rest of the
                    ' method.
                    azimut = 0.015
                    cd3 = 0.005
                    'COMPROBACIONES
                    If xposter - cd1 < xsal And xsal < xposter + cd1 Then
                        Modul_variables.xbueno = True
                    Else
                        Modul_variables.xbueno = False
                    End If

                    If yposter - cd2 < ysal And ysal < yposter + cd2 Then
                        Modul_variables.ybueno = True
                    Else
                        Modul_variables.ybueno = False
                    End If

                    If azposter - cd3 < azsal And azsal < azposter + cd3 Then
                        Modul_variables.azbueno = True
                    Else
                        Modul_variables.azbueno = False
                    End If
                    '''''''''''''''''''''''''''''
                    If Modul_variables.xbueno = False Or Modul_variables.ybueno = False Or Modul_variables.azbueno = False Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'FORMULARIO DE ERRORES EN EL CALCULO DE LA CLOTOIDE
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'DATOS
                        valtipo = "clotoide"
                        valpkini = pktraz
                        valxini = xtraz
                        valyini = ytraz
                        valazini = aztraz
                        vallonini = longitraz
                        valradioini = radiotraz
                        valparamini = paramtraz
                        ' The parameter is shown to the user as a positive number; the stored
                        ' record keeps its sign.
                        If valparamini < 0 Then
                            valparamini = valparamini * -1
                        End If
                        valxori = xposter
                        valyori = yposter
                        valazori = azposter
                        valxcal = Modul_variables.xsal
                        valycal = Modul_variables.ysal
                        valazcal = Modul_variables.azsal
                        formerrores_plan.ShowDialog()
                        '*********************************************
                        If ssrespuesta = "cancelar" Then
                            'ENTONCES SE CANCELA TODO EL PROCESO DE CONVERSION
                            Modul_variables.finalizar = True
                            FileClose(escri)
                            Exit Sub
                        ElseIf ssrespuesta = "calculados" Then
                            'HAY QUE RECALCULAR LA CLOTOIDE SI EL ERROR SOLO ESTA EN Y Y AZ
                            error1 = True
                            FileGet(escri, regismedio, numregis)
                            perfx = regismedio.pxx 'initram del perfil
                            perfy = regismedio.pyy 'finniram del perfil
                            alist.Clear()
                            rlist.Clear()
                            For contador1 = 1 To numregis
                                FileGet(escri, regismedio, contador1)
                                k1 = regismedio.ppk
                                x1 = regismedio.pxx
                                x2 = regismedio.pyy
                                ysel = regismedio.paz
                                enter1 = regismedio.pradio
                                enter2 = regismedio.pparam
                                dxy = regismedio.plongi
                                tipo = regismedio.ptipo
                                transpla.plpk = k1
                                transpla.plxx = x1
                                transpla.plyy = x2
                                transpla.plaz = ysel
                                transpla.plradio = enter1
                                transpla.plparam = enter2
                                transpla.pllongi = dxy
                                transpla.pltipo = tipo
                                alist.Add(transpla)
                                rlist.Add(transpla)
                            Next
                            Call rut_recalcular_planta(contador - 1, alist)
                            For contador1 = 0 To alist.Count - 1 ' De la lista 
                                transpla = alist.Item(contador1)
                                k1 = transpla.plpk
                                x1 = transpla.plxx
                                x2 = transpla.plyy
                                ysel = transpla.plaz
                                enter1 = transpla.plradio
                                enter2 = transpla.plparam
                                dxy = transpla.pllongi
                                tipo = transpla.pltipo
                                FileGet(escri, regismedio, contador1 + 1)
                                regismedio.ppk = k1
                                regismedio.pxx = x1
                                regismedio.pyy = x2
                                regismedio.paz = ysel
                                regismedio.pradio = enter1
                                regismedio.pparam = enter2
                                regismedio.plongi = dxy
                                regismedio.ptipo = tipo
                                FilePut(escri, regismedio, contador1 + 1)
                            Next
                            salto = 0
                            For contador1 = 0 To alist.Count - 1 ' De la lista original se mira cuanto ha variado de posicion 
                                transpla = rlist.Item(contador1)
                                xorig = transpla.plxx
                                yorig = transpla.plyy

                                transpla = alist.Item(contador1)
                                x1 = transpla.plxx
                                x2 = transpla.plyy

                                dista = Math.Sqrt(((x1 - xorig) ^ 2) + ((x2 - yorig) ^ 2))

                                If dista > salto Then
                                    salto = dista
                                End If
                            Next
                            FileGet(escri, regismedio, numregis)
                            x1 = regismedio.pxx
                            x2 = regismedio.pyy
                            desf = Math.Sqrt((x1 - perfx) ^ 2 + (x2 - perfy) ^ 2)
                            dessf = Format(desf, "0.000")
                            dessf1 = Format(salto, "0.000")
                            Call mensaje(frase159 & dessf & " mtrs ." & vbLf & frase160 & dessf1 & " mtrs .", "A", frase0, respuesta)
                            contador = contador - 1
                            GoTo 22
                        ElseIf ssrespuesta = "continuar" Then
                            aplicaorigen = True
                        End If
                    End If
                    '*******************************************
                    'MODIFICACIONES EN LA LINEA SIGUIENTE
                    '*******************************************
                    If Modul_variables.xbueno = True And Modul_variables.ybueno = True And Modul_variables.azbueno = True Then
                        FileGet(escri, regismedio, contador + 1)
                        xposter = regismedio.pxx 'PROCESO DE LA COOORDENADA SIGUIENTE
                        separa_decimales(xposter, rep)
                        If rep < 6 Then
                            'SE ACTUALIZA EL INITRAM EN EL ARCHIVO
                            regismedio.pxx = xsal
                            regismedio.pyy = ysal
                            FilePut(escri, regismedio, contador + 1)
                            error1 = True
                        End If
                    End If
                    trazoant = "clotoide"
                    'FINALIZACION DEL TRAMO DE LA CLOTOIDE******
                End If
22:
            Next
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'EXAMEN PUNTO A PUNTO DE LAS CLOTOIDES
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            analit = 0
            contador = 1
155:
            Do Until contador > numregis
                FileGet(escri, regismedio, contador)
                k1 = regismedio.ppk
                x1 = regismedio.pxx
                x2 = regismedio.pyy
                ysel = regismedio.paz
                enter1 = regismedio.pradio
                enter2 = regismedio.pparam
                dxy = regismedio.plongi
                tipo = regismedio.ptipo
                If analist = 2 And analit = 3 And tipo = 3 Then
                    ' Records are moved up one position starting from the last, so each is copied
                    ' before being overwritten. Afterwards, position contador holds a duplicate of
                    ' the clothoid, which becomes the new straight.
                    For contador1 = numregis To contador Step -1
                        FileGet(escri, regismedio, contador1)
                        FilePut(escri, regismedio, contador1 + 1)
                    Next
                    ' Do Until re-reads numregis on every pass, so the loop also covers the record
                    ' pushed to the end.
                    numregis = numregis + 1 'cuenta una linea repetida
                    FileGet(escri, regismedio, contador)
                    k1 = regismedio.ppk
                    ' The inserted straight is 1 mm long at 0.001 before the clothoid's chainage
                    ' and keeps the clothoid's start x, y and azimuth, so the two clothoids are no
                    ' longer adjacent.
                    regismedio.ppk = k1 - 0.001
                    regismedio.pradio = 0
                    regismedio.pparam = 0
                    regismedio.plongi = 0.001
                    regismedio.ptipo = 1
                    FilePut(escri, regismedio, contador)
                    ' Treating the current record as a straight makes analit 1, so the shifted
                    ' clothoid read next does not match the pattern again.
                    tipo = 1
                    enter1 = 0
                    error1 = True
                End If
                analist = analit
                analit = tipo
                contador = contador + 1
            Loop
12:
            'PRIMERA PUNTUALIZACION**************
            For contador = 1 To numregis - 1
                progreso1.Value = contador
                tipol = ""
                tipolpos = ""
                FileGet(escri, regismedio, contador)
                k1 = regismedio.ppk
                x1 = regismedio.pxx
                x2 = regismedio.pyy
                ysel = regismedio.paz
                enter1 = regismedio.pradio
                enter2 = regismedio.pparam
                dxy = regismedio.plongi
                tipo = regismedio.ptipo
                FileGet(escri, regismedio, contador + 1)
                k2 = regismedio.ppk
                xpos = regismedio.pxx
                ypos = regismedio.pyy
                azpos = regismedio.paz
                radiopos = regismedio.pradio
                parampos = regismedio.pparam
                longiposter = regismedio.plongi
                tipopos = regismedio.ptipo
                If k1 > k2 Then
                    If tipo = 1 Then
                        tipol = "recta"
                    End If
                    If tipo = 2 Then
                        tipol = "arco"
                    End If
                    If tipo = 3 Then
                        tipol = "clotoide"
                    End If
                    valtipo = tipol
                    valpkini = k1
                    valxini = x1
                    valyini = x2
                    valazini = ysel
                    vallonini = dxy
                    valradioini = enter1
                    valparamini = enter2
                    '*************************************
                    If tipopos = 1 Then
                        tipolpos = "recta"
                    End If
                    If tipopos = 2 Then
                        tipolpos = "arco"
                    End If
                    If tipopos = 3 Then
                        tipolpos = "clotoide"
                    End If
                    valtipopos = tipolpos
                    valpkpos = k2
                    valxpos = xpos
                    valypos = ypos
                    valazpos = azpos
                    vallonpos = longiposter
                    valradiopos = radiopos
                    valparampos = parampos

                    Formerrores_plan_2.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        'ENTONCES SE CANCELA TODO EL PROCESO DE CONVERSION
                        Modul_variables.finalizar = True
                        FileClose(escri)
                        Exit Sub
                    End If
                End If
            Next

            'SEGUNDA PUNTUALIZACION**************
            If numregis > 3 Then
                progreso1.Minimum = 1
                progreso1.Maximum = numregis
                progreso1.Value = 1
            End If
            For contador = 1 To numregis
                progreso1.Value = contador
                tipol = ""

                FileGet(escri, regismedio, contador)
                k1 = regismedio.ppk
                x1 = regismedio.pxx
                x2 = regismedio.pyy
                ysel = regismedio.paz
                enter1 = regismedio.pradio
                enter2 = regismedio.pparam
                dxy = regismedio.plongi
                tipo = regismedio.ptipo


                If tipo = 2 Then 'solo para los correspondantes a arcos

                    ' For a radius of 50 (or -50), longcirc is 314.159...; a stored length of 400
                    ' becomes 314.159, and the next record's chainage becomes k1 + 314.159.
                    longcirc = Math.Abs(2 * pi * enter1)

                    If dxy > longcirc Then
                        regismedio.plongi = longcirc
                        FilePut(escri, regismedio, contador)
                        ' k2poster keeps the next record's old chainage and k2zor its new one, for
                        ' the vertical and section passes. Each capped arc overwrites them, so
                        ' only the last one is carried over.
                        If contador <> numregis Then
                            FileGet(escri, regismedio, contador + 1)
                            k2poster = regismedio.ppk
                            k2zor = k1 + longcirc
                            regismedio.ppk = k1 + longcirc
                            FilePut(escri, regismedio, contador + 1)
                        End If
                        error1 = True
                        salir = True
                    End If
                End If
            Next
            ' A single message reports that arc lengths were capped, however many arcs were.
            If salir = True Then
                Call mensaje(frase110, "A", frase0, respuesta)
            End If
            ' The text files are rebuilt only when error1 was raised: by a recalculation, a
            ' snapped start point, an inserted straight or a capped arc.
            If error1 = True Then 'Si se ha entrado una vez en una de las posibilidades puede haber sido modificado y se reescribe el archivo
1010:
                ''''''''''''''''''''''''''''''''''''''''''''''''''
                '***SE RECONSTRUYE EL ARCHIVO DEL PROYECTO EN PLANTA
                ''''''''''''''''''''''''''''''''''''''''''''''''''
                foca = FreeFile()
                ' Output mode empties intermedio2.mpl, so the whole plan is written again from the
                ' random records.
                FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.mpl", OpenMode.Output) '<nos sitiutes en el principio del archivo 
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                If numregis > 1 Then
                    progreso1.Minimum = 1
                    progreso1.Maximum = numregis
                    progreso1.Value = 1
                End If
                ' The header line written here, together with the "p.i" line below, makes up the
                ' two lines skipped on reading.
                linea1new = frase11
                PrintLine(foca, linea1new)
                proceso.Text = frase12
                proceso.BackColor = Modul_variables.colorfase2
                For contador = 1 To numregis
                    progreso1.Value = contador
                    'COMPROBACION DE LA PLANTA
                    FileGet(escri, regismedio, contador)
                    k1 = regismedio.ppk
                    x1 = regismedio.pxx
                    x2 = regismedio.pyy
                    ysel = regismedio.paz
                    enter1 = regismedio.pradio
                    enter2 = regismedio.pparam
                    dxy = regismedio.plongi
                    tipo = regismedio.ptipo
                    ' A zero length on any record but the last is derived from the chainage
                    ' difference; k1 = 100 and a next chainage of 150 give 50. The last record is
                    ' always written with length 0.
                    If contador <> numregis And dxy = 0 Then
                        FileGet(escri, regismedio, contador + 1)
                        k3 = regismedio.ppk
                        dxy = k3 - k1
                    End If
                    If contador = numregis Then
                        dxy = 0
                    End If
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    linea1 = Format(k1, "####0.000000")
                    rutpunto(linea1)
                    linea2 = Format(x1, "######0.000000")
                    rutpunto(linea2)
                    linea3 = Format(x2, "#######.000000")
                    rutpunto(linea3)
                    linea4 = Format(ysel, "##0.0000000000")
                    rutpunto(linea4)
                    linea6 = Format(enter1, "####0.00000")
                    rutpunto(linea6)
                    linea5 = Format(enter2, "####0.000000")
                    rutpunto(linea5)
                    linea9 = Format(dxy, "####0.000000")
                    rutpunto(linea9)
                    tipol = ""
                    ' Types 1, 2 and 3 are written as "rec", "cir" and "clo", type 0 as three
                    ' spaces, and the last record as "p.f", which reads back as type 1 because it
                    ' matches none of the codes.
                    If tipo = 0 Then
                        tipol = "   "
                    End If
                    If tipo = 1 Then
                        tipol = "rec"
                    End If
                    If tipo = 2 Then
                        tipol = "cir"
                    End If
                    If tipo = 3 Then
                        tipol = "clo"
                    End If
                    If contador = numregis Then
                        tipol = "p.f"
                    End If
                    ' Each field is padded to its width: chainage 12, x 14, y 14, azimuth 14,
                    ' radius 11, parameter 12, length 12. A chainage of 1234.5 formats as
                    ' "1234.500000" (11 characters) and gets one leading space.
                    Do
100:
                        If Len(linea1) < 12 Then
                            linea1 = " " & linea1
                        Else : Exit Do
                        End If
                    Loop
                    Do
102:
                        If Len(linea2) < 14 Then
                            linea2 = " " & linea2
                        Else : Exit Do
                        End If
                    Loop
                    Do
104:
                        If Len(linea3) < 14 Then
                            linea3 = " " & linea3
                        Else : Exit Do
                        End If
                    Loop
                    Do
106:
                        If Len(linea4) < 14 Then
                            linea4 = " " & linea4
                        Else : Exit Do
                        End If
                    Loop
                    Do
108:
                        If Len(linea6) < 11 Then
                            linea6 = " " & linea6
                        Else : Exit Do
                        End If
                    Loop
                    Do
110:
                        If Len(linea5) < 12 Then
                            linea5 = " " & linea5
                        Else : Exit Do
                        End If
                    Loop
                    Do
112:
                        If Len(linea9) < 12 Then
                            linea9 = " " & linea9
                        Else : Exit Do
                        End If
                    Loop
                    ' Before the first segment, a "p.i" line repeats its chainage, position and
                    ' azimuth with zero length, radius and parameter.
                    If contador = 1 Then
                        linea1new = "p.i " & linea1 & " " & linea2 & " " & linea3 & " " & linea4 & "     0.000000     0.00000     0.000000"
                        PrintLine(foca, linea1new)
                    End If
                    ' Column order is type, chainage, x, y, azimuth, length, radius, parameter,
                    ' the order the reader above expects.
                    linea1new = tipol & " " & linea1 & " " & linea2 & " " & linea3 & " " & linea4 & " " & linea9 & " " & linea6 & " " & linea5
                    PrintLine(foca, linea1new)
                Next
                FileClose(foca)
                FileClose(escri)
                '''''''''''''''''''''''''''''''''''''''''''
                '**GESTION DEL CONTROL DEL ALZADO SI ES POSIBLE'''
                If (Checkalzado.Checked = True Or Modul_variables.alzadocheck = True) Then
                    Dim regismediozz As New Modul_variables.regismedioalza
                    foca = FreeFile()
                    FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.maz", OpenMode.Input) '<nos sitiutes en el principio del archivo 
                    longc = Len(regismediozz)
                    escri = FreeFile()
                    FileOpen(escri, Modul_variables.direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longc)
                    ' Record 1 gets a placeholder whose apk is 9 and numregis starts at 3, so the
                    ' first data line goes to record 4; every later loop over these records starts
                    ' at 4.
                    regismediozz.apk = 9
                    FilePut(escri, regismediozz, 1)
                    numregis = 3
                    ' Only the first line of the vertical file is skipped, matching the single
                    ' header line the rewrite below writes.
                    punt = 0
                    Do
2055:
                        puntosor = LineInput(foca)
                        punt = punt + 1
                        If punt = 1 Then 'LA PRIMERA LINEA SE OBVIA***************************
                        Else
                            longi1 = Len(puntosor)
                            j = 1
                            anadaic = 0
                            palabra = ""
2024:
                            letra = Mid(puntosor, j, 1) '<letra
                            valid = Asc(letra)
                            If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                                j = j + 1
                                If j <= longi1 Then GoTo 2024
                            Else
                                anadaic = anadaic + 1
2030:
                                letra = Mid(puntosor, j, 1)
                                valid = Asc(letra)
                                If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                                    palabra = ""
                                    GoTo 2024
                                End If
                                palabra = palabra & letra
                                puntos(anadaic) = palabra
                                j = j + 1
                                If j <= longi1 Then GoTo 2030
                            End If
2034:
                            k1 = 0
                            x1 = 0
                            x2 = 0
                            ysel = 0
                            enter1 = 0
                            enter2 = 0
                            '*****************COMPROBACION DE TODAS LAS VARIABLES Y LETRAS
                            For contador = 1 To 10
                                rutpunto(puntos(contador))
                            Next
                            '**** partes del eje en alzado 
                            k1 = Val(puntos(1))
                            acota = Val(puntos(2))
                            aplicada = Val(puntos(3))
                            dxy = Val(puntos(4))
                            acotaf1 = Val(puntos(5))
                            acotaf2 = Val(puntos(6))
                            acotaf3 = Val(puntos(7))
                            aplicadaf = Val(puntos(8))
                            numregis = numregis + 1 '<contador de puntos
                            regismediozz.apk = k1 'punto kilometrico(vr)
                            regismediozz.acota = acota
                            regismediozz.akv = aplicada
                            regismediozz.alongi = dxy
                            regismediozz.apenentra = acotaf1
                            regismediozz.apensale = acotaf2
                            regismediozz.apkinitram = acotaf3
                            regismediozz.apkfintram = aplicadaf
                            FilePut(escri, regismediozz, numregis)
                        End If
2244:
                    Loop Until EOF(foca)
                    FileClose(foca)
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'AJUSTE DE LOS PUNTOS S SI ALGUNO HA CAMBIADO EN EL PLAN
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    For contador = 4 To numregis
                        '*******************************
                        FileGet(escri, regismediozz, contador)
                        k1 = regismediozz.apk
                        acotaf3 = regismediozz.apkinitram
                        aplicadaf = regismediozz.apkfintram

                        If k1 = k2poster Then
                            regismediozz.apk = k2zor
                        End If
                        If acotaf3 = k2poster Then regismediozz.apkinitram = k2zor
                        If aplicadaf = k2poster Then
                            regismediozz.apkfintram = k2zor
                        End If
                        FilePut(escri, regismediozz, contador)
                    Next

                    '****************************************************

                    If numregis > 4 Then
                        foca = FreeFile()
                        FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.maz", OpenMode.Output) '<nos sitiutes en el principio del archivo 
                        If numregis > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = numregis
                            progreso1.Value = 4
                        End If
                        linea1new = frase17
                        PrintLine(foca, linea1new)
                        proceso.Text = frase18
                        proceso.BackColor = Modul_variables.colorfase2
                        For contador = 4 To numregis
                            progreso1.Value = contador
                            FileGet(escri, regismediozz, contador)
                            k1 = regismediozz.apk
                            acota = regismediozz.acota
                            aplicada = regismediozz.akv
                            dxy = regismediozz.alongi
                            acotaf1 = regismediozz.apenentra
                            acotaf2 = regismediozz.apensale
                            acotaf3 = regismediozz.apkinitram
                            aplicadaf = regismediozz.apkfintram
                            ' A zero akv is derived from the length and the difference of the two
                            ' slopes in percent: length 120 with apenentra -2 and apensale 3 gives
                            ' 120 / (5 / 100) = 2400. A zero length keeps it at 0.
                            If aplicada = 0 Then
                                If dxy = 0 Then
                                    aplicada = 0
                                Else
                                    aplicada = dxy / ((acotaf2 - acotaf1) / 100)
                                End If
                            End If
                            '*************************************************************************************
                            linea1 = Format(k1, "#####0.000000")
                            rutpunto(linea1)
                            zzlinea2 = Format(acota, "####0.0000")
                            rutpunto(zzlinea2)
                            zzlinea3 = Format(aplicada, "####0.0000")
                            rutpunto(zzlinea3)
                            linea9 = Format(dxy, "####0.0000")
                            rutpunto(linea9)
                            zzlinea4 = Format(acotaf1, "#####0.000000")
                            rutpunto(zzlinea4)
                            zzlinea5 = Format(acotaf2, "#####0.000000")
                            rutpunto(zzlinea5)
                            zzlinea7 = Format(acotaf3, "####0.0000")
                            rutpunto(zzlinea7)
                            zzlinea6 = Format(aplicadaf, "####0.0000")
                            rutpunto(zzlinea6)
                            Do
1100:
                                If Len(linea1) < 14 Then
                                    linea1 = " " & linea1
                                Else : Exit Do
                                End If
                            Loop
                            Do
1102:
                                If Len(zzlinea2) < 11 Then
                                    zzlinea2 = " " & zzlinea2
                                Else : Exit Do
                                End If
                            Loop
                            Do
1103:
                                If Len(zzlinea3) < 11 Then
                                    zzlinea3 = " " & zzlinea3
                                Else : Exit Do
                                End If
                            Loop
                            Do
1104:
                                If Len(linea9) < 11 Then
                                    linea9 = " " & linea9
                                Else : Exit Do
                                End If
                            Loop
                            Do
1106:
                                If Len(zzlinea4) < 11 Then
                                    zzlinea4 = " " & zzlinea4
                                Else : Exit Do
                                End If
                            Loop
                            Do
1108:
                                If Len(zzlinea5) < 11 Then
                                    zzlinea5 = " " & zzlinea5
                                Else : Exit Do
                                End If
                            Loop
                            Do
1110:
                                If Len(zzlinea7) < 12 Then
                                    zzlinea7 = " " & zzlinea7
                                Else : Exit Do
                                End If
                            Loop
                            Do
1112:
                                If Len(zzlinea6) < 12 Then
                                    zzlinea6 = " " & zzlinea6
                                Else : Exit Do
                                End If
                            Loop
                            linea1new = linea1 & " " & zzlinea2 & " " & zzlinea3 & " " & linea9 & "    " & zzlinea4 & "  " & zzlinea5 & " " & zzlinea7 & " " & zzlinea6
                            PrintLine(foca, linea1new)
                        Next
                        FileClose(foca)
                        FileClose(escri)
                        '**************************************************************
                    End If

                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**GESTION DEL CONTROL DEL SECCIONES'''
                If (Checkseccion.Checked = True Or Modul_variables.seccioncheck = True) And Trim(nomsecciontot) <> "" Then
                    Dim regismediosec As New Modul_variables.regismediosecc
                    foca = FreeFile()
                    FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.mse", OpenMode.Input) '<nos sitiutes en el principio del archivo 
                    longc = Len(regismediosec)
                    escri = FreeFile()
                    FileOpen(escri, Modul_variables.direccionbase & "\" & "intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longc)
                    ' As with the vertical file, a placeholder goes in record 1 and data starts at
                    ' record 4. No lines are skipped on reading, because the rewrite below writes
                    ' no header.
                    regismediosec.sepk = 9
                    FilePut(escri, regismediosec, 1)
                    numregis = 3
                    punt = 0
                    analis2 = 0
                    proceso.Text = frase19
                    proceso.BackColor = Modul_variables.colorfase2
                    ' Words are cleared before the first line so that a short first line does not
                    ' pick up values from the vertical file read above.
                    For contador = 1 To 10
                        puntos(contador) = ""
                    Next
                    Do
5055:
                        puntosor = LineInput(foca)
                        longi1 = Len(puntosor)
                        j = 1
                        anadaic = 0
                        palabra = ""
5024:
                        letra = Mid(puntosor, j, 1) '<letra
                        valid = Asc(letra)
                        If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                            j = j + 1
                            If j <= longi1 Then GoTo 5024
                        Else
                            anadaic = anadaic + 1
5030:
                            letra = Mid(puntosor, j, 1)
                            valid = Asc(letra)
                            If (letra = " ") Or (letra = ",") Or (valid < 33) Then
                                palabra = ""
                                GoTo 5024
                            End If
                            palabra = palabra & letra
                            puntos(anadaic) = palabra
                            j = j + 1
                            If j <= longi1 Then GoTo 5030
                        End If
5034:
                        '*******************************
                        For contador = 1 To 10
                            rutpunto(puntos(contador))
                        Next
                        '*******************************
                        If analis2 = 0 Then
                            k1 = Val(puntos(1))
                            kfsc1 = Val(puntos(2))
                            regismediosec.sepk = k1
                            regismediosec.secota = kfsc1
                            regismediosec.senumpun = Val(puntos(3))
                            regismediosec.sedista = 0
                            regismediosec.secodig = ""
                            numregis = numregis + 1
                            FilePut(escri, regismediosec, numregis)
                            analis2 = Val(puntos(3))
                            ' Cleared as after a point line, so the count is not read as the next point's code.
                            puntos(1) = "" : puntos(2) = "" : puntos(3) = "" : puntos(4) = ""
                        Else
                            ' A point line is stored under its station's chainage k1, with
                            ' distance from word 1, elevation from word 2, a point count of 0 and
                            ' a code joined from words 3 and 4.
                            If analis2 <> 0 Then
                                regismediosec.sepk = k1
                                regismediosec.secota = Val(puntos(2))
                                regismediosec.senumpun = 0
                                regismediosec.sedista = Val(puntos(1))
                                regismediosec.secodig = puntos(3) & " " & puntos(4)
                                numregis = numregis + 1
                                FilePut(escri, regismediosec, numregis)
                                analis2 = analis2 - 1
                            End If
                            puntos(1) = ""
                            puntos(2) = ""
                            puntos(3) = ""
                            puntos(4) = ""
                        End If
5244:
                    Loop Until EOF(foca)
                    FileClose(foca)
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'AJUSTE DE PK INICIALES DE LAS SECCIONES SI HUBIERA ERRORES INTERMEDIOS
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    For contador = 4 To numregis
                        '*******************************
                        FileGet(escri, regismediosec, contador)
                        k1 = regismediosec.sepk   'puntero anterior kilometrico
                        numpun = regismediosec.senumpun 'puntero de punto inicial
                        If k1 = k2poster And numpun <> 0 Then
                            regismediosec.sepk = k2zor
                            FilePut(escri, regismediosec, contador)

                        End If
                    Next
                    '*********************************************************************************
                    If numregis > 4 Then
                        foca = FreeFile()
                        FileOpen(foca, Modul_variables.direccionbase & "\" & "intermedio2.mse", OpenMode.Output) '<nos sitiutes en el principio del archivo 
                        verseccion2.Enabled = True
                        graficsec2.Enabled = True
                        If numregis > 3 Then
                            progreso1.Minimum = 4
                            progreso1.Maximum = numregis
                            progreso1.Value = 4
                        End If

                        proceso.Text = frase23
                        proceso.BackColor = Modul_variables.colorfase2
                        For contador = 4 To numregis
                            progreso1.Value = contador
                            FileGet(escri, regismediosec, contador)
                            k1 = regismediosec.sepk
                            kfsc1 = regismediosec.secota
                            numpun = regismediosec.senumpun
                            distsec = regismediosec.sedista
                            linea4 = regismediosec.secodig
                            '*************************************************************************************
                            linea1 = Format(k1, "####0.000")
                            rutpunto(linea1)
                            ' A record with secota 8888 writes no line at all: a station with its
                            ' points, a point also out of its station's count. A value of 9999
                            ' is written as "????" instead of the number.
                            If kfsc1 = 8888 Then
                                If numpun > 0 Then contador = contador + numpun
                            Else
                                If kfsc1 = 9999 Then
                                    zzlinea2 = "????"
                                Else
                                    zzlinea2 = Format(kfsc1, "####0.0000")
                                    rutpunto(zzlinea2)
                                End If
                                linea9 = Format(dxy, "####0.000")
                                rutpunto(linea9)
                                ' The station's written point count is its stored count minus what
                                ' puntos_fuera returns for this station.
                                zzlinea3 = Format(numpun - puntos_fuera(escri, contador, numpun, numregis), "####0")
                                rutpunto(zzlinea3)
                                zzlinea4 = Format(distsec, "##0.000")
                                rutpunto(zzlinea4)
                                ' Widths are 11 for chainage, elevation and the unused length
                                ' field, and 9 for the point count and distance.
                                Do
4100:
                                    If Len(linea1) < 11 Then
                                        linea1 = " " & linea1
                                    Else : Exit Do
                                    End If
                                Loop
                                Do
4102:
                                    If Len(zzlinea2) < 11 Then
                                        zzlinea2 = " " & zzlinea2
                                    Else : Exit Do
                                    End If
                                Loop
                                Do
4104:
                                    If Len(linea9) < 11 Then
                                        linea9 = " " & linea9
                                    Else : Exit Do
                                    End If
                                Loop
                                Do
4106:
                                    If Len(zzlinea3) < 9 Then
                                        zzlinea3 = " " & zzlinea3
                                    Else : Exit Do
                                    End If
                                Loop
                                Do
4108:
                                    If Len(zzlinea4) < 9 Then
                                        zzlinea4 = " " & zzlinea4
                                    Else : Exit Do
                                    End If
                                Loop
                                ' Station lines carry chainage, elevation and point count; point
                                ' lines carry three spaces, distance, elevation and the code
                                ' words. This matches the word order the reader takes them in.
                                If numpun <> 0 Then
                                    linea1new = linea1 & " " & zzlinea2 & " " & zzlinea3
                                    PrintLine(foca, linea1new)
                                End If
                                If numpun = 0 Then
                                    linea1new = "   " & zzlinea4 & " " & zzlinea2 & " " & linea4
                                    PrintLine(foca, linea1new)
                                End If
                            End If
4110:
                        Next
                        FileClose(foca)
                    End If
                    FileClose(escri)
                End If
8989:
            End If
            ' Closes the random file and resets the progress bar to 0–100 and the status label.
            ' Both also run when no rewrite happened.
            FileClose(escri)
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0
            proceso.Text = " "
            proceso.BackColor = Modul_variables.colorfase0
        End If
    End Sub
End Class
