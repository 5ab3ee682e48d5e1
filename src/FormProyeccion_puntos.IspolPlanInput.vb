' Reads a horizontal alignment listing from the text file named in nomplantatot and turns it into
' a list of alignment elements. The layout is chosen by the last three letters of the file name:
' ALI is a table of type code, length, coordinates, azimuth and radius or parameter, and RES is a
' printed report with a DATO TIPO header and RECTA, CIRC. and CLOT. rows. Either way the rows are
' staged as fixed-length records in intermedio.mpl from record 4 on. Later passes reread those
' records to fill lengths, settle each type and radius, and close the alignment. The last pass
' appends one elemento per record to alist.
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    '*** migrado a VB.net

    Dim nomplantatot$
    ''' <summary>
    ''' Set to the number of elements appended to alist by the final pass, which is proceso minus 3,
    ''' and left unchanged when the listing yields fewer than two records.
    ''' </summary>
    Dim toteje%

    ''' <summary>
    ''' Works in staged passes over one random-access file, cd2. The passes read neighbouring
    ''' records by number, so every record must be written before the next pass starts. Record 1
    ''' holds a marker, and data occupies records 4 to proceso.
    ''' </summary>
    Private Sub entra_planta_ISPOL()

        ' lectura de puntos ISPOL (ALI, RES)
        ' 17.10.05 + ultimus 13.02.06 + ultimus 26.04.06 + ultimus 25.05.06 + entrada 20.07.06 + 12.03.07 + sig 03.05.07
        ' + sig 09.08.07 + sig 20.06.08 + 08.09.2011   ultima 27.02.2013
        ' revision inicial de alineaciones

        ' X, Y, Z, RADIO, PARAMETRO.

        Dim cui1%, cui2%, cd1%, cd2%, cfic1%
        ' Holds the tokens of the current line in camp(1) onward. Index 0 is never used.
        Dim camp(30) As String
        Dim rutpla1, linea, car As String
        Dim pos%, lon%
        Dim coordx, coordy, coordz, azm1, radio, paramet, alinx1, alinx2 As Double
        Dim campo5, campo6, radioent As Double
        Dim conpr1, longiant, pkarranque As Double
        Dim ex1 As Integer
        Dim lonreg As Integer
        Dim proceso As Integer
        Dim tipo%, pparam2%, ptipo1%
        Dim rutplaori1, rutplaori2 As String
        Dim regmedioplanta As regismedioplanta
        Dim qx%
        Dim pppk1 As Double
        Dim radio1, radio2, radio3, coordx1, coordx2 As Double
        Dim paramet1, paramet2 As Double
        Dim nn%
        Dim tolo As Boolean
        Dim alinx11, alinx22 As Double

        Try


        ' The extension test takes the last three characters of the trimmed name and compares them
        ' in upper case, so "ali" matches as well. Mid needs a name of at least three characters
        ' here.
        rutpla1 = Trim(nomplantatot)
        If UCase(Mid(rutpla1, Len(rutpla1) - 2, 3)) = "ALI" Then  '&& uso 11 07
            rutplaori1 = ""
            cd1 = FreeFile()
            FileOpen(cd1, nomplantatot, OpenMode.Input)
            lonreg = Len(regmedioplanta)
            cd2 = FreeFile()
            ' The record length is the size of the regmedioplanta structure, so every FileGet and
            ' FilePut below moves one whole structure by record number.
            FileOpen(cd2, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
            regmedioplanta.ppk = 9  'marca inicial
            FilePut(cd2, regmedioplanta, 1)
            ' Starting at 3 makes the first FilePut, after the increment, land on record 4. A
            ' later test of proceso = 3 therefore means that no element has been written yet.
            proceso = 3
            ' primer punto ws
            cui2 = 0
            Do
                linea = LineInput(cd1)
                ' Lines that start with # are skipped. An empty line stops reading even if more
                ' text follows.
                If Mid(linea, 1, 1) = "#" Then
                    Continue Do
                End If
                cui2 += 1
                lon = Len(linea)
                If lon = 0 Then
                    Exit Do
                End If
                pos = 1
                nn = 0
                rutplaori2 = ""
                ' Splits the line into tokens at spaces and any character below ASCII 33, storing
                ' them in camp(1), camp(2) and so on in order. For example "2 150.5 1000 2000"
                ' fills camp(1) to camp(4).
                Do
                    car = Mid(linea, pos, 1)
                    cfic1 = Asc(car)
                    If car = " " Or cfic1 < 33 Then
                        pos = pos + 1
                        If pos <= lon Then Continue Do
                    Else
                        nn = nn + 1
                        Do
                            car = Mid(linea, pos, 1)
                            cfic1 = Asc(car)
                            If car = " " Or cfic1 < 33 Then
                                rutplaori2 = ""
                                Exit Do
                            End If
                            rutplaori2 = rutplaori2 & car
                            camp(nn) = rutplaori2
                            pos = pos + 1
                        Loop While pos <= lon
                        If pos <= lon Then Continue Do
                    End If
                    Exit Do
                Loop
                coordx = 0
                coordy = 0
                coordz = 0
                azm1 = 0
                radio = 0
                paramet = 0
                alinx2 = 0
                alinx1 = 0
                campo5 = 0
                campo6 = 0
                radioent = 0
                For cui1 = 1 To 8
                    rutpunto(camp(cui1))
                Next cui1
                ' In the ALI layout the columns are type code, length, X, Y, two columns read only
                ' for the zero test, azimuth and radius or parameter.
                alinx2 = Val(camp(1))
                alinx1 = Val(camp(2))
                '********* 20-01-2012
                coordy = Val(camp(3))
                coordz = Val(camp(4))
                campo5 = Val(camp(5))
                campo6 = Val(camp(6))
                azm1 = Val(camp(7))
                radioent = Val(camp(8))
                ' *** 11-07-2015
                If alinx1 = 0 And coordy = 0 And coordz = 0 And campo5 = 0 And campo6 = 0 And azm1 = 0 And radioent = 0 Then
                    ' When every column after the first is zero, the line only sets the starting
                    ' chainage and writes no record.
                    pkarranque = alinx2
                Else
                    ' The first element starts at pkarranque, and each later one at the previous
                    ' chainage plus the previous length. For example, a start of 1000 and a first
                    ' length of 250 put the second element at 1250.
                    If proceso = 3 Then
                        coordx = pkarranque     ' 09.02.08    cota de arranque
                    Else
                        coordx = conpr1 + longiant
                    End If
                    If alinx2 = 1 Then      'recta
                        radio = 0
                        paramet = 0
                    End If
                    If alinx2 = 2 Then      '+ RECTA
                        radio = radioent     '02-01-2012
                        paramet = 0
                    End If
                    If alinx2 = 3 Then      '- RECTA
                        ' Type 3 stores the same radius with a negative sign, so the radius sign
                        ' carries the turning side from here on.
                        radio = radioent * (-1) '02-01-2012
                        paramet = 0
                    End If

                    ' Types 4 to 7 keep the input value as the clothoid parameter with a zero
                    ' radius. The radius is filled in a later pass from a neighbouring record.
                    If alinx2 = 4 Or alinx2 = 5 Or alinx2 = 6 Or alinx2 = 7 Then   'clot
                        radio = 0
                        paramet = radioent    '02-01-2012
                    End If

                    ' A type 0 row marks the end point. ex1 = 1 then suppresses both the synthetic
                    ' closing record and the end point computation below.
                    If alinx2 = 0 Then      'final region
                        ex1 = 1
                        radio = radioent
                        paramet = 0
                    End If

                    proceso = proceso + 1

                    regmedioplanta.ppk = coordx
                    regmedioplanta.pxx = coordy
                    regmedioplanta.pyy = coordz
                    regmedioplanta.paz = azm1
                    regmedioplanta.pradio = radio
                    regmedioplanta.pparam = paramet
                    regmedioplanta.plongi = alinx1
                    regmedioplanta.ptipo = CInt(alinx2)
                    FilePut(cd2, regmedioplanta, proceso)
                    ' Remembered so that the next row's chainage can be built from them.
                    conpr1 = coordx
                    longiant = alinx1
                    tipo = CInt(alinx2)  ' 13.02.06
                    radio1 = radio
                End If
            Loop While Not EOF(cd1)

            If ex1 <> 1 Then        'control para calcular el ultimo punto de la planta
                FileGet(cd2, regmedioplanta, proceso)
                ' Without an explicit end row, a closing record of type 0 is appended at the last
                ' chainage plus the last length, with its coordinates zeroed.
                coordx = regmedioplanta.ppk
                coordy = regmedioplanta.pxx
                coordz = regmedioplanta.pyy
                azm1 = regmedioplanta.paz
                radio = regmedioplanta.pradio
                paramet = regmedioplanta.pparam
                alinx2 = regmedioplanta.ptipo
                alinx1 = regmedioplanta.plongi
                '*** 13-02-2012
                regmedioplanta.ppk = coordx + alinx1
                regmedioplanta.pxx = 0
                regmedioplanta.pyy = 0
                regmedioplanta.paz = 0
                regmedioplanta.pradio = 0
                regmedioplanta.pparam = 0
                regmedioplanta.ptipo = 0
                regmedioplanta.plongi = 0
                proceso = proceso + 1   '05-11-2015
                FilePut(cd2, regmedioplanta, proceso)
            End If

            '*** longitud de cada alineacion
            For qx = 4 To proceso
                ' Recomputes every length as the next record's chainage minus this one. This
                ' replaces the input lengths with values consistent with the chainages, and the
                ' last record gets length 0.
                FileGet(cd2, regmedioplanta, qx)
                coordx = regmedioplanta.ppk
                coordy = regmedioplanta.pxx
                coordz = regmedioplanta.pyy
                azm1 = regmedioplanta.paz
                radio = regmedioplanta.pradio
                paramet = regmedioplanta.pparam
                alinx2 = regmedioplanta.ptipo
                If Not (qx = proceso) Then
                    FileGet(cd2, regmedioplanta, qx + 1)
                    pppk1 = regmedioplanta.ppk
                    alinx1 = pppk1 - coordx
                End If
                If qx = proceso Then
                    alinx1 = 0
                End If
                FileGet(cd2, regmedioplanta, qx)
                regmedioplanta.plongi = alinx1
                FilePut(cd2, regmedioplanta, qx)
            Next qx

            ' The first and last records are excluded because each step reads the records on both
            ' sides.
            For qx = 4 To proceso - 1       '05-11-2015
                FileGet(cd2, regmedioplanta, qx - 1)
                radio1 = regmedioplanta.pradio
                tipo = regmedioplanta.ptipo
                FileGet(cd2, regmedioplanta, qx + 1)
                radio2 = regmedioplanta.pradio
                pparam2 = regmedioplanta.ptipo
                FileGet(cd2, regmedioplanta, qx)
                radio3 = regmedioplanta.pradio
                paramet = regmedioplanta.pparam
                ptipo1 = regmedioplanta.ptipo

                '*** del archivo de entrada

                If ptipo1 = 1 Then      '  no trae radio
                    ' The input types collapse to three: 1 for a straight, 2 for an arc with its
                    ' own signed radius, and 3 for a clothoid.
                    alinx2 = 1
                    radio = 0
                End If
                If ptipo1 = 2 Or ptipo1 = 3 Then    '  trae radio
                    alinx2 = 2
                    radio = radio3
                End If
                ' Types 4 and 7 take the radius of the following record, so the clothoid is tied
                ' to the curve it runs into.
                If ptipo1 = 4 Or ptipo1 = 7 Then    '  tipo4, tipo7  final de clot hacia arriba o izquierda el final es un ocd
                    alinx2 = 3
                    radio = radio2
                End If
                ' Types 5 and 6 take the radius of the preceding record, so the clothoid is tied
                ' to the curve it leaves.
                If ptipo1 = 5 Or ptipo1 = 6 Then    '  final de clot hacia abajo o derecha el final es un ocd
                    alinx2 = 3
                    radio = radio1
                End If

                '*** final de detalle
                regmedioplanta.ptipo = CInt(alinx2)
                ' The record read last was record qx, so its other fields are written back
                ' unchanged.
                regmedioplanta.pradio = radio
                FilePut(cd2, regmedioplanta, qx)
            Next qx

            If ex1 <> 1 Then        'para ver si es el punto final
                '*** calcula el azimut final
                For qx = 4 To proceso
                    ' Feeds every record in order through campocal and cargareje. A straight first
                    ' resets lineaeje and trazoant and stores its start point in alinin1 to
                    ' alinin4.
                    FileGet(cd2, regmedioplanta, qx)
                    coordx = regmedioplanta.ppk
                    coordy = regmedioplanta.pxx
                    coordz = regmedioplanta.pyy
                    azm1 = regmedioplanta.paz
                    radio = regmedioplanta.pradio
                    paramet = regmedioplanta.pparam
                    alinx1 = regmedioplanta.plongi
                    alinx2 = regmedioplanta.ptipo
                    If alinx2 = 1 Then      'recta
                        lineaeje = 0
                        trazoant = ""
                        alinin1 = coordx
                        alinin2 = coordy
                        alinin3 = coordz
                        alinin4 = azm1
                    End If
                    campocal(1) = coordx      'pk
                    campocal(2) = coordy      'coordenada X
                    campocal(3) = coordz      'coordenada Y
                    campocal(4) = azm1        'angulo de azimut del eje
                    campocal(5) = radio       'radio
                    campocal(6) = paramet     'parametro

                    cargareje()
                Next qx
                calsircl()
                ' escribe el azimut en el registro
                FileGet(cd2, regmedioplanta, proceso)
                ' The closing record had zeroed coordinates. It now takes xp, yp and azm as they
                ' stand after cargareje and calsircl.
                regmedioplanta.pxx = xp
                regmedioplanta.pyy = yp
                regmedioplanta.paz = azm
                FilePut(cd2, regmedioplanta, proceso)
            End If
        End If

        rutpla1 = Trim(nomplantatot)
        ' Same staging scheme for the report layout, with commas also treated as separators.
        If UCase(Mid(rutpla1, Len(rutpla1) - 2, 3)) = "RES" Then  '&& uso 11 07
            rutplaori1 = ""
            cd1 = FreeFile()
            FileOpen(cd1, nomplantatot, OpenMode.Input)
            lonreg = Len(regmedioplanta)
            cd2 = FreeFile()
            FileOpen(cd2, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
            regmedioplanta.ppk = 9  'marca inicial
            FilePut(cd2, regmedioplanta, 1)
            proceso = 3
            ' primer punto ws
            cui2 = 0
            tolo = False
            ' Reading continues until end of file. Empty lines are skipped rather than ending the
            ' read.
            Do
                linea = LineInput(cd1)
                If Not (linea = "") Then
                    car = Mid(linea, 1, 1)
                    cfic1 = Asc(car)
                    ' A form feed at the start of a line marks a page break. Rows are ignored
                    ' until the next DATO TIPO header.
                    If cfic1 = 12 Then
                        tolo = False
                        GoTo salto1
                    End If
                End If

                cui2 = cui2 + 1
                lon = Len(linea)
                If lon = 0 Then Continue Do
                pos = 1
                nn = 0
                rutplaori2 = ""
                Do
                    car = Mid(linea, pos, 1)
                    cfic1 = Asc(car)
                    If car = " " Or car = "," Or cfic1 < 33 Then
                        pos = pos + 1
                        If pos <= lon Then Continue Do
                    Else
                        nn = nn + 1
                        Do
                            car = Mid(linea, pos, 1)
                            cfic1 = Asc(car)
                            If car = " " Or car = "," Or cfic1 < 33 Then
                                rutplaori2 = ""
                                Exit Do
                            End If
                            rutplaori2 = rutplaori2 & car
                            camp(nn) = rutplaori2
                            pos = pos + 1
                        Loop While pos <= lon
                        If pos <= lon Then Continue Do
                    End If
                    Exit Do
                Loop
                ' The header switches row reading on. The line right after it is read and
                ' discarded.
                If Trim(camp(1)) = "DATO" And Trim(camp(2)) = "TIPO" Then
                    tolo = True
                    linea = LineInput(cd1)
                Else
                    ' A row whose first token is not a number and not CLOT. ends the table section
                    ' until another header appears.
                    If Val(camp(1)) = 0 And Not (Trim(camp(1)) = "CLOT.") Then
                        tolo = False
                        GoTo salto1
                    End If
                    coordx = 0
                    coordy = 0
                    coordz = 0
                    azm1 = 0
                    radio = 0
                    paramet = 0
                    alinx2 = 0
                    alinx1 = 0
                    campo5 = 0
                    campo6 = 0
                    radioent = 0
                    For cui1 = 1 To 8
                        rutpunto(camp(cui1))
                    Next cui1
                    ' Rows before the first header are tokenized but not stored.
                    If tolo = False Then Continue Do
                    If Val(camp(1)) <> 0 Then
                        alinx11 = Fix(Val(camp(1)))
                        alinx22 = Fix(conpr1 + longiant)
                        ' A numeric row whose whole chainage equals the whole part of the previous
                        ' chainage plus length is taken as the end point. For example, 1250.4
                        ' matches 1000 + 250.
                        If alinx11 = alinx22 Then    'punto final
                            alinx2 = 0
                            ex1 = 1
                            coordx = Val(camp(1))
                            coordy = Val(camp(2))
                            coordz = Val(camp(3))
                            azm1 = Val(camp(4))
                        Else
                            ' Other numeric rows carry a label in camp(2), then length, chainage,
                            ' X and Y. After that comes radius and azimuth for CIRC., or only
                            ' azimuth for RECTA.
                            If Trim(camp(2)) = "RECTA" Then      'recta
                                alinx2 = 1
                            End If
                            If Trim(camp(2)) = "CIRC." Then      'circulo
                                alinx2 = 2
                            End If
                            alinx1 = Val(camp(3))
                            coordx = Val(camp(4))
                            coordy = Val(camp(5))
                            coordz = Val(camp(6))
                            If alinx2 = 2 Then      'circulo
                                radioent = Val(camp(7))
                                azm1 = Val(camp(8))
                            End If
                            If alinx2 = 1 Then      'recta
                                radioent = 0
                                azm1 = Val(camp(7))
                            End If
                        End If
                    Else
                        ' CLOT. rows have no leading chainage token, so every column is shifted
                        ' one place left.
                        If Trim(camp(1)) = "CLOT." Then      'clotoide
                            alinx2 = 3
                        End If
                        alinx1 = Val(camp(2))
                        coordx = Val(camp(3))
                        coordy = Val(camp(4))
                        coordz = Val(camp(5))
                        If alinx2 = 3 Then
                            radioent = Val(camp(6))
                            azm1 = Val(camp(7))
                        End If
                    End If
                    If alinx1 = 0 And coordy = 0 And coordz = 0 And campo5 = 0 And campo6 = 0 And azm1 = 0 And radioent = 0 Then
                        ' As in the ALI branch, an all-zero row writes no record.
                        pkarranque = alinx2
                    Else
                        If alinx2 = 1 Then      'recta
                            radio = 0
                            paramet = 0
                        End If
                        If alinx2 = 2 Then      'circulo
                            radio = radioent      '02-01-2012
                            paramet = 0
                        End If
                        If alinx2 = 3 Then      'clot
                            radio = 0
                            paramet = radioent
                        End If
                        If alinx2 = 0 Then      'final region
                            radio = 0
                            paramet = 0
                        End If
                        ' The chainage comes straight from the row, not from accumulation. ptipo
                        ' is not set here and is assigned in the next pass.
                        proceso = proceso + 1
                        regmedioplanta.ppk = coordx
                        regmedioplanta.pxx = coordy
                        regmedioplanta.pyy = coordz
                        regmedioplanta.paz = azm1
                        regmedioplanta.pradio = radio
                        regmedioplanta.pparam = paramet
                        regmedioplanta.plongi = alinx1
                        FilePut(cd2, regmedioplanta, proceso)
                        conpr1 = coordx
                        longiant = alinx1
                    End If
                End If
salto1:
            Loop While Not EOF(cd1)

            ' Same closing record rule as in the ALI branch: last chainage plus last length, all
            ' other fields zero.
            If ex1 <> 1 Then        'control para calcular el ultimo punto de la planta
                FileGet(cd2, regmedioplanta, proceso)
                regmedioplanta.ppk = regmedioplanta.ppk + regmedioplanta.plongi
                regmedioplanta.pxx = 0
                regmedioplanta.pyy = 0
                regmedioplanta.paz = 0
                regmedioplanta.pradio = 0
                regmedioplanta.pparam = 0
                regmedioplanta.ptipo = 0
                regmedioplanta.plongi = 0
                proceso = proceso + 1
                FilePut(cd2, regmedioplanta, proceso)
            End If

            For qx = 4 To proceso - 1
                FileGet(cd2, regmedioplanta, qx - 1)
                radio1 = regmedioplanta.pradio
                paramet1 = regmedioplanta.pparam
                FileGet(cd2, regmedioplanta, qx + 1)
                radio2 = regmedioplanta.pradio
                paramet2 = regmedioplanta.pparam
                FileGet(cd2, regmedioplanta, qx)
                alinx1 = regmedioplanta.plongi
                radio = regmedioplanta.pradio
                paramet = regmedioplanta.pparam


                '*** del archivo de entrada
                If radio = 0 And paramet = 0 Then
                    ' The type is derived only from the stored values. Zero radius and parameter
                    ' give 1, a radius alone gives 2, and any nonzero parameter gives 3.
                    alinx2 = 1
                End If
                If Not (radio = 0) And paramet = 0 Then     '  trae radio
                    alinx2 = 2
                End If
                If Not (paramet = 0) Then    '  clot
                    alinx2 = 3
                End If

                '*** del archivo de entrada para clot 10-02-2012

                If paramet1 = 0 And radio1 = 0 And Not (paramet = 0) And paramet2 = 0 And Not (radio2 = 0) Then
                    ' A clothoid between a straight and an arc takes the arc's radius, and one
                    ' between an arc and a straight takes the preceding arc's radius.
                    radio = radio2
                End If

                If paramet1 = 0 And Not (radio1 = 0) And Not (paramet = 0) And paramet2 = 0 And radio2 = 0 Then
                    radio = radio1
                End If

                ' A clothoid between two arcs is matched to one of them.
                If Not (paramet = 0) And paramet1 = 0 And Not (radio1 = 0) And paramet2 = 0 And Not (radio2 = 0) Then
                    ' For arcs turning the same way, the smaller absolute radius wins, for example
                    ' 200 over 400. Otherwise radio2 is the default.
                    If (radio1 > 0 And radio2 > 0 Or radio1 < 0 And radio2 < 0) And Math.Abs(radio1) < Math.Abs(radio2) Then
                        radio = radio1
                    Else
                        radio = radio2
                    End If
                    If radio1 > 0 And radio2 < 0 Or radio1 < 0 And radio2 > 0 Then
                        ' For arcs of opposite sign, the clothoid length is compared with A
                        ' squared over each radius, within 0.01. For example, A = 100, radio1 =
                        ' 200 and radio2 = -400 give 50 and 25, so a length of 50 selects radio1.
                        coordx1 = Math.Abs((paramet ^ 2) / radio1)
                        coordx2 = Math.Abs((paramet ^ 2) / radio2)
                        If coordx1 - 0.01 < alinx1 And alinx1 < coordx1 + 0.01 Then
                            radio = radio1
                        End If
                        If coordx2 - 0.01 < alinx1 And alinx1 < coordx2 + 0.01 Then
                            radio = radio2
                        End If
                    End If
                End If
                ' A clothoid between an arc and another clothoid takes the arc behind it. A
                ' clothoid between another clothoid and an arc takes the arc ahead of it.
                If paramet1 = 0 And Not (radio1 = 0) And Not (paramet = 0) And Not (paramet2 = 0) Then
                    radio = radio1
                End If
                If Not (paramet1 = 0) And Not (paramet = 0) And paramet2 = 0 And Not (radio2 = 0) Then
                    radio = radio2
                End If

                regmedioplanta.ptipo = CInt(alinx2)
                regmedioplanta.pradio = radio
                FilePut(cd2, regmedioplanta, qx)
            Next qx

            ' Same end point pass as in the ALI branch.
            If ex1 <> 1 Then
                For qx = 4 To proceso
                    FileGet(cd2, regmedioplanta, qx)
                    coordx = regmedioplanta.ppk
                    coordy = regmedioplanta.pxx
                    coordz = regmedioplanta.pyy
                    azm1 = regmedioplanta.paz
                    radio = regmedioplanta.pradio
                    paramet = regmedioplanta.pparam
                    alinx1 = regmedioplanta.plongi
                    alinx2 = regmedioplanta.ptipo
                    If alinx2 = 1 Then
                        lineaeje = 0
                        trazoant = ""
                        alinin1 = coordx
                        alinin2 = coordy
                        alinin3 = coordz
                        alinin4 = azm1
                    End If
                    campocal(1) = coordx      'pk
                    campocal(2) = coordy      'coordenada X
                    campocal(3) = coordz      'coordenada Y
                    campocal(4) = azm1        'angulo de azimut del eje
                    campocal(5) = radio       'radio
                    campocal(6) = paramet     'parametro

                    cargareje()
                Next qx
                calsircl()

                FileGet(cd2, regmedioplanta, proceso)
                regmedioplanta.pxx = xp
                regmedioplanta.pyy = yp
                regmedioplanta.paz = azm
                FilePut(cd2, regmedioplanta, proceso)
            End If
        End If

        ' Needs at least records 4 and 5. When neither extension matched, proceso stays 0 and
        ' nothing is added.
        If proceso > 4 Then
            toteje = 0
            For qx = 4 To proceso
                FileGet(cd2, regmedioplanta, qx)
                coordx = regmedioplanta.ppk
                coordy = regmedioplanta.pxx
                coordz = regmedioplanta.pyy
                azm1 = regmedioplanta.paz
                radio = regmedioplanta.pradio
                paramet = regmedioplanta.pparam
                alinx1 = regmedioplanta.plongi
                alinx2 = regmedioplanta.ptipo
                ' Only a zero length is rebuilt from the next chainage. The last record always
                ' gets length 0.
                If Not (qx = proceso) And alinx1 = 0 Then
                    FileGet(cd2, regmedioplanta, qx + 1)
                    pppk1 = regmedioplanta.ppk
                    alinx1 = pppk1 - coordx
                End If
                If qx = proceso Then
                    alinx1 = 0
                End If
                toteje = toteje + 1

                ' Z and the centre coordinates are set to zero. All other values come from the
                ' staged record.
                elemento.protipo = CInt(alinx2)
                elemento.propk = coordx
                elemento.proX = coordy
                elemento.proY = coordz
                elemento.proZ = 0
                elemento.proAz = azm1
                elemento.prolongitud = alinx1
                elemento.proradio = radio
                elemento.proparam = paramet
                elemento.proxcentro = 0
                elemento.proycentro = 0
                alist.Add(elemento)
            Next qx
        End If


        Finally
            ' A handle of 0 means that branch never opened the file, so only the files actually
            ' opened are closed, even after an exception.
            If cd1 <> 0 Then FileClose(cd1)
            If cd2 <> 0 Then FileClose(cd2)
        End Try

    End Sub

End Class
