Imports System.Math
Imports OpenNETCF.Desktop.Communication
Partial Module Modul_rutinas


    Public Sub converplan_de_PROTOPO(ByVal fichPlan As String, _
                                      ByVal fichinterPlan As String, _
                                      ByRef totinterPlan As Integer, _
                                      ByRef sserror As String)

        Dim jj As Integer
        Dim i As Integer
        Dim valor(30) As String
        Dim letra As String
        Dim lz As Integer
        Dim textoerr, ssfrase0, ssfrase24, ssfrase29, asfrase0, asfrase24, asfrase29, grupoerror As String
        Dim lineaP As String
        Dim dato As String
        Dim fichero As String
        Dim nlinea, j As Integer
        Dim linea As String
        Dim longilinea As Integer
        Dim ll As Integer
        Dim k As Integer
        Dim k0 As Integer
        Dim k1 As Integer
        Dim numerr As Integer
        Dim archtemp, archinter As Integer
        Dim incremento As Double
        Dim expedicion, hoja As String
        Dim longitud As Integer
        Dim pkr, x2, y2, z2, pkc, z1, x3, y3, z3, pk3, paritotal As Double
        Dim kilom, longi, tipomedio As Double
        Dim radio0, radio2, paritotal0, paritotal2, pk0, pk2 As Double
        Dim regismedioplanta As Modul_variables.regismedioplanta
        Dim alfa As Double = 3.1415926535

        On Error GoTo Err_converplan_de_PROTOPO

        ssfrase0 = leeretiqueta("conver_ejes", "frase0")
        ssfrase24 = leeretiqueta("conver_ejes", "frase24")
        ssfrase29 = leeretiqueta("conver_ejes", "frase29")


        '-------------------------------------
        'podemos hacerlo con formularios antiguos o con lectura secuencial
        'ahora vamos a hacerlo con lectura secuencial porque es mas rapido leer de 94 en 94 bytes que
        'de 1 en 1
        'hay que acotar que leyendo de 1 en 1 el ordenador se cuelga durante un buen rato
        'ahora con lectura secuencial tarda del orden de un minuto o menos en leer un fichero con 55000 puntos

        'convierte un fichero de puntos con su codigo, coordenadas y rasgos
        'a un fichero de punstos tipo PROTOPO

        fichero = Trim(fichPlan)
        ' The format is chosen by the last three letters, case-insensitive. A name ending in
        ' neither ASC nor PLT writes nothing and stops at the j <= 4 check. A name shorter than
        ' three characters makes Mid fail and goes to the error handler.
        If UCase(Mid(fichero, Len(fichero) - 2, 3)) = "ASC" Then

            lineaP = ""

            archtemp = FreeFile()
            FileOpen(archtemp, fichPlan, OpenMode.Input)


            ' The record length is the structure size, so FilePut and FileGet address whole
            ' records by 1-based number.
            longitud = Len(regismedioplanta)
            archinter = FreeFile()
            FileOpen(archinter, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, RecordLength:=longitud)
            ' Record 1 holds 9 in ppk, and records 2 and 3 are not written. Data starts at record
            ' 4 because j is raised before each FilePut, so the data count is j - 3.
            regismedioplanta.ppk = 9
            FilePut(archinter, regismedioplanta, 1)

            j = 3


' Each group of seven A( lines fills one record. The GoTo restarts collection at valor(1) while
' the file keeps its read position, so the next group continues where the last one ended.
NEXREDL:    'recorremos todas las lineas
            '---------------------------------------------------------------
            i = 1
            Do While i <= 7
                valor(i) = ""
                i = i + 1
            Loop

            i = 0
            Do While Not EOF(archtemp)
                linea = LineInput(archtemp)

                ' Only lines starting with A( carry values; any other line is skipped without
                ' being counted.
                If Mid(linea, 1, 2) = "A(" Then
                    i = i + 1
                    cadenatext = Trim(linea)
                    Call halla_dato()


                    ' The value is taken back from the global cadenatext after halla_dato.
                    valor(i) = Trim(cadenatext)
                    If i = 1 Then
                        pkr = Val(valor(1))
                        ' k1 marks a group that has started but not reached its seventh value.
                        k1 = 1
                    End If
                    If i = 7 Then
                        kilom = Val(valor(1))
                        x2 = Val(valor(2))
                        y2 = Val(valor(3))
                        z2 = Val(valor(4))
                        incremento = Val(valor(5))
                        paritotal = Val(valor(6))
                        tipomedio = Val(valor(7))
                        ' Types 3 and 4 are both stored as 3, the spiral type.
                        If tipomedio = 3 Or tipomedio = 4 Then tipomedio = 3
                        j = j + 1
                        regismedioplanta.ppk = kilom
                        regismedioplanta.pxx = x2
                        regismedioplanta.pyy = y2
                        regismedioplanta.paz = z2
                        regismedioplanta.pradio = incremento
                        regismedioplanta.pparam = paritotal
                        ' longi is still 0 here. Lengths are set only once all records exist, from
                        ' the next record's pk.
                        regismedioplanta.plongi = longi
                        regismedioplanta.ptipo = tipomedio

                        FilePut(archinter, regismedioplanta, j)
                        k1 = 0
                        GoTo NEXREDL
                    End If
                End If
            Loop


            If k1 = 1 Then
                ' The file ended inside a group. The final record gets only its pk; its
                ' coordinates and azimuth are filled in below from the previous element.
                regismedioplanta.ppk = pkr
                regismedioplanta.pxx = 0
                regismedioplanta.pyy = 0
                regismedioplanta.paz = 0
                regismedioplanta.pradio = 0
                regismedioplanta.pparam = 0
                regismedioplanta.ptipo = 0
                regismedioplanta.plongi = 0
                j = j + 1
                FilePut(archinter, regismedioplanta, j)

            End If


            '------------------------------------------------------------

            'hay que ajustar las longitudes con los kilometros
            For i = 4 To j - 1
                ' Length is the next pk minus this pk; for example, 1000 and 1250.5 give 250.5.
                ' The last record is left at 0.
                FileGet(archinter, regismedioplanta, i + 1)
                pkr = regismedioplanta.ppk
                FileGet(archinter, regismedioplanta, i)
                kilom = regismedioplanta.ppk
                longi = pkr - kilom
                regismedioplanta.plongi = longi
                FilePut(archinter, regismedioplanta, i)
            Next i


            'calcula la parte recta, clotoide o circulo del trazado
            'entra por el kilom final y calculamos todos los puntos hasta el final
            'pero no sabemos que tipo de trazado es, por eso tambien guardamos el kilom anterior


            If k1 = 1 Then
                'en este caso el punto final es 0 y no hay que modificarlo
                FileGet(archinter, regismedioplanta, j - 1)
                ' The previous element is run from its start over its own length, and xsal, ysal
                ' and azsal after the call are written into the end record. A type other than 1, 2
                ' or 3 leaves the end record at zero.
                kilom = regismedioplanta.ppk
                x2 = regismedioplanta.pxx
                y2 = regismedioplanta.pyy
                z2 = regismedioplanta.paz
                incremento = regismedioplanta.pradio
                paritotal = regismedioplanta.pparam
                longi = regismedioplanta.plongi
                tipomedio = regismedioplanta.ptipo
                If tipomedio = 1 Then
                    pktraz = kilom
                    xtraz = x2
                    ytraz = y2
                    aztraz = z2
                    longitraz = longi
                    Call analiza_recta()
                    FileGet(archinter, regismedioplanta, j)
                    regismedioplanta.pxx = xsal
                    regismedioplanta.pyy = ysal
                    regismedioplanta.paz = azsal
                    FilePut(archinter, regismedioplanta, j)
                End If

                If tipomedio = 2 Then
                    pktraz = kilom
                    xtraz = x2
                    ytraz = y2
                    aztraz = z2
                    longitraz = longi
                    radiotraz = incremento
                    Call analiza_circulo()
                    FileGet(archinter, regismedioplanta, j)
                    regismedioplanta.pxx = xsal
                    regismedioplanta.pyy = ysal
                    regismedioplanta.paz = azsal
                    FilePut(archinter, regismedioplanta, j)
                End If

                If tipomedio = 3 Then
                    pktraz = kilom
                    xtraz = x2
                    ytraz = y2
                    aztraz = z2
                    longitraz = longi
                    radiotraz = incremento
                    paramtraz = paritotal

                    If i > 1 Then
                        FileGet(archinter, regismedioplanta, j - 2)
                        radioanttraz = regismedioplanta.pradio
                        paramanttraz = regismedioplanta.pparam
                        If regismedioplanta.ptipo = 1 Then trazoant = "recta"
                        If regismedioplanta.ptipo = 2 Then trazoant = "arco"
                        If regismedioplanta.ptipo = 3 Then trazoant = "clotoide"
                    End If
                    radioanttraz = radiotraz
                    paramanttraz = 0
                    Call analiza_clotoide()
                    FileGet(archinter, regismedioplanta, j)
                    regismedioplanta.pxx = xsal
                    regismedioplanta.pyy = ysal
                    regismedioplanta.paz = azsal
                    FilePut(archinter, regismedioplanta, j)
                End If

            End If

        End If



        '-------------------------------
        fichero = Trim(fichPlan)
        If UCase(Mid(fichero, Len(fichero) - 2, 3)) = "PLT" Then

            lineaP = ""

            archtemp = FreeFile()
            FileOpen(archtemp, fichPlan, OpenMode.Input)


            longitud = Len(regismedioplanta)
            archinter = FreeFile()
            FileOpen(archinter, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, RecordLength:=longitud)
            regismedioplanta.ppk = 9
            FilePut(archinter, regismedioplanta, 1)

            j = 3  'j apunta al registro que se va a grabar
            Do
                'empezamos a desmenuzar el fichero de planta
                'sintaxis del fichero
                '*PLT, 0526, 1
                ' 0599,  53982.80,  37127.07,  630.176,  0.000, -664.900, 1, 2
                'tenemos la cabecera y luego el numero de puntos
                'a continuacion el numero de punto, las coordenadas y el tipo de medio

                linea = LineInput(archtemp)
                nlinea = nlinea + 1
                longilinea = Len(linea)

                ' A first line without *PLT ends the routine at once, leaving totinterPlan and
                ' sserror as they were.
                If nlinea = 1 And Mid(linea, 1, 4) <> "*PLT" Then
                    FileClose(archtemp)
                    FileClose(archinter)
                    Exit Sub
                Else
                    If nlinea = 1 And Mid(linea, 1, 4) = "*PLT" Then
                        'en la linea 1 puede venir el numero de puntos
                    Else
                        ' A short second line is taken as the point count and skipped; an empty
                        ' line ends reading.
                        If nlinea = 2 And longilinea < 41 Then GoTo NEXP
                        If longilinea = 0 Then Exit Do

                        'lee los signos de puntuacion
                        lz = 1
                        ' Fields are split on spaces, commas and control characters, and a run of
                        ' separators counts as one. k is the field number, so a line with more
                        ' than 30 fields overruns valor and ends in error 9.
                        k = 0
                        dato = ""
                        Do
SEGUIR:
                            letra = Mid(linea, lz, 1)
                            ll = Asc(letra)
                            If letra = " " Or letra = "," Or ll < 33 Then
                                lz = lz + 1
                                If lz > longilinea Then Exit Do
                            Else
                                k = k + 1
SEGUIR2:
                                letra = Mid(linea, lz, 1)
                                ll = Asc(letra)
                                If letra = " " Or letra = "," Or ll < 33 Then
                                    dato = ""
                                Else
                                    dato = dato + letra
                                    valor(k) = dato
                                    lz = lz + 1
                                    If lz > longilinea Then
                                        Exit Do
                                    Else
                                        GoTo SEGUIR2
                                    End If
                                End If
                                GoTo SEGUIR
                            End If
                        Loop

                        kilom = 0
                        x2 = 0
                        y2 = 0
                        z2 = 0
                        incremento = 0
                        paritotal = 0
                        tipomedio = 0

                        ' valor is not cleared between lines, so a line with fewer than six fields
                        ' keeps earlier values in the missing places. The seventh and later fields
                        ' are not read; types are derived after all points are in.
                        For i = 1 To 6
                            Call rutpunto(valor(i))
                        Next
                        ' Val reads a dot as the decimal separator regardless of culture and stops
                        ' at the first character it cannot parse.
                        kilom = Val(valor(1))
                        x2 = Val(valor(2))
                        y2 = Val(valor(3))
                        z2 = Val(valor(4))
                        incremento = Val(valor(5))
                        paritotal = Val(valor(6))

                        'puede tener problemas con los puntos de retorno
                        'los tipos de medio los tenemos que hallar nosotros a partir del radio y de paritotal
                        'pero no los calculamos ahora. Esperamos a tenerlos todos para poder asignarles el tipo

                        j = j + 1
                        regismedioplanta.ppk = kilom
                        regismedioplanta.pxx = x2
                        regismedioplanta.pyy = y2
                        regismedioplanta.paz = z2
                        regismedioplanta.pradio = incremento
                        regismedioplanta.pparam = paritotal
                        FilePut(archinter, regismedioplanta, j)
                    End If
                End If

NEXP:
            Loop Until EOF(archtemp)
            'hemod leido y despues incrementado j
            'j apunta al ultimo registro grabado

            'hay que ajustar las longitudes con los kilometros
            For i = 4 To j
                ' This uses the same length rule as the ASC branch, but here the last record is
                ' set to 0 explicitly.
                FileGet(archinter, regismedioplanta, i)
                kilom = regismedioplanta.ppk
                x2 = regismedioplanta.pxx
                y2 = regismedioplanta.pyy
                z2 = regismedioplanta.paz
                incremento = regismedioplanta.pradio
                paritotal = regismedioplanta.pparam
                tipomedio = regismedioplanta.ptipo
                If i <> j Then
                    FileGet(archinter, regismedioplanta, i + 1)
                    pkr = regismedioplanta.ppk
                    longi = pkr - kilom
                End If
                If i = j Then longi = 0
                FileGet(archinter, regismedioplanta, i)
                regismedioplanta.plongi = longi
                FilePut(archinter, regismedioplanta, i)
            Next i


            'cada punto toma el radio y el parametro del punto siguiente
            For i = 4 To j - 1
                FileGet(archinter, regismedioplanta, i - 1)
                radio0 = regismedioplanta.pradio
                paritotal0 = regismedioplanta.pparam

                FileGet(archinter, regismedioplanta, i + 1)
                radio2 = regismedioplanta.pradio
                paritotal2 = regismedioplanta.pparam
                FileGet(archinter, regismedioplanta, i)
                incremento = regismedioplanta.pradio
                paritotal = regismedioplanta.pparam

                ' This loop runs forward so that record i+1 is read before it is overwritten;
                ' running it backwards would carry one radius down the whole list. Record j keeps
                ' its own radius and parameter.
                incremento = radio2
                paritotal = paritotal2
                regismedioplanta.pradio = incremento
                regismedioplanta.pparam = paritotal
                FilePut(archinter, regismedioplanta, i)
            Next i


            'al ajustar las longitudes hay que poner los tipos de medio
            For i = 4 To j - 1
                'halla el tipo de medio del kilometro anterior
                FileGet(archinter, regismedioplanta, i - 1)
                ' Because the loop runs forward, record i-1 has already been rewritten by this
                ' loop, so radio0 is its adjusted radius. For i = 4 it reads record 3, which this
                ' routine never writes.
                radio0 = regismedioplanta.pradio
                paritotal0 = regismedioplanta.pparam

                FileGet(archinter, regismedioplanta, i + 1)
                radio2 = regismedioplanta.pradio
                paritotal2 = regismedioplanta.pparam
                FileGet(archinter, regismedioplanta, i)
                incremento = regismedioplanta.pradio
                paritotal = regismedioplanta.pparam
                longi = regismedioplanta.plongi

                ' The type is decided from the shifted values. Zero radius and zero parameter is a
                ' tangent, a radius alone is an arc, and any nonzero parameter is a spiral.
                If incremento = 0 And paritotal = 0 Then tipomedio = 1
                If incremento <> 0 And paritotal = 0 Then tipomedio = 2
                If paritotal <> 0 Then tipomedio = 3

                'metodo para calcular las parabolas
                'se calcula la recta de arriba.
                'definimos dos variables
                'radio=0 si no hay clotoide
                'paritotal=0 no hay parte recta
                'caso:
                'paritotal=0 y radio<>0 es un circulo
                'paritotal<>0 y radio=0 es una recta
                'paritotal<>0 y radio<>0 es la rampa
                'si sucediera que estamos en el paso de la parte recta con rampa, con radio y con paritotal<>0,
                'entonces en los puntos anteriores grabaria una radio mayor que de la rampa y menor que la parte recta
                'por eso sumaria mas parte recta de la debida. Para solucionarlo hay que hallar los puntos sigiente
                'y anterior. para ello debemos tener la PK en formato numerico para poder hacerlo.
                'A continuacion se hara mas tarde porque tenemos que dejar el fichero ordenado


                If paritotal0 = 0 And radio0 = 0 And _
                paritotal <> 0 And paritotal2 = 0 And _
                radio2 <> 0 Then
                    ' Tangent, spiral, arc: the spiral stores the radius of the arc it leads into.
                    incremento = radio2
                End If

                If paritotal0 = 0 And radio0 <> 0 And _
                paritotal <> 0 And paritotal2 = 0 And _
                radio2 = 0 Then
                    ' Arc, spiral, tangent: the spiral stores the radius of the arc it leaves.
                    incremento = radio0
                End If

                If paritotal <> 0 And paritotal0 = 0 And _
                radio0 <> 0 And paritotal2 = 0 And _
                radio2 <> 0 Then

                    ' Arcs on both sides turn the same way, so the spiral takes the tighter
                    ' radius. For example, 300 and 800 give 300, and -300 and -800 give -300.
                    If radio0 > 0 And radio2 > 0 Or radio0 < 0 And radio2 < 0 Then
                        If Abs(radio0) < Abs(radio2) Then
                            incremento = radio0
                        Else
                            incremento = radio2
                        End If
                    End If

                    ' Reverse curve between arcs of opposite sign. A²/|R| is the spiral length
                    ' that reaches radius R; for example, A = 100 and R = 500 give 20. The radius
                    ' whose length is within 0.01 of longi is taken. If both match, radio2 wins
                    ' because it is assigned last. If neither matches, incremento keeps the
                    ' shifted value.
                    If (radio0 > 0 And radio2 < 0) Or (radio0 < 0 And radio2 > 0) Then
                        'entonces hay que calcular la longitud de la retsa
                        'de radio0 hasta el final
                        'PK0-PK(-1)=long-sqr(y/r0)
                        'de radio2 hasta el final
                        'PK2-PK(-1)=long-sqr(y/r2)
                        'si estamos en la rampa se cumplira la primera ecio o la segunda
                        'por tanto hallamos longirampa0 y rempa2 y si longirampa0=incremento
                        'es el punto de rampa y pasamos un circulo de radio0
                        pk0 = Abs(paritotal ^ 2 / radio0)
                        pk2 = Abs(paritotal ^ 2 / radio2)
                        If pk0 - 0.01 < longi And longi < pk0 + 0.01 Then incremento = radio0
                        If pk2 - 0.01 < longi And longi < pk2 + 0.01 Then incremento = radio2
                    End If
                End If

                'caso parametro=0 y radio<>0 y
                'son puntos de un circulo

                If paritotal0 = 0 And _
                radio0 <> 0 And _
                paritotal <> 0 And _
                paritotal2 <> 0 Then
                    ' Arc followed by two spirals: the first spiral takes the arc radius. This
                    ' rule and the next run after the ones above, so they override them.
                    incremento = radio0
                End If

                If paritotal0 <> 0 And _
                paritotal <> 0 And _
                paritotal2 = 0 And _
                radio2 <> 0 Then
                    ' Two spirals in a row ending on an arc: the second spiral takes the arc
                    ' radius.
                    incremento = radio2
                End If

                regismedioplanta.pradio = incremento
                regismedioplanta.ptipo = tipomedio
                FilePut(archinter, regismedioplanta, i)
            Next i
        End If
        'ahora vamos a tener en cuenta los puntos de cambio
        'desplazados sumando a PK la longitud del kilometro anterior

        'para la parabola, hay enganche con la rampa cuando
        'PK0-PK(-1)=longi-sqr(y/r0)
        'es decir: de radio0 a la longitud de la parabola. PK(-1)
        'A tener en cuenta que tanto el punto 1 como el ultimo no tiene
        'enganche con la parabola
        '--------------------------------------------


        'reduce los datos con los que vamos a trabajar

        If j <= 4 Then
            ' With at most one data record, or no recognised format, the routine stops with a
            ' message and sets finalizar.
            textoerr = "A"
            Call mensaje(ssfrase29, textoerr, ssfrase0, respuesta)
            finalizar = True
            If archtemp <> 0 Then FileClose(archtemp)
            If archinter <> 0 Then FileClose(archinter)
            Exit Sub
        End If

        If j > 4 Then
            For i = 4 To j
                FileGet(archinter, regismedioplanta, i)
                kilom = regismedioplanta.ppk
                x2 = regismedioplanta.pxx
                y2 = regismedioplanta.pyy
                z2 = regismedioplanta.paz
                incremento = regismedioplanta.pradio
                paritotal = regismedioplanta.pparam
                longi = regismedioplanta.plongi
                tipomedio = regismedioplanta.ptipo
                ' Only lengths still at 0 are filled, such as the last complete ASC record; the
                ' final record always gets length 0.
                If i <> j And longi = 0 Then
                    FileGet(archinter, regismedioplanta, i + 1)
                    pkr = regismedioplanta.ppk
                    longi = pkr - kilom
                    FileGet(archinter, regismedioplanta, i)
                    regismedioplanta.plongi = longi
                    FilePut(archinter, regismedioplanta, i)
                Else
                    If i = j Then
                        longi = 0
                        tipomedio = 0
                        FileGet(archinter, regismedioplanta, i)
                        regismedioplanta.plongi = longi
                        FilePut(archinter, regismedioplanta, i)
                    End If
                End If
NEXR:
            Next i
        End If


        FileClose(archtemp)
        FileClose(archinter)
        ' j is the last record number written, counting the three leading records.
        totinterPlan = j
        sserror = ""
        Exit Sub

Err_converplan_de_PROTOPO:
        ' Error 9, subscript out of range, shows frase24 and leaves sserror and totinterPlan as
        ' they came; any other error is returned in sserror with totinterPlan at 0, shown, and
        ' sets finalizar.
        numerr = Err.Number
        If archtemp <> 0 Then FileClose(archtemp)
        If archinter <> 0 Then FileClose(archinter)
        If numerr = 9 Then
            textoerr = "A"
            Call mensaje(ssfrase24, textoerr, ssfrase0, respuesta)
        Else
            sserror = Err.Description
            totinterPlan = 0
            Call mensaje(sserror, "A", ssfrase0, respuesta)
            finalizar = True
        End If

    End Sub

End Module
