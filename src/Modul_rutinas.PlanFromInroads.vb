' Converts a horizontal alignment file into a random-access file of regismedioplanta records. It
' reads either whitespace-separated text lines (extensions ASC, TXT or PLA) or an InRoads XML
' export. Both branches write a header in record 1 and one record per segment from record 4 on,
' tracking the last record number in i2, which is returned in totinterPlan. Later passes over the
' random file fill each segment's length from the next station and give spirals the radius and
' parameter of a neighbouring arc. The text branch also traces the final segment to store its exit
' azimuth, through module-level variables (pktraz, xtraz, radiotraz, xsal, ysal, azsal) that must
' be set before each analiza_ call and read right after it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Printing
Partial Module Modul_rutinas
	
    ''' <summary>
    ''' fichPlan is read and fichinterPlan is written as the random-access output. On success
    ''' totinterPlan gets the last record number and sserror is emptied. The early exits for a
    ''' non-InRoads XML or too few records leave both as the caller passed them and set finalizar
    ''' instead.
    ''' </summary>
    Public Sub converplan_de_INROADS(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)
        'INICIOS
        Dim regisplanta As regismedioplanta
        Dim regisalza As regismedioalza
        Dim regisperal As regismedioperal
        Dim regisseccion As regismediosecc
        Dim npano As Integer
        Dim res As Integer
        Dim abcisa As Double
        Dim aa As Double
        Dim cc As String
        Dim cc2 As String
        Dim ppi As Integer
        Dim param As Double
        Dim conta As Integer
        Dim tipotramo As Double
        Dim xxini As Double
        Dim yyini As Double
        Dim azini As Double
        Dim azini1 As Double
        Dim K As Integer
        ' Holds up to nine whitespace-separated fields of one text line at indices 1 to 9; a tenth
        ' field on a line raises subscript error 9, which error1 reports with frase24.
        Dim nombrecampo(9) As String
        Dim algo As Double
        Dim i As Integer
        Dim xxfin As Double
        Dim yyfin As Double
        Dim azfin As Double
        Dim frase0 As String
        Dim frase24 As String
        Dim frase29 As String
        Dim frase30 As String
        Dim frase31 As String
        Dim nomantguard As String
        Dim linea As String
        Dim caracter As String
        Dim long_reg As Integer
        Dim ambientede As Integer
        Dim azini2 As Double
        Dim i2 As Integer
        Dim tipotramoini As Integer
        Dim tipotramofin As Double
        Dim tang1 As Double
        Dim tang2 As Double
        Dim lar1 As Double
        Dim desviacion1 As Double
        Dim desviacion2 As Double
        Dim desviacion4 As Double
        Dim npk_anterior As Double
        Dim nplongi As Double
        Dim aux3 As Double
        Dim aux4 As Double
        Dim aux8 As Double
        Dim tramoacp1 As String
        Dim fich1 As Integer
        Dim fich2 As Integer
        Dim caracter1 As String
        Dim caracter2 As String
        Dim caracter3 As String
        Dim caracter4 As String
        Dim frase As String
        Dim raradio As Double
        Dim arco1x(15000) As Double
        Dim arco1y(15000) As Double
        Dim arco1z(15000) As Double
        Dim arco1p(15000) As Double
        Dim arco1lon(15000) As String
        Dim arco1tip(15000) As Integer
        Dim arco1ncl(1, 15000) As Integer
        Dim pi As Double
        Dim xx As Double
        Dim yy As Double
        Dim az As Double
        Dim radio As Double
        Dim xxtramo As Double
        Dim yytramo As Double
        Dim tamlinea As Integer
        Dim caracteres As Integer
        Dim caracterASC As Integer
        Dim horizontalelements As Boolean
        Dim azrecta As Double
        Dim frasept As String
        Dim advance As String
        Dim App As String
        Dim valor As String
        Dim cuerdatramo As String
        Dim center As String
        Dim tangent As String
        Dim radius As String
        Dim parametro As String
        Dim aara As String
        Dim araa As String
        Dim EndStation As String
        Dim EndNorthing As String
        Dim EndEasting As String

        ' Used only to turn XML azimuths from radians into gon by multiplying by 200/pi, so pi/2
        ' radians becomes 100 gon.
        pi = 3.1415926535
        ' This handler covers every step, including the label lookups. Error 9 (subscript out of
        ' range) shows frase24 and keeps the totinterPlan and sserror the caller passed; any other
        ' error is returned in sserror with totinterPlan at 0, shown, and sets finalizar.
        On Error GoTo error1

        ' frase0 is the third argument of every mensaje call here; frase30 is shown on the first
        ' UNK segment, frase31 for an XML without an InRoads line, and frase29 when too few
        ' records result.
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase24 = leeretiqueta("conver_ejes", "frase24")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        frase30 = leeretiqueta("conver_ejes", "frase30")
        frase31 = leeretiqueta("conver_ejes", "frase31")

        ' nomantmenu gets the trimmed path before halla_terminacion is called, and termin is
        ' tested right after it; an extension other than ASC, TXT or PLA skips the whole text
        ' branch.
        nomantguard = Trim(fichPlan)
        nomantmenu = nomantguard
        halla_terminacion()
        If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "PLA" Then

            fich1 = FreeFile()
            FileOpen(fich1, fichPlan, OpenMode.Input)
            ' The record length of the random file is the size of the regismedioplanta structure,
            ' so every FileGet and FilePut below addresses whole records of that layout.
            long_reg = Len(regisplanta)
            fich2 = FreeFile()
            FileOpen(fich2, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , long_reg)
            ' Record 1 is a header with ppk 9.0; records 2 and 3 are never written here.
            regisplanta.ppk = 9.0#
            FilePut(fich2, regisplanta, 1)

            ' i2 starts at 3 and is raised before each data record is written, so the first
            ' segment lands in record 4.
            i2 = 3
            conta = 0
            ambientede = 0
            caracter2 = ""
            Do
55:
                For K = 1 To 9
                    nombrecampo(K) = ""
                Next

                linea = LineInput(fich1)
                ' Lines starting with * or { are skipped without being counted. An empty data line
                ' ends the reading before Asc could be called on an empty character.
                If Mid(linea, 1, 1) = "*" Or Mid(linea, 1, 1) = "{" Then
                Else
                    conta = conta + 1
                    tamlinea = Len(linea)
                    If tamlinea = 0 Then Exit Do
                    caracteres = 1
                    i = 0
                    caracter3 = ""
                    Do
1024:
                        ' Splits the line on spaces and any character below ASCII 33 such as tabs;
                        ' each run of other characters becomes nombrecampo(i), with i counting
                        ' fields from 1, so "CIR 1+250.00 -300" puts CIR in field 1, 1+250.00 in
                        ' field 2 and -300 in field 3.
                        caracter = Mid(linea, caracteres, 1) : caracterASC = Asc(caracter)
                        If caracter = " " Or caracterASC < 33 Then
                            caracteres = caracteres + 1
                            If caracteres > tamlinea Then
                                Exit Do
                            End If
                        Else
                            i = i + 1
                            Do
1030:
                                caracter = Mid(linea, caracteres, 1) : caracterASC = Asc(caracter)
                                If caracter = " " Or caracterASC < 33 Then
                                    caracter3 = "" : Exit Do
                                End If
                                caracter3 = caracter3 & caracter
                                nombrecampo(i) = caracter3
                                caracteres = caracteres + 1
                                If caracteres > tamlinea Then
                                    Exit Do
                                End If
                            Loop
                            If caracteres > tamlinea Then Exit Do
                        End If
                    Loop
1034:
                    'fin lectura de los registros planta
                    caracter1 = "" : xx = 0.0# : yy = 0.0# : az = 0.0#
                    radio = 0.0# : param = 0.0# : caracter4 = "" : lar1 = 0.0#
                    For K = 1 To 9
                        rutpunto(nombrecampo(K))
                    Next
                    ' Fields are taken by position: 1 segment type, 2 station, 3 radius, 4 X, 5 Y,
                    ' 6 azimuth, 7 a value kept in pdesconocido. Fields 8 and 9 are not read, and
                    ' a missing field becomes 0 through Val.
                    caracter4 = nombrecampo(1) : caracter1 = nombrecampo(2) : radio = Val(nombrecampo(3)) : xx = Val(nombrecampo(4))
                    yy = Val(nombrecampo(5)) : az = Val(nombrecampo(6)) : abcisa = Val(nombrecampo(7))

                    'analiza posible modificación de longitud en pk tramo
                    npano = 0
                    ' Removes a '+' from the station so that 1+250.50 becomes 1250.50 before Val;
                    ' without it Val would stop at the '+' and return 1.
                    For K = 1 To Len(caracter1)
                        If Mid(caracter1, K, 1) = "+" Then
                            ppi = K
                            cc = Mid(caracter1, 1, ppi - 1)
                            cc2 = Mid(caracter1, ppi + 1, Len(caracter1) - ppi)
                            caracter1 = cc & cc2
                            aa = Val(caracter1)
                            npano = 1
                        End If
                    Next
                    If npano = 0 Then aa = Val(caracter1)
                    'cambio tipo tramo a numeros
                    If caracter4 = "LIN" Then tipotramo = 1
                    If caracter4 = "CIR" Then tipotramo = 2
                    If caracter4 = "SPI" Or caracter4 = "UNK" Then tipotramo = 3
                    ' ambientede makes the frase30 warning appear only for the first UNK line of
                    ' the file.
                    If caracter4 = "UNK" And ambientede = 0 Then
                        ambientede = 1
                        tramoacp1 = "A"
                        mensaje(frase30, tramoacp1, frase0, respuesta)
                    End If
                    ' Each data line becomes one record; parameter and length start at zero and
                    ' are filled by the passes below.
                    i2 = i2 + 1 : regisplanta.ppk = aa
                    regisplanta.pxx = xx
                    regisplanta.pyy = yy : regisplanta.paz = az : regisplanta.pradio = radio
                    regisplanta.pparam = 0.0# : regisplanta.plongi = 0.0#
                    regisplanta.ptipo = tipotramo
                    regisplanta.pdesconocido = abcisa
                    FilePut(fich2, regisplanta, i2)
                    npk_anterior = aa
                End If
44:
            Loop Until EOF(fich1)

            'determinar valores para carro y longitud
66:
            ' A segment's length is the next record's station minus its own. When that matches
            ' field 7 to two decimals, field 7 is kept as the exact length; otherwise a spiral
            ' takes field 7 as its parameter. Stations 100.00 and 160.004 with field 7 = 60.0 give
            ' length 60.0, while a spiral of length 60 with field 7 = 80 gets parameter 80. The
            ' last record gets length 0.
            For K = 4 To i2
                FileGet(fich2, regisplanta, K)
                aa = regisplanta.ppk : xx = regisplanta.pxx : yy = regisplanta.pyy : az = regisplanta.paz
                radio = regisplanta.pradio : param = regisplanta.pparam
                tipotramo = regisplanta.ptipo : abcisa = regisplanta.pdesconocido
                If K <> i2 Then
                    FileGet(fich2, regisplanta, K + 1) : nplongi = regisplanta.ppk
                    lar1 = nplongi - aa
                    If Round(lar1, 2) = Round(abcisa, 2) Then
                        lar1 = abcisa
                    ElseIf tipotramo = 3 Then
                        param = abcisa
                    End If
                End If
                If K = i2 Then lar1 = 0.0#
                ' Record K is read again because the look-ahead read of record K+1 replaced the
                ' contents of regisplanta.
                FileGet(fich2, regisplanta, K)
                regisplanta.plongi = lar1
                regisplanta.pparam = param
                FilePut(fich2, regisplanta, K)
            Next K


            'Bucle 1 examina variacion de radio  (pto. central en que termina y pto. central en que comienza)
            For K = 5 To i2 - 1
                ' Each interior record K is compared with K-1 (tang1, tipotramoini) and K+1
                ' (tang2, tipotramofin, plus its station, point and azimuth); record 4 and the
                ' last record lack a neighbour on one side and are not touched by this pass.
                FileGet(fich2, regisplanta, K - 1)
                tang1 = regisplanta.pradio : tipotramoini = regisplanta.ptipo
                FileGet(fich2, regisplanta, K + 1)
                tang2 = regisplanta.pradio
                tipotramofin = regisplanta.ptipo
                nplongi = regisplanta.ppk : xxfin = regisplanta.pxx : yyfin = regisplanta.pyy
                azfin = regisplanta.paz

                ' Record K is read last so that regisplanta holds it when it is modified and
                ' written back at the end of the iteration.
                FileGet(fich2, regisplanta, K)
                aa = regisplanta.ppk : radio = regisplanta.pradio : param = regisplanta.pparam
                tipotramo = regisplanta.ptipo : lar1 = regisplanta.plongi : xxtramo = regisplanta.pxx
                yytramo = regisplanta.pyy : az = regisplanta.paz

                If tipotramoini = 1 And tipotramo = 3 And tipotramofin = 2 Then
                    'tramo 1a parte tramo clotoide
                    regisplanta.pradio = tang2
                    ' A missing parameter comes from the clothoid relation A squared = L times R:
                    ' length 60 and next radius 300 give A = sqrt(18000), about 134.16.
                    If param = 0.0# Then regisplanta.pparam = (Sqrt(lar1 * Abs(tang2)))
                End If 'fin nodo 310

                'tramos clotoide seguido de circulo
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 1 Then
                    regisplanta.pradio = tang1
                    If param = 0.0# Then regisplanta.pparam = (Sqrt(lar1 * Abs(tang1)))
                End If 'fin nodo 347

                'tramos clotoide entre curvas 
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 2 Then
                    'comprueba el signo (las dos clotoides con el mismo sentido)
                    If (tang1 > 0.0# And tang2 > 0.0#) Or (tang1 < 0.0# And tang2 < 0.0#) Then
                        ' For a spiral between two arcs curving the same way, A =
                        ' sqrt(L·R1·R2/|R2−R1|). With R1 = 200, R2 = 500 and L = 60 this is
                        ' sqrt(20000), about 141.42, and the radius kept is the one with smaller
                        ' absolute value, here 200.
                        If param = 0.0# Then param = (Sqrt(lar1 * tang1 * tang2 / Abs(tang2 - tang1)))
                        If Abs(tang1) < Abs(tang2) Then radio = tang1 Else radio = tang2
                    End If


                    'clotoides encontrada por la recta trazado ini y arco trazado anterior
                    If (tang1 > 0.0# And tang2 < 0.0#) Or (tang1 < 0.0# And tang2 > 0.0#) Then
                        ' For arcs of opposite sign the spiral is traced twice with
                        ' analiza_clotoide: once leaving the previous arc into a line, once
                        ' leaving a line into the next arc. Each trial uses A = sqrt(L·|R|)
                        ' rounded to three decimals.
                        raradio = Sqrt(lar1 * Abs(tang1))
                        raradio = Round(raradio, 3)
                        trazoant = "arco" : radioanttraz = tang1 : paramanttraz = 0.0#
                        trazopos = "recta" : radiopostraz = 0.0#
                        parampostraz = 0.0# : pktraz = aa : xtraz = xxtramo
                        ytraz = yytramo : aztraz = az
                        longitraz = lar1 : radiotraz = tang1 : paramtraz = raradio
                        analiza_clotoide()
                        xxini = xsal : yyini = ysal : azini1 = azsal
                        'clotoides encontrada por el arco trazado ini y la recta del trazado post
                        algo = Sqrt(lar1 * Abs(tang2))
                        algo = Round(algo, 3)
                        trazoant = "recta" : radioanttraz = 0.0# : paramanttraz = 0.0#
                        trazopos = "arco" : radiopostraz = tang2 : parampostraz = 0.0#
                        pktraz = aa : xtraz = xxtramo : ytraz = yytramo
                        aztraz = az : longitraz = lar1 : radiotraz = tang2
                        paramtraz = algo
                        analiza_clotoide()
                        xxini = xsal : yyini = ysal : azini2 = azsal
                        ' Each trial's exit azimuth is compared with the start azimuth of record
                        ' K+1, and the trial that lands closer decides which arc's radius and
                        ' parameter the spiral keeps.
                        aux3 = Abs(azfin - azini1)
                        aux4 = Abs(azfin - azini2)
                        'desde el trazado inicial por recta con una a salida negativa        Por la
                        'variable aux3 se encuntra el angulo de la clot que toca ademas a la recta
                        'precedente y que se alinea con uno de los arcos posteriores tambien. En este
                        'caso se encontraria solo con uno. Se calculara bien cuando se calcule el arco
                        'siguiente, pues aqui se alinearia bien con este arco igual que con el anterior
                        'considerando unidades en gon
                        'desde el trazado inicial por un arco con radio negativo encontraria dos
                        'Por la variable aux3 se encuntra el angulo de la clot que toca ademas a la recta
                        'posterior y que se alinea con uno de los arcos anteriores tambien. En este caso
                        'se encontraria alineada tambien con el otro arco anterior por lo que
                        'habria que escoger la que mas se aproxime al valor del azimut de entrada

                        If aux3 < aux4 Then
                            radio = tang1 : param = Round(raradio, 3) 'empalme con primer arco
                        Else
                            radio = tang2 : param = Round(algo, 3) 'empalme con segundo arco
                        End If
                    End If
                    ' When neither sign case applies, such as a zero radius on one side, radio and
                    ' param keep the values read from record K.
                    regisplanta.pradio = radio
                    regisplanta.pparam = param
                End If  'fin tramo 870
                ' A spiral followed by another spiral takes the previous arc's radius, and the
                ' mirror case below takes the next arc's radius, each with A = sqrt(L·|R|) when no
                ' parameter was supplied.
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 3 Then
                    'tramo clotoide entre 2 arcos mismo sentido que la rama en que se esta
                    aux8 = tang1 * lar1 : If aux8 < 0.0# Then aux8 *= -1
                    regisplanta.pradio = tang1
                    If param = 0.0# Then regisplanta.pparam = (Sqrt(lar1 * Abs(tang1)))
                End If  'fin nodo 943

                If tipotramoini = 3 And tipotramo = 3 And tipotramofin = 2 Then
                    'tramos clotoide entre 2 arcos un sentido contrario a la rama en que se esta
                    aux8 = tang2 * lar1 : If aux8 < 0.0# Then aux8 *= -1
                    regisplanta.pradio = tang2
                    If param = 0.0# Then regisplanta.pparam = (Sqrt(lar1 * Abs(tang2)))
                End If
                FilePut(fich2, regisplanta, K)
            Next K
            'fin bucle 1
            '********************************************************************
330:
            ' The last segment, record i2-1, is traced from its start with the routine for its
            ' type, and the exit azimuth azsal is written into end record i2.
            FileGet(fich2, regisplanta, i2 - 1) : aa = regisplanta.ppk : xx = regisplanta.pxx
            yy = regisplanta.pyy : az = regisplanta.paz : radio = regisplanta.pradio
            param = regisplanta.pparam : lar1 = regisplanta.plongi
            tipotramo = regisplanta.ptipo
            If tipotramo = 1 Then
                pktraz = aa : xtraz = xx : ytraz = yy : aztraz = az : longitraz = lar1 : Call analiza_recta()
                FileGet(fich2, regisplanta, i2) : regisplanta.paz = azsal
                FilePut(fich2, regisplanta, i2)
            End If

            If tipotramo = 2 Then
                pktraz = aa : xtraz = xx : ytraz = yy : aztraz = az : longitraz = lar1 : radiotraz = radio : Call analiza_circulo()
                FileGet(fich2, regisplanta, i2) : regisplanta.paz = azsal : FilePut(fich2, regisplanta, i2)
            End If

            If tipotramo = 3 Then
                pktraz = aa : xtraz = xx : ytraz = yy : aztraz = az : longitraz = lar1
                radiotraz = radio : paramtraz = param
                ' K still holds the value the For loop left. Only trazoant is kept from record
                ' i2-2, because radioanttraz and paramanttraz are overwritten just after this
                ' block.
                If K > 1 Then
                    FileGet(fich2, regisplanta, i2 - 2)
                    radioanttraz = regisplanta.pradio : paramanttraz = regisplanta.pparam
                    If regisplanta.ptipo = 1 Then trazoant = "recta"
                    If regisplanta.ptipo = 2 Then trazoant = "arco"
                    If regisplanta.ptipo = 3 Then trazoant = "clotoide"
                End If
                radioanttraz = radiotraz : paramanttraz = 0.0#
                Call analiza_clotoide()
                FileGet(fich2, regisplanta, i2) : regisplanta.paz = azsal : FilePut(fich2, regisplanta, i2)
            End If

        End If 'fin llamada 300

        nomantguard = Trim(fichPlan)
        ' The last three characters of the path select the XML branch. The file must contain a
        ' line with <InRoads, compared without case; otherwise frase31 is shown, finalizar is set
        ' and the routine exits.
        If UCase(Mid(nomantguard, Len(nomantguard) - 2, 3)) = "XML" Then ' se trata de un XML
            'comprobar el comienzo del interPlan del tipo XML
            fich1 = FreeFile()
            FileOpen(fich1, fichPlan, OpenMode.Input)
            Do Until EOF(fich1)
                frase = LineInput(fich1)
                If InStr(1, frase, "<InRoads", CompareMethod.Text) <> 0 Then
                    FileClose(fich1) : GoTo 1050 ' se trata de un fichero del InRoads
                End If
            Loop
            FileClose(fich1) : tramoacp1 = "A" : mensaje(frase31, tramoacp1, frase0, respuesta) : finalizar = True : Exit Sub
1050:
            'inicio lectura fichero XML
            fich1 = FreeFile()
            FileOpen(fich1, fichPlan, OpenMode.Input)
            long_reg = Len(regisplanta)
            fich2 = FreeFile()
            ' Same layout as the text branch: header record 1 with ppk 9.0 and segments from
            ' record 4.
            FileOpen(fich2, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , long_reg)
            regisplanta.ppk = 9.0#
            FilePut(fich2, regisplanta, 1)
            i2 = 3 : conta = 0 : caracter2 = ""
            center = ""
            EndStation = ""
            EndNorthing = ""
            EndEasting = ""
            Do Until EOF(fich1)
                frase = LineInput(fich1)
                ' Only a line of exactly six spaces followed by <HorizontalElements> opens the
                ' element block, so other indentation is not recognised. Inside it lines are read
                ' until the closing tag, and reading past the end of file raises an error that
                ' error1 reports in sserror.
                If frase = "      <HorizontalElements>" Then horizontalelements = True
                Do While horizontalelements = True
                    frase = LineInput(fich1)
                    If InStr(1, frase, "HorizontalLine", CompareMethod.Text) <> 0 Then
                        frasept = ""
                        advance = ""
                        cuerdatramo = ""
                        valor = ""
                        radius = ""
                        parametro = ""
                        App = ""
                        EndStation = ""
                        center = ""
                        EndNorthing = ""
                        EndEasting = ""
                        ' The strings filled through frasept, advance, cuerdatramo, valor and App
                        ' become station, X, Y, azimuth and length, and stay text until Val reads
                        ' them.
                        procesa_linea_Inroads(fich1, frase, App, valor, frasept, advance, cuerdatramo, EndStation, EndNorthing, EndEasting)
                        rutpunto(frasept) : rutpunto(advance) : rutpunto(cuerdatramo) : rutpunto(valor) : rutpunto(App)
                        i2 = i2 + 1
                        regisplanta.ppk = Val(frasept)
                        regisplanta.pxx = Val(advance)
                        regisplanta.pyy = Val(cuerdatramo)
                        ' The azimuth is converted from radians to gon, and azrecta keeps it so
                        ' the end record can reuse it when a line is the last element.
                        regisplanta.paz = Val(valor) * 200.0# / pi
                        regisplanta.pradio = 0.0# : regisplanta.pparam = 0.0#
                        regisplanta.plongi = Val(App)
                        regisplanta.ptipo = 1 'tipo tramo recto
                        FilePut(fich2, regisplanta, i2)
                        npk_anterior = Val(frasept)
                        azini = Val(App)
                        tipotramoini = 1 : tang1 = 0.0# : azrecta = Val(valor) * 200.0# / pi
                    End If

                    If InStr(1, frase, "HorizontalSpiral", CompareMethod.Text) <> 0 Then
                        frasept = ""
                        advance = ""
                        cuerdatramo = ""
                        valor = ""
                        center = ""
                        radius = ""
                        parametro = ""
                        App = ""
                        EndStation = ""
                        center = ""
                        EndNorthing = ""
                        EndEasting = ""
                        tangent = ""

                        procesa_clotoide_Inroads(fich1, frase, tangent, radius, App, parametro, valor, center, frasept, advance, cuerdatramo, EndStation, EndNorthing, EndEasting)
                        rutpunto(frasept) : rutpunto(advance) : rutpunto(cuerdatramo) : rutpunto(valor) : rutpunto(App)
                        rutpunto(tangent) : rutpunto(radius) : rutpunto(parametro)
                        'entrada pk xx yy aza lon e   entra en la clot radio=radioini param=0 long=0 e salida
                        'salida pk xx yy azs      e salida param=lonnada (speciralspilength) radio=rad_clot
                        'formación de puntos
                        If i2 = 3 Then
                            If Abs(Val(tangent)) > 0.0# Then
                                i2 = i2 + 1
                                regisplanta.ppk = Val(frasept)
                                regisplanta.pxx = Val(advance)
                                regisplanta.pyy = Val(cuerdatramo)
                                regisplanta.paz = Val(valor) * 200.0# / pi
                                regisplanta.pradio = Val(tangent)
                                regisplanta.pparam = 0
                                regisplanta.plongi = 0.001
                                regisplanta.ptipo = 2
                                FilePut(fich2, regisplanta, i2)
                            Else
                                i2 = i2 + 1
                                regisplanta.ppk = Val(frasept)
                                regisplanta.pxx = Val(advance)
                                regisplanta.pyy = Val(cuerdatramo)
                                regisplanta.paz = Val(valor) * 200.0# / pi
                                regisplanta.pradio = 0
                                regisplanta.pparam = 0
                                regisplanta.plongi = 0.001
                                regisplanta.ptipo = 1
                                FilePut(fich2, regisplanta, i2)
                            End If
                        End If
                        '_______________________________
                        i2 = i2 + 1
                        ' The spiral record keeps the radius and parameter read from the XML, so
                        ' the later pass only has to choose a radius.
                        regisplanta.ppk = Val(frasept)
                        regisplanta.pxx = Val(advance)
                        regisplanta.pyy = Val(cuerdatramo)
                        regisplanta.paz = Val(valor) * 200.0# / pi
                        regisplanta.pradio = Val(radius)
                        regisplanta.pparam = Val(parametro)
                        regisplanta.plongi = Val(App)
                        regisplanta.ptipo = 3
                        FilePut(fich2, regisplanta, i2)
                        npk_anterior = Val(frasept)
                        azini = Val(App)
                        tipotramoini = 3 : tang1 = Val(radius)
                    End If

                    If InStr(1, frase, "HorizontalCircle", CompareMethod.Text) <> 0 Then
                        frasept = ""
                        advance = ""
                        cuerdatramo = ""
                        valor = ""
                        center = ""
                        radius = ""
                        parametro = ""
                        App = ""
                        EndStation = ""
                        center = ""
                        EndNorthing = ""
                        EndEasting = ""
                        aara = ""
                        araa = ""

                        procesa_arco_Inroads(fich1, frase, radius, App, valor, center, frasept, advance, cuerdatramo, EndStation, EndNorthing, EndEasting, aara, araa)
                        rutpunto(frasept) : rutpunto(advance) : rutpunto(cuerdatramo) : rutpunto(valor) : rutpunto(App)
                        rutpunto(radius) : rutpunto(parametro) : rutpunto(center)
                        i2 = i2 + 1
                        regisplanta.ppk = Val(frasept)
                        regisplanta.pxx = Val(advance)
                        regisplanta.pyy = Val(cuerdatramo)
                        regisplanta.paz = Val(valor) * 200.0# / pi
                        regisplanta.pradio = Val(radius)
                        regisplanta.pparam = 0.0#
                        regisplanta.plongi = Val(App)
                        regisplanta.ptipo = 2
                        FilePut(fich2, regisplanta, i2)
                        npk_anterior = Val(frasept)
                        azini = Val(App)
                        tipotramoini = 2 : tang1 = Val(radius)

                    End If
                    ' At the closing tag an end record of type 0 is added at the end station and
                    ' coordinates from the last element call, since those strings are not cleared
                    ' in this branch. Its azimuth is the last line's direction, or else the center
                    ' value returned for the last arc or spiral, converted to gon.
                    If InStr(1, frase, "</HorizontalElements", CompareMethod.Text) <> 0 Then
                        frasept = ""
                        advance = ""
                        cuerdatramo = ""
                        valor = ""
                        radius = ""
                        parametro = ""
                        App = ""

                        If tipotramoini = 1 Then
                            desviacion4 = azrecta
                        Else
                            desviacion4 = Val(center) * 200.0# / pi
                        End If
                        i2 = i2 + 1

                        rutpunto(EndStation) : rutpunto(EndNorthing) : rutpunto(EndEasting)
                        regisplanta.ppk = Val(EndStation)
                        regisplanta.pxx = Val(EndNorthing)
                        regisplanta.pyy = Val(EndEasting)
                        regisplanta.paz = desviacion4
                        regisplanta.pradio = 0.0# : regisplanta.pparam = 0.0#
                        regisplanta.plongi = 0.0#
                        regisplanta.ptipo = 0
                        FilePut(fich2, regisplanta, i2)
                        horizontalelements = False
                    End If
                Loop

            Loop
            ' Neighbour pass for XML records: spirals take the adjacent arc's radius as in the
            ' text branch, but no parameter is derived, because the XML supplies it.
            For K = 5 To i2 - 1
                FileGet(fich2, regisplanta, K - 1)
                tang1 = regisplanta.pradio : tipotramoini = regisplanta.ptipo
                FileGet(fich2, regisplanta, K + 1)
                tang2 = regisplanta.pradio : tipotramofin = regisplanta.ptipo
                FileGet(fich2, regisplanta, K)
                radio = regisplanta.pradio : param = regisplanta.pparam
                tipotramo = regisplanta.ptipo : lar1 = regisplanta.plongi

                If tipotramoini = 1 And tipotramo = 3 And tipotramofin = 2 Then
                    'tramo 1a parte tramo clotoide
                    regisplanta.pradio = tang2
                End If 'fin nodo 310

                'tramos clotoide seguido de circulo
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 1 Then
                    regisplanta.pradio = tang1
                End If 'fin nodo 347

                'tramos clotoide entre curvas
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 2 Then
                    'comprueba el signo (las dos clotoides con el mismo sentido)
                    If (tang1 > 0.0# And tang2 > 0.0#) Or (tang1 < 0.0# And tang2 < 0.0#) Then
                        If Abs(tang1) < Abs(tang2) Then radio = tang1 Else radio = tang2
                    End If

                    'clotoides encontrada por la recta trazado ini y arco trazado anterior
                    If (tang1 > 0.0# And tang2 < 0.0#) Or (tang1 < 0.0# And tang2 > 0.0#) Then
                        ' With arcs of opposite sign, the arc whose A²/R equals the spiral length
                        ' within 0.01 is chosen: A = 150 and R1 = 375 give 60, so a spiral of
                        ' length 60 takes radius 375. If both match, tang2 wins because its test
                        ' runs second.
                        desviacion1 = Abs((param ^ 2) / tang1)
                        desviacion2 = Abs((param ^ 2) / tang2)
                        If (desviacion1 - 0.01) < lar1 And lar1 < (desviacion1 + 0.01) Then radio = tang1
                        If (desviacion2 - 0.01) < lar1 And lar1 < (desviacion2 + 0.01) Then radio = tang2
                    End If 'fin 730
                    regisplanta.pradio = radio
                End If
                If tipotramoini = 2 And tipotramo = 3 And tipotramofin = 3 Then
                    'tramo clotoide entre 2 arcos
                    regisplanta.pradio = tang1
                End If

                If tipotramoini = 3 And tipotramo = 3 And tipotramofin = 2 Then
                    'tramos clotoide entre 2 arcos
                    regisplanta.pradio = tang2
                End If
                ' Line-spiral-spiral keeps the record's own radius, and every record K is written
                ' back with its parameter unchanged.
                If tipotramoini = 1 And tipotramo = 3 And tipotramofin = 3 Then regisplanta.pradio = radio
                regisplanta.pparam = param
                FilePut(fich2, regisplanta, K)
            Next K
        End If

        'segunda pasada para calcular long tramos
        If i2 <= 4 Then
            ' A last record number of 4 or less means at most one segment was written, so frase29
            ' is shown, finalizar is set and the routine leaves. An extension matching neither
            ' branch also ends here, with i2 and fich2 still 0 and no file opened.
            If fich2 <> 0 Then FileClose(fich1) : FileClose(fich2)
            tramoacp1 = "A" : mensaje(frase29, tramoacp1, frase0, respuesta) : finalizar = True : Exit Sub ' se fué todo a planta
        End If
        If i2 > 4 Then
            ' Final length pass for both branches: a segment still at length 0 takes the
            ' difference to the next station, and the last record is set to 0. Lengths already
            ' set, from field 7 or from the XML, are kept.
            For K = 4 To i2
                FileGet(fich2, regisplanta, K)
                aa = regisplanta.ppk : xx = regisplanta.pxx : yy = regisplanta.pyy : az = regisplanta.paz
                radio = regisplanta.pradio : param = regisplanta.pparam : lar1 = regisplanta.plongi
                tipotramo = regisplanta.ptipo

                If K <> i2 And lar1 = 0.0# Then
                    FileGet(fich2, regisplanta, K + 1)
                    nplongi = regisplanta.ppk : lar1 = nplongi - aa
                    FileGet(fich2, regisplanta, K)
                    regisplanta.plongi = lar1 : FilePut(fich2, regisplanta, K)
                Else
                    If K = i2 Then
                        lar1 = 0.0#
                        FileGet(fich2, regisplanta, K)
                        regisplanta.plongi = lar1 : FilePut(fich2, regisplanta, K)
                    End If
                End If
244:
            Next K
        End If

        FileClose(fich1)
        FileClose(fich2)
        ' The returned count includes the header and the two unwritten slots: four data records
        ' occupy records 4 to 7, so 7 is returned.
        totinterPlan = i2
        sserror = ""
        Exit Sub
error1:
14464:  res = Err.Number
        If res = 9 Then tramoacp1 = "A" : mensaje(frase24, tramoacp1, frase0, respuesta)
        If res <> 9 Then sserror = Err.Description : totinterPlan = 0 : mensaje(sserror, "A", frase0, respuesta) : finalizar = True
        ' A file is closed only when FreeFile gave its variable a number.
        If fich1 <> 0 Then FileClose(fich1)
        If fich2 <> 0 Then FileClose(fich2)
        Exit Sub
    End Sub

End Module
