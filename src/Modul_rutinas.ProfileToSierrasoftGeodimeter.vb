' Converts a vertical alignment held as fixed-size records in an open random-access file into two
' text export formats, and loads and queries a horizontal alignment kept in another random-access
' file. Every routine treats records 1 to 3 as a header area and reads or writes alignment
' elements from record 4 up to a count passed by reference. The two export routines walk records 4
' to totinterAlza, format numbers with Format and pass each text through rutpunto before writing,
' then show a message built from leeretiqueta labels. cargar_planta fills the plan file that
' calcula_posicion_XY later searches. Both plan routines hand element data to analiza_recta,
' analiza_circulo and analiza_rep_clotoide through module-level variables (pktraz, xtraz, ytraz,
' aztraz, longitraz and others) and read each result back from xsal, ysal and azsal.
Partial Module Modul_rutinas

    ''' <summary>
    ''' Writes the vertical alignment as a SIERRASOFT text block to the file named by nomalzado2tot,
    ''' replacing its contents, while fichAlza only supplies the axis name. numfichmedio must
    ''' already be open for random access with regismedioalza records, and totinterAlza is the last
    ''' record to export.
    ''' </summary>
    Sub converalza_a_SIERRASOFT(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)

        Dim registro As regismedioalza
        Dim indice, desconta As Integer
        Dim altura, canal, cota As Double
        Dim pkinitram, pkfintram As Double
        Dim palabrafrase0, palabrafrase, Linea As String
        Dim longitud As Double
        Dim puntoinic, azacu As Double
        Dim fichsierrasoft, sentido, sentido1, postotal As String
        Dim numfich1, numfich2, contafich As Integer

        registro = New regismedioalza

        palabrafrase0 = leeretiqueta("conver_ejes", "frase0")
        palabrafrase = leeretiqueta("conver_ejes", "frase157")

        numfich1 = numfichmedio
        contafich = totinterAlza

        ' FreeFile gives an unused file number, so the output does not clash with the record file
        ' that is already open.
        numfich2 = FreeFile()
        FileOpen(numfich2, nomalzado2tot, OpenMode.Output)


        Dim nombrefich As String
        nombrefich = ""
        halla_solo_nombre(fichAlza, nombrefich)

        ' Record 4 is the first vertex, and its station becomes START_STATION, so the axis begins
        ' at the first exported point.
        FileGet(numfichmedio, registro, 4)
        puntoinic = registro.apk
        postotal = Format((puntoinic), "0.000")
        rutpunto(postotal)

        fichsierrasoft = "HEADER"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  VERSION 1.0"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  SYSTEM ""SIERRASOFT GEOMATICS 2000"""
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  SEPARATOR ','"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  TERMINATOR ';'"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "END HEADER"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = ""
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "AXIS"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  NAME """ + nombrefich + """"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  VISIBLE TRUE"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  ACTIVE TRUE"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  LOCK FALSE"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  START_STATION " + postotal
        PrintLine(numfich2, fichsierrasoft)


        fichsierrasoft = ""
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "  VERTICAL_ALIGNMENT"
        PrintLine(numfich2, fichsierrasoft)

        ' Each vertex becomes one line 'type,station,elevation,-akv;'. Example: apk 1250.5, acota
        ' 102.3 and akv 3000 give type 2 and the fields 1250.500, 102.300 and -3000.000 before
        ' rutpunto. If totinterAlza is below 4 the loop body never runs, and only the header and
        ' footer are written.
        For indice = 4 To contafich
            FileGet(numfich1, registro, indice)

            puntoinic = registro.apk
            cota = registro.acota
            longitud = registro.alongi
            azacu = registro.apenentra
            canal = registro.apensale
            altura = registro.akv
            pkinitram = registro.apkinitram
            pkfintram = registro.apkfintram

            ' A zero akv marks a vertex without a vertical curve and writes type 0. Any other
            ' value writes type 2.
            If altura = 0 Then
                desconta = 0
            Else
                desconta = 2
            End If

            ' The sign of akv is flipped before writing, so a positive value in the record comes
            ' out negative in the file.
            altura = -altura
            sentido = Trim(Str(desconta))

            postotal = Format((puntoinic), "0.000")
            rutpunto(postotal)

            Linea = Format((cota), "0.000")
            rutpunto(Linea)

            sentido1 = Format((altura), "0.000")
            rutpunto(sentido1)

            fichsierrasoft = "    " + sentido + "," + postotal + "," + Linea + "," + sentido1 + ";"
            PrintLine(numfich2, fichsierrasoft)

        Next

        fichsierrasoft = "  END VERTICAL_ALIGNMENT"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = ""
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "END AXIS"
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = ""
        PrintLine(numfich2, fichsierrasoft)

        fichsierrasoft = "END GDX"
        PrintLine(numfich2, fichsierrasoft)

        ' The output is closed before the message, so the file is complete when the user sees it.
        ' The record file stays open for the caller.
        FileClose(numfich2)

        mensaje(palabrafrase, "A", palabrafrase0, respuesta)



    End Sub




    ''' <summary>
    ''' Writes the vertical alignment as numbered code lines (15= name, 80= station, 39= elevation,
    ''' 84= curve value) to fichAlza, with "#2" appended when the name does not already end so. The
    ''' file is opened for output, so an existing file of that name is overwritten. Records are read
    ''' from the already open numfichmedio, from 4 to totinterAlza, and stations and elevations are
    ''' formatted with four decimals.
    ''' </summary>
    Sub converalza_a_GEODIMETER3D(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)

        Dim registro As regismedioalza
        Dim indice As Integer
        Dim altura, altura0, canal, canalant, cota, valor As Double
        Dim palabrafrase0, palabrafrase, Linea As String
        Dim longitud As Double
        Dim fichsierrasoft, sentido, sentido1, postotal, prolink As String
        Dim numfich1, numfich2, contafich As Integer

        registro = New regismedioalza

        palabrafrase0 = leeretiqueta("conver_ejes", "frase0")
        palabrafrase = leeretiqueta("conver_ejes", "frase157")

        numfich1 = numfichmedio
        contafich = totinterAlza



        ' A name shorter than two characters gives Mid a start below 1, which raises an error.
        prolink = Mid(fichAlza, Len(fichAlza) - 1, 2)            ' el prolink del archivo .al
        If prolink <> "#2" Then fichAlza = fichAlza + "#2"     '  se aañade el prolink al archivo .al

        numfich2 = FreeFile()
        FileOpen(numfich2, fichAlza, OpenMode.Output)

        Dim nombre As String
        nombre = ""
        halla_solo_nombre(fichAlza, nombre)

        Dim nombrefich, ruta As String
        nombrefich = ""
        ruta = nombre
        ' Scans from the end for the last backslash, then keeps the text after it without its last
        ' two characters. If nombre has no backslash, nombrefich keeps its initial value.
        For indice = Len(ruta) To 1 Step -1
            If Mid(ruta, indice, 1) = "\" Then
                nombrefich = Mid(ruta, indice + 1, Len(ruta) - indice - 2)
                Exit For
            End If
        Next

        fichsierrasoft = "15=" + nombrefich
        PrintLine(numfich2, fichsierrasoft)

        ' Holds the formatted end station of the last curve written. It starts empty, so the first
        ' intermediate vertex without a curve is always written.
        Dim azimutantstart As String
        azimutantstart = ""

        ' The first and last records are written only as plain points, even if they carry a curve
        ' length. Intermediate records are written either as a point or as a curve. When
        ' totinterAlza equals 4, the single record is both first and last and is written twice.
        For indice = 4 To contafich
            FileGet(numfichmedio, registro, indice)


            cota = registro.apk
            altura0 = registro.acota
            longitud = registro.alongi
            canal = registro.apenentra
            canalant = registro.apensale
            altura = registro.akv

            '------------------------------------------------------------  
            postotal = Format((cota), "0.0000")
            rutpunto(postotal)

            Linea = Format((altura0), "0.0000")
            rutpunto(Linea)

            sentido1 = Format((longitud), "0.0000")
            rutpunto(sentido1)

            If indice = 4 Then

                fichsierrasoft = "80=" + postotal
                PrintLine(numfich2, fichsierrasoft)
                fichsierrasoft = "39=" + Linea
                PrintLine(numfich2, fichsierrasoft)
            End If
            '--------------------------------------------------------------

            If indice = contafich Then

                fichsierrasoft = "80=" + postotal
                PrintLine(numfich2, fichsierrasoft)
                fichsierrasoft = "39=" + Linea
                PrintLine(numfich2, fichsierrasoft)
            End If

            '--------------------------------------------------------------


            If ((indice <> 4) And (indice <> contafich)) Then

                ' An intermediate vertex without a curve is written unless its station text equals
                ' the tangent end written for the previous curve, so a vertex that coincides with
                ' that end is not repeated and no two points share a station.
                If ((longitud = 0) And (azimutantstart <> postotal)) Then

                    fichsierrasoft = "80=" + postotal
                    PrintLine(numfich2, fichsierrasoft)
                    fichsierrasoft = "39=" + Linea
                    PrintLine(numfich2, fichsierrasoft)
                End If

                '-------------------------------------------------------------------------------
                If longitud <> 0 Then

                    valor = cota - (longitud / 2)
                    sentido = Format((valor), "0.0000")
                    rutpunto(sentido)

                    fichsierrasoft = "80=" + sentido
                    PrintLine(numfich2, fichsierrasoft)

                    valor = altura0 - ((longitud / 2) * (canal / 100))
                    sentido = Format((valor), "0.0000")
                    rutpunto(sentido)

                    fichsierrasoft = "39=" + sentido
                    PrintLine(numfich2, fichsierrasoft)

                    ' With akv = 5000 the value is 1/10000 = 0.0001, written with nine
                    ' decimals. akv must be nonzero whenever alongi is nonzero.
                    valor = 1 / (2 * altura)
                    sentido = Format((valor), "0.000000000")
                    rutpunto(sentido)

                    ' The 84= line sits between the start and end points of the curve it belongs
                    ' to.
                    fichsierrasoft = "84=" + sentido
                    PrintLine(numfich2, fichsierrasoft)

                    valor = cota + (longitud / 2)
                    sentido = Format((valor), "0.0000")
                    rutpunto(sentido)

                    fichsierrasoft = "80=" + sentido
                    PrintLine(numfich2, fichsierrasoft)

                    ' azimutantstart keeps the station text of this tangent end for the check on
                    ' the next vertex without a curve.
                    azimutantstart = sentido

                    valor = altura0 + ((longitud / 2) * (canalant / 100))
                    sentido = Format((valor), "0.0000")
                    rutpunto(sentido)

                    fichsierrasoft = "39=" + sentido
                    PrintLine(numfich2, fichsierrasoft)


                End If

            End If

        Next

        '-------------------------------------------------------------------  

        FileClose(numfich2)

        mensaje(palabrafrase, "A", palabrafrase0, respuesta)

        '**************************************************
        'Se convierte un alzado a geodimeter 3d



    End Sub

    '***************************************************************************************
    Private Sub cargar_planta(ByVal fichPlan As String, ByVal numfichmedioplan As Integer, ByRef totmedioplan As Integer)

        ' Reads a plan text file into the random-access plan file numfichmedioplan. Record 1 gets
        ' a marker value, records 2 and 3 are not written here, and each element line is appended
        ' from record 4 on. totmedioplan is returned as the last record written. A blank fichPlan
        ' jumps straight to the end and leaves totmedioplan as passed in.
        Dim cadena(10) As String
        Dim caracterletras As String
        Dim Contador1, Contador2, contadorpal As Integer
        Dim contaletras As Integer
        Dim Linea As String
        Dim longilinea As Double
        Dim longipeq, longiacu As Integer
        Dim tipomatriz As Integer
        Dim registro As regismedioplanta
        Dim pkmini, coxi, coyi, azdestraz, radiomini, parammedio As Double
        Dim cox, coy, azdes As Double

        Dim k, k11 As Integer
        Dim letra As String

        registro = New regismedioplanta

        If Trim(fichPlan) = "" Then
            GoTo primermedio
        End If

        k11 = FreeFile()
        FileOpen(k11, fichPlan, OpenMode.Input)
        ' The input file is opened before Try, so Finally closes it only once opening has
        ' succeeded.
        Try


        '''""' lee y separa el documento de planta
        '''''  estos documentos solo tienen una linea por elemento lineal y carecen de prolink

        registro.ppk = 9
        FilePut(numfichmedioplan, registro, 1)
        ' Starting the count at 3 makes the first FilePut below land on record 4, where the other
        ' routines start reading.
        totmedioplan = 3

        longiacu = 0
        contadorpal = 0
        contaletras = 0
        Contador2 = 0

        Do

            Linea = LineInput(k11)

            Contador2 = Contador2 + 1
            ' The first two lines of the text file are read but not parsed.
            If Contador2 < 3 Then
                GoTo no_dimensiona
            End If


            longilinea = Len(Linea)

            ' con esta columna de instrucciones se divide la linea del macro en palabras
            Contador1 = 1
            longipeq = 0
            letra = ""

            Do

                caracterletras = Mid(Linea, Contador1, 1)
                contaletras = Asc(caracterletras)  'obtengo el código ASCII del carácter que ha llegado
                ' subir el contador interior cuando se llega al final de la palabra
                ' y precian caracteres codigo 32,44 o caracteres de validez menor que 33
                If (caracterletras = " ") Or (caracterletras = ",") Or (contaletras < 33) Then

                    Contador1 = Contador1 + 1
                    If Contador1 <= longilinea Then
                        GoTo aQui
                    End If

                    Exit Do
                End If
                longipeq = longipeq + 1
                Do


                    caracterletras = Mid(Linea, Contador1, 1)
                    contaletras = Asc(caracterletras)

                    'contador interior, en el limite entre palabras
                    If (caracterletras = " ") Or (caracterletras = ",") Or (contaletras < 33) Then
                        letra = ""
                        GoTo aQui
                    End If

                    'si es una letra, se va escribiendo
                    letra = letra + caracterletras
                    cadena(longipeq) = letra

                    Contador1 = Contador1 + 1

                Loop Until Contador1 > longilinea

                'contador exterior, que acumula palabras hasta alcanzar la totalidad de la linea

                Exit Do


aQui:
            Loop Until Contador1 > longilinea

            ' Each of the ten words passes through rutina_punto by way of the module variable
            ' palabra, which is then read back into cadena.
            k = 1

            Do
                'llamada rutina punto
                palabra = cadena(k)
                rutina_punto()
                cadena(k) = palabra

                k = k + 1
            Loop Until k > 10

            ' An unrecognised keyword leaves tipomatriz at its value from the previous line, or 0
            ' for the first line.
            If Trim(cadena(1)) = "rec" Then tipomatriz = 1
            If Trim(cadena(1)) = "cir" Then tipomatriz = 2
            If Trim(cadena(1)) = "clo" Then tipomatriz = 3

            registro.ptipo = tipomatriz
            ' Val reads numbers with '.' as the decimal separator whatever the system culture, and
            ' yields 0 for a missing word. Word order is keyword, station, X, Y, azimuth, length,
            ' radius, parameter.
            registro.ppk = Val(cadena(2))
            registro.pxx = Val(cadena(3))
            registro.pyy = Val(cadena(4))
            registro.paz = Val(cadena(5))
            registro.plongi = Val(cadena(6))
            registro.pradio = Val(cadena(7))
            registro.pparam = Val(cadena(8))

            totmedioplan = totmedioplan + 1

            FilePut(numfichmedioplan, registro, totmedioplan)

            ' Clearing cadena stops a shorter next line from inheriting words of this one.
            k = 1
            Do
                cadena(k) = ""
                k = k + 1

            Loop Until k > 10



no_dimensiona:

        Loop Until EOF(k11)

        ' Takes the element before the final record and, if it is a straight or an arc, computes
        ' its end azimuth. That azimuth replaces paz in the final record. A clothoid, or any other
        ' type, leaves the final record unchanged.
        FileGet(numfichmedioplan, registro, totmedioplan - 1)
        tipomatriz = registro.ptipo
        pkmini = registro.ppk
        coxi = registro.pxx
        coyi = registro.pyy
        longilinea = registro.plongi
        azdestraz = registro.paz
        radiomini = registro.pradio
        parammedio = registro.pparam


        If tipomatriz = 1 Then

            pktraz = pkmini
            xtraz = coxi
            ytraz = coyi
            aztraz = azdestraz
            longitraz = longilinea
            analiza_recta()

            cox = xsal
            coy = ysal
            azdes = azsal

            FileGet(numfichmedioplan, registro, totmedioplan)
            registro.paz = azdes
            FilePut(numfichmedioplan, registro, totmedioplan)

        End If

        If tipomatriz = 2 Then
            pktraz = pkmini
            xtraz = coxi
            ytraz = coyi
            aztraz = azdestraz
            longitraz = longilinea
            radiotraz = radiomini
            analiza_circulo()

            cox = xsal
            coy = ysal
            azdes = azsal

            FileGet(numfichmedioplan, registro, totmedioplan)
            registro.paz = azdes
            FilePut(numfichmedioplan, registro, totmedioplan)
        End If
        Finally
            FileClose(k11)
        End Try

primermedio:

    End Sub

    '********************************************************************************
    '   Subrutina que calcula las coordenadas absolutas del punto NBus a partir
    '   del punto notable anterior
    '**********************************************************************
    Private Sub calcula_posicion_XY(ByVal numfichmedioplan As Integer, ByVal totmedioplan As Integer, ByVal pkbus As Double, ByRef coorxsal As Double, ByRef coorysal As Double, ByRef acimutsal As Double)

        ' Finds the element whose station range [ppk, ppk + plongi) contains pkbus, and returns
        ' the coordinates and azimuth at pkbus through the ByRef outputs. Only records 4 to
        ' totmedioplan - 1 are searched, so the last record serves only as a following element. If
        ' no range contains pkbus, the outputs keep the values passed in. Example: elements at 0
        ' (length 150) and 150 (length 80) with pkbus 200 select the second, with an offset of 50.
        Dim registro As regismedioplanta

        'variables numericas
        Dim pknot, dpk, longinotable, radinot, parametrocurva As Double
        Dim coxnot, coynot, acimutnot As Double
        Dim coy, cox, azdes As Double
        Dim tiponot, tipopost As Integer
        Dim indice As Integer

        registro = New regismedioplanta

        '****************************************************************
        '   Bucle que busca notable a desmontar por encima del punto pkbus

        For indice = 4 To totmedioplan - 1
            If indice < totmedioplan Then
                FileGet(numfichmedioplan, registro, indice + 1)
                tipopost = registro.ptipo
            End If

            FileGet(numfichmedioplan, registro, indice)

            pknot = registro.ppk

            coxnot = registro.pxx
            coynot = registro.pyy
            acimutnot = registro.paz
            radinot = registro.pradio
            parametrocurva = registro.pparam
            longinotable = registro.plongi
            tiponot = registro.ptipo


            ' The upper bound is exclusive, so a station exactly at the end of one element is
            ' handled by the next element.
            If (pknot <= pkbus) And (pkbus < (pknot + longinotable)) Then
                dpk = pkbus - pknot

                ' For a straight or an arc, the analiza routine gets the element's start and the
                ' offset dpk instead of its full length, so xsal, ysal and azsal give the point at
                ' pkbus.
                If tiponot = 1 Then
                    pktraz = pknot
                    xtraz = coxnot
                    ytraz = coynot
                    aztraz = acimutnot
                    longitraz = dpk
                    analiza_recta()

                    cox = xsal
                    coy = ysal
                    azdes = azsal

                    coorxsal = xsal
                    coorysal = ysal
                    acimutsal = azsal

                    Exit For

                End If
                If tiponot = 2 Then

                    pktraz = pknot
                    xtraz = coxnot
                    ytraz = coynot
                    aztraz = acimutnot
                    longitraz = dpk
                    radiotraz = radinot
                    analiza_circulo()

                    cox = xsal
                    coy = ysal
                    azdes = azsal

                    coorxsal = xsal
                    coorysal = ysal
                    acimutsal = azsal

                    Exit For


                End If
                If tiponot = 3 Then

                    ' A zero-length clothoid is skipped, and the search goes on with the next
                    ' record.
                    If longinotable = 0 Then GoTo Otra_vuelta

                    pktraz = pknot
                    xtraz = coxnot
                    ytraz = coynot
                    aztraz = acimutnot
                    longitraz = longinotable
                    radiotraz = radinot
                    paramtraz = parametrocurva

                    ' At the first element, radioanttraz, paramanttraz and trazoant are not set
                    ' here and keep whatever they held before.
                    If indice > 4 Then

                        FileGet(numfichmedioplan, registro, indice - 1)
                        radioanttraz = registro.pradio
                        paramanttraz = registro.pparam
                        If registro.ptipo = 1 Then
                            trazoant = "recta"
                        End If
                        If registro.ptipo = 2 Then
                            trazoant = "arco"
                        End If
                        If registro.ptipo = 3 Then
                            trazoant = "clotoide"
                        End If

                    End If

                    ' indice + 1 is at most totmedioplan, so the following record always lies
                    ' within the written range.
                    FileGet(numfichmedioplan, registro, indice + 1)

                    pkpostraz = registro.ppk
                    radiopostraz = registro.pradio
                    parampostraz = registro.pparam
                    xpostraz = registro.pxx
                    ypostraz = registro.pyy
                    azpostraz = registro.paz

                    If registro.ptipo = 1 Then
                        trazopos = "recta"
                    End If
                    If registro.ptipo = 2 Then
                        trazopos = "arco"
                    End If
                    If registro.ptipo = 3 Then
                        trazopos = "clotoide"
                    End If

                    ' The offset replaces the full length set above, so analiza_rep_clotoide works
                    ' at pkbus. This branch has no Exit For, so later records whose range also
                    ' contains pkbus are still checked.
                    longitraz = pkbus - pknot
                    analiza_rep_clotoide()

                    coorxsal = xsal
                    coorysal = ysal
                    acimutsal = azsal

Otra_vuelta:
                End If
            End If

        Next indice

    End Sub


End Module
