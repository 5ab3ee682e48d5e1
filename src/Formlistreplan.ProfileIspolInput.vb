Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads nomorigentotalza as a RAS or RES elevation profile into intermediate.maz and removes
    ''' points on a straight grade. It then sets entry, exit, horizontal length and panel start and
    ''' end for each point and appends the points to alistalza. Runs only when Checkalzado is
    ''' checked.
    ''' </summary>
    Private Sub entra_alzado_ISPOL()

        'Entrada de Datos Fichero
        Dim i, j, k, p, v As Integer, ciclo, ciclofin As Integer, texto1 As String
        Dim caracter1 As String, columna1 As Double, fila1 As Double
        Dim panelx, panely As Integer, vector_dato As Double, fila, libre As Double, genera As Double, txt_palabra As String
        Dim totalcampos, j1, j2, longcontador, longitud, asigna_length, totalregistros As Integer
        Dim texto_temporal As String, apxerrores As Boolean
        Dim longitud_documento As Integer
        Dim totalbytes, posicion, cara_ini As Integer, alzada_portante As Boolean

        Dim leido_k As Double, leido_minu As Double, leido_long As Double
        Dim altura_k As Double, altura_minu As Double, altura_long As Double, protegido As Double
        Dim anterior_k As Double, anterior_minu As Double, anterior_long As Double
        Dim posterior_k As Double, posterior_minu As Double, posterior_long As Double, contador As Integer
        Dim desdeentra, hastaentra, kvzapata, kvnap, kini, kfin, pke, pks, pkh, pklz, plz, plh As Double
        Dim salvak, salvaminu, salvalong, kenentra, kensale, varcota, varaacota, varhcota As Double
        Dim leido As regismedioalza, vacio As regismedioalza, cadena_relleno As String = ""
        Dim pase, pase4, valorvacio As Boolean
        Dim comparador, variable1, tempo1, tempo_columna_1, tempo_columna_2, temp_col_1 As String
        Dim rasante_ini, tempo_columna_3, temp_col_2, dimension, longitud_ventana As Integer
        Dim cadena_original As String, lectura_linea As String, rasante As Boolean

        Dim cadena_divide As String, letra_rasante As String, ord_ascii, ini_linea As Integer, numero_fich_rasante As Integer
        Dim resultado_longitud As Double, triangula_h As Double, triangula_long As Double

        'Defino los valores de Lecturas
        If Checkalzado.Checked = True Then

            ' Resets every field of leido, so fields not assigned for a row start from their
            ' defaults.
            leido = Nothing

            Dim lectura(30) As String

            'asigno a la variable el nombre del fichero ?PEN.enty . Leemos y guardamos en el
            cadena_original = nomorigentotalza
            Try

            ' The layout is chosen by the last three characters of the name, in any case. A name
            ' ending in neither RAS nor RES stores nothing, and posicion stays 0.
            If UCase(Mid$(cadena_original, Len(cadena_original) - 2, 3)) = "RAS" Then

                numero_fich_rasante = FreeFile()
                FileOpen(numero_fich_rasante, cadena_original, OpenMode.Input)              'apertura P.Enty

                ' Every record has the length Len(leido), so record numbers address fixed slots of
                ' the intermediate file; the RES branch opens it the same way.
                totalbytes = Len(leido)                                                     'apertura Intermedio
                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , totalbytes)

                leido.apk = 9                                                               '(p.amz KILOMETRICO DE PARTIDA)-3000
                FilePut(numfichmedioalza, leido, 1)
                ' Data points start at record 4, because posicion begins at 3 and is raised before
                ' each FilePut. Record 1 holds only the marker apk = 9, and records 2 and 3 are
                ' not written here.
                posicion = 3
                ini_linea = 0

                Do

                    lectura_linea = LineInput(numero_fich_rasante)
                    ini_linea += 1
                    longitud_documento = Len(lectura_linea)

                    ' In this layout the first empty line ends the reading even if the file goes
                    ' on; the RES layout skips empty lines instead.
                    If longitud_documento = 0 Then Exit Do                                  'final de fichero
                    If Mid$(lectura_linea, 1, 1) = "#" Then Continue Do                     'salta lineas comentario

                    'convierte a variables la linea leida
                    cara_ini = 1
                    contador = 0
                    cadena_divide = ""
                    ' Splits the line at spaces, commas and every character below code 33, so tabs
                    ' and runs of separators count as one break. Tokens go to lectura(1) upward.
                    ' lectura is cleared after each stored line, so a field missing from a short
                    ' line reads as empty. More than 30 tokens do not fit in lectura.
                    Do
                        caracter1 = Mid$(lectura_linea, cara_ini, 1)
                        ord_ascii = Asc(caracter1)
                        If ((caracter1 = " " Or caracter1 = ",") Or ord_ascii < 33) Then
                            cara_ini = cara_ini + 1
                            If cara_ini <= longitud_documento Then Continue Do
                        Else
                            contador = contador + 1
convierte_palabra:
                            caracter1 = Mid$(lectura_linea, cara_ini, 1)                    'convierte a palabra
                            ord_ascii = Asc(caracter1)
                            If ((caracter1 = " " Or caracter1 = ",") Or ord_ascii < 33) Then
                                cadena_divide = ""
                                Continue Do
                            End If
                            cadena_divide = cadena_divide + caracter1
                            lectura(contador) = cadena_divide
                            cara_ini = cara_ini + 1
                            If cara_ini <= longitud_documento Then GoTo convierte_palabra

                        End If
                        Exit Do
                    Loop
                    'fin*****

                    'Inicializa Variables
                    kensale = 0 : kvnap = 0 : kenentra = 0 : kvzapata = 0
                    varaacota = 0 : varcota = 0 : plz = 0 : varhcota = 0

                    'convierte numero lectura por formato ingles
                    For i = 1 To 8
                        ' Val reads only a period as decimal point and stops at the first other
                        ' character, so fields pass through rutina_punto before they are
                        ' converted.
                        palabra = lectura(i) : rutina_punto()
                        lectura(i) = palabra
                    Next i

                    'esta es la entrada buena.
                    posicion = posicion + 1
                    'pasar de entrada a registro fijo
                    leido.apk = Val(lectura(1))
                    leido.acota = Val(lectura(2))
                    leido.akv = Val(lectura(8))
                    leido.alongi = 0
                    leido.apenentra = Val(lectura(7))
                    leido.apensale = 0
                    leido.apkinitram = 0
                    leido.apkfintram = 0
                    leido.columna1 = lectura(8)
                    leido.columna2 = lectura(3)
                    leido.columna3 = lectura(5)
                    FilePut(numfichmedioalza, leido, posicion)
                    For i = 1 To 8
                        lectura(i) = ""
                    Next i

                Loop Until (EOF(numero_fich_rasante)) = True
                FileClose(numero_fich_rasante)


                '***** entrando al estudio de linea   > tramo de linealidad (k<>)

                For k = 5 To (posicion - 1)

                    'hacia atras ?=> lee puntos  3-4-5
                    FileGet(numfichmedioalza, leido, k - 1)
                    leido_k = leido.apk
                    leido_minu = leido.acota
                    'este leido
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    anterior_long = leido.akv
                    'hacia adelantes ?=> lee puntos  6 y 7
                    FileGet(numfichmedioalza, leido, k + 1)
                    posterior_k = leido.apk
                    posterior_minu = leido.acota

                    'calcula pendientes atras y adelante
                    pke = (anterior_minu - leido_minu) / (anterior_k - leido_k) * 100
                    ' Grades are in percent: level change over chainage change, times 100.
                    pks = (posterior_minu - anterior_minu) / (posterior_k - anterior_k) * 100

                    'entra a evaluar cuando la pendiente atras=adelante con ex>0 y con km en igual letra situado a la der.del verificador
                    If Math.Round(pke, 2) = Math.Round(pks, 2) And anterior_long = 0 Then

                        ' Removal shifts every record after k down one slot, up to posicion; the
                        ' old copy left in the last slot lies beyond the new posicion.
                        For i = k + 1 To posicion                  'problema pendiente
                            'rutina pasa para la izquierda el punto k-1
                            FileGet(numfichmedioalza, leido, i)
                            FilePut(numfichmedioalza, leido, i - 1)
                        Next i
                        posicion = posicion - 1
                        ' Decrementing k makes the loop test the same slot again, now holding the
                        ' point that followed the removed one, so a run of several points on one
                        ' grade is removed completely.
                        k = k - 1
                        'fin de la rutina de pasar
                    Else
                    End If

                Next k

                '***** metiendo incremnt en campos entra y sale y longitudes laterales

                For k = 4 To (posicion - 1)                                             'lee arranques
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    anterior_long = leido.akv
                    desdeentra = leido.apenentra
                    columna1 = Val(leido.columna2)                                      'pon longitud del salto
                    fila1 = Val(leido.columna3)

                    'busca punto posterior
                    FileGet(numfichmedioalza, leido, k + 1)                                 'lee saltos
                    posterior_k = leido.apk
                    posterior_minu = leido.acota
                    hastaentra = leido.apenentra
                    kensale = leido.apensale
                    posterior_long = leido.akv
                    'rutina para ver si entra a la derecha o izquierda
                    If (hastaentra - desdeentra) < 0 Then anterior_long = anterior_long * -1

                    'SKEP3 > arranques con kv=0  o porQUE no con KV la mayoria de los puntos
                    If k = 4 Then
                        If anterior_long = 0 Then

                            'anotamos las entradas y salidas y longitudes en campo de entradas y salidas lineales. = SOLO PARA ARRANQUE

                            FileGet(numfichmedioalza, leido, k)
                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.akv = 0                               'como anotacion ponemos zapata en la variable kv
                            leido.alongi = 0
                            ' For a first point with zero kv, entry and exit both take the next
                            ' point's entry.
                            leido.apenentra = hastaentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)


                            varaacota = desdeentra
                            ' The jump also skips the last-point block below, so that block is not
                            ' applied when record 4 is the next-to-last point.
                            GoTo metiendo_incre
                        End If


                        If anterior_long <> 0 Then

                            'anotamos las entradas y salidas y longitudes en campo de entradas y salidas lineales. = SOLO PARA ARRANQUE

                            FileGet(numfichmedioalza, leido, k)
                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.akv = anterior_long
                            ' Horizontal length is field 5 minus field 3 of the row, e.g. 20 -
                            ' 12.5 = 7.5.
                            leido.alongi = fila1 - columna1             'anotamos la LongitudF (columna3)-longitudI (columna2)
                            leido.apenentra = desdeentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)


                            GoTo metiendo_incre
                        End If
                    End If


                    If k <> 4 Then
                        'anotamos las entradas y salidas y longitudes en campo de entradas y salidas lineales.

                        If anterior_long <> 0 Then
                            FileGet(numfichmedioalza, leido, k)                     ' leer linea

                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.akv = anterior_long                               'metemos la longitud linea vertical
                            leido.alongi = fila1 - columna1                         'metemos la longitud horizontal
                            leido.apenentra = desdeentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)
                        End If
                        ' With zero kv, akv is left as it was read.
                        If anterior_long = 0 Then
                            FileGet(numfichmedioalza, leido, k)
                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.alongi = 0                                        'como las dos marchan con cota relativa igual,el vhivel se mantiene=n
                            leido.apenentra = desdeentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)
                        End If
                    End If
                    'ultima entrada
                    If k = (posicion - 1) Then

                        'meter la salida del ultimo punto   .............. k es el anteultimo + 1

                        FileGet(numfichmedioalza, leido, k + 1)                     'leemos el ultimo

                        leido.apk = posterior_k      'metemos las dimensiones
                        leido.acota = posterior_minu
                        leido.alongi = 0
                        leido.apenentra = hastaentra
                        ' The last point has no exit; hastaentra here is its own entry value.
                        leido.apensale = 0
                        leido.apkinitram = 0
                        leido.apkfintram = 0
                        FilePut(numfichmedioalza, leido, k + 1)

                    End If

metiendo_incre:
                Next k

                ' ***** metiendo paneles

                For k = 4 To posicion - 1
                    'principio de la linea: anotar entradas -incre- en tramo

                    If k > 4 Then                                                       'leemos linea anterior
                        FileGet(numfichmedioalza, leido, k - 1)
                        leido_k = leido.apk
                        salvaminu = leido.alongi
                        libre = leido.apkfintram
                    End If

                    FileGet(numfichmedioalza, leido, k + 1)                             'leemos la posterior
                    posterior_k = leido.apk
                    posterior_long = leido.alongi

                    ' For k = 4 this reads record 3, whose values the first-point branch does not
                    ' use.
                    FileGet(numfichmedioalza, leido, k - 1)
                    leido_k = leido.apk
                    salvaminu = leido.alongi
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    salvalong = leido.alongi

                    ' The first point's panel starts at its own chainage. It ends at the next
                    ' point's chainage less half the next point's horizontal length; e.g. next at
                    ' 300 with length 20 ends at 290.
                    If k = 4 Then
                        altura_k = anterior_k
                        If posterior_long = 0 Then genera = posterior_k
                        If posterior_long <> 0 Then
                            genera = posterior_k - (posterior_long / 2)
                        End If

                    End If
                    If k <> 4 Then

                        ' A point with no horizontal length starts where the previous point's half
                        ' length ends (previous at 200 with length 10 gives 205). When the
                        ' previous length is also 0, it starts at its own chainage.
                        If salvalong = 0 Then
                            If salvaminu = 0 Then
                                altura_k = anterior_k
                            Else
                                altura_k = leido_k + (salvaminu / 2)
                            End If
                            If posterior_long = 0 Then genera = posterior_k
                            If posterior_long <> 0 Then
                                genera = posterior_k - (posterior_long / 2)
                            End If


                        End If
                        ' A point with a horizontal length gets a panel centred on itself, e.g.
                        ' 250 with length 10 gives 245 to 255.
                        If salvalong <> 0 Then
                            altura_k = anterior_k - (salvalong / 2)
                            genera = anterior_k + (salvalong / 2)
                        End If
                    End If

                    'carga el final del tramo anterior
                    FileGet(numfichmedioalza, leido, k)
                    leido.apkinitram = altura_k
                    leido.apkfintram = genera
                    FilePut(numfichmedioalza, leido, k)

                Next k

                'caso especial del arranque
                FileGet(numfichmedioalza, leido, posicion)
                leido.apkinitram = genera
                leido.apkfintram = leido.apk
                FilePut(numfichmedioalza, leido, posicion)


            End If

            '***** RESUMEN *************************************************
            If UCase(Mid$(cadena_original, Len(cadena_original) - 2, 3)) = "RES" Then

                numero_fich_rasante = FreeFile()
                FileOpen(numero_fich_rasante, cadena_original, OpenMode.Input)              'apertura P.Enty

                totalbytes = Len(leido)                                                     'apertura Intermedio
                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , totalbytes)

                leido.apk = 9                                                               '(p.amz KILOMETRICO DE PARTIDA)-3000
                FilePut(numfichmedioalza, leido, 1)
                posicion = 3
                ini_linea = 0

                Do
                    lectura_linea = LineInput(numero_fich_rasante)
                    'si linea/dato con primera letra casquilla te salas todo el rollo panel
                    If lectura_linea <> "" Then
                        caracter1 = Mid$(lectura_linea, 1, 1)
                        ord_ascii = Asc(caracter1)
                        ' A form-feed character (code 12) at the start of a line ends the current
                        ' section. Data rows after it are ignored until the next PENDIENTE
                        ' LONGITUD header.
                        If ord_ascii = 12 Then
                            alzada_portante = False
                            GoTo elimina_triangulos
                        End If
                    End If

                    ini_linea += 1
                    longitud_documento = Len(lectura_linea)

                    ' Empty lines are skipped here rather than ending the read.
                    If longitud_documento = 0 Then Continue Do

                    'convierte a variables la linea leida
                    cara_ini = 1
                    contador = 0
                    cadena_divide = ""
                    Do
                        caracter1 = Mid$(lectura_linea, cara_ini, 1)
                        ord_ascii = Asc(caracter1)
                        If ((caracter1 = " " Or caracter1 = ",") Or ord_ascii < 33) Then
                            cara_ini = cara_ini + 1
                            If cara_ini <= longitud_documento Then Continue Do
                        Else
                            contador = contador + 1
convierte_palabra2:
                            caracter1 = Mid$(lectura_linea, cara_ini, 1)
                            ord_ascii = Asc(caracter1)
                            If ((caracter1 = " " Or caracter1 = ",") Or ord_ascii < 33) Then
                                cadena_divide = ""
                                Continue Do
                            End If
                            cadena_divide = cadena_divide + caracter1
                            lectura(contador) = cadena_divide

                            cara_ini = cara_ini + 1
                            If cara_ini <= longitud_documento Then GoTo convierte_palabra2
                        End If
                        Exit Do
                    Loop
                    'fin*****

                    'Aqui veo si en la primera columna hay la palabra PENDIENTE
                    If Trim(lectura(1)) = "PENDIENTE" And Trim(lectura(2)) = "LONGITUD" Then
                        alzada_portante = True

                        ' The two lines after the header are read and discarded.
                        lectura_linea = LineInput(numero_fich_rasante)
                        lectura_linea = LineInput(numero_fich_rasante)
                    ElseIf Val(lectura(1)) = 0 And Val(lectura(2)) = 0 Then
                        alzada_portante = False
                        Continue Do
                    Else

                        'encaso de alzado linderos vale con la 1a columna de lectura porque la cota no sirve.
                        kensale = 0 : kvnap = 0 : kenentra = 0 : kvzapata = 0
                        varaacota = 0 : varcota = 0 : plz = 0
                        For i = 1 To 10
                            palabra = lectura(i) : rutina_punto()
                            lectura(i) = palabra
                        Next i

                        ' Rows are stored only between a header and the next closing line; rows
                        ' outside a section are read and dropped.
                        If alzada_portante = False Then Continue Do

                        ' posicion is 3 only for the first row stored from the whole file, not for
                        ' the first row of each section. That row takes chainage and level from
                        ' fields 1 and 2; all later rows take them from fields 4 and 5.
                        If posicion = 3 Then
                            kvnap = Val(lectura(1))
                            varcota = Val(lectura(2))
                            pklz = 0
                            kenentra = 0
                            varhcota = 0
                        End If

                        If posicion <> 3 Then
                            kvnap = Val(lectura(4))                    'kilometrico de linealidad
                            varcota = Val(lectura(5))                  'cota del momento
                            pklz = Val(lectura(2))                     'longitud para calcualar pendientes
                            kenentra = Val(lectura(1))                 'punto de entrada y salida lineal
                            varhcota = Val(lectura(3))                 'caso de tenr diagonal
                            columna1 = Val(lectura(6)) 'longitud vertical
                            ' These are set only for rows after the first. The first row stores
                            ' Str(0) in columna2 and columna3, because columna1 and fila1 still
                            ' hold their default 0.
                            fila1 = Val(lectura(8)) 'longitud horizontal

                        End If

                        posicion = posicion + 1
                        'pasar de entrada a registro fijo
                        leido.apk = kvnap
                        leido.acota = varcota
                        leido.akv = varhcota
                        leido.alongi = pklz
                        leido.apenentra = kenentra
                        leido.apensale = 0
                        leido.apkinitram = 0
                        leido.apkfintram = 0
                        ' Implicit Double-to-String conversion follows the current culture; this
                        ' text is passed through rutina_punto before Val when it is read back.
                        leido.columna1 = varhcota
                        ' Str always writes a period as decimal point and a leading space before
                        ' non-negative numbers, and Val reads both back.
                        leido.columna2 = Str(columna1)
                        leido.columna3 = Str(fila1)
                        FilePut(numfichmedioalza, leido, posicion)


                    End If
elimina_triangulos:
                Loop Until (EOF(numero_fich_rasante)) = True
                FileClose(numero_fich_rasante)

                '***** entrando al estudio de linea   > tramo de linealidad (k<>)

                For k = 5 To (posicion - 1)

                    'hacia atras ?=> lee puntos  3-4-5
                    FileGet(numfichmedioalza, leido, k - 1)
                    leido_k = leido.apk
                    leido_minu = leido.acota
                    'este leido
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    anterior_long = leido.akv
                    'hacia adelantes ?=> lee puntos  6 y 7
                    FileGet(numfichmedioalza, leido, k + 1)
                    posterior_k = leido.apk
                    posterior_minu = leido.acota

                    'calcula pendientes atras y adelante
                    pke = (anterior_minu - leido_minu) / (anterior_k - leido_k) * 100
                    pks = (posterior_minu - anterior_minu) / (posterior_k - anterior_k) * 100

                    'entra a evaluar cuando la pendiente atras=adelante con ex>0 y con km en igual letra situado a la der.del verificador
                    If Math.Round(pke, 2) = Math.Round(pks, 2) And anterior_long = 0 Then

                        For i = k + 1 To posicion                  'problema pendiente
                            'rutina pasa para la izquierda el punto k-1
                            FileGet(numfichmedioalza, leido, i)
                            FilePut(numfichmedioalza, leido, i - 1)
                        Next i
                        posicion = posicion - 1
                        k = k - 1
                        'fin de la rutina de pasar
                    Else
                    End If

                Next k

                '***** metiendo incremnt en campos entra y sale y longitudes laterales

                For k = 4 To (posicion - 1)
                    'lee arranques
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    desdeentra = leido.apenentra
                    palabra = leido.columna1 : rutina_punto()
                    anterior_long = Val(palabra)
                    palabra = leido.columna2 : rutina_punto()
                    columna1 = Val(palabra)
                    palabra = leido.columna3 : rutina_punto()
                    fila1 = Val(palabra)
                    FileGet(numfichmedioalza, leido, k + 1)                             'lee saltos

                    If k <> posicion - 1 Then
                        posterior_k = leido.apk
                        posterior_minu = leido.acota
                        hastaentra = leido.apenentra
                        kensale = leido.apensale
                        posterior_long = leido.akv
                    End If

                    'para el ultimo punto en cota
                    If k = posicion - 1 Then
                        posterior_k = leido.alongi
                        hastaentra = leido.apenentra
                        palabra = leido.columna1 : rutina_punto()
                        posterior_minu = Val(palabra)
                    End If

                    'Recuperamos los datos de entrada y salida del primer triangulo.
                    If k = 4 Then
                        FileGet(numfichmedioalza, leido, k)
                        leido.apk = anterior_k
                        leido.acota = anterior_minu
                        leido.alongi = 0
                        leido.apenentra = desdeentra
                        leido.apensale = hastaentra

                        leido.apkinitram = 0
                        leido.apkfintram = 0
                        FilePut(numfichmedioalza, leido, k)
                    End If

                    If k <> 4 Then

                        If anterior_long <> 0 Then
                            FileGet(numfichmedioalza, leido, k)                     ' leer linea
                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.alongi = fila1 - columna1
                            leido.apenentra = desdeentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)
                        End If

                        If anterior_long = 0 Then
                            FileGet(numfichmedioalza, leido, k)
                            leido.apk = anterior_k
                            leido.acota = anterior_minu
                            leido.alongi = 0
                            leido.apenentra = desdeentra
                            leido.apensale = hastaentra
                            leido.apkinitram = 0
                            leido.apkfintram = 0
                            FilePut(numfichmedioalza, leido, k)
                        End If

                    End If

                    'ultima entrada
                    If k = posicion - 1 Then

                        'meter la salida del ultimo punto   .............. k es el anteultimo + 1
                        FileGet(numfichmedioalza, leido, k + 1)                     'leemos el ultimo
                        leido.apk = posterior_k                                    'metemos las dimensiones
                        leido.acota = posterior_minu
                        leido.alongi = 0
                        leido.apenentra = hastaentra
                        leido.apensale = 0
                        leido.apkinitram = 0
                        leido.apkfintram = 0
                        FilePut(numfichmedioalza, leido, k + 1)
                    End If

                Next k

                '***** metiendo paneles   ***********************************

                For k = 4 To posicion - 1                                   'principio de la linea: anotar entradas -incre- en tramo

                    If k > 4 Then                                           'leemos linea anterior
                        FileGet(numfichmedioalza, leido, k - 1)
                        leido_k = leido.apk
                        salvaminu = leido.alongi
                        libre = leido.apkfintram
                    End If

                    FileGet(numfichmedioalza, leido, k + 1)                'leemos la posterior
                    posterior_k = leido.apk
                    posterior_long = leido.alongi

                    FileGet(numfichmedioalza, leido, k - 1)                ' entrada
                    leido_k = leido.apk
                    salvaminu = leido.alongi
                    FileGet(numfichmedioalza, leido, k)
                    anterior_k = leido.apk
                    anterior_minu = leido.acota
                    salvalong = leido.alongi

                    If k = 4 Then                                           'tramo inicial
                        altura_k = anterior_k
                        If posterior_long = 0 Then genera = posterior_k
                        If posterior_long <> 0 Then genera = posterior_k - (posterior_long / 2)
                    End If
                    If k <> 4 Then
                        If salvalong = 0 Then
                            If salvaminu = 0 Then
                                altura_k = anterior_k
                            Else
                                altura_k = leido_k + (salvaminu / 2)
                            End If
                            If posterior_long = 0 Then
                                genera = posterior_k
                            End If
                            If posterior_long <> 0 Then
                                genera = posterior_k - (posterior_long / 2)
                            End If
                        End If
                        If salvalong <> 0 Then
                            altura_k = anterior_k - (salvalong / 2)
                            genera = anterior_k + (salvalong / 2)
                        End If
                    End If
                    'carga el final del tramo anterior
                    FileGet(numfichmedioalza, leido, k)
                    leido.apkinitram = altura_k
                    leido.apkfintram = genera
                    FilePut(numfichmedioalza, leido, k)
                Next

                'caso especial del arranque
                FileGet(numfichmedioalza, leido, posicion)
                leido.apkinitram = genera
                leido.apkfintram = leido.apk
                FilePut(numfichmedioalza, leido, posicion)

            End If

            'Solo hay 4 triangulos = Linderos
            If posicion <= 4 Then
                mensaje(frase27 + nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            '- Si la poligonal tiene más de 4 triangulos
            If posicion > 4 Then

1160:
                ' Copies records 4 to posicion inclusive, last point included, into alistalza in
                ' file order, refilling the same elementoalza for each point.
                For k = 4 To posicion
                    FileGet(numfichmedioalza, leido, k)

                    elementoalza.mapk = leido.apk
                    elementoalza.macota = leido.acota
                    elementoalza.makv = leido.akv
                    elementoalza.malongi = leido.alongi
                    elementoalza.mapenentra = leido.apenentra
                    elementoalza.mapensale = leido.apensale
                    elementoalza.mapkinitram = leido.apkinitram
                    elementoalza.mapkfintram = leido.apkfintram
                    alistalza.Add(elementoalza)


                Next
            End If

            Finally
            If numero_fich_rasante <> 0 Then
            FileClose(numfichmedioalza)
            FileClose(numero_fich_rasante)
            End If
            End Try
        End If
    End Sub

End Class
