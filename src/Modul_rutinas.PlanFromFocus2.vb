Option Strict Off
Option Explicit On

Partial Module Modul_rutinas
	
    Public Sub converplan_de_FOCUS2(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)
        'se analizan los puntos del eje en planta en formato FOCUS2
        '*******************************************************
        'para determinar las coordenadas Et, Nt, orientacion, longitud, tipo de trazado, y radios
        '*******************************************************
        Dim fila As String
        Dim i, longifila, numpar, j, fichplanta, v5, fichtempPlanta, registroplan As Integer
        Dim letra1 As String
        Dim orie, pk, xx, yy, radio, longi, tipo As Double
        Dim par(9) As String
        Dim letra As String
        Dim PI As Double = 3.1415926535
        Dim preziptemp As Double

        Dim textoasc As String
        Dim pkant, xant, yant, azant, longiant, radioant, azsal As Double
        Dim xsal, ysal, pto1x, pto1y As Double
        Dim kez As String
        Dim param, paramant, longitint, longitext, longitclot As Double
        Dim codpadre As String
        Dim v6 As Integer

        Dim tit1 As String
        Dim longi_cerod As String
        Dim longi_final As String
        Dim tipoarch As Double
        Dim frase100 As String
        Dim conringidos As Integer
        Dim letra0 As String
        Dim regisdatos As Modul_variables.regismedioplanta

        On Error GoTo ERRORCAP
        'les damos los nombres de las etiquetas desde METRICO
        tit1 = leeretiqueta("conver_ejes", "frase0")
        longi_cerod = leeretiqueta("conver_ejes", "frase24")
        longi_final = leeretiqueta("conver_ejes", "frase29")
        frase100 = leeretiqueta("conver_ejes", "frase109")

        fichplanta = FreeFile() 'Get first free file number
        FileOpen(fichplanta, fichPlan, OpenMode.Input)

        v5 = Len(regisdatos) 'calculate record length
        fichtempPlanta = FreeFile() 'Get first free file number
        FileOpen(fichtempPlanta, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , v5)

        'guardamos registro de cabecera en fichero de trabajo que inicializa GALNERIX
        regisdatos.ppk = 9
        FilePut(fichtempPlanta, regisdatos, 1)


        ' Record 1 is the header and records 2 and 3 are never written, so elements start at
        ' record 4. That is why every later loop starts at 4.
        registroplan = 3 'no grabamos el 1 ni el 2

        conringidos = 0
        codpadre = ""
        'hasta el final de archivo en FOCUS2
        Do While EOF(fichplanta) = False
            'inicializamos los datos de cada linea
55:         For i = 1 To 9
                par(i) = ""
            Next
            fila = LineInput(fichplanta)  'Read one line from file
            letra1 = Trim(fila)
            If letra1 = "" Then
                GoTo 44
            End If

            'si no empieza por letra saltamos al final
            If Asc(Mid(letra1, 1, 1)) < 65 Or Asc(Mid(letra1, 1, 1)) > 90 Then GoTo 44
            conringidos = conringidos + 1 'contador registros de eje
            longifila = Len(fila) 'Get number characters in record.
            If longifila = 0 Then
                GoTo 66
            End If

            j = 1
            numpar = 0
            letra0 = ""
1024:       letra = Mid(fila, j, 1)
            v5 = Asc(letra)
            'Another field starts when a blank is found or character is comma
            If letra = " " Or letra = "," Or v5 < 33 Then 'Space or CRLF
                j = j + 1
                If j <= longifila Then GoTo 1024
                GoTo 1034
            End If
            ' par has room up to index 9, so a line with more than nine fields raises error 9.
            ' That is handled at ERRORCAP.
            numpar = numpar + 1
1030:       letra = Mid(fila, j, 1)
            v5 = Asc(letra)
            'Another field starts when a blank is found
            If letra = " " Or letra = "," Or v5 < 33 Then 'Space or CRLF
                letra0 = ""
                GoTo 1024
            End If
            letra0 = letra0 + letra
            par(numpar) = letra0
            j = j + 1
            If j <= longifila Then GoTo 1030

            'habiendo cargado cada uno de los 9 parametros hay que analizar sus valores
1034:       textoasc = ""
            xsal = 0
            ysal = 0
            orie = 0
            radio = 0
            param = 0
            kez = ""
            longi = 0
            'determinamos si algun parametro numerico tiene el punto coma en lugar de punto
            For i = 1 To 9
                rutpunto(par(i))
            Next i

            codpadre = par(1)
            ' Val reads '.' as the decimal point and gives 0 for an empty field, so missing fields
            ' become 0.
            pk = Val(par(2))
            xx = Val(par(3))
            yy = Val(par(4))

            orie = 0
            radio = 0
            param = 0
            longi = 0
            'según el código de trazado, imprimimos unos datos u otros
            If codpadre = "START" Then
                'instruccion de empezar el trazado
                xant = xx
                yant = yy
                pkant = pk
            ElseIf codpadre = "STRAIGHT" Or codpadre = "ARC" Or codpadre = "SPIRAL" Then
                ' Only a STRAIGHT as the first element takes chainage and coordinates from START.
                ' Later elements get chainage = previous chainage + previous length, and
                ' coordinates stay 0 until the end points are computed.
                If registroplan = 3 And codpadre = "STRAIGHT" Then
                    azsal = pkant
                    xsal = xant
                    ysal = yant
                    ' Field 2 is parsed into pk and field 3 into xx whatever the code. For a
                    ' STRAIGHT they hold bearing and length, and for ARC and SPIRAL they hold
                    ' radius and length.
                    orie = pk
                    longi = xx
                    tipo = 1
                Else
                    If codpadre = "STRAIGHT" Then
                        'segun el codigo del tipo de trazado
                        orie = pk
                        longi = xx
                        azsal = azant + longiant
                        tipo = 1
                    End If
                    If codpadre = "ARC" Then
                        'segun el codigo del tipo de trazado
                        radio = pk
                        longi = xx
                        azsal = azant + longiant
                        tipo = 2
                    End If
                    If codpadre = "SPIRAL" Then
                        radio = pk
                        longi = xx
                        azsal = azant + longiant
                        tipo = 3
                    End If
                End If

42:             registroplan = registroplan + 1
                regisdatos.ppk = azsal
                regisdatos.pxx = xsal
                regisdatos.pyy = ysal
                regisdatos.paz = orie
                regisdatos.pradio = radio
                regisdatos.pparam = param
                regisdatos.plongi = longi
                regisdatos.ptipo = tipo
                FilePut(fichtempPlanta, regisdatos, registroplan)
                azant = azsal
                longiant = longi
            End If

44:
        Loop
        registroplan = registroplan + 1
        ' The closing record, type 5 with zero length, carries the end chainage. For example, a
        ' last element at 1200 with length 80 gives 1280. The solving and checking loops rely on
        ' it being one past the last element.
        regisdatos.ppk = azant + longiant
        regisdatos.pxx = 0
        regisdatos.pyy = 0
        regisdatos.paz = 0
        regisdatos.pradio = 0
        regisdatos.pparam = 0
        regisdatos.plongi = 0
        'la annadimos un registro mas de longitud cero
        regisdatos.ptipo = 5
        FilePut(fichtempPlanta, regisdatos, registroplan)
66:     For v5 = 4 To registroplan
            FileGet(fichtempPlanta, regisdatos, v5)
            pkant = regisdatos.ppk
            xant = regisdatos.pxx
            yant = regisdatos.pyy
            azant = regisdatos.paz
            radioant = regisdatos.pradio
            paramant = regisdatos.pparam
            longiant = regisdatos.plongi
            tipoarch = regisdatos.ptipo
            If tipoarch = 3 Then 'buscando radio y longitud
                If radioant < 0 Then radioant = -radioant
                ' The spiral parameter comes from the spiral's own radius and length, A =
                ' sqrt(|R|·L). With R=400 and L=100, A=200. Records are written with param 0, so
                ' this pass must run before the length checks that use it.
                paramant = Math.Sqrt(radioant * longiant)
                FileGet(fichtempPlanta, regisdatos, v5)
                regisdatos.pparam = paramant
                'guarda los parametros correjidos
                FilePut(fichtempPlanta, regisdatos, v5)
            End If
        Next v5
        'analizamos los trazados y avisamos en errores a mostrar
        'recorremos para analizar en donde metemos codigos interiores
        For v5 = 4 To registroplan - 1
            FileGet(fichtempPlanta, regisdatos, v5)
            pkant = regisdatos.ppk
            xant = regisdatos.pxx
            yant = regisdatos.pyy
            azant = regisdatos.paz
            radioant = regisdatos.pradio
            paramant = regisdatos.pparam
            longiant = regisdatos.plongi
            tipoarch = regisdatos.ptipo
            If tipoarch = 1 Then 'es una recta
                pktraz = pkant
                xtraz = xant
                ytraz = yant
                aztraz = azant
                longitraz = longiant
                analiza_recta()
                pto1x = Modul_variables.xsal
                pto1y = Modul_variables.ysal
                ' The next record is read before it is changed so that its chainage, radius,
                ' length and type stay as they were. Only x, y and bearing are replaced.
                FileGet(fichtempPlanta, regisdatos, v5 + 1)
                regisdatos.pxx = pto1x
                regisdatos.pyy = pto1y
                regisdatos.paz = azant
                FilePut(fichtempPlanta, regisdatos, v5 + 1)
            End If
            If tipoarch = 2 Then 'es un arco
                pktraz = pkant
                xtraz = xant
                ytraz = yant
                aztraz = azant
                longitraz = longiant
                radiotraz = radioant
                analiza_circulo()
                pto1x = Modul_variables.xsal
                pto1y = Modul_variables.ysal
                azsal = Modul_variables.azsal
                FileGet(fichtempPlanta, regisdatos, v5 + 1)
                regisdatos.pxx = pto1x
                regisdatos.pyy = pto1y
                regisdatos.paz = azsal
                FilePut(fichtempPlanta, regisdatos, v5 + 1)
            End If
            If tipoarch = 3 Then 'es una clotoide
                pktraz = pkant
                xtraz = xant
                ytraz = yant
                aztraz = azant
                longitraz = longiant
                radiotraz = radioant
                paramtraz = paramant
                ' When the spiral is the first element there is no previous record to read.
                If v5 > 4 Then
                    FileGet(fichtempPlanta, regisdatos, v5 - 1)
                    radioanttraz = regisdatos.pradio
                    paramanttraz = regisdatos.pparam
                    If regisdatos.ptipo = 1 Then trazoant = "recta"
                    If regisdatos.ptipo = 2 Then trazoant = "arco"
                    If regisdatos.ptipo = 3 Then trazoant = "clotoide"
                Else
                    trazoant = ""
                    radioanttraz = 0
                    paramanttraz = 0
                End If
                If v5 <> registroplan - 1 Then
                    FileGet(fichtempPlanta, regisdatos, v5 + 1)
                    radiopostraz = regisdatos.pradio
                    parampostraz = regisdatos.pparam
                    If regisdatos.ptipo = 1 Then trazopos = "recta"
                    If regisdatos.ptipo = 2 Then trazopos = "arco"
                    If regisdatos.ptipo = 3 Then trazopos = "clotoide"
                Else 'es el final de eje
                    If trazoant = "recta" Then trazopos = "arco"
                    If trazoant = "arco" Then trazopos = "recta"
                End If
                'si viene de recta y entra en arco o al contrario hay que comprobar longitudes
                If (trazoant <> "arco") And (trazopos = "arco") Or (trazoant = "arco") And (trazopos <> "arco") Then
                    ' Between a straight and an arc the spiral length must equal A²/|R| within
                    ' 0.01; otherwise the chainage is shown with a warning and processing goes on.
                    longitint = paramtraz ^ 2 / radiotraz
                    If longitint < 0 Then longitint = -longitint
                    If longitint - 0.01 > longitraz Or longitint + 0.01 < longitraz Then
                        mensaje("PK: " & Str(pktraz) & frase100, "A", tit1, respuesta)
                        'aqui esta mal la longitud de la clotoide
                    End If
                End If
                'ha de determinar con que estado unirse si con recta o con arco
                'si viene arco arco hay u punto de inflexion
                If (trazoant = "arco") And (trazopos = "arco") Then
                    If (radioanttraz > 0 And radiopostraz > 0) Or (radioanttraz < 0 And radiopostraz < 0) Then
                        'bien del mismo signo
                        If Math.Abs(radioanttraz) < Math.Abs(radiopostraz) Then
                            'la clotoide va desde el radio anterior al interior
                            longitint = paramtraz ^ 2 / Math.Abs(radioanttraz)
                            longitext = paramtraz ^ 2 / Math.Abs(radiopostraz)
                            longitclot = longitext + longitraz
                            If longitclot - 0.01 > longitint Or longitclot + 0.01 < longitint Then
                                mensaje("PK: " & Str(pktraz) & frase100, "A", tit1, respuesta)
                                'aqui esta mal la longitud de la clotoide
                            End If
                        End If
                        If Math.Abs(radioanttraz) > Math.Abs(radiopostraz) Then
                            'la clotoide va desde el radio interior al exterior
                            longitint = paramtraz ^ 2 / Math.Abs(radioanttraz)
                            longitext = paramtraz ^ 2 / Math.Abs(radiopostraz)
                            longitclot = longitint + longitraz
                            If longitclot - 0.01 > longitext Or longitclot + 0.01 < longitext Then
                                mensaje("PK: " & Str(pktraz) & frase100, "A", tit1, respuesta)
                                'aqui esta mal la longitud de la clotoide
                            End If
                        End If
                    End If
                    If (radioanttraz > 0 And radiopostraz < 0) Or (radioanttraz < 0 And radiopostraz > 0) Then
                        'dan la vuelta en sentido contrario las circulas
                        longitext = paramtraz ^ 2 / Math.Abs(radiotraz)
                        If longitext - 0.01 > longitraz Or longitext + 0.01 < longitraz Then
                            mensaje("PK: " & Str(pktraz) & frase100, "A", tit1, respuesta)
                            'aqui esta mal la longitud de la clotoide
                        End If
                    End If
                End If

                'si viene recta retoma sobre arco cambiamos a punto de inflexion
                If (trazoant = "recta") And (trazopos = "clotoide") Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If
                'si viene arco y retoma a recta cambiamos a punto de inflexion
                If (trazoant = "arco") And (trazopos = "clotoide") Then
                    trazopos = "recta"
                    radiopostraz = 0
                    parampostraz = 0
                End If
                'si viene la anterior clotoide y la actual retoma sobre recta
                If (trazoant = "clotoide") And (trazopos = "recta") Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If

                'si viene la anterior clotoide y la actual retoma sobre arco
                If (trazoant = "clotoide") And (trazopos = "arco") Then
                    trazoant = "recta"
                    radioanttraz = 0
                    paramanttraz = 0
                End If
                'si estamos en el punto final hay que determinar los estados anterior y posterior
                If v5 <> registroplan - 1 Then 'no estamos en el punto final
                    'venimos de recta
                    If (trazoant = "recta") And (trazopos = "arco") Then
                        radioanttraz = 0
                        paramanttraz = 0
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    'venimos de arco
                    If (trazoant = "arco") And (trazopos = "recta") Then
                        radioanttraz = radiotraz
                        paramanttraz = 0
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                Else 'estamos en el punto final
                    'venimos de recta
                    If trazoant = "recta" Then
                        trazopos = "arco"
                        radioanttraz = 0
                        paramanttraz = 0
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    'venimos de arco
                    If trazoant = "arco" Then
                        trazopos = "recta"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                End If
                'Llamamos a la subrutina de analisis de la clotoide
                analiza_clotoide()
                pto1x = Modul_variables.xsal
                pto1y = Modul_variables.ysal
                azsal = Modul_variables.azsal
                FileGet(fichtempPlanta, regisdatos, v5 + 1)
                regisdatos.pxx = pto1x
                regisdatos.pyy = pto1y
                regisdatos.paz = azsal
                FilePut(fichtempPlanta, regisdatos, v5 + 1)
            End If

        Next v5
        ' Only the closing record was written, so there are no elements. totinterPlan and sserror
        ' are not set on this path.
        If (registroplan <= 4) Then
            mensaje(longi_final, "A", tit1, respuesta)
            finalizar = True
            FileClose(fichplanta)
            FileClose(fichtempPlanta)
            Exit Sub
        ElseIf registroplan > 4 Then
            'recalculamos los valores si hay mas de cuatro puntos
            For v5 = 4 To registroplan
                FileGet(fichtempPlanta, regisdatos, v5)
                pkant = regisdatos.ppk
                xant = regisdatos.pxx
                yant = regisdatos.pyy
                azant = regisdatos.paz
                radioant = regisdatos.pradio
                paramant = regisdatos.pparam
                longiant = regisdatos.plongi
                tipoarch = regisdatos.ptipo
                ' A zero length is filled in as the next chainage minus this one. For example, 340
                ' followed by 415 gives 75. The closing record always ends with length 0.
                If v5 <> registroplan And longiant = 0 Then 'si la longitud esta a cero hay que calcularla = a la facil
                    FileGet(fichtempPlanta, regisdatos, v5 + 1)
                    preziptemp = regisdatos.ppk
                    longiant = preziptemp - pkant
                    FileGet(fichtempPlanta, regisdatos, v5)
                    regisdatos.plongi = longiant
                    'guarda la longitud en el anterior
                    FilePut(fichtempPlanta, regisdatos, v5)
                ElseIf v5 = registroplan Then
                    longiant = 0
                    'guarda en el ultimo la longitud en cero 
                    FileGet(fichtempPlanta, regisdatos, v5)
                    regisdatos.plongi = longiant
                    'guarda la longitud cambiada
                    FilePut(fichtempPlanta, regisdatos, v5)
                End If
144:
            Next v5
        End If

        FileClose(fichplanta)
        FileClose(fichtempPlanta)
        totinterPlan = registroplan
        sserror = ""
        Exit Sub

ERRORCAP:
14464:  v6 = Err.Number
        ' Error 9 is subscript out of range. Only that error shows a message here.
        If v6 = 9 Then
            mensaje(longi_cerod, "A", tit1, respuesta)
        Else
            sserror = Err.Description
            totinterPlan = 0
        End If
        If fichplanta > 0 Then FileClose(fichplanta)
        If fichtempPlanta > 0 Then FileClose(fichtempPlanta)
    End Sub

    Private Sub procesa_linea_Inroads(ByVal numfichasc As Integer, lineatxt As String, ByRef longitudstr As String, ByRef azimutstr As String, ByRef pkstr As String, ByRef xstr As String, ByRef ystr As String, ByRef pkendstr As String, ByRef xendstr As String, ByRef yendstr As String)
        'anotamos la dirección

        Dim k As Integer = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Skips past the attribute name and its opening `="` (8 characters). The value is then
        ' copied up to the closing quote or the end of the line.
        k = k + 8
        While k <= Len(lineatxt) AndAlso Mid(lineatxt, k, 1) <> """"
            ' The value is appended to the ByRef argument, so the caller has to pass it in empty.
            longitudstr = longitudstr + Mid(lineatxt, k, 1)
            k = k + 1
        End While

        k = InStr(1, lineatxt, "direction", CompareMethod.Text)
        ' Same for `direction="`, which is 11 characters.
        k = k + 11
        While k <= Len(lineatxt) AndAlso Mid(lineatxt, k, 1) <> """"
            azimutstr = azimutstr + Mid(lineatxt, k, 1)
            k = k + 1
        End While

        ' The end of the block is recognised by its closing tag, whatever its indentation.
        While lineatxt.Trim() <> "</HorizontalLine>"


            lineatxt = LineInput(numfichasc)


            ' Start and End elements are matched at a fixed column (11), so lines with different
            ' indentation are not picked up.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle_Inroads(numfichasc, lineatxt, pkstr, xstr, ystr)
            End If

            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle_Inroads(numfichasc, lineatxt, pkendstr, xendstr, yendstr)
            End If


        End While

    End Sub


End Module
