Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    Private Sub entra_alzado_ISPOL()
        ' The routine runs only when the checkbox is ticked and a file name is set. The last three
        ' letters of the trimmed name, in any case, choose the RAS or RES reader. A name shorter
        ' than three characters makes Mid raise, because its start position falls below 1.
        If Checkalzado.Checked = True And Trim(nomalzatot) <> "" Then
            '    ESTA RUTINA CARGA EN ALISTADO LOS ALZADOS
            '----------------------------------------------
            Dim registroalza As Modul_variables.regismedioalza
            Dim aaalza(30) As String
            Dim ichar As String
            Dim linea As String
            Dim cnumero As String
            Dim j, jj, jjj As Integer
            Dim fichero_datos1 As Integer
            Dim randomfila_intermedio As Integer
            Dim a, rabajo, rrr, altura, alturanterior, alaux As Double
            Dim longitud, longianterior, longiauxi, alturapen, x1, z1 As Double
            Dim b, r, rarriba, apfftramo, apktmedia, apksale, apkentra As Double
            Dim acotaini, acotafin As Double
            Dim longia As Integer
            Dim nombre As String
            Dim lineaasterisco As Boolean
            Dim xorden As Double
            Dim xentra, xsale, xiniarco, xfinarco As Double
            Dim numtramini As Integer
            Dim numero, pos, Long_en_archivo, K As Integer

            Try
            '        TRATAMIENTO RAS PARA CORREGIR LONGITUD DE ARCOS EN EXTRADOS E INTRADOS
            nombre = Trim(nomalzatot)
            '
            '   tratamiento res para de CAD pasar a acotaje MAZ e invertir extradós en intradós
            If UCase(Mid$(nombre, Len(nombre) - 2, 3)) = "RAS" Then
                fichero_datos1 = FreeFile()
                FileOpen(fichero_datos1, nomalzatot, OpenMode.Input)
                ' leer con intro en archivo datos1 hasta que llegue al final de fichero
                '   el de random separa los registros de 25 en 25 y se usa cuando no hay cabecera
                ' fijar el tamaño de un registro de trabajo
                longia = Len(registroalza)
                ' abrir archivo random (conecta variable fichero_intermedio con intermedio.maz)
                randomfila_intermedio = FreeFile()
                ' FreeFile is called again only after the input file is open. Calling it twice
                ' before opening would return the same number both times.
                FileOpen(randomfila_intermedio, direccionbase & "\intermedio.maz", _
                OpenMode.Random, OpenAccess.ReadWrite, , longia)
                ' controlar si el archivo intermedio.maz ya ha sido usado e inicializar' 
                registroalza.apk = 9
                ' Record 1 holds the apk = 9 marker. Records 2 and 3 are never written here. Data
                ' starts at record 4, because numtramini starts at 3 and is incremented before
                ' each FilePut.
                FilePut(randomfila_intermedio, registroalza, 1)
                ' crear archivo random (fila=numregistro fija expresion formato archivo)
                numtramini = 3
                K = 0
                Do
                    ' The end-of-file test is at the bottom of the loop, so an empty input file
                    ' makes this first LineInput raise.
                    linea = LineInput(fichero_datos1)
                    K = K + 1
                    Long_en_archivo = Len(linea)
                    ' In this format the first empty line ends the reading, and any lines after it
                    ' are ignored.
                    If Long_en_archivo = 0 Then Exit Do
                    ' Lines starting with # are skipped as comments.
                    If Mid(linea, 1, 1) = "#" Then
                    Else
                        ' controlar saltos de línea
                        j = 1
                        numero = 0
                        cnumero = ""
                        Do
                            ichar = Mid$(linea, j, 1)
                            pos = Asc(ichar)
                            ' Space, comma and every character below code 33 (tab and other
                            ' control characters) separate fields.
                            If ichar = " " Or ichar = "," Or pos < 33 Then
                                'salta espacios
                                j = j + 1
                                If j <= Long_en_archivo Then
                                    Continue Do
                                End If
                                Exit Do
                            Else
                                '
                                'extrae y numeriza las palabras de la linea
                                numero = numero + 1
DE:
                                ichar = Mid$(linea, j, 1)
                                pos = Asc(ichar)
                                If ichar = " " Or ichar = "," Or pos < 33 Then
                                    cnumero = ""
                                Else
                                    cnumero = cnumero + ichar
                                    ' aaalza holds indexes up to 30, so a line with more than 30
                                    ' fields raises an index error.
                                    aaalza(numero) = cnumero
                                    j = j + 1
                                    If j <= Long_en_archivo Then GoTo DE
                                    Exit Do
                                End If
                            End If
                        Loop
                        '            CARGA LAS VARIABLES
                        altura = 0
                        acotafin = 0
                        r = 0
                        apfftramo = 0
                        apktmedia = 0
                        alaux = 0
                        alturapen = 0
                        x1 = 0
                        ' aaalza is cleared after each stored line in this format, so a line with
                        ' fewer than eight fields reads its missing fields as empty.
                        For jj = 1 To 8
                            rutpunto(aaalza(jj))
                        Next
                        '         carga par una linea del ficheto el archivo intermedio.maz
                        numtramini = numtramini + 1
                        registroalza.apk = Val(aaalza(1))
                        registroalza.acota = Val(aaalza(2))
                        registroalza.akv = Val(aaalza(8))
                        registroalza.alongi = 0
                        registroalza.apenentra = Val(aaalza(7))
                        registroalza.apensale = 0
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        'creo unas columnas auxiliares la 1 para coeficiente de rozamiento 2 espesor 3 fuerza
                        registroalza.columna1 = aaalza(8)
                        registroalza.columna2 = aaalza(3)
                        registroalza.columna3 = aaalza(5)
                        FilePut(randomfila_intermedio, registroalza, numtramini)
                        For jj = 1 To 8
                            aaalza(jj) = ""
                        Next
                    End If
                    If Not EOF(fichero_datos1) Then
                    Else
                        Exit Do
                    End If
                Loop
                '
                ' graba y reordena las coordenadas de todos los puntos en archivo intermedio
                '
                For jj = 5 To numtramini - 1
                    FileGet(randomfila_intermedio, registroalza, jj - 1)
                    alturanterior = registroalza.apk
                    acotaini = registroalza.acota
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    x1 = registroalza.akv
                    '
                    'si es segmento
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    longitud = registroalza.apk
                    longianterior = registroalza.acota
                    '
                    a = (acotafin - acotaini) / (altura - alturanterior) * 100
                    b = (longianterior - acotafin) / (longitud - altura) * 100
                    ' Only points with akv = 0 are merged, so an arc point stays even on a
                    ' straight line. Slopes count as equal when they match to two decimals.
                    If Math.Round(a, 2) = Math.Round(b, 2) And x1 = 0 Then
                        ' Shifts every later record down one place over the removed point. The
                        ' last slot keeps its old copy, but it now lies past numtramini.
                        For jjj = jj + 1 To numtramini
                            FileGet(randomfila_intermedio, registroalza, jjj)
                            FilePut(randomfila_intermedio, registroalza, jjj - 1)
                        Next
                        numtramini = numtramini - 1
                        ' Steps back so that the record moved into position jj is checked against
                        ' its new neighbours.
                        jj = jj - 1
                        GoTo BO
                    End If

BO:
                Next
                '
                For jj = 4 To numtramini - 1
                    '
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    xiniarco = registroalza.apenentra
                    x1 = registroalza.akv
                    xentra = Val(registroalza.columna2)
                    xsale = Val(registroalza.columna3)
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    longitud = registroalza.apk
                    longianterior = registroalza.acota
                    xfinarco = registroalza.apenentra
                    xorden = registroalza.apensale
                    z1 = registroalza.akv
                    '
                    'color a lista arco
                    If xfinarco - xiniarco < 0 Then
                        x1 = x1 * -1
                    End If
                    ' For the first record the jump to EP skips the final-record block below. With
                    ' only two records, record 5 keeps the values it was read with.
                    If jj = 4 Then
                        If x1 = 0 Then
                            '                    si es segmento
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            registroalza.akv = 0
                            registroalza.alongi = 0
                            registroalza.apenentra = xfinarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                            longiauxi = xiniarco
                            GoTo EP
                        ElseIf x1 <> 0 Then
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            registroalza.akv = x1
                            ' Arc length is column 5 minus column 3, taken from columna3 and
                            ' columna2. Example: 12.5 and 2.5 give 10.
                            registroalza.alongi = xsale - xentra
                            registroalza.apenentra = xiniarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                            GoTo EP
                        End If
                    ElseIf jj <> 4 Then
                        If x1 <> 0 Then
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            registroalza.akv = x1
                            registroalza.alongi = xsale - xentra
                            registroalza.apenentra = xiniarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                        End If
                        If x1 = 0 Then
                            '                    si es segmento
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            registroalza.alongi = 0
                            registroalza.apenentra = xiniarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                        End If
                    End If
                    ' The last record is never the current record in this loop, so it is rewritten
                    ' here from the values read as the next record.
                    If jj = numtramini - 1 Then
                        FileGet(randomfila_intermedio, registroalza, jj + 1)
                        registroalza.apk = longitud
                        registroalza.acota = longianterior
                        registroalza.alongi = 0
                        registroalza.apenentra = xfinarco
                        registroalza.apensale = 0
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(randomfila_intermedio, registroalza, jj + 1)
                    End If
EP:
                Next
                '            Carga todas las filas el archivo intermedio tanto los
                '            segmentos como los arcos
                '                 los registros de tipo arco se modifican
                '
                For jj = 4 To numtramini - 1
                    'repasa todos los registros para cargar los arcos rectificados
                    If jj > 4 Then
                        FileGet(randomfila_intermedio, registroalza, jj - 1)
                        alturanterior = registroalza.apk
                        rabajo = registroalza.alongi
                        rrr = registroalza.apkfintram
                    End If
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    longitud = registroalza.apk
                    rarriba = registroalza.alongi
                    FileGet(randomfila_intermedio, registroalza, jj - 1)
                    alturanterior = registroalza.apk
                    rabajo = registroalza.alongi
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    r = registroalza.alongi
                    ' The first record always starts at its own apk, and its own alongi is
                    ' ignored.
                    If jj = 4 Then
                        apkentra = altura
                        If rarriba = 0 Then apksale = longitud
                        ' If the next record is an arc, this segment ends at the arc's start.
                        ' Example: an arc at 200 with length 20 starts at 190.
                        If rarriba <> 0 Then apksale = longitud - rarriba / 2
                    End If
                    If jj <> 4 Then
                        If r = 0 Then
                            If rabajo = 0 Then apkentra = altura
                            ' After an arc the segment starts where that arc ends. Example: an arc
                            ' at 100 with length 10 ends at 105.
                            If rabajo <> 0 Then apkentra = alturanterior + rabajo / 2
                            If rarriba = 0 Then apksale = longitud
                            If rarriba <> 0 Then apksale = longitud - rarriba / 2
                        End If
                        If r <> 0 Then
                            ' An arc is centred on its point. Example: apk 100 with length 10
                            ' spans 95 to 105.
                            apkentra = altura - r / 2
                            apksale = altura + r / 2
                        End If
                    End If
                    FileGet(randomfila_intermedio, registroalza, jj)
                    registroalza.apkinitram = apkentra
                    registroalza.apkfintram = apksale
                    FilePut(randomfila_intermedio, registroalza, jj)
                Next
                '                archivo intermedio totalmente cargado
                FileGet(randomfila_intermedio, registroalza, numtramini)
                ' The last record starts where the previous record ends and finishes at its own
                ' apk. If the loop did not run, apksale is still 0.
                registroalza.apkinitram = apksale
                registroalza.apkfintram = registroalza.apk
                FilePut(randomfila_intermedio, registroalza, numtramini)
            End If

            nombre = Trim(nomalzatot)
            '   tratamiento res para de CAD pasar a acotaje MAZ e invertir extradós en intradós
            If UCase(Mid$(nombre, Len(nombre) - 2, 3)) = "RES" Then
                fichero_datos1 = FreeFile()
                FileOpen(fichero_datos1, nomalzatot, OpenMode.Input)
                ' leer con intro en archivo datos1 hasta que llegue al final de fichero
                '   el de random separa los registros de 25 en 25 y se usa cuando no hay cabecera
                ' fijar el tamaño de un registro de trabajo
                longia = Len(registroalza)
                ' abrir archivo random (conecta variable fichero_intermedio con intermedio.maz)
                randomfila_intermedio = FreeFile()
                FileOpen(randomfila_intermedio, direccionbase & "\intermedio.maz", _
                OpenMode.Random, OpenAccess.ReadWrite, , longia)
                ' controlar si el archivo intermedio.maz ya ha sido usado e inicializar' 
                registroalza.apk = 9
                FilePut(randomfila_intermedio, registroalza, 1)
                ' crear archivo random (fila=numregistro fija expresion formato archivo)
                numtramini = 3
                K = 0
                Do
                    ' Here too an empty input file makes LineInput raise, since EOF is tested only
                    ' at the bottom of the loop.
                    linea = LineInput(fichero_datos1)
                    If linea <> "" Then
                        ichar = Mid$(linea, 1, 1)
                        pos = Asc(ichar)
                        ' A form-feed line is a page break. It closes the current data block and
                        ' is not tokenized.
                        If pos = 12 Then
                            lineaasterisco = False
                            GoTo AH
                        End If
                    End If
                    K = K + 1
                    Long_en_archivo = Len(linea)
                    ' Unlike the RAS reader, empty lines are skipped and reading continues.
                    If Long_en_archivo = 0 Then
                    Else
                        ' controlar saltos de línea
                        j = 1
                        numero = 0
                        cnumero = ""
                        Do
                            ichar = Mid$(linea, j, 1)
                            pos = Asc(ichar)
                            If ichar = " " Or ichar = "," Or pos < 33 Then
                                'salta espacios
                                j = j + 1
                                If j <= Long_en_archivo Then
                                    Continue Do
                                End If
                                Exit Do
                            Else
                                '
                                'extrae y numeriza las palabras de la linea
                                numero = numero + 1
AL:
                                ichar = Mid$(linea, j, 1)
                                pos = Asc(ichar)
                                If ichar = " " Or ichar = "," Or pos < 33 Then
                                    cnumero = ""
                                Else
                                    cnumero = cnumero + ichar
                                    aaalza(numero) = cnumero
                                    j = j + 1
                                    If j <= Long_en_archivo Then GoTo AL
                                    Exit Do
                                End If
                            End If
                        Loop
                        '            Toma todas las líneas que sigan después de tope=0
                        '            Con el sguiente proceso carga los segmentos
                        If Trim(aaalza(1)) = "PENDIENTE" And Trim(aaalza(2)) = "LONGITUD" Then
                            'aniade esta circunstancia 26/02/2021
                            'if aaalza(1)="PENDIENTE" and...está contemplando el caso de que sólo hubiera pendiente
                            'en el tramo 3.
                            lineaasterisco = True
                            'indica que las lineas anteriores no eran de datos pero contenian información
                            'ya que se han podido perder para el proceso las últimas líneas de proyecccion.Escribió:
                            '*         POR   % DE    ( SERIE   -   1950.(1)  /    1964.(2)  )
                            '*PUNTO     Z     PEND.   TRAMO  ACUMULADO MOMENTO SECCION DIAGRA
                            '*         ( M.)  ( %O )  ( M.)  ( M.)   (M.K.) ( M3 ) ( M.K. )
                            '*                                                  ( M2 ) CINEMA
                            '*                                                                
                            linea = LineInput(fichero_datos1)
                            ' Together with the call above, this discards the two lines after a
                            ' PENDIENTE LONGITUD header without tokenizing them.
                            linea = LineInput(fichero_datos1)
                        Else
                            '  Si continua la línea sin nada pasando el de aaalza(1) ="----...----" en que 
                            '  correspondería con los puntos de inflexión.
                            '  Suprimo de momento los puntos de inflexión.
                            If lineaasterisco = True And Mid(aaalza(1), 1, 4) = "----" Then
                                ' Dashed rows inside a block are skipped. The next test ends the
                                ' block on a row whose first six fields all read as 0. Val also
                                ' gives 0 for text, so a text row ends the block as well.
                                GoTo AH
                            End If
                            '  Si la linea es asterisco pasará todo en que el array es "" o "0" ordenado
                            'secuencialmente a continuación de lo anterior
                            If lineaasterisco = True And (Val(aaalza(1)) = 0 And Val(aaalza(2)) = 0 And Val(aaalza(3)) = 0 And Val(aaalza(4)) = 0 And Val(aaalza(5)) = 0 And Val(aaalza(6)) = 0) Then
                                '        anula esta fila y detecta final
                                lineaasterisco = False
                            Else
                                '  carga las columnas relativas a la presión lateral, el espesor relleno, la fuerza
                                '  Diferencia con la línea de soleras: la presión está en la columna 8 se mantiene el 
                                ' espesor entre las dos cabeceras en la columna y con la fuerza se anula
                                ' los dos últimos que relativos a sección de relleno y sección de carga
                                altura = 0
                                acotafin = 0
                                r = 0
                                apfftramo = 0
                                apktmedia = 0
                                alaux = 0
                                alturapen = 0
                                For jj = 1 To 10
                                    rutpunto(aaalza(jj))
                                Next
                                ' Rows outside a header block are tokenized but never stored.
                                If lineaasterisco = False Then GoTo AH
                                ' esta carga los datos en la primera iteración, sacando el peil de trans en ip0
                                If numtramini = 3 Then
                                    ' The first stored row takes apk and acota from columns 1 and
                                    ' 2. Later rows take them from columns 4 and 5.
                                    altura = Val(aaalza(1))
                                    acotafin = Val(aaalza(2))
                                    r = 0
                                    xiniarco = 0
                                    x1 = 0
                                End If
                                If numtramini <> 3 Then
                                    ' Column map for later rows: 1 apenentra, 2 alongi, 3 akv, 4
                                    ' apk, 5 acota, 6 thickness, 8 force.
                                    altura = Val(aaalza(4))
                                    acotafin = Val(aaalza(5))
                                    r = Val(aaalza(2))
                                    xiniarco = Val(aaalza(1))
                                    x1 = Val(aaalza(3))
                                    xentra = Val(aaalza(6))
                                    xsale = Val(aaalza(8))
                                End If
                                '    aqui termina la primera carga
                                numtramini = numtramini + 1
                                registroalza.apk = altura
                                registroalza.acota = acotafin
                                registroalza.akv = x1
                                registroalza.alongi = r
                                registroalza.apenentra = xiniarco
                                registroalza.apensale = 0
                                registroalza.apkinitram = 0
                                registroalza.apkfintram = 0
                                'creo unas columnas auxiliares partiendo de la información del archivo de entrada
                                'la 1 para coeficiente de rozamiento 2 espesor 3 fuerza
                                registroalza.columna1 = x1
                                ' For non-negative values Str adds a leading space. These fields
                                ' are read back through rutpunto and Val, and Val ignores spaces.
                                registroalza.columna2 = Str(xentra)
                                registroalza.columna3 = Str(xsale)
                                FilePut(randomfila_intermedio, registroalza, numtramini)
                                'inicializa aai columnas auxiliares de entrada
                                '
                                For jj = 1 To 10
                                    ' Clearing the fields makes a shorter next row read its
                                    ' missing fields as empty, which Val turns into 0.
                                    aaalza(jj) = ""
                                Next
                                '
                            End If
                        End If
                    End If
AH:
                Loop Until EOF(fichero_datos1) = True
                '
                '            Aqui acaba de cargar los datos de segmentos entre  tope=0 y su última linea
                ' graba y reordena las coordenadas de todos los puntos en archivo intermedio
                '
                For jj = 5 To numtramini - 1
                    FileGet(randomfila_intermedio, registroalza, jj - 1)
                    alturanterior = registroalza.apk
                    acotaini = registroalza.acota
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    x1 = registroalza.akv
                    '
                    'si es segmento
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    longitud = registroalza.apk
                    longianterior = registroalza.acota
                    '
                    a = (acotafin - acotaini) / (altura - alturanterior) * 100
                    b = (longianterior - acotafin) / (longitud - altura) * 100
                    If Math.Round(a, 2) = Math.Round(b, 2) And x1 = 0 Then
                        For jjj = jj + 1 To numtramini
                            FileGet(randomfila_intermedio, registroalza, jjj)
                            FilePut(randomfila_intermedio, registroalza, jjj - 1)
                        Next
                        numtramini = numtramini - 1
                        jj = jj - 1
                        GoTo BA
                    End If
BA:
                Next
                For jj = 4 To numtramini - 1
                    '
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    xiniarco = registroalza.apenentra
                    palabra = registroalza.columna1   'coeficiente de rozamiento
                    rutpunto(palabra)
                    x1 = Val(palabra)
                    palabra = registroalza.columna2   'espesor del relleno
                    rutpunto(palabra)
                    xentra = Val(palabra)
                    palabra = registroalza.columna3   'fuerza
                    rutpunto(palabra)
                    xsale = Val(palabra)
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    'si no es el final
                    If jj <> numtramini - 1 Then
                        longitud = registroalza.apk
                        longianterior = registroalza.acota
                        xfinarco = registroalza.apenentra
                        xorden = registroalza.apensale
                        z1 = registroalza.akv
                    End If
                    '
                    'si es final
                    If jj = numtramini - 1 Then
                        ' For the final record the values written back as apk and acota come from
                        ' its own alongi and columna1, not from its apk and acota.
                        longitud = registroalza.alongi
                        xfinarco = registroalza.apenentra
                        palabra = registroalza.columna1   'indicador del muro
                        rutpunto(palabra)
                        longianterior = Val(palabra)
                    End If
                    'si es primera carga
                    If jj = 4 Then
                        FileGet(randomfila_intermedio, registroalza, jj)
                        registroalza.apk = altura
                        registroalza.acota = acotafin
                        ' The first record is always written as a segment with alongi 0, whatever
                        ' its akv.
                        registroalza.alongi = 0
                        registroalza.apenentra = xiniarco
                        registroalza.apensale = xfinarco
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(randomfila_intermedio, registroalza, jj)
                    End If
                    If jj <> 4 Then
                        ' This reader never rewrites akv, so it keeps the column 3 value. Its sign
                        ' is set only by the loop after both readers.
                        If x1 <> 0 Then
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            ' Arc length is force minus thickness, read back from columna3 and
                            ' columna2. Example: 12.5 and 2.5 give 10. This replaces the column 2
                            ' value stored when reading.
                            registroalza.alongi = xsale - xentra
                            registroalza.apenentra = xiniarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                        End If
                        If x1 = 0 Then
                            FileGet(randomfila_intermedio, registroalza, jj)
                            registroalza.apk = altura
                            registroalza.acota = acotafin
                            registroalza.alongi = 0
                            registroalza.apenentra = xiniarco
                            registroalza.apensale = xfinarco
                            registroalza.apkinitram = 0
                            registroalza.apkfintram = 0
                            FilePut(randomfila_intermedio, registroalza, jj)
                        End If
                    End If
                    'si es el final
                    If jj = numtramini - 1 Then
                        FileGet(randomfila_intermedio, registroalza, jj + 1)
                        registroalza.apk = longitud
                        registroalza.acota = longianterior
                        registroalza.alongi = 0
                        registroalza.apenentra = xfinarco
                        registroalza.apensale = 0
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(randomfila_intermedio, registroalza, jj + 1)
                    End If
                Next
                '            Carga todas las filas el archivo intermedio tanto los
                '            segmentos como los arcos
                '                 los registros de tipo arco se modifican
                '
                For jj = 4 To numtramini - 1
                    'repasa todos los registros para cargar los arcos rectificados
                    If jj > 4 Then
                        FileGet(randomfila_intermedio, registroalza, jj - 1)
                        alturanterior = registroalza.apk
                        rabajo = registroalza.alongi
                        rrr = registroalza.apkfintram
                    End If
                    FileGet(randomfila_intermedio, registroalza, jj + 1)
                    longitud = registroalza.apk
                    rarriba = registroalza.alongi
                    FileGet(randomfila_intermedio, registroalza, jj - 1)
                    alturanterior = registroalza.apk
                    rabajo = registroalza.alongi
                    FileGet(randomfila_intermedio, registroalza, jj)
                    altura = registroalza.apk
                    acotafin = registroalza.acota
                    r = registroalza.alongi
                    If jj = 4 Then
                        apkentra = altura
                        If rarriba = 0 Then apksale = longitud
                        If rarriba <> 0 Then apksale = longitud - rarriba / 2
                    End If
                    If jj <> 4 Then
                        If r = 0 Then
                            If rabajo = 0 Then apkentra = altura
                            If rabajo <> 0 Then apkentra = alturanterior + rabajo / 2
                            If rarriba = 0 Then apksale = longitud
                            If rarriba <> 0 Then apksale = longitud - rarriba / 2
                        End If
                        If r <> 0 Then
                            apkentra = altura - r / 2
                            apksale = altura + r / 2
                        End If
                    End If
                    FileGet(randomfila_intermedio, registroalza, jj)
                    registroalza.apkinitram = apkentra
                    registroalza.apkfintram = apksale
                    FilePut(randomfila_intermedio, registroalza, jj)
                Next
                '                archivo intermedio totalmente cargado
                FileGet(randomfila_intermedio, registroalza, numtramini)
                registroalza.apkinitram = apksale
                registroalza.apkfintram = registroalza.apk
                FilePut(randomfila_intermedio, registroalza, numtramini)
            End If
            'poniendo los puntos de inflxión, en la proyección de la fuerza de
            'rozamiento, los puntos de inflexión quedan huecos en los intervalos
            'cuya profundidad es menor que el del punto de inflexión

            'Cuando los dos puntos del intervalo son punto de inflexión p
            'presentan distinta cota y mismo kv, significando que p<p.inflex.
            'Necesito saber kv en p2. Entonces dejo el intervalo p1-p2 sin
            'kv para resolverlo con el intervalo siguiente/anterior

            For jj = 4 To numtramini
                FileGet(randomfila_intermedio, registroalza, jj)
                x1 = registroalza.akv
                apfftramo = registroalza.apenentra
                apktmedia = registroalza.apensale
                r = registroalza.alongi
                If r <> 0 Then
                    ' The sign of akv on an arc is made to follow the sign of apensale minus
                    ' apenentra. Example: akv -0.3 with 2 to 5 becomes 0.3. When the difference is
                    ' zero the sign is kept.
                    If (x1 < 0 And apktmedia - apfftramo > 0) _
                        Or _
                    (x1 > 0 And apktmedia - apfftramo < 0) _
                    Then
                        registroalza.akv = -x1
                        FilePut(randomfila_intermedio, registroalza, jj)
                    End If
                End If
            Next
            ' pasa los datos de los arcos y segmentos a la cola de alistalza
            If numtramini > 4 Then
                totejealza = 0
                For jj = 4 To numtramini
                    FileGet(randomfila_intermedio, registroalza, jj)
                    totejealza = totejealza + 1
                    elementoalza.mapk = registroalza.apk
                    elementoalza.macota = registroalza.acota
                    elementoalza.makv = registroalza.akv
                    elementoalza.malongi = registroalza.alongi
                    elementoalza.mapenentra = registroalza.apenentra
                    elementoalza.mapensale = registroalza.apensale
                    elementoalza.mapkinitram = registroalza.apkinitram
                    elementoalza.mapkfintram = registroalza.apkfintram
                    ' Records are appended, because alistalza is not cleared in this routine.
                    alistalza.Add(elementoalza)
                Next
            End If
            Finally
            ' cierra archivos
            If randomfila_intermedio <> 0 Then FileClose(randomfila_intermedio)
            If fichero_datos1 <> 0 Then FileClose(fichero_datos1)
            End Try
        End If
    End Sub

End Class
