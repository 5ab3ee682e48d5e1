' Converts up to four survey input files (horizontal alignment, vertical profile, cross sections
' and superelevation) into fixed-column text files in the folder direccionbase. Each step runs
' only when its checkbox is ticked and its path is not blank. The alignment, profile and section
' steps parse numbers separated by spaces, commas or control characters into a random-access work
' file. In that file record 1 gets 9 in its station field and data start at record 4; the records
' are reworked over several passes before the text output is written. The section step reads the
' profile work file intermedio.maz and the count totmedioalza left by the profile step, so station
' elevations come from the profile only when the profile is converted first. The file numbers
' numfichasc, numfichasc2 and numfichmedio are reused by every step and closed before the next one
' opens them; a step with too few points shows frase29, sets finalizar and ends the whole
' procedure.
Option Strict Off
Option Explicit On

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in a fixed order: alignment, profile, sections (or the tunnel conversion),
    ''' superelevation. Any error from the first file opening onward lands in error1, and every
    ''' normal path ends at the Exit Sub placed just before that label.
    ''' </summary>
    Private Sub entra_mdt()

        Dim numerror As Integer, contador As Integer
        Dim azimut As Double
        ' The three readers resize their own field arrays in their steps: campos to 9, camposalz
        ' to 40 and camposecc to 20. Tokens are stored from index 1, so index 0 stays unused.
        Dim campos() As String, caracter As String
        Dim numcampo As Integer
        Dim linea As String, lineatrim As String
        Dim longlinea As Integer, longitud As Double, longclo1 As Double, longclo2 As Double
        Dim longregistro As Integer, contpuntos As Integer, poscar As Integer
        Dim parametro As Double, paramant As Double, paramsig As Double, pk As Double, pksig As Double
        Dim radio As Double, radioant As Double, radiosig As Double
        ' Its size, taken with Len, sets the record length of intermedio.mpl. The fields ppk, pxx,
        ' pyy, paz, pradio, pparam, plongi and ptipo hold one alignment point and the element that
        ' starts at it.
        Dim regplanta As regismedioplanta
        Dim nombre As String, aztexto As String, longtexto As String, paramtexto As String, pktexto As String
        Dim radiotexto As String, tipotexto As String, xtexto As String, ytexto As String, auxtexto As String, campo As String
        Dim tipoelem As Double
        Dim numregplanta As Integer, codcaracter As Integer
        Dim coordx As Double, coordy As Double
        Dim indalz As Integer, indmov As Integer
        Dim camposalz() As String
        Dim caracteralz As String, cotaact As Double, cotaant As Double, cotasig As Double, numcampoalz As Integer
        Dim valcol3 As Double
        Dim kv As Double
        Dim lineaalz As String
        Dim longlineaalz As Integer
        Dim longacuerdo As Double
        Dim longant As Double
        Dim longsig As Double
        Dim longregalz As Integer, contlineasalz As Integer, posalz As Integer
        Dim pend1 As Double, pendentrada As Double, pend2 As Double, pendsalida As Double, pendentra As Double
        Dim pendsale As Double, pkact As Double, pkant As Double, finaltramo As Double, pkfinant As Double
        Dim pkfintramo As Double, iniciotramo As Double, pkinitramo As Double, pksigalz As Double
        Dim cotatexto As String, kvtexto As String, longacutexto As String, pentratexto As String
        Dim psaletexto As String, pkalztexto As String, fintexto As String, initexto As String
        Dim tangente As Double
        Dim campoalz As String
        Dim numregalz As Integer, codcaralz As Integer
        Dim indsecc As Integer, indaux As Integer
        Dim camposecc() As String
        Dim caractersecc As String
        Dim codexterior As String, codinterior As String, codigo As String, coddefinicion As String, codnumerico As String
        Dim contgrupo As Integer
        Dim cotasecc As Double
        Dim cotadesconocida As Boolean
        Dim cotavert As Double, cotavertsig As Double, cotacalc As Double
        Dim numcamposecc As Integer
        Dim distancia As Double
        Dim inigrupo As Integer
        Dim relacionacuerdo As Double, parametroacuerdo As Double
        Dim lineasecc As String
        Dim longvert As Double
        Dim longlineasecc As Integer
        Dim desplaz As Double
        Dim longregsecc As Integer, longregalzsec As Integer, longregmom As Integer
        Dim fueraalzado As Boolean
        ' These two are locals, so they stay 0 unless the section step opens them; error1 closes
        ' each file number only when it is nonzero.
        Dim numfichalzado As Integer, numfichmoment As Integer, contlineassecc As Integer
        Dim numpuntos As Double
        Dim possecc As Integer
        Dim pendtramo As Double, pentravert As Double, auxiliar1 As Double, psalevert As Double, auxiliar2 As Double
        Dim pksecc As Double, pkvert As Double, pkvertsig As Double, pkgrupo As Double, pkfinalza As Double
        Dim auxiliar3 As Double, pkfinvert As Double, pkinialza As Double, auxiliar4 As Double
        Dim pkinivert As Double, pkinivertsig As Double
        Dim regnuevo As Integer
        Dim pknuevo As Double
        Dim cotatxt As String, distxt As String, desptxt As String, numtxt As String
        Dim pktxt As String, campotexto As String, opcioncod As String
        Dim numregsecc As Integer, numregmom As Integer
        Dim marcador As Double
        Dim codcarsecc As Integer
        Dim pendtangente As Double, cotabase As Double, ordenadaparab As Double, ordenadarecta As Double
        Dim lineaperalte As String

        '" Desde fichero de medio planta .MPL  AL FICHERO .GTP
        '--------------------------------------------------------------------
        ' Set before the alignment step, this handler stays active for the whole procedure,
        ' including the profile, section and superelevation steps, even when that step is skipped.
        On Error GoTo error1
        ' A line with more than nine fields writes to campos(10), which raises error 9 and ends in
        ' error1 with the frase24 message.
        If (Checkplanta.Checked = True And Trim(nomplantatot) <> "") Then
            ReDim campos(9)
            'abre fichero de medio planta ASC
            numfichasc = FreeFile()
            ' The source file is read as text, line by line, through LineInput until EOF.
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)
            'abre fichero intermedio formato RANDOM
            longregistro = Len(regplanta)

            numfichmedio = FreeFile()
            ' Random mode with record length Len(regplanta), so FileGet and FilePut address whole
            ' points by record number. ReadWrite is needed because the later passes rewrite
            ' records in place.
            FileOpen(numfichmedio, (direccionbase & "\" & "intermedio.mpl"), OpenMode.Random, OpenAccess.ReadWrite, , longregistro)

            'abre fichero de ascii
            numfichasc2 = FreeFile()
            ' Output mode starts intermedio2.mpl afresh; this text file is the result of the
            ' alignment step.
            FileOpen(numfichasc2, (direccionbase & "\" & "intermedio2.mpl"), OpenMode.Output)
            ' Record 1 gets 9 in its station field. Records 2 and 3 are not written here and data
            ' start at record 4, which is why every later loop in this step starts at 4.
            regplanta.ppk = 9
            FilePut(numfichmedio, regplanta, 1)


            'lectura de fichero de planta nivel1(datos) 
            '//------------------
            numregplanta = 3
            contpuntos = 0
            tipotexto = ""
            ' proceso shows frase8 on colorfase1 while the file is being read.
            proceso.Text = frase8
            proceso.BackColor = colorfase1

            'inicio lectura 
            Do
                ' inicializar vector
                For contador = 1 To 9
                    ' Clearing every field before each line stops a short line from keeping values
                    ' from the line before. A line with only three numbers therefore leaves
                    ' azimuth, parameter and radius at 0 after Val.
                    campos(contador) = ""
                Next contador

                ' leer linea de fichero

                linea = LineInput(numfichasc)

                ' A line with an asterisk in its first column is skipped before any trimming.
                If Mid(linea, 1, 1) = "*" Then
                    GoTo NEXTPRIMAPLANes
                End If

                ' quitar espacios y asteriscos
                ' comprobar que el primer digito es ascii 45< y >57
                lineatrim = Trim$(linea)
                If lineatrim = "" Then GoTo NEXTPRIMAPLANes
                ' After trimming, a line is taken only if its first character has code 45 to 57,
                ' that is '-', '.', '/' or a digit. Header and text lines are dropped this way.
                If (Asc(Mid(lineatrim, 1, 1)) < 45 Or Asc(Mid(lineatrim, 1, 1)) > 57) Then
                    GoTo NEXTPRIMAPLANes
                End If

                ' contador de punto de planta
                contpuntos = contpuntos + 1

                ' lectura campos del punto de planta
                '//-------------
                longlinea = Len(linea)
                If longlinea = 0 Then Exit Do
                poscar = 1
                numcampo = 0
                campo = ""
                ' OTRAPLA skips separators (space, comma or any character below code 33).
                ' BUSCAPUNTOPLANETip then adds characters to campo until the next separator,
                ' clears campo and jumps back. For "12.5, 300" this stores campos(1) = "12.5" and
                ' campos(2) = "300"; a run of separators never makes an empty field.
                Do
OTRAPLA:
                    caracter = Mid(linea, poscar, 1)
                    codcaracter = Asc(caracter)

                    If caracter = " " Or caracter = "," Or codcaracter < 33 Then
                        poscar = poscar + 1
                        If poscar > longlinea Then
                            Exit Do
                        Else
                            GoTo OTRAPLA
                        End If
                    End If

                    ' numcampo goes up once per token, on its first character, so it equals the
                    ' number of tokens found so far.
                    numcampo = numcampo + 1
                    ' bucle para captar digitos
BUSCAPUNTOPLANETip:
                    caracter = Mid(linea, poscar, 1)
                    codcaracter = Asc(caracter)
                    If caracter = " " Or caracter = "," Or codcaracter < 33 Then
                        campo = ""
                        GoTo OTRAPLA
                    End If

                    campo = campo & caracter
                    ' The growing text is stored again after each character, so campos(numcampo)
                    ' always holds the token as read up to this point.
                    campos(numcampo) = campo
                    poscar = poscar + 1
                    If poscar <= longlinea Then GoTo BUSCAPUNTOPLANETip
                    ' Reaching the end of the line inside a token ends the scan with that token
                    ' already stored.
                    Exit Do
                Loop
                ' el gtp requiere un punto al menos
                '-------------------------------

                ' nombre si existiera
                nombre = ""
                coordx = 0
                coordy = 0
                azimut = 0
                radio = 0
                parametro = 0
                auxtexto = ""
                longitud = 0
                For contador = 1 To 9
                    ' Each field passes through rutpunto before Val reads it. Val takes the
                    ' leading numeric part of the text and gives 0 for a field that has no number.
                    rutpunto(campos(contador))
                Next contador
                ' Input order is station, X, Y, azimuth, parameter, radius; fields 7 to 9 are
                ' split off but none of them is stored.
                pk = Val(campos(1))
                coordx = Val(campos(2))
                coordy = Val(campos(3))
                azimut = Val(campos(4))
                parametro = Val(campos(5))
                radio = Val(campos(6))
                ' The count goes up before the put, so the first point goes to record 4 and
                ' numregplanta ends as the last record number, three more than the number of
                ' points.
                numregplanta = numregplanta + 1
                regplanta.ppk = pk
                regplanta.pxx = coordx
                regplanta.pyy = coordy
                regplanta.paz = azimut
                regplanta.pradio = radio
                regplanta.pparam = parametro
                ' longitud is still 0 here; the real element length is filled in by the next pass,
                ' once the following station is known.
                regplanta.plongi = longitud

                FilePut(numfichmedio, regplanta, numregplanta)

NEXTPRIMAPLANes:
            Loop Until EOF(numfichasc)


            '*************************************************************
            '* BUCLE DE CORRECCION DE LONGITUD
            '*************************************************************
            proceso.Text = frase10
            proceso.BackColor = colorfase1
            If numregplanta > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = numregplanta
                progreso1.Value = 4
            End If
            ' Each element's length is the station difference to the next record: stations 100 and
            ' 250 give 150. The last record gets 0 because no element starts there.
            For contador = 4 To numregplanta

                progreso1.Value = contador
                FileGet(numfichmedio, regplanta, contador)
                pk = regplanta.ppk
                coordx = regplanta.pxx
                coordy = regplanta.pyy
                azimut = regplanta.paz
                radio = regplanta.pradio
                parametro = regplanta.pparam
                tipoelem = regplanta.ptipo
                ' On the last record pksig is not read again and keeps the previous value, which
                ' is why the length is then forced to 0.
                If contador <> numregplanta Then
                    FileGet(numfichmedio, regplanta, contador + 1)
                    pksig = regplanta.ppk
                End If
                longitud = pksig - pk
                If contador = numregplanta Then longitud = 0

                ' The current record is read again because the look-ahead read left the next
                ' record in regplanta. Writing without this read would copy the next point's data
                ' over the current one.
                FileGet(numfichmedio, regplanta, contador)
                regplanta.plongi = longitud

                FilePut(numfichmedio, regplanta, contador)
            Next


            '**********************************************************************
            ' BUCLE DE VERIFICACION SI LOS RADIOS INICIALES SON CORRECTOS
            '**********************************************************************
            If numregplanta > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = numregplanta
                progreso1.Value = 4
            End If
            ' Only interior records are visited, because each test needs a previous and a next
            ' element. The pass sets the element type and, for a clothoid, replaces the radius
            ' with that of a neighbouring element.
            For contador = 4 To numregplanta - 1
                progreso1.Value = contador

                FileGet(numfichmedio, regplanta, contador - 1)
                radioant = regplanta.pradio
                paramant = regplanta.pparam

                FileGet(numfichmedio, regplanta, contador + 1)
                radiosig = regplanta.pradio
                paramsig = regplanta.pparam

                FileGet(numfichmedio, regplanta, contador)
                radio = regplanta.pradio
                parametro = regplanta.pparam
                longitud = regplanta.plongi

                ' definir tipo de elemento
                ' si es recta no hay param ni radio
                ' si es circu si hay radio pero no hay param
                ' si es clotoide hay param
                If radio = 0 And parametro = 0 Then tipoelem = 1
                ' The three tests run in order, so the last true one wins. A nonzero parameter
                ' gives clothoid (3) whatever the radius; otherwise a nonzero radius gives circle
                ' (2), and neither gives straight (1).
                If radio <> 0 And parametro = 0 Then tipoelem = 2
                If parametro <> 0 Then tipoelem = 3


                ' verificar inic
                ' param = 0
                If paramant = 0 And radioant = 0 And parametro <> 0 And paramsig = 0 And radiosig <> 0 Then radio = radiosig
                ' A clothoid between elements without parameter takes a neighbour's radius.
                ' Between a straight and a following circle it takes the next radius (the test
                ' above); between a circle and a following straight it takes the previous radius.
                If paramant = 0 And radioant <> 0 And parametro <> 0 And paramsig = 0 And radiosig = 0 Then radio = radioant
                ' A clothoid between two circles: when both radii have the same sign it takes the
                ' one with the smaller absolute value, so -300 and -500 give -300.
                If parametro <> 0 And paramant = 0 And radioant <> 0 And paramsig = 0 And radiosig <> 0 Then
                    If (radioant > 0 And radiosig > 0) Or (radioant < 0 And radiosig < 0) Then
                        If Math.Abs(radioant) < Math.Abs(radiosig) Then
                            radio = radioant
                        Else
                            radio = radiosig
                        End If
                    End If
                    ' With opposite signs, A squared over each radius is compared with the stored
                    ' length, within 0.01. With A = 100, a previous radius of 200 gives 50 and a
                    ' next radius of -400 gives 25, so a length of 50.004 picks 200. When neither
                    ' matches, the radius from the file stays.
                    If (radioant > 0 And radiosig < 0) Or (radioant < 0 And radiosig > 0) Then
                        longclo1 = Math.Abs((parametro ^ 2) / radioant)
                        longclo2 = Math.Abs((parametro ^ 2) / radiosig)
                        If longitud > longclo1 - 0.01 And longitud < longclo1 + 0.01 Then radio = radioant
                        If longitud > longclo2 - 0.01 And longitud < longclo2 + 0.01 Then radio = radiosig
                    End If
                End If
                ' param distinto de cero
                If paramant = 0 And radioant <> 0 And parametro <> 0 And paramsig <> 0 Then radio = radioant
                ' For two clothoids in a row, the one after a circle takes that circle's radius
                ' (the test above) and the one before a circle takes the next radius.
                If paramant <> 0 And parametro <> 0 And paramsig = 0 And radiosig <> 0 Then radio = radiosig

                ' transf =================================
                regplanta.ptipo = tipoelem
                ' regplanta still holds the current record, read last above, so only the type and
                ' the radius change when it is written back.
                regplanta.pradio = radio
                FilePut(numfichmedio, regplanta, contador)

            Next


            '*****************************************************************
            ' NUEVO.  verificar  si cunde la planta
            '#########################################################
            If numregplanta <= 4 Then
                ' Four or fewer records means at most one point, which cannot form an element.
                ' frase29 is shown with the file name, finalizar is set, the three alignment files
                ' are closed, and the procedure ends before the profile, section and
                ' superelevation steps.
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            '********************************************************************
            '******************************************
            ' a partir de 5 punto hay dos puntos
            ' BUCLE DE CORRECCION DE RECTAS Y ESCRITURA FICHERO ASCII
            '*****************************************************************
            '*********************************************
            If numregplanta > 4 Then

                ' The alignment view controls are enabled only once at least two points exist.
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                If numregplanta > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numregplanta
                    progreso1.Value = 4
                End If

                'poner cabacera el fichero ascii
                '----------------------------
                ' es la misma que la primera.
                ' no es necesario leer. solo utilizar frase11
                linea = frase11
                ' The header line frase11 is written before any data line.
                PrintLine(numfichasc2, linea)

                '*************************************************************
                '* BUCLE DE CORRECCION DE RECTAS Y ESCRITURA FICHERO ASCII
                '*************************************************************
                proceso.Text = frase12
                proceso.BackColor = colorfase1


                ' One line is written per element. An interior record with zero length, such as a
                ' repeated station, is skipped through FININT2 and writes nothing.
                For contador = 4 To numregplanta

                    progreso1.Value = contador
                    FileGet(numfichmedio, regplanta, contador)
                    pk = regplanta.ppk
                    coordx = regplanta.pxx
                    coordy = regplanta.pyy
                    azimut = regplanta.paz
                    radio = regplanta.pradio
                    parametro = regplanta.pparam
                    longitud = regplanta.plongi
                    tipoelem = regplanta.ptipo
                    If contador <> numregplanta And longitud = 0 Then GoTo FININT2
                    ' The last record is the end point: length 0, type 0, and its label p.f
                    ' replaces the blank type text.
                    If contador = numregplanta Then longitud = 0
                    If contador = numregplanta Then tipoelem = 0

                    ' Each value is formatted with fixed decimals, passed through rutpunto, then
                    ' padded with spaces on the left to its column width: station 12, X, Y and
                    ' azimuth 14, radius 11, parameter and length 12.
                    pktexto = Format(pk, "0.000000")
                    rutpunto(pktexto)
                    xtexto = Format(coordx, "0.000000")
                    rutpunto(xtexto)
                    ytexto = Format(coordy, "0.000000")
                    rutpunto(ytexto)
                    aztexto = Format(azimut, "0.0000000000")
                    rutpunto(aztexto)
                    radiotexto = Format(radio, "0.00000")
                    rutpunto(radiotexto)
                    paramtexto = Format(parametro, "0.000000")
                    rutpunto(paramtexto)
                    longtexto = Format(longitud, "0.000000")
                    rutpunto(longtexto)
                    If tipoelem = 0 Then tipotexto = "   "
                    ' Type codes 1, 2 and 3 map to the labels rec, cir and clo; type 0 gives three
                    ' spaces.
                    If tipoelem = 1 Then tipotexto = "rec"
                    If tipoelem = 2 Then tipotexto = "cir"
                    If tipoelem = 3 Then tipotexto = "clo"
                    If contador = numregplanta Then tipotexto = "p.f"

                    Do While Len(pktexto) < 12
                        pktexto = " " & pktexto
                    Loop
                    Do While Len(xtexto) < 14
                        xtexto = " " & xtexto
                    Loop
                    Do While Len(ytexto) < 14
                        ytexto = " " & ytexto
                    Loop
                    Do While Len(aztexto) < 14
                        aztexto = " " & aztexto
                    Loop
                    Do While Len(radiotexto) < 11
                        radiotexto = " " & radiotexto
                    Loop
                    Do While Len(paramtexto) < 12
                        paramtexto = " " & paramtexto
                    Loop
                    Do While Len(longtexto) < 12
                        longtexto = " " & longtexto
                    Loop
                    'para p.i
                    If contador = 4 Then
                        'separa     1       2        3    rad   long
                        linea = "p.i " & pktexto & " " & xtexto & " " & ytexto & " " & aztexto & "     0.000000     0.00000     0.000000"
                        ' Before the first element, a p.i start line is written with the first
                        ' point's station, coordinates and azimuth, followed by zero length,
                        ' radius and parameter in the same column widths.
                        PrintLine(numfichasc2, linea)
                    End If
                    'Para todos
                    'separa    1     2     3    rad   long    resto
                    linea = tipotexto & " " & pktexto & " " & xtexto & " " & ytexto & " " & aztexto & " " & longtexto & " " & radiotexto & " " & paramtexto
                    ' Every element line has the columns type, station, X, Y, azimuth, length,
                    ' radius, parameter, which is not the input order.
                    PrintLine(numfichasc2, linea)

FININT2:
                Next

            End If

            '*******************************************
            'cerrar fichero intermedio
            FileClose(numfichasc)

            ' cerrar el archivo ascii
            FileClose(numfichasc2)

            ' cerrar el archivo rand
            FileClose(numfichmedio)

        End If
        '*******************************************
        proceso.Text = ""
        ' The status field is reset whether or not the alignment step ran.
        proceso.BackColor = colorfase0


        'PROGRAMA DEL ALZADO


        '" Desde fichero de medio alzado  .MAZ  AL FICHERO .GTP
        '--------------------------------------------------------------------
        If (Checkalzado.Checked = True And Trim(nomalzadotot) <> "") Then

            ' Profile vertex record: apk station and acota elevation; akv comes from input column
            ' 3 and has its sign adjusted later; alongi is the curve length; apenentra and
            ' apensale are grades in percent; apkinitram and apkfintram bound the stretch the
            ' vertex governs; columna1 to columna3 keep input columns 3 to 5 as text.
            Dim regalzado As regismedioalza
            ReDim camposalz(40)

            'abre fichero de medio alzado ASC
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)


            'abre fichero intermedio formato RANDOM
            longregalz = Len(regalzado)
            numfichmedio = FreeFile()
            ' This random file is also opened again by the section step, which reads the vertices
            ' from it to work out station elevations.
            FileOpen(numfichmedio, (direccionbase & "\" & "intermedio.maz"), OpenMode.Random, OpenAccess.ReadWrite, , longregalz)
            'abre fichero de ascii
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, (direccionbase & "\" & "intermedio2.maz"), OpenMode.Output)

            ' As in the alignment file, record 1 gets 9 in its station field and vertices start at
            ' record 4.
            regalzado.apk = 9
            FilePut(numfichmedio, regalzado, 1)


            'lectura de fichero de alzado nivel1(datos) 
            '//------------------
            numregalz = 3
            contlineasalz = 0
            proceso.Text = frase13
            proceso.BackColor = colorfase1

            'inicio lectura 
            Do
                ' leer linea de fichero

                For indalz = 1 To 5
                    ' Only fields 1 to 5 are cleared and used, though the array holds up to 40.
                    camposalz(indalz) = ""
                Next indalz
                lineaalz = LineInput(numfichasc)

                contlineasalz = contlineasalz + 1

                ' lectura campos del punto de alzado
                '//-------------
                longlineaalz = Len(lineaalz)
                ' Unlike the alignment reader, an empty line ends the reading altogether, and no
                ' line is filtered by its first character, so every other line becomes a vertex
                ' record.
                If longlineaalz = 0 Then Exit Do
                posalz = 1
                numcampoalz = 0
                campoalz = ""
                ' Same tokenizer as the alignment reader: separators are space, comma and any
                ' character below code 33, and tokens fill camposalz from index 1.
                Do
OTRAALZA:
                    caracteralz = Mid(lineaalz, posalz, 1)
                    codcaralz = Asc(caracteralz)

                    If caracteralz = " " Or caracteralz = "," Or codcaralz < 33 Then
                        posalz = posalz + 1
                        If posalz > longlineaalz Then
                            Exit Do
                        Else
                            GoTo OTRAALZA
                        End If
                    End If

                    numcampoalz = numcampoalz + 1
                    ' bucle para captar digitos
BUSCAPUNTOALZAdotip:
                    caracteralz = Mid(lineaalz, posalz, 1)
                    codcaralz = Asc(caracteralz)
                    If caracteralz = " " Or caracteralz = "," Or codcaralz < 33 Then
                        campoalz = ""
                        GoTo OTRAALZA
                    End If

                    campoalz = campoalz & caracteralz
                    camposalz(numcampoalz) = campoalz
                    posalz = posalz + 1
                    If posalz <= longlineaalz Then GoTo BUSCAPUNTOALZAdotip
                    Exit Do
                Loop
                ' el gtp requiere un punto al menos
                '-------------------------------

                pkact = 0
                cotaact = 0
                longacuerdo = 0
                pendentra = 0
                pendsale = 0
                pkinitramo = 0
                pkfintramo = 0


                For indalz = 1 To 5
                    rutpunto(camposalz(indalz))
                Next indalz

                ' The count goes up before the put, so the first vertex lands in record 4.
                numregalz = numregalz + 1
                ' Field 1 is the station, 2 the elevation and 3 the akv value. Columns 3 to 5 are
                ' also kept as raw text, and columna2 is later read as the tangent length.
                regalzado.apk = Val(camposalz(1))
                regalzado.acota = Val(camposalz(2))
                regalzado.akv = Val(camposalz(3))
                ' The derived values are zeroed here and filled in by the passes below.
                regalzado.alongi = 0
                regalzado.apenentra = 0
                regalzado.apensale = 0
                regalzado.apkinitram = 0
                regalzado.apkfintram = 0

                regalzado.columna1 = camposalz(3)
                regalzado.columna2 = camposalz(4)
                regalzado.columna3 = camposalz(5)

                FilePut(numfichmedio, regalzado, numregalz)

            Loop Until EOF(numfichasc)

            '******************************************************************
            ' CORRECCION Y ELIMINACION DE PUNTOS INNECESARIOS
            '******************************************************************
            ' ELIMINACION de puntos duplicat i q no ajuden a form. els pendients
            For indalz = 5 To numregalz - 1
                '-------------------------------------------------------------+

                FileGet(numfichmedio, regalzado, indalz - 1)
                pkant = regalzado.apk
                cotaant = regalzado.acota

                FileGet(numfichmedio, regalzado, indalz)
                pkact = regalzado.apk
                cotaact = regalzado.acota
                kv = regalzado.akv

                FileGet(numfichmedio, regalzado, indalz + 1)
                pksigalz = regalzado.apk
                cotasig = regalzado.acota

                ' Grades are in percent: elevations 100 and 101 at stations 0 and 100 give 1.00.
                pend1 = ((cotaact - cotaant) / (pkact - pkant)) * 100 ' pendient1
                pend2 = ((cotasig - cotaact) / (pksigalz - pkact)) * 100 ' pendient2


                ' A vertex without a curve (kv 0) whose incoming and outgoing grades agree to two
                ' decimals adds nothing. Later records are shifted down one place over it, the
                ' count drops by one, and the index steps back so the record moved into this place
                ' is tested next. Record 4 is never removed because the loop starts at 5.
                If Math.Round(pend1, 2) = Math.Round(pend2, 2) And kv = 0 Then

                    ' Each record from indmov is copied to indmov - 1 up to the old last record;
                    ' that last record then appears twice in the file, but numregalz no longer
                    ' reaches the second copy.
                    For indmov = indalz + 1 To numregalz
                        FileGet(numfichmedio, regalzado, indmov)
                        FilePut(numfichmedio, regalzado, indmov - 1)
                    Next indmov

                    numregalz = numregalz - 1
                    indalz = indalz - 1

                End If

            Next


            '******************************************************************
            ' CALCULOS EN LOS RADIOS EN DISTANCIAS
            '******************************************************************

            proceso.Text = frase15
            proceso.BackColor = colorfase1


            ' BUCLE DE CALCULO DE PENDIENTES-------------------------
            For indalz = 4 To numregalz - 1
                '-------------------------------------------------------
                ' 0- POSICIONAR PARA CALCULAR LOS PENDIENTES EN EL PRIMERO
                '----------------------------------------------------------------
                If indalz = 4 Then
                    ' The first vertex gets incoming grade 0, the outgoing grade toward record 5,
                    ' no curve length and no stretch limits.
                    FileGet(numfichmedio, regalzado, 4)
                    pkact = regalzado.apk
                    cotaact = regalzado.acota
                    kv = regalzado.akv ' convex 1
                    tangente = Val(Trim(regalzado.columna2))
                    valcol3 = Val(Trim(regalzado.columna3))
                    FileGet(numfichmedio, regalzado, 5)
                    pksigalz = regalzado.apk
                    cotasig = regalzado.acota
                    ' Example: vertex 4 at station 0 and elevation 100 with vertex 5 at station
                    ' 200 and elevation 104 gives an outgoing grade of 2.
                    pendsalida = ((cotasig - cotaact) / (pksigalz - pkact)) * 100 'penend3

                    ' --------------------------------------------------
                    ' 1- Calcula los pendientes del primero ( suele valer cero)
                    '------------------------------------------------------
                    FileGet(numfichmedio, regalzado, 4)
                    regalzado.apk = pkact
                    regalzado.acota = cotaact ' misma cota inic
                    regalzado.alongi = 0
                    regalzado.apenentra = 0 ' pend entra es cero
                    regalzado.apensale = pendsalida
                    regalzado.apkinitram = 0
                    regalzado.apkfintram = 0
                    FilePut(numfichmedio, regalzado, 4)

                End If
                '--------------------------------------------------------
                ' 2- Calcula los pendientes del resto de tramos
                '----------------------------------------------------------
                If indalz <> 4 Then
                    ' 2-1  leer 3 pto simultaneam del intermedio
                    FileGet(numfichmedio, regalzado, indalz - 1)
                    pkant = regalzado.apk
                    cotaant = regalzado.acota

                    FileGet(numfichmedio, regalzado, indalz)
                    pkact = regalzado.apk
                    cotaact = regalzado.acota
                    kv = regalzado.akv ' convex 3
                    ' 2-21 nuevo

                    tangente = Val(Trim(regalzado.columna2))
                    valcol3 = Val(Trim(regalzado.columna3))

                    FileGet(numfichmedio, regalzado, indalz + 1)
                    pksigalz = regalzado.apk
                    cotasig = regalzado.acota
                    '   calculo de la longi a la tangeente
                    If kv <> 0 Then longacuerdo = tangente * 2
                    ' The curve length is twice the tangent length from input column 4, and only
                    ' when kv is nonzero: a tangent of 60 gives a curve 120 long.
                    If kv = 0 Then longacuerdo = 0
                    ' Incoming grade from the previous vertex and outgoing grade to the next one,
                    ' both in percent.
                    pendentrada = ((cotaact - cotaant) / (pkact - pkant)) * 100 ' penentra 3
                    pendsalida = ((cotasig - cotaact) / (pksigalz - pkact)) * 100 ' pensale 3
                    ' 2-4 grabar
                    FileGet(numfichmedio, regalzado, indalz)
                    regalzado.apk = pkact
                    regalzado.acota = cotaact

                    regalzado.akv = kv

                    regalzado.alongi = longacuerdo
                    regalzado.apenentra = pendentrada
                    regalzado.apensale = pendsalida

                    regalzado.apkinitram = 0
                    regalzado.apkfintram = 0
                    FilePut(numfichmedio, regalzado, indalz)

                    '----------------------------------------------------
                    ' 3- calcula los pendientes del ultimo tramo
                    ' 3.2 el ultimo punto pendientes
                    If indalz = numregalz - 1 Then
                        ' At the second-to-last vertex the last one is closed too: its incoming
                        ' grade is the final outgoing grade, its outgoing grade is 0 and it has no
                        ' curve.
                        FileGet(numfichmedio, regalzado, indalz + 1)
                        regalzado.apk = pksigalz
                        regalzado.acota = cotasig
                        regalzado.alongi = 0 ' Long es cero
                        regalzado.apenentra = pendsalida
                        regalzado.apensale = 0
                        regalzado.apkinitram = 0
                        regalzado.apkfintram = 0
                        FilePut(numfichmedio, regalzado, indalz + 1)
                    End If
                End If
                '-----------------------------------------------------------------------------------------
            Next ' rep. calculo pend.
            '*     bucle anterior para calculo de pendientes
            '***********************************************

            If numregalz = 5 Then 'caso espec. solo 2 punto
                ' With exactly two vertices the loop runs only for record 4 and never reaches the
                ' branch that closes the last record, so the last vertex is closed here with the
                ' grade between the two.
                FileGet(numfichmedio, regalzado, numregalz)
                regalzado.apk = pksigalz
                regalzado.acota = cotasig
                regalzado.alongi = 0 ' Long es cero
                regalzado.apenentra = pendsalida
                regalzado.apensale = 0
                regalzado.apkinitram = 0
                regalzado.apkfintram = 0
                FilePut(numfichmedio, regalzado, numregalz)
            End If



            proceso.Text = frase16
            proceso.BackColor = colorfase1
            '**********************************************
            ' BUCLE DE CALCULO DE FINAL Y PRINCIPIO DE TRAMO
            '**********************************************
            For indalz = 4 To numregalz - 1
                '-------------------------------------------------------
                ' 0- POSICIONAR PARA CALCULAR LOS PENDIENTES EN EL PRIMERO
                '----------------------------------------------------------------
                If indalz > 4 Then
                    FileGet(numfichmedio, regalzado, indalz - 1)
                    pkant = regalzado.apk
                    longant = regalzado.alongi
                    pkfinant = regalzado.apkfintram
                End If
                ' The next, previous and current records are read in that order, so regalzado ends
                ' on the current vertex.
                FileGet(numfichmedio, regalzado, indalz + 1)
                pksigalz = regalzado.apk
                longsig = regalzado.alongi
                FileGet(numfichmedio, regalzado, indalz - 1)
                pkant = regalzado.apk
                longant = regalzado.alongi
                FileGet(numfichmedio, regalzado, indalz)
                pkact = regalzado.apk
                cotaact = regalzado.acota
                longacuerdo = regalzado.alongi

                ' The first vertex governs from its own station up to the next vertex, or up to
                ' the start of the next vertex's curve when it has one.
                If indalz = 4 Then ' en el priemro siempre se calcula igual
                    iniciotramo = pkact
                    If longsig = 0 Then finaltramo = pksigalz
                    If longsig <> 0 Then finaltramo = pksigalz - (longsig / 2)
                End If

                If indalz <> 4 Then
                    ' A vertex without a curve governs from the end of the previous curve to the
                    ' start of the next one. With the previous vertex at 300 with a 100 long
                    ' curve, and the next at 700 with a 200 long curve, the range is 350 to 600.
                    If longacuerdo = 0 Then
                        ' el inicio se calcula desde
                        ' este punto menos la mita de la recta anterior
                        If longant = 0 Then iniciotramo = pkact
                        If longant <> 0 Then iniciotramo = pkant + (longant / 2)
                        If longsig = 0 Then finaltramo = pksigalz
                        If longsig <> 0 Then finaltramo = pksigalz - (longsig / 2)
                    End If

                    If longacuerdo <> 0 Then
                        ' A vertex with a curve governs exactly the curve: station 500 with length
                        ' 120 gives 440 to 560.
                        iniciotramo = pkact - (longacuerdo / 2)
                        finaltramo = pkact + (longacuerdo / 2)
                    End If
                End If
                ' The record is read again because the look-ahead reads above replaced regalzado.
                FileGet(numfichmedio, regalzado, indalz)
                regalzado.apkinitram = iniciotramo
                regalzado.apkfintram = finaltramo
                FilePut(numfichmedio, regalzado, indalz)

            Next

            ' se mira si el ultimo tramo tiene radio
            FileGet(numfichmedio, regalzado, numregalz)
            ' The last vertex runs from where the final loop pass ended its stretch (finaltramo
            ' carries over) up to its own station.
            regalzado.apkinitram = finaltramo
            regalzado.apkfintram = regalzado.apk
            FilePut(numfichmedio, regalzado, numregalz)
            '**********************************************

            If numregalz <= 4 Then
                ' With at most one vertex, frase29 is shown with the file name, finalizar is set,
                ' the files are closed, and the procedure ends before the section and
                ' superelevation steps.
                mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If


            '********************************************************************
            If numregalz > 4 Then

                '*************************************************************
                'poner cabacera el fichero ascii
                If numregalz > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numregalz
                    progreso1.Value = 4
                End If
                '----------------------------
                ' es la misma que la primera.
                ' no es necesario leer. solo utilizar frase17
                lineaalz = frase17
                ' The header line frase17 is written before any vertex line.
                PrintLine(numfichasc2, lineaalz)

                '*************************************************************
                '* BUCLE DE CORRECCION DE RECTAS Y ESCRITURA FICHERO ASCII
                '*************************************************************
                proceso.Text = frase18
                proceso.BackColor = colorfase1


                ' bucle write. calculo de valores para el fichero ascii

                '------------------------------------------------
                ' 1- Cambio signo radio-convexo
                For indalz = 4 To numregalz

                    FileGet(numfichmedio, regalzado, indalz)
                    kv = regalzado.akv
                    pendentra = regalzado.apenentra
                    pendsale = regalzado.apensale
                    longacuerdo = regalzado.alongi
                    ' para cambiar el signo del akv
                    If longacuerdo <> 0 Then
                        ' Where there is a curve, akv is given the sign of the grade change,
                        ' outgoing minus incoming. In at -2 and out at +1 gives +3, so a kv of
                        ' -3000 is stored as 3000; a zero change leaves it as it was.
                        If (kv < 0 And pendsale - pendentra > 0) Or (kv > 0 And pendsale - pendentra < 0) Then
                            regalzado.akv = -kv
                            FilePut(numfichmedio, regalzado, indalz)
                        End If
                    End If
                Next

                '------------------------------------------------
                ' 2- Escribe todos los campos del fichero ascii

                For indalz = 4 To numregalz
                    ' Each vertex, the last one included, produces one line.
                    progreso1.Value = indalz

                    FileGet(numfichmedio, regalzado, indalz)
                    pkact = regalzado.apk
                    cotaact = regalzado.acota
                    longacuerdo = regalzado.alongi
                    pendentra = regalzado.apenentra
                    pendsale = regalzado.apensale
                    pkinitramo = regalzado.apkinitram
                    pkfintramo = regalzado.apkfintram
                    kv = regalzado.akv
                    ' formateos
                    pkalztexto = Format(pkact, "0.000000")
                    rutpunto(pkalztexto)
                    cotatexto = Format(cotaact, "0.0000")
                    rutpunto(cotatexto)
                    kvtexto = Format(kv, "0.000")
                    rutpunto(kvtexto)
                    longacutexto = Format(longacuerdo, "0.0000")
                    rutpunto(longacutexto)
                    pentratexto = Format(pendentra, "0.000000")
                    rutpunto(pentratexto)
                    psaletexto = Format(pendsale, "0.000000")
                    rutpunto(psaletexto)
                    initexto = Format(pkinitramo, "0.0000")
                    rutpunto(initexto)
                    fintexto = Format(pkfintramo, "0.0000")
                    rutpunto(fintexto)

                    Do While Len(pkalztexto) < 14
                        pkalztexto = " " & pkalztexto
                    Loop
                    Do While Len(cotatexto) < 11
                        cotatexto = " " & cotatexto
                    Loop
                    Do While Len(kvtexto) < 11
                        kvtexto = " " & kvtexto
                    Loop
                    Do While Len(longacutexto) < 11
                        longacutexto = " " & longacutexto
                    Loop
                    Do While Len(pentratexto) < 11
                        pentratexto = " " & pentratexto
                    Loop
                    Do While Len(psaletexto) < 11
                        psaletexto = " " & psaletexto
                    Loop
                    Do While Len(initexto) < 12
                        initexto = " " & initexto
                    Loop
                    Do While Len(fintexto) < 12
                        fintexto = " " & fintexto
                    Loop

                    ' Column order is station, elevation, kv, curve length, incoming grade,
                    ' outgoing grade, stretch start, stretch end. The wider gaps before the two
                    ' grades are part of the fixed layout.
                    lineaalz = pkalztexto & " " & cotatexto & " " & kvtexto & " " & longacutexto & "    " & pentratexto & "  " & psaletexto & " " & initexto & " " & fintexto
                    PrintLine(numfichasc2, lineaalz)

                Next

            End If
            '*********************************************************

            totmedioalza = numregalz
            'cerrar fichero intermedio
            FileClose(numfichasc)

            ' cerrar el archivo ascii
            FileClose(numfichasc2)

            ' cerrar el archivo rand
            FileClose(numfichmedio)

        End If
        '*******************************************

        ' FIN DEL PROCESO DEL ALZADO
        '*******************************
        proceso.Text = ""
        ' By this point totmedioalza holds the number of the last profile record; the section step
        ' uses it as the upper bound when reading intermedio.maz.
        proceso.BackColor = colorfase0


        'VISTA DE PROGRAMA DE SECCIONES TRANSVERSALES


        '*****************************************************************
        '            copruebase existen seccion y linea roja
        '******************************************************************

        If (Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)") Then
            '*****************************************************************

            'definir tipos de variables de secciones y actualizacion
            Dim regseccion As regismediosecc
            ' regseccion records hold sepk station, secota elevation, senumpun (0 for a point, the
            ' group size for a station header), sedista offset and secodig code text. regalza2
            ' reads the profile work file with the profile record layout.
            Dim regalza2 As regismedioalza

            ReDim camposecc(20)

            ' ***********************************************************************
            '  ABRIR  Y  DEFINIR   LAS VARIABLES DE TRABAJO
            ' ***********************************************************************

            'abre fichero de secciones  -ENTRADA
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

            '* **********************************************************************
            'abre fichero intermedio formato RANDOM De SECCION
            longregsecc = Len(regseccion)
            numfichmedio = FreeFile()
            ' intermedio.mse first holds one record per point line, then the regrouped records
            ' copied back from moment.mse.
            FileOpen(numfichmedio, (direccionbase & "\" & "intermedio.mse"), OpenMode.Random, OpenAccess.ReadWrite, , longregsecc)

            'abre fichero de momento formato RANDOM De SECCION
            longregmom = Len(regseccion)
            numfichmoment = FreeFile()
            ' moment.mse uses the same record layout and receives the regrouped records before
            ' they are copied back over intermedio.mse.
            FileOpen(numfichmoment, (direccionbase & "\" & "moment.mse"), OpenMode.Random, OpenAccess.ReadWrite, , longregmom)

            'abre fichero gtp de seciones.
            ' Contine todos los puntos de seccion.  -SALIDA
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, (direccionbase & "\" & "intermedio2.mse"), OpenMode.Output)

            'abre fichero intermedio formato RANDOM  de Medio ALzado
            longregalzsec = Len(regalza2)
            numfichalzado = FreeFile()
            ' The profile work file is opened even when no profile was converted; its records are
            ' read only when totmedioalza is not 0.
            FileOpen(numfichalzado, (direccionbase & "\" & "intermedio.maz"), OpenMode.Random, OpenAccess.ReadWrite, , longregalzsec)


            regseccion.sepk = 9
            FilePut(numfichmedio, regseccion, 1)


            'lectura de fichero de seccion (trans_edit) 
            '//-----------------------------------------
            numregsecc = 3
            contlineassecc = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase1


            ' **************************************************************************
            ' lectura de variable de equivalencia de codificación

            If (modelofin = "CLIP") Or (modelofin = "ISPOL") Then
                ' vcadena1 to vcadena3 are set before the Formequival_codic dialog is shown
                ' modally, and vcadena3 is "si" only for CLIP and ISPOL. The option chosen comes
                ' back in vcadena4.
                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "si"
                Formequival_codic.ShowDialog()
                opcioncod = Trim(vcadena4)
                ' "salir" cancels the conversion: the files opened so far are closed, finalizar is
                ' set and the procedure ends.
                If opcioncod = "salir" Then

                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfichalzado)
                    finalizar = True
                    Exit Sub

                End If
            Else


                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "no"

                Formequival_codic.ShowDialog()

                opcioncod = Trim(vcadena4)

                If opcioncod = "salir" Then

                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfichalzado)
                    finalizar = True
                    Exit Sub

                End If
            End If


            '********************************************************************
            'inicio lectura del archivo ascii. seccion (gmc)
            Do

                ' inicializar variables
                For indsecc = 1 To 8
                    camposecc(indsecc) = ""
                Next indsecc


                ' leer linea de fichero
                '----------------_---------
                lineasecc = LineInput(numfichasc)

                'separar en campos separado por espacios y homogenizar
                If Trim(lineasecc) = "" Then GoTo MEDIOSECCION

                ' Blank lines are skipped before this count is taken.
                contlineassecc = contlineassecc + 1


                ' componer una variable por cada campo hasta (,)
                '------------------------------------------------

                ' comprobar que el primer digito es ascii 45< y >57
                longlineasecc = Len(lineasecc)
                ' The first character must be a space or a digit (code 32 or 48 to 57), so unlike
                ' the alignment reader, a line starting with '-' or '.' is rejected.
                If (Asc(Mid(lineasecc, 1, 1)) <> 32) And (Asc(Mid(lineasecc, 1, 1)) < 48 Or Asc(Mid(lineasecc, 1, 1)) > 57) Then
                    GoTo MEDIOSECCION
                End If
                If longlineasecc = 0 Then Exit Do

                possecc = 1
                numcamposecc = 0
                campotexto = ""

                ' Same tokenizer as the other readers; camposecc has room for up to 20 tokens,
                ' though only the first eight are cleared and checked.
                Do
ISPOL1:
                    caractersecc = Mid(lineasecc, possecc, 1)
                    codcarsecc = Asc(caractersecc)

                    If caractersecc = " " Or caractersecc = "," Or codcarsecc < 33 Then
                        possecc = possecc + 1
                        If possecc > longlineasecc Then
                            Exit Do
                        Else
                            GoTo ISPOL1
                        End If
                    End If

                    numcamposecc = numcamposecc + 1
                    ' bucle para captar digitos
BUSCAPUNTOSECCION:
                    caractersecc = Mid(lineasecc, possecc, 1)
                    codcarsecc = Asc(caractersecc)
                    If caractersecc = " " Or caractersecc = "," Or codcarsecc < 33 Then
                        campotexto = ""
                        GoTo ISPOL1
                    End If

                    campotexto = campotexto & caractersecc
                    camposecc(numcamposecc) = campotexto
                    possecc = possecc + 1
                    If possecc <= longlineasecc Then GoTo BUSCAPUNTOSECCION
                    Exit Do
                Loop

                ' el gtp requiere un punto al menos
                '-------------------------------

                pksecc = 0
                cotasecc = 0
                desplaz = 0
                auxiliar1 = 0
                auxiliar2 = 0
                auxiliar4 = 0
                auxiliar3 = 0

                For indsecc = 1 To 8
                    rutpunto(camposecc(indsecc))
                Next indsecc

                ' Field 1 is the station, 2 the offset, 3 the elevation and 4 the code. senumpun
                ' set to 0 marks the record as a single point.
                numregsecc = numregsecc + 1
                regseccion.sepk = Val(camposecc(1))
                regseccion.secota = Val(camposecc(3))
                regseccion.senumpun = 0
                regseccion.sedista = Val(camposecc(2))
                regseccion.secodig = camposecc(4)

                FilePut(numfichmedio, regseccion, numregsecc)

MEDIOSECCION:


            Loop Until EOF(numfichasc)
            'finaliza bucle de lectura fichero .GMC (Trans_edit)

            ' BUCLE ****************************************************
            ' ***********************************************************
            ' LECTURA DE FICHERO INTERMEDIO (TRAN_EDIT) UNIENDO VALORES REPETIDOS
            ' ***********************************************************
            '***************************************************
            ' todo el bucle en funcion del volumen de datos de secc
            ' es decir del valor numregsecc
            ' ***************************************************

            marcador = -1

            ' ir a buscar el primer valor
            indsecc = 4
            ' Consecutive records with the same station form one section. Each group gets a header
            ' record in moment.mse (the station, senumpun equal to the group size, offset 0, code
            ' cleared), followed by copies of its points. Records at stations 10, 10, 10, 20, 20
            ' become header(10, 3), three points, header(20, 2), two points.
            pkgrupo = 0
            ' contgrupo starts at 1 to count record 4 itself, and inigrupo marks the first record
            ' of the current group. numregmom goes up before each put, so the regrouped data also
            ' begin at record 4.
            contgrupo = 1
            inigrupo = 4
            numregmom = 3

            FileGet(numfichmedio, regseccion, 4)
            pksecc = regseccion.sepk
            cotasecc = regseccion.secota
            numpuntos = regseccion.senumpun
            distancia = regseccion.sedista
            codigo = regseccion.secodig

            pkgrupo = pksecc

            If numregsecc > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = numregsecc
                progreso1.Value = 4
            End If

            Do
                indsecc = indsecc + 1
                If indsecc > numregsecc Then Exit Do

                progreso1.Value = indsecc

                FileGet(numfichmedio, regseccion, indsecc)
                pksecc = regseccion.sepk
                cotasecc = regseccion.secota
                numpuntos = regseccion.senumpun
                distancia = regseccion.sedista
                codigo = regseccion.secodig

                'ca opcion 1
                If pksecc = pkgrupo Then
                    ' Same station, so the count grows. If this is the last record, the group is
                    ' written out here because no later record will trigger it.
                    contgrupo = contgrupo + 1

                    If indsecc = numregsecc Then

                        numregmom = numregmom + 1
                        regseccion.sepk = pkgrupo
                        regseccion.senumpun = contgrupo
                        regseccion.sedista = 0
                        regseccion.secodig = ""

                        FilePut(numfichmoment, regseccion, numregmom)

                        ' buc int1 los huecos/ buc int2. movimiento
                        For indaux = inigrupo To numregsecc
                            FileGet(numfichmedio, regseccion, indaux)
                            numregmom = numregmom + 1
                            FilePut(numfichmoment, regseccion, numregmom)
                        Next indaux
                        Exit Do
                    End If

                End If

                ' ca opcion 2
                '==============
                If (pksecc <> pkgrupo) Then
                    ' The station changed, so the finished group is written out. indsecc is then
                    ' set back one so the next pass reads this record again as the first of the
                    ' new group, and contgrupo, reset to 0, becomes 1 in the equal branch.
                    regnuevo = indsecc
                    pknuevo = pksecc
                    numregmom = numregmom + 1
                    ' regseccion still holds the new group's first record, so the header's secota
                    ' comes from that record; header elevations are replaced later from the
                    ' profile.
                    regseccion.sepk = pkgrupo
                    regseccion.senumpun = contgrupo
                    regseccion.sedista = 0
                    regseccion.secodig = ""

                    FilePut(numfichmoment, regseccion, numregmom)

                    ' buc int1 los huecos/ buc int2. movimiento
                    For indaux = inigrupo To regnuevo - 1
                        FileGet(numfichmedio, regseccion, indaux)
                        numregmom = numregmom + 1
                        FilePut(numfichmoment, regseccion, numregmom)
                    Next indaux


                    indsecc = regnuevo - 1
                    inigrupo = regnuevo
                    pkgrupo = pknuevo
                    contgrupo = 0
                    GoTo SALTOSIGUIENTE
                End If

SALTOSIGUIENTE:
            Loop

            ' pasar de moment a intermedio
            For indsecc = 1 To numregmom
                ' Records are copied back one by one from 1 to numregmom; any later records in
                ' intermedio.mse keep their old contents but lie outside the new count.
                FileGet(numfichmoment, regseccion, indsecc)
                FilePut(numfichmedio, regseccion, indsecc)
            Next indsecc

            ' From here on numregsecc counts headers plus points.
            numregsecc = numregmom

            ' RUTINA PARA VERIFICAR TRANSICIONES *****************************
            ' si hay un cambio de signo revisar la transicion
            '************************************************************************

            cotadesconocida = True
            fueraalzado = False
            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = numregsecc

            ' The profile's station range runs from its first vertex at record 4 to its last at
            ' totmedioalza.
            If totmedioalza <> 0 Then
                FileGet(numfichalzado, regalza2, 4)
                pkinialza = regalza2.apk
            End If
            If totmedioalza <> 0 Then
                FileGet(numfichalzado, regalza2, totmedioalza)
                pkfinalza = regalza2.apk
            End If


            For indsecc = 4 To numregsecc
                progreso1.Value = indsecc

                FileGet(numfichmedio, regseccion, indsecc)
                pksecc = regseccion.sepk
                cotasecc = regseccion.secota
                numpuntos = regseccion.senumpun
                distancia = regseccion.sedista
                codigo = regseccion.secodig

                'pasar a panel final la cota y la dista
                '--------------------------------------
                pkgrupo = pksecc

                ' Only header records get an elevation from the profile; point records keep the
                ' elevation read from their own line.
                If numpuntos <> 0 Then
                    ' Without a converted profile, 9999 is stored and later printed as ????.
                    If totmedioalza = 0 Then
                        cotacalc = 9999
                        GoTo NO_MEDIOALZA
                    End If
                    ' A station outside the profile range is flagged for the frase22 warning and
                    ' gets 9999 while cotadesconocida is True; the vertex search below still runs.
                    If pkgrupo < pkinialza Or pkgrupo > pkfinalza Then
                        fueraalzado = True
                        If cotadesconocida = True Then
                            cotacalc = 9999
                        Else
                            cotacalc = 8888
                        End If
                    End If
                    ' The vertices are searched in order for the first stretch that contains the
                    ' station, or the first gap between one stretch and the next that contains it.
                    For indaux = 4 To totmedioalza
                        FileGet(numfichalzado, regalza2, indaux)
                        pkvert = regalza2.apk
                        cotavert = regalza2.acota
                        longvert = regalza2.alongi
                        pentravert = regalza2.apenentra
                        psalevert = regalza2.apensale
                        pkinivert = regalza2.apkinitram
                        pkfinvert = regalza2.apkfintram
                        ' pendiente de esa tramo
                        '-----------------------
                        If longvert = 0 Then
                            relacionacuerdo = 0
                        Else
                            ' Curve length divided by grade change, 0 when there is no curve; only
                            ' whether it is 0 decides the branch below.
                            relacionacuerdo = longvert / (psalevert - pentravert)
                        End If

                        If (pkinivert <= pkgrupo) And (pkgrupo <= pkfinvert) Then
                            ' caso de recta sin transicion
                            If (pkinivert = pkgrupo) And (pkfinvert = pkgrupo) Then cotacalc = cotavert

                            ' caso de recta slo o curva slo
                            '----------------------------------
                            If relacionacuerdo = 0 Then
                                ' caso de curva slo
                                If pkgrupo > pkvert Then
                                    ' Without a curve the grade is straight from the vertex: the
                                    ' outgoing grade after it, the incoming grade before it. A
                                    ' vertex at 1000 with elevation 50 and outgoing grade 2 gives
                                    ' 50.8 at station 1040.
                                    cotacalc = cotavert + ((pkgrupo - pkvert) * (psalevert / 100))
                                Else
                                    cotacalc = cotavert + ((pkgrupo - pkvert) * (pentravert / 100))
                                End If
                            End If
                            ' caso de recta y curva
                            '-----------------------
                            If relacionacuerdo <> 0 Then
                                ' On a curve, xp is measured from the stretch start: a straight
                                ' rise at the incoming grade plus xp squared over twice the
                                ' parameter (length over grade change as a fraction). Length 120,
                                ' grades -2 and +1, vertex elevation 100: the parameter is 4000
                                ' and cotabase, before its pendtangente term, is 101.2; at the
                                ' vertex (xp 60), 101.2 - 1.2 + 0.45 gives 100.45.
                                xp = pkgrupo - pkinivert
                                ordenadarecta = xp * (pentravert / 100)
                                parametroacuerdo = longvert / ((psalevert - pentravert) / 100)
                                ordenadaparab = (xp * xp) / (2 * parametroacuerdo)
                                cotabase = (cotavert - (pentravert / 100) * (longvert / 2)) + pendtangente * (longvert / 2)
                                cotacalc = cotabase + ordenadarecta + ordenadaparab ' cota altura de sec
                            End If
                            GoTo YANOMAS
                        End If
                        ' caso largo entre transiciones
                        If indaux < totmedioalza Then
                            ' Between two stretches the elevation is interpolated linearly between
                            ' this vertex and the next: 1000 at 50 and 1200 at 54 give 52 at
                            ' station 1100.
                            FileGet(numfichalzado, regalza2, indaux + 1)
                            pkvertsig = regalza2.apk
                            cotavertsig = regalza2.acota
                            pkinivertsig = regalza2.apkinitram 'final transicion 2
                            If ((pkfinvert <= pkgrupo) And (pkgrupo <= pkinivertsig)) Then
                                pendtramo = (cotavertsig - cotavert) / (pkvertsig - pkvert) ' pendiente
                                cotacalc = cotavert + pendtramo * (pkgrupo - pkvert)
                                GoTo YANOMAS
                            End If
                        End If
                    Next

NO_MEDIOALZA:
YANOMAS:

                    ' The elevation found is written into the header record in place.
                    FileGet(numfichmedio, regseccion, indsecc)
                    regseccion.secota = cotacalc
                    FilePut(numfichmedio, regseccion, indsecc)

                End If

            Next indsecc


            If fueraalzado = True Then
                mensaje(frase22, "A", frase0, respuesta)
            End If
            '****************************************************
            ' ***********************************************************************************
            ' FIN DE LA RUTINA PARA REORGANIZAR LAS TRANSICIONES
            ' ***********************************************************************************

            ' ***********************************************************************
            '   CORRECCION DE  CODIGOS QUE COINCIDAN EN PK POR SUS NOMBRES HOMOLOGADOS
            '   buscar las secciones por su código
            ' ***********************************************************************


            If numregsecc > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = numregsecc
                progreso1.Value = 4
            End If

            ' Each listed code sets the three replacement values; a code not in the table leaves
            ' them as the previous record set them.
            coddefinicion = ""
            codinterior = ""
            codexterior = ""
            codnumerico = ""


            ' Each record's secodig is looked up in a fixed table that gives a definition name, an
            ' interior and an exterior code, and a numeric code.
            For indsecc = 4 To numregsecc
                progreso1.Value = indsecc

                FileGet(numfichmedio, regseccion, indsecc)
                codigo = regseccion.secodig
                distancia = regseccion.sedista

                ' SI SE QUIERE DEJAN LOS CODIGOS EQUIVALENTES AL PRODAS (3 DIGITOS)
                'codigo sin definir
                If Trim(codigo) = "0" Then
                    coddefinicion = "Sin Definir"
                    codinterior = "PI"
                    codexterior = "PE"
                    codnumerico = "0.00"
                    'codigo eje  C-1
                    '..............
                ElseIf Trim(codigo) = "1" Then
                    coddefinicion = "Eje"
                    codinterior = "PI00"
                    codexterior = "PE00"
                    codnumerico = "1.00"
                    'arcen interior  C-15
                    ' (pk, la misma distancia de eje (-)
                    ' idem exteriror (15)
                    '...........................................
                ElseIf Trim(codigo) = "15" Then
                    coddefinicion = "Arcen Interior"
                    codinterior = "PI01"
                    codexterior = "PE01"
                    codnumerico = "2.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "16" Then
                    coddefinicion = "Arcen Interior"
                    codinterior = "PI02"
                    codexterior = "PE02"
                    codnumerico = "-11.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "17" Then
                    coddefinicion = "Arcen Interior"
                    codinterior = "PI03"
                    codexterior = "PE03"
                    codnumerico = "-12.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "18" Then
                    coddefinicion = "Arcen Interior"
                    codinterior = "PI04"
                    codexterior = "PE04"
                    codnumerico = "-13.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "30" Then
                    coddefinicion = "Arcen Exterior"
                    codinterior = "PI05"
                    codexterior = "PE05"
                    codnumerico = "11.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "31" Then
                    coddefinicion = "Arcen Exterior"
                    codinterior = "PI06"
                    codexterior = "PE06"
                    codnumerico = "12.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "32" Then
                    coddefinicion = "Arcen Exterior"
                    codinterior = "PI07"
                    codexterior = "PE07"
                    codnumerico = "13.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "33" Then
                    coddefinicion = "Arcen Exterior"
                    codinterior = "PI08"
                    codexterior = "PE08"
                    codnumerico = "14.00"

                    'berma exterior  C-25
                    '........................
                ElseIf Trim(codigo) = "35" Then
                    coddefinicion = "Berma"
                    codinterior = "PI09"
                    codexterior = "PE09"
                    codnumerico = "50.00"

                ElseIf Trim(codigo) = "36" Then
                    coddefinicion = "Berma"
                    codinterior = "SI00"
                    codexterior = "SE00"
                    codnumerico = "51.00"

                    'mediana interior  C-13
                    '....................
                ElseIf Trim(codigo) = "11" Then
                    coddefinicion = "Mediana"
                    codinterior = "EI00"
                    codexterior = "EE00"
                    codnumerico = "-60.00"
                    '-----------------------------------------
                ElseIf Trim(codigo) = "12" Then
                    coddefinicion = "Mediana"
                    codinterior = "EI01"
                    codexterior = "EE01"
                    codnumerico = "-61.00"

                ElseIf Trim(codigo) = "13" Then
                    coddefinicion = "Mediana"
                    codinterior = "EI02"
                    codexterior = "EE02"
                    codnumerico = "-100.00"

                    'mediana exterior C-14
                    '.................
                ElseIf Trim(codigo) = "14" Then
                    coddefinicion = "Mediana"
                    codinterior = "SI01"
                    codexterior = "SE01"
                    codnumerico = "100.00"
                    ' cambios tunel nuevo
                    '--------------------------------------------------

                    ' cunetas
                ElseIf Trim(codigo) = "55" Then
                    coddefinicion = "Cunetas"
                    codinterior = "CI00"
                    codexterior = "CE00"
                    codnumerico = "600.00"
                ElseIf Trim(codigo) = "56" Then
                    coddefinicion = "Cunetas"
                    codinterior = "CI01"
                    codexterior = "CE01"
                    codnumerico = "1101.00"
                ElseIf Trim(codigo) = "57" Then
                    coddefinicion = "Cunetas"
                    codinterior = "CI02"
                    codexterior = "CE02"
                    codnumerico = "1102.00"
                ElseIf Trim(codigo) = "58" Then
                    coddefinicion = "Cunetas"
                    codinterior = "CI03"
                    codexterior = "CE03"
                    codnumerico = "1103.00"


                    ' desmonte
                ElseIf Trim(codigo) = "84" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI00"
                    codexterior = "PE00"
                    codnumerico = "1201.00"
                ElseIf Trim(codigo) = "85" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI01"
                    codexterior = "PE01"
                    codnumerico = "1202.00"
                ElseIf Trim(codigo) = "86" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI02"
                    codexterior = "PE02"
                    codnumerico = "1203.00"
                ElseIf Trim(codigo) = "87" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI03"
                    codexterior = "PE03"
                    codnumerico = "1301.00"
                ElseIf Trim(codigo) = "88" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI04"
                    codexterior = "PE04"
                    codnumerico = "1302.00"
                ElseIf Trim(codigo) = "89" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI05"
                    codexterior = "PE05"
                    codnumerico = "1303.00"
                ElseIf Trim(codigo) = "90" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI06"
                    codexterior = "PE06"
                    codnumerico = "1304.00"
                ElseIf Trim(codigo) = "91" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI07"
                    codexterior = "PE07"
                    codnumerico = "1305.00"
                ElseIf Trim(codigo) = "92" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI08"
                    codexterior = "PE08"
                    codnumerico = "1399.00"
                ElseIf Trim(codigo) = "93" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI09"
                    codexterior = "PE09"
                    codnumerico = "1500.00"
                ElseIf Trim(codigo) = "94" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI10"
                    codexterior = "PE10"
                    codnumerico = "1501.00"

                ElseIf Trim(codigo) = "95" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI11"
                    codexterior = "DE11"
                    codnumerico = "1600.00"
                    ' terraplen.
                    '----------------------------------------------------------------
                    ' tipo arcen/arc
                ElseIf Trim(codigo) = "65" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI00"
                    codexterior = "TE00"
                    codnumerico = "395.00"
                ElseIf Trim(codigo) = "66" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI01"
                    codexterior = "TE01"
                    codnumerico = "396.00"
                ElseIf Trim(codigo) = "67" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI02"
                    codexterior = "TE02"
                    codnumerico = "397.00"
                ElseIf Trim(codigo) = "68" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI03"
                    codexterior = "TE03"
                    codnumerico = "398.00"
                    ' Terraplen.
                    '----------------------------------------------------------------
                ElseIf Trim(codigo) = "69" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI04"
                    codexterior = "TE04"
                    codnumerico = "399.00"
                ElseIf Trim(codigo) = "70" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI05"
                    codexterior = "TE05"
                    codnumerico = "499.00"
                ElseIf Trim(codigo) = "71" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI06"
                    codexterior = "TE06"
                    codnumerico = "498.00"
                ElseIf Trim(codigo) = "72" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI07"
                    codexterior = "TE07"
                    codnumerico = "497.00"
                ElseIf Trim(codigo) = "73" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI08"
                    codexterior = "TE08"
                    codnumerico = "496.00"
                ElseIf Trim(codigo) = "74" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI09"
                    codexterior = "TE09"
                    codnumerico = "495.00"
                ElseIf Trim(codigo) = "75" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI10"
                    codexterior = "TE10"
                    codnumerico = "500.00"
                ElseIf Trim(codigo) = "76" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI11"
                    codexterior = "TE11"
                    codnumerico = "601.00"
                ElseIf Trim(codigo) = "77" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI12"
                    codexterior = "TE12"
                    codnumerico = "601.10"
                ElseIf Trim(codigo) = "78" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI13"
                    codexterior = "TE13"
                    codnumerico = "601.20"
                ElseIf Trim(codigo) = "79" Then
                    coddefinicion = "Terraplen"
                    codinterior = "TI14"
                    codexterior = "TE14"
                    codnumerico = "602.00"
                    ' caso afirmado
                    '.......................
                    ' no existe en prodas

                    ' caso no definido
                    '.......................
                    'no existe en prodas

                    'desmonte
                ElseIf Trim(codigo) = "96" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI12"
                    codexterior = "DE12"
                    codnumerico = "2000.00"
                ElseIf Trim(codigo) = "97" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI13"
                    codexterior = "DE13"
                    codnumerico = "1260.00"
                ElseIf Trim(codigo) = "98" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI14"
                    codexterior = "DE14"
                    codnumerico = "1280.00"
                ElseIf Trim(codigo) = "99" Then
                    coddefinicion = "Desmonte"
                    codinterior = "DI15"
                    codexterior = "DE15"
                    codnumerico = "1290.00"
                    '**********************************************************************

                    '***********************************************************************
                    ' Desde ISPOL solo para el eje
                    '***********************************************************************

                ElseIf Trim(codigo) = "11" Then
                    coddefinicion = "Mediana"
                    codinterior = "PI10"
                    codexterior = "PE10"
                    codnumerico = "-1000.00"

                ElseIf Trim(codigo) = "12" Then
                    coddefinicion = "Mediana"
                    codinterior = "PI11"
                    codexterior = "PE"
                    codnumerico = "-50"
                End If

                '********************************************************************
                ' AQUI DA A ELEGIR ENTRE DEFINICION ETC
                '********************************************************************
                If opcioncod = "igual" Then GoTo NOCAMBIACODIGO
                ' opcioncod comes from the dialog: "igual" keeps the code as read, and
                ' "definicion" uses the definition name for every model.
                If opcioncod = "definicion" Then codigo = coddefinicion

                ' Si escoge de equivalencia de códigos.
                If opcioncod = "equivalencia" Then
                    ' Opciones de medio equivalencia (si no es CLIP O ISPOL)
                    If (modelofin <> "CLIP") And (modelofin <> "ISPOL") Then codigo = coddefinicion

                    'Opciones de clip
                    If modelofin = "CLIP" Then If distancia < 0 Then codigo = codinterior Else codigo = codexterior

                    'Opciones de ispol
                    If modelofin = "ISPOL" Then codigo = codnumerico
                End If

NOCAMBIACODIGO:

                ' Under "equivalencia", CLIP takes the interior code for a negative offset and the
                ' exterior code otherwise (offset -3.5 gives codinterior), ISPOL takes the numeric
                ' code, and other models the definition name. The result is written back to the
                ' same record.
                regseccion.secodig = codigo

                FilePut(numfichmedio, regseccion, indsecc)

            Next

            '****************************

            If numregsecc <= 4 Then
                ' Four or fewer records means no section was formed: frase29 is shown with the
                ' file name, finalizar is set, all five files are closed, and the procedure ends
                ' before the superelevation step.
                mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                FileClose(numfichalzado)
                FileClose(numfichmoment)
                Exit Sub
            End If

            '*****************************************************************************
            ' BUCLE DE ESCRITURA FINAL EN FORMATO DOS COLUMNAS ASCII
            '*****************************************************************************
            If numregsecc > 4 Then
                If numregsecc > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numregsecc
                    progreso1.Value = 4
                End If
                '***********************************************************************************
                '***************************************************************************
                verseccion2.Enabled = True
                ' The section view controls are enabled only once there is at least one section to
                ' write.
                graficsec2.Enabled = True

                proceso.Text = frase23
                proceso.BackColor = colorfase1

                ' Writes two-column text: each header gives a line with station, elevation and
                ' point count, and each point a line with offset, elevation and code.
                For indsecc = 4 To numregsecc
                    progreso1.Value = indsecc

                    FileGet(numfichmedio, regseccion, indsecc)
                    pksecc = regseccion.sepk
                    cotasecc = regseccion.secota
                    numpuntos = regseccion.senumpun
                    distancia = regseccion.sedista
                    codigo = regseccion.secodig

                    pktxt = Format(pksecc, "0.000")
                    rutpunto(pktxt)
                    ' Records carrying 8888 are not written: a station with its points, a point
                    ' also out of its station's count. 9999 is written as ???? in the elevation
                    ' column.
                    If cotasecc = 8888 Then indsecc = indsecc + numpuntos : GoTo SALTACEROS ' no escribe puntos no d medioalz
                    If cotasecc = 9999 Then
                        cotatxt = "????"
                    Else
                        cotatxt = Format(cotasecc, "0.0000")
                        rutpunto(cotatxt)
                    End If
                    desptxt = Format(desplaz, "0.000")
                    rutpunto(desptxt)
                    ' The printed count is the group size minus what puntos_fuera returns for this
                    ' header's file, position and count.
                    numtxt = Format(numpuntos - puntos_fuera(numfichmedio, indsecc, numpuntos, numregsecc), "0")
                    rutpunto(numtxt)
                    distxt = Format(distancia, "0.000")
                    rutpunto(distxt)

                    ' Widths: station, elevation and offset 11, count and distance 9.
                    Do While Len(pktxt) < 11
                        pktxt = " " & pktxt
                    Loop
                    Do While Len(cotatxt) < 11
                        cotatxt = " " & cotatxt
                    Loop
                    Do While Len(desptxt) < 11
                        desptxt = " " & desptxt
                    Loop
                    Do While Len(numtxt) < 9
                        numtxt = " " & numtxt
                    Loop
                    Do While Len(distxt) < 9
                        distxt = " " & distxt
                    Loop

                    ' A header (count nonzero) prints station, elevation and count; a point skips
                    ' to COD0 and prints offset, elevation and code after three spaces.
                    If numpuntos = 0 Then GoTo COD0
                    'todos los campos para el archivo acsii
                    'dibuja      1      2      3   
                    lineasecc = "" & pktxt & " " & cotatxt & " " & numtxt
                    PrintLine(numfichasc2, lineasecc)

COD0:
                    'codigos de homogeneizacion para el archivo ascii
                    'dibuja   3   2     4   tit      homogeneizado
                    If numpuntos = 0 Then
                        lineasecc = "   " & distxt & " " & cotatxt & " " & codigo
                        PrintLine(numfichasc2, lineasecc)
                    End If
SALTACEROS:
                Next
            End If
            '*********************************************************************************

            '***********************************************************************

            ' FIN DE ESCRITURA DEL ARCHIVO FINA CON  PK PPA, COTA Y LINEA EN RED
            ' FINALIZA EL PROGRAMA
            ' CIERRE DE FICHEROS

            'cerrar fichero intermedio
            FileClose(numfichasc)

            ' close de fichero output
            FileClose(numfichasc2)
            ' cerrar el archivo rand
            FileClose(numfichmedio)
            ' CERRAR EL ARCHIVO RND DE MEDIO alzado
            FileClose(numfichalzado)
            ' cerrar el archivo rnd de momento *************
            FileClose(numfichmoment)
            '* ******************************************************* **

        End If
        ' fin de arcivo intermedio de datos de seccion.
        '**************************************************************
        If (Checkseccion.Checked = True And Trim(nomsecciontot) <> "") Then
            ' For the TRIMBLE TUNEL (TXL) model, DataConvert_Tunel handles the section file in
            ' place of the section steps above.
            If modelofin = "TRIMBLE TUNEL (TXL)" Then
                'comprobar si se trata de una seccion para tunel
                '         llam   rutina de conversión de formato 4 copos a 2 columnas
                ' 4 copos para el formato estandar
                ' 2 columnas para la seccion larga.
                '***************************************************************************************************
                DataConvert_Tunel()
                '************************************************************************************************
            End If
        End If
        ' fin de arcivo intermedio de datos de tunel (formato 2 columnas)
        '*************************************************************************

        '*****************************************
        'bloque de codigo de otro de peralte
        ' copia el fichero de peralte linea a linea
        ' al fichero ascii con su cabecera
        '**************************************

PROCESOPERA:
        ' This step does not depend on the alignment, profile or section work files and runs
        ' whenever its own checkbox and path allow it.
        If (Checkperalte.Checked = True And Trim(nomperaltetot) <> "") Then

            ' abre de fichero de peralte unicode
            '-----------------------------------

            'abre fichero de peralte
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)

            'abre fichero de ascii default FF
            numfichasc2 = FreeFile()
            ' Output mode starts intermedio2.mpr afresh.
            FileOpen(numfichasc2, (direccionbase & "\" & "intermedio2.mpr"), OpenMode.Output)


            '**************************************************
            ' cabecera
            ' copia                fichero ascii unicode a ascii referente a ff
            '--------------------------------------------------------------------------

            lineaperalte = "       PK          IZQ %       DER %"
            ' The superelevation file gets a fixed header line and is then copied line by line
            ' without change. An empty file gives the header alone.
            PrintLine(numfichasc2, lineaperalte)
            Do Until EOF(numfichasc)
                lineaperalte = LineInput(numfichasc)
                PrintLine(numfichasc2, lineaperalte)

            Loop
            ' The superelevation view is enabled once the copy has finished.
            verperalte2.Enabled = True
            'cerrar fichero intermedio
            FileClose(numfichasc)
            ' close de fichero output
            FileClose(numfichasc2)

        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' A normal run leaves here, so error1 runs only when an error jumps to it.
        Exit Sub



error1:
        ' The error number is saved before mensaje is called.
        numerror = Err.Number
        ' Error 9, the runtime's subscript-out-of-range error, shows frase24. Any other error, such
        ' as a missing or unreadable file or reading past the end of one, is reported with its
        ' description and sets finalizar. Either way the open files are closed.
        If numerror = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfichalzado <> 0 Then FileClose(numfichalzado)
        If numfichmoment <> 0 Then FileClose(numfichmoment)
    End Sub
End Class
