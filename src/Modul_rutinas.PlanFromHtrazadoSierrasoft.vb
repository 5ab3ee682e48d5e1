Option Strict Off
Option Explicit On

Partial Module Modul_rutinas

    ''' <summary>
    ''' Reads the alignment text line by line into a random-access file of regismedioplanta records.
    ''' Record 1 is a header with ppk = 9, and elements start at record 4. A second pass sets
    ''' clothoid radii and a third fills zero lengths. totinterPlan returns the number of the last
    ''' record written.
    ''' </summary>
    Sub converplan_de_HTRAZADO(ByVal fichPlan As String, ByVal fichinterPlan As String, _
                             ByRef totinterPlan As Integer, ByRef sserror As String)
        '*******************************************************************************************************
        '* Subrutina que convierte el trazado definido en el formato        *
        '* .conf a .plan                                                    *
        '*******************************************************************************************************

        Dim cont As Integer
        Dim onda As Integer
        Dim palabras(12) As String
        Dim caracter As String
        Dim nvariables As Integer
        Dim estado As Integer
        Dim mensaje1 As String
        Dim mensaje2 As String
        Dim mensaje3 As String
        Dim errores As Integer
        Dim linea As String
        Dim lonlinea As Integer
        Dim pknue As Double
        Dim xnue As Double
        Dim ynue As Double
        Dim aznue As Double
        Dim longinue As Double
        Dim radionue As Double
        Dim parambnue As Double
        Dim tipnue As Integer
        Dim intere As Integer
        Dim regismedio As regismedioplanta
        Dim selemedio As String
        Dim longsele As Integer
        Dim pi As Double
        Dim interno As Integer
        Dim j As Integer
        Dim pk2 As Double
        Dim tipob As Integer
        Dim radiob As Double
        Dim parambb As Double
        Dim tipoc As Integer
        Dim radioc As Double
        Dim parambc As Double
        Dim raexterior As Double
        Dim rainterior As Double
        Dim tipomensaje As String

        'Valor del número pi
        pi = 3.1415926535

        On Error GoTo peliclave

        'Cargamos frases en idioma elegido
        mensaje1 = leeretiqueta("conver_ejes", "frase0")
        mensaje2 = leeretiqueta("conver_ejes", "frase24")
        mensaje3 = leeretiqueta("conver_ejes", "frase29")

        'Abro archivos a leer y a escribir
        intere = FreeFile()
        FileOpen(intere, fichPlan, OpenMode.Input) 'formato.conf
        longsele = Len(regismedio)
        Dim canalsalida1 As Integer = FreeFile()
        FileOpen(canalsalida1, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , longsele)
        regismedio.ppk = 9
        FilePut(canalsalida1, regismedio, 1)

        'Inicio de la recopilación de datos
        interno = 3
        estado = 0

        Do
            linea = LineInput(intere) 'leer línea
            linea = Trim(linea)
            lonlinea = Len(linea)

            If lonlinea = 0 Then GoTo recogido  'Ver si hay caracteres en la línea
            ' Lines whose first two characters do not read as a nonzero number are skipped,
            ' including lines that begin with "0".
            If Val(Mid(linea, 1, 2)) = 0 Then GoTo recogido ' Si no es un dato numérico pasa a la siguiente línea

            Call rutpunto(linea)

            j = 1
            nvariables = 0
            selemedio = ""

rutbul1:

            ' Splits the line into words at spaces, commas and any character below code 33. Words
            ' go into palabras from index 1. A thirteenth word raises error 9.
            caracter = Mid(linea, j, 1)
            onda = Asc(caracter)

            'Bucle que busca los caracteres con información útil
            If caracter = " " Or caracter = "," Or onda < 33 Then
                j = j + 1
                If j > lonlinea Then
                    GoTo aqui2
                Else
                    GoTo rutbul1
                End If
            End If

            'Recopila la(s) palabra(s) del caracter almacenado
            nvariables = nvariables + 1
rutbul11:
            caracter = Mid(linea, j, 1)
            onda = Asc(caracter)
            If caracter = " " Or caracter = "," Or onda < 33 Then
                selemedio = ""
                GoTo rutbul1
            Else
                selemedio = selemedio & caracter
                palabras(nvariables) = selemedio
                j = j + 1
                If j > lonlinea Then GoTo aqui2
                GoTo rutbul11
            End If

aqui2:
            'PQ ; tipo  ; PK enl; x    ; y    ; paraz; Radio; Param. Clot.;

            'Inicializar variables
            pknue = 0
            xnue = 0
            ynue = 0
            aznue = 0
            radionue = 0
            parambnue = 0
            tipnue = 0

            'Rutina principal de asignación de valores leidos en 
            'archivo PLAN asociados a las variables principales del PLAN
            For cont = 1 To 6
                Call rutpunto(palabras(cont))
            Next cont

            ' Any other type word leaves the type at 0, which none of the radius rules below
            ' matches.
            If Trim(palabras(2)) = "RECTA" Then tipnue = 1
            If Trim(palabras(2)) = "CIRC." Then tipnue = 2
            If Trim(palabras(2)) = "CLOT." Then tipnue = 3

            pknue = Val(palabras(3))
            longinue = Val(palabras(4))
            xnue = Val(palabras(5))
            ynue = Val(palabras(6))
            aznue = Val(palabras(7))
            If tipnue = 2 Then
                radionue = Val(palabras(8))
                parambnue = 0
            End If
            If tipnue = 3 Then
                ' A clothoid stores word 8 as both parameter and radius. The radius is provisional
                ' until the next pass replaces it from the neighbouring elements.
                parambnue = Val(palabras(8))
                radionue = Val(palabras(8))
            End If
            ' Only the parameter is made positive; the radius keeps its sign, which the next pass
            ' compares.
            If parambnue < 0 Then parambnue = parambnue * -1

            'Ordenamos el registro según la estructura propia básica de QUICKPLAN
            interno = interno + 1
            regismedio.ppk = pknue
            regismedio.plongi = longinue
            regismedio.pxx = xnue
            regismedio.pyy = ynue
            regismedio.paz = aznue
            regismedio.pradio = radionue
            regismedio.pparam = parambnue
            regismedio.ptipo = tipnue

            'Guardamos el registro en el archivo QUICKPLAN
            FilePut(canalsalida1, regismedio, interno)

            'Buscar siguiente línea con datos
            If EOF(intere) = False Then LineInput(intere)

' Each data line is followed by one more line, which the read just above discards. Skipped lines
' jump straight here without that extra read.
recogido:

        Loop Until EOF(intere)

        'El archivo QUICKPLAN está generado
        '------------------------------------

        For cont = 4 To interno - 1 'buscar clotoides/arcos en archivo QUICK 

            'radio anterior
            If cont > 4 Then
                ' The previous and next records are read before the current one, so regismedio
                ' finally holds record cont. It is written back with only its radius changed.
                FileGet(canalsalida1, regismedio, cont - 1)
                tipob = regismedio.ptipo
                radiob = regismedio.pradio
                parambb = regismedio.pparam
            Else
                ' Record 3 holds no element, so the first element has no predecessor. radiob and
                ' parambb are still 0 on this first pass.
                tipob = 0
            End If

            'leer siguiente punto en canal de salida
            FileGet(canalsalida1, regismedio, cont + 1)
            tipoc = regismedio.ptipo
            radioc = regismedio.pradio
            parambc = regismedio.pparam

            'leer actual punto de canal de salida
            FileGet(canalsalida1, regismedio, cont)
            tipnue = regismedio.ptipo
            radionue = regismedio.pradio
            parambnue = regismedio.pparam
            longinue = regismedio.plongi

            'si el punto actual es la última curva y clotoide (del último punto por retracción)
            'se debe transformar para que no de problemas en la siguiente rutina
            If cont = interno - 1 And tipnue = 3 Then
                'si lo que le antecede es recta se incluye un último arco
                'y si lo que lo antecede es arco se incluye una última recta
                If tipob = 1 Then
                    ' Record cont+1 is then the end point rather than a curve, so its type is
                    ' replaced. After a straight it becomes an arc that keeps its stored radius;
                    ' after an arc it becomes a straight with no radius. This lets the rules below
                    ' assign the clothoid a radius.
                    tipoc = 2
                    radioc = radioc
                    parambc = 0
                End If
                If tipob = 2 Then
                    tipoc = 1
                    radioc = 0
                    parambc = 0
                End If
            End If

            'Si el elemento anterior es recta y el siguiente es arco, 
            'el radio de la clotoide es el del siguiente elemento del trazado
            If tipob = 1 And tipnue = 3 And tipoc = 2 Then
                radionue = radioc
            End If

            If tipob = 2 And tipnue = 3 And tipoc = 1 Then
                radionue = radiob
            End If

            If tipob = 2 And tipnue = 3 And tipoc = 2 Then
                ' And binds tighter than Or, so this means both radii are positive or both are
                ' negative. In that case the clothoid takes the radius with the smaller absolute
                ' value.
                If radiob > 0 And radioc > 0 Or radiob < 0 And radioc < 0 Then
                    If Math.Abs(radiob) < Math.Abs(radioc) Then
                        radionue = radiob
                    Else
                        radionue = radioc
                    End If
                End If
                If radiob > 0 And radioc < 0 Or radiob < 0 And radioc > 0 Then
                    'comprobar si el punto actual ha sido generado por clotoide
                    raexterior = Math.Abs((parambnue ^ 2) / radiob)
                    rainterior = Math.Abs((parambnue ^ 2) / radioc)
                    If raexterior - 0.01 < longinue And longinue < raexterior + 0.01 Then
                        radionue = radiob
                    End If
                    If rainterior - 0.01 < longinue And longinue < rainterior + 0.01 Then
                        radionue = radioc
                    End If
                End If
            End If

            'Arreglo de los radios de clotoide en las intersecciones dobles.
            If parambb = 0 And radiob <> 0 And parambnue <> 0 And parambc <> 0 Then
                radionue = radiob
            End If
            If parambb <> 0 And parambnue <> 0 And parambc = 0 And radioc <> 0 Then
                radionue = radioc
            End If

            regismedio.pradio = radionue
            FilePut(canalsalida1, regismedio, cont)

        Next cont

        ' At least two element records (4 and 5) are required. Otherwise the user is warned,
        ' finalizar is set, and the routine returns without setting totinterPlan or sserror.
        If interno <= 4 Then
            tipomensaje = "A"
            mensaje(mensaje3, tipomensaje, mensaje1, respuesta)
            finalizar = True
            FileClose(intere)
            FileClose(canalsalida1)
            Exit Sub
        End If

        'Ajuste de la longitud del elemento en el archivo QUICKPLAN
        '-----------------------------------------------------------
        If interno > 4 Then

            For cont = 4 To interno

                FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                pknue = regismedio.ppk
                xnue = regismedio.pxx
                ynue = regismedio.pyy
                aznue = regismedio.paz
                radionue = regismedio.pradio
                parambnue = regismedio.pparam
                longinue = regismedio.plongi
                tipnue = regismedio.ptipo

                If cont <> interno And longinue = 0 Then 'Si el elemento es diferente del último

                    FileGet(canalsalida1, regismedio, cont + 1) 'Leer archivo QUICKPLAN
                    pk2 = regismedio.ppk
                    ' The missing length is the difference between stations, e.g. next ppk 1350
                    ' minus own ppk 1200 gives 150.
                    longinue = pk2 - pknue

                    ' regismedio holds the next record at this point, so the current one is read
                    ' again before its length is stored.
                    FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                    regismedio.plongi = longinue
                    FilePut(canalsalida1, regismedio, cont) 'ajustarlo en PLAN_DEFINIT
                Else

                    If cont = interno Then 'Si el elemento es el último
                        ' The last record is the end point of the alignment, so its length is
                        ' always 0.
                        longinue = 0
                        FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                        regismedio.plongi = longinue
                        FilePut(canalsalida1, regismedio, cont) 'ajustarlo en PLAN_DEFINIT
                    End If
                End If

            Next cont

        End If

        'Cerrar canales
        '-------------------
        FileClose(intere)
        FileClose(canalsalida1)
        totinterPlan = interno
        sserror = ""
        Exit Sub

        'Cuando se interrumpe el proceso
        '------------------------------------
peliclave:
        errores = Err.Number

        ' Error 9 (subscript out of range) shows frase24. Any other error returns its description
        ' in sserror with totinterPlan at 0, shows it, and sets finalizar.
        If errores = 9 Then
            tipomensaje = "A"
            mensaje(mensaje2, tipomensaje, mensaje1, respuesta)
        Else
            sserror = Err.Description
            totinterPlan = 0
            mensaje(sserror, "A", mensaje1, respuesta)
            finalizar = True
        End If
        If intere > 0 Then FileClose(intere)
        If canalsalida1 > 0 Then FileClose(canalsalida1)

    End Sub

    ''' <summary>
    ''' Same output layout as converplan_de_HTRAZADO. Only lines between HORIZONTAL_ALIGNMENT and
    ''' END HORIZONTAL_ALIGNMENT are read, and stations are built by adding lengths. Only clothoids
    ''' with no radius are changed. The final record's azimuth is then recomputed from the element
    ''' before it.
    ''' </summary>
    Sub converplan_de_SIERRASOFT(ByVal fichPlan As String, ByVal fichinterPlan As String, _
                                  ByRef totinterPlan As Integer, ByRef sserror As String)
        '*******************************************************************************************************
        '* Subrutina que convierte el trazado definido en el formato        *
        '* .conf a .plan                                                    *
        '*******************************************************************************************************

        Dim cont As Integer
        Dim onda As Integer
        Dim palabras(9) As String
        Dim caracter As String
        Dim nvariables As Integer
        Dim estado As Integer
        Dim mensaje1 As String
        Dim mensaje2 As String
        Dim mensaje3 As String
        Dim errores As Integer
        Dim linea As String
        Dim lonlinea As Integer
        Dim xnue As Double
        Dim ynue As Double
        Dim aznue As Double
        Dim longinue As Double
        Dim radionue As Double
        Dim parambnue As Double
        Dim tipnue As Integer
        Dim intere As Integer
        Dim regismedio As regismedioplanta
        Dim trazado As Boolean
        Dim selemedio As String
        Dim longsele As Integer
        Dim pi As Double
        Dim pkinical As Double
        Dim interno As Integer
        Dim j As Integer
        Dim pk2 As Double
        Dim tipob As Integer
        Dim radiob As Double
        Dim parambb As Double
        Dim tipoc As Integer
        Dim radioc As Double
        Dim parambc As Double
        Dim raexterior As Double
        Dim rainterior As Double
        Dim tipomensaje As String

        'Valor del número pi
        pi = 3.1415926535

        On Error GoTo peliclave

        'Cargamos frases en idioma elegido
        mensaje1 = leeretiqueta("conver_ejes", "frase0")
        mensaje2 = leeretiqueta("conver_ejes", "frase24")
        mensaje3 = leeretiqueta("conver_ejes", "frase29")

        'Abro archivos a leer y a escribir
        intere = FreeFile()
        FileOpen(intere, fichPlan, OpenMode.Input) 'formato.conf
        longsele = Len(regismedio)
        Dim canalsalida1 As Integer = FreeFile()
        FileOpen(canalsalida1, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , longsele)
        regismedio.ppk = 9
        FilePut(canalsalida1, regismedio, 1)

        'Inicio de la recopilación de datos
        interno = 3
        estado = 0

        trazado = False

        'Rutina que entra en el trazado en planta
        For cont = 1 To 9
            ' The words are cleared before any line is read, and again before each element
            ' line is split.
            palabras(cont) = ""
        Next

        Do
            linea = LineInput(intere) 'leer línea
            linea = Trim(linea)
            lonlinea = Len(linea)

            If lonlinea = 0 Then GoTo recogido  'Ver si hay caracteres en la línea

            If InStr(1, linea, "START_STATION", CompareMethod.Text) <> 0 Or InStr(1, linea, "START STATION", CompareMethod.Text) <> 0 Then
                ' The text from position 14 follows the 13-character keyword; Val skips the
                ' leading blanks. For example, "START_STATION 1000.5" gives 1000.5.
                pkinical = Val(Mid(linea, 14, lonlinea))
            End If

            ' The opening line only switches reading on. The END line switches it off before the
            ' test below, so neither line is parsed as an element.
            If Trim(linea) = "HORIZONTAL_ALIGNMENT" Then
                trazado = True
                GoTo recogido
            End If
            If Trim(linea) = "END HORIZONTAL_ALIGNMENT" Then trazado = False

            If trazado = True Then
                GoTo recopilador2
            End If

            'Toma las variables de la línea *************
            'mientras trazado sea verdadero
            GoTo recogido
recopilador2:

            For cont = 1 To 9
                palabras(cont) = ""
            Next

            j = 1
            nvariables = 0
            selemedio = ""

rutbul1:

            caracter = Mid(linea, j, 1)
            onda = Asc(caracter)

            'Bucle que busca los caracteres con información útil
            If caracter = " " Or caracter = "," Or onda < 33 Then
                j = j + 1
                If j > lonlinea Then
                    GoTo aqui2
                Else
                    GoTo rutbul1
                End If
            End If

            'Recopila la(s) palabra(s) del caracter almacenado
            nvariables = nvariables + 1
rutbul11:
            caracter = Mid(linea, j, 1)
            onda = Asc(caracter)
            If caracter = " " Or caracter = "," Or onda < 33 Then
                selemedio = ""
                GoTo rutbul1
            Else
                selemedio = selemedio & caracter
                palabras(nvariables) = selemedio
                j = j + 1
                If j > lonlinea Then GoTo aqui2
                GoTo rutbul11
            End If

aqui2:
            'Inicializar variables
            xnue = 0
            ynue = 0
            aznue = 0
            radionue = 0
            parambnue = 0
            tipnue = 0

            'Rutina principal de asignación de valores leidos en 
            'archivo PLAN asociados a las variables principales del PLAN
            For cont = 1 To 7
                Call rutpunto(palabras(cont))
            Next cont

            tipnue = Val(palabras(1))
            xnue = Val(palabras(2))
            ynue = Val(palabras(3))
            aznue = Val(palabras(4))
            longinue = Val(palabras(5))
            radionue = Val(palabras(6))
            parambnue = Val(palabras(7))

            'Ordenamos el registro según la estructura propia básica de QUICKPLAN
            interno = interno + 1
            regismedio.ppk = pkinical
            regismedio.pxx = xnue
            regismedio.pyy = ynue
            regismedio.paz = aznue
            regismedio.plongi = longinue
            regismedio.pradio = radionue
            regismedio.pparam = parambnue
            ' Input types 0, 1 and 2 become the internal codes 1 (straight), 2 (arc) and 3
            ' (clothoid).
            regismedio.ptipo = tipnue + 1

            'Guardamos el registro en el archivo QUICKPLAN
            FilePut(canalsalida1, regismedio, interno)

            ' Each element's station is the previous station plus the previous length. For
            ' example, a start at 1000 with lengths 120 and 80 gives 1000, 1120 and 1200.
            pkinical = pkinical + longinue

recogido:

        Loop Until EOF(intere)

        'El archivo QUICKPLAN está generado
        '------------------------------------

        'Sustitución de radios de cambio de dirección con centro común
        '----------------------------------------------------------
        For cont = 4 To interno - 1 'buscar clotoides/arcos en archivo QUICK 

            'radio anterior
            FileGet(canalsalida1, regismedio, cont - 1)
            tipob = regismedio.ptipo
            radiob = regismedio.pradio
            parambb = regismedio.pparam

            'leer siguiente punto en canal de salida
            FileGet(canalsalida1, regismedio, cont + 1)
            tipoc = regismedio.ptipo
            radioc = regismedio.pradio
            parambc = regismedio.pparam

            'leer actual punto de canal de salida
            FileGet(canalsalida1, regismedio, cont)
            tipnue = regismedio.ptipo
            longinue = regismedio.plongi
            radionue = regismedio.pradio
            parambnue = regismedio.pparam

            'si el punto actual es clotoide sin radio, se toma el radio
            'de los elementos que la rodean

            If tipnue = 3 And Math.Abs(radionue) = 0 Then
                ' These rules apply only to clothoids whose radius is 0; clothoids with a stored
                ' radius are written back unchanged.
                If tipob = 1 And tipnue = 3 And tipoc = 2 Then
                    radionue = radioc
                End If
                If tipob = 2 And tipnue = 3 And tipoc = 1 Then
                    radionue = radiob
                End If
                If tipob = 2 And tipnue = 3 And tipoc = 2 Then
                    If radiob > 0 And radioc > 0 Or radiob < 0 And radioc < 0 Then
                        If Math.Abs(radiob) < Math.Abs(radioc) Then
                            radionue = radiob
                        Else
                            radionue = radioc
                        End If
                    End If
                    If radiob > 0 And radioc < 0 Or radiob < 0 And radioc > 0 Then
                        'comprobar si el punto actual ha sido generado por clotoide
                        raexterior = Math.Abs((parambnue ^ 2) / radiob)
                        rainterior = Math.Abs((parambnue ^ 2) / radioc)
                        If raexterior - 0.01 < longinue And longinue < raexterior + 0.01 Then
                            radionue = radiob
                        End If
                        If rainterior - 0.01 < longinue And longinue < rainterior + 0.01 Then
                            radionue = radioc
                        End If
                    End If
                End If
                'añadido para sobreescribir un arco reversible al arco anterior (si los hubiera)
                If tipob = 3 And tipnue = 3 And tipoc = 2 Then
                    ' Runs last, so a clothoid that follows another clothoid and precedes an arc
                    ' always takes that arc's radius.
                    radionue = radioc
                End If
                regismedio.pradio = radionue
                FilePut(canalsalida1, regismedio, cont)
            End If

        Next cont

        'Tratamiento estándar de las curvas
        '------------------------------------
        'Sustitución de acimutes al punto final de las curvas 
        '-----------------------------------------------------
        FileGet(canalsalida1, regismedio, interno - 1) 'Leer penúltima curva
        ' Record interno-1 is the last element and record interno its end point. The element's
        ' values are copied into the shared *traz variables for the matching analiza routine.
        ' After the call, azsal replaces the end point's azimuth.
        pkinical = regismedio.ppk
        xnue = regismedio.pxx
        ynue = regismedio.pyy
        aznue = regismedio.paz
        radionue = regismedio.pradio
        parambnue = regismedio.pparam
        longinue = regismedio.plongi
        tipnue = regismedio.ptipo

        If tipnue = 1 Then 'Punto anterior es una recta
            pktraz = pkinical
            xtraz = xnue
            ytraz = ynue
            aztraz = aznue
            longitraz = longinue
            analiza_recta()
            FileGet(canalsalida1, regismedio, interno) 'Leer archivo QUICKPLAN
            regismedio.paz = azsal
            FilePut(canalsalida1, regismedio, interno) 'ajustarlo en PLAN_DEFINIT
        End If

        If tipnue = 2 Then 'Punto anterior es un arco
            pktraz = pkinical
            xtraz = xnue
            ytraz = ynue
            aztraz = aznue
            longitraz = longinue
            radiotraz = radionue
            analiza_circulo()
            FileGet(canalsalida1, regismedio, interno) 'Leer archivo QUICKPLAN
            regismedio.paz = azsal
            FilePut(canalsalida1, regismedio, interno) 'ajustarlo en PLAN_DEFINIT
        End If

        If tipnue = 3 Then 'Punto anterior es una clotoide
            pktraz = pkinical
            xtraz = xnue
            ytraz = ynue
            aztraz = aznue
            longitraz = longinue
            radiotraz = radionue
            paramtraz = parambnue
            ' After the radius loop, cont equals interno or 4, so this test always holds. The two
            ' assignments that follow reset radioanttraz and paramanttraz, so only trazoant keeps
            ' its value from record interno-2.
            If cont > 1 Then
                FileGet(canalsalida1, regismedio, interno - 2)
                radioanttraz = regismedio.pradio
                paramanttraz = regismedio.pparam
                If regismedio.ptipo = 1 Then trazoant = "recta"
                If regismedio.ptipo = 2 Then trazoant = "arco"
                If regismedio.ptipo = 3 Then trazoant = "clotoide"
            End If
            radioanttraz = radiotraz
            paramanttraz = 0
            analiza_clotoide()
            FileGet(canalsalida1, regismedio, interno) 'Leer archivo QUICKPLAN
            regismedio.paz = azsal
            FilePut(canalsalida1, regismedio, interno) 'ajustarlo en PLAN_DEFINIT
        End If

        'Ajuste de la longitud del elemento en el archivo QUICKPLAN
        '-----------------------------------------------------------
        If interno <= 4 Then
            ' At least two element records are required. Otherwise the user is warned, finalizar
            ' is set, and the routine returns without setting totinterPlan or sserror.
            tipomensaje = "A"
            mensaje(mensaje3, tipomensaje, mensaje1, respuesta)
            finalizar = True
            FileClose(intere)
            FileClose(canalsalida1)
            Exit Sub
        End If

        If interno > 4 Then

            For cont = 4 To interno

                FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                pkinical = regismedio.ppk
                xnue = regismedio.pxx
                ynue = regismedio.pyy
                aznue = regismedio.paz
                radionue = regismedio.pradio
                parambnue = regismedio.pparam
                longinue = regismedio.plongi
                tipnue = regismedio.ptipo

                If cont <> interno And longinue = 0 Then 'Si el elemento es diferente del último

                    FileGet(canalsalida1, regismedio, cont + 1) 'Leer archivo QUICKPLAN
                    pk2 = regismedio.ppk
                    longinue = pk2 - pkinical

                    FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                    regismedio.plongi = longinue
                    FilePut(canalsalida1, regismedio, cont) 'ajustarlo en PLAN_DEFINIT
                Else

                    If cont = interno Then 'Si el elemento es el último
                        longinue = 0
                        FileGet(canalsalida1, regismedio, cont) 'Leer archivo QUICKPLAN
                        regismedio.plongi = longinue
                        FilePut(canalsalida1, regismedio, cont) 'ajustarlo en PLAN_DEFINIT
                    End If
                End If

            Next cont

        End If

        'Cerrar canales
        '-------------------
        FileClose(intere)
        FileClose(canalsalida1)
        totinterPlan = interno
        sserror = ""
        Exit Sub

        'Cuando se interrumpe el proceso
        '------------------------------------
peliclave:
        errores = Err.Number

        ' Error 9 (for example, a tenth word on a line) shows frase24. Any other error returns its
        ' description in sserror with totinterPlan at 0, shows it, and sets finalizar.
        If errores = 9 Then
            tipomensaje = "A"
            mensaje(mensaje2, tipomensaje, mensaje1, respuesta)
        Else
            sserror = Err.Description
            totinterPlan = 0
            mensaje(sserror, "A", mensaje1, respuesta)
            finalizar = True
        End If
        If intere > 0 Then FileClose(intere)
        If canalsalida1 > 0 Then FileClose(canalsalida1)

    End Sub

End Module
