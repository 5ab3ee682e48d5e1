' Reads a text file of vertical-profile points, one point per line, and builds from it a
' random-access file of fixed-length regismedioalza records, then makes several passes over that
' same file. Parsed points are written from record 4 onward. Collinear points without a vertical
' curve are then removed, and each point gets its entry and exit grades and its curve length. A
' later pass adds the start and end chainage of the stretch each point governs, and a last pass
' makes the sign of each curve's kv agree with its grade change. One handler catches all errors,
' closes both files and reports through mensaje and the shared finalizar flag.
Partial Module Modul_rutinas

    ''' <summary>
    ''' On success totinterAlza is the number of the last record written, not the number of points,
    ''' because points start at record 4. On failure it is 0 and sserror holds the error
    ''' description.
    ''' </summary>
    Public Sub converalza_de_MDT(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)

        '++  Levanta los ficheros ALZADO

        Dim cotaSig As Double
        Dim caracter As String
        Dim penSale As Double
        Dim cotaAnt As Double
        Dim cotaAct As Double
        Dim campos() As String
        Dim numCampo As Integer
        Dim valCol3 As Double
        Dim kv As Double
        Dim penSaleReg As Double
        Dim numError As Integer
        Dim penEntraReg As Double
        Dim linea As String
        Dim longLinea As Integer
        Dim longCurva As Double
        Dim longAnt As Double
        Dim longSig As Double
        Dim longReg As Integer
        Dim numFichAlza As Integer
        Dim numFichInter As Integer
        Dim numLinea As Integer
        Dim numReg As Integer
        Dim posi As Integer
        Dim pend1 As Double
        Dim pend2 As Double
        Dim penEntra As Double
        Dim pkAct As Double
        Dim pkAnt As Double
        Dim pkSig As Double
        Dim pkFinAnt As Double
        Dim pkIni As Double
        Dim pkFin As Double
        Dim pkIniReg As Double
        Dim pkFinReg As Double
        Dim valCol2 As Double
        Dim campo As String
        Dim codAscii As Integer
        Dim c As Integer
        Dim d As Integer
        Dim mensaje1, mensaje13 As String
        Dim auxcadena, ser As String

        ' Fields are stored from index 1. A line with more than 40 fields raises error 9 on
        ' campos, which the handler treats separately.
        ReDim campos(40)


        Dim regisalza As regismedioalza

        On Error GoTo err_codigo

        mensaje1 = leeretiqueta("conver_ejes", "frase0") 'NOMBRE_PROGRAMA - Extracción de Datos. Reedición
        ser = leeretiqueta("conver_ejes", "frase24")
        auxcadena = leeretiqueta("conver_ejes", "frase29")
        mensaje13 = leeretiqueta("conver_ejes", "frase146")

        '++ Abrimos fichero alzado leido
        numFichAlza = FreeFile() 'asigna identificador de fichero libre al fichero de alzado
        FileOpen(numFichAlza, fichAlza, OpenMode.Input)

        '+ Asociamos con el fichero auxiliar interALZADOS
        longReg = Len(regisalza)
        numFichInter = FreeFile() 'asigna identificador de fichero libre al fichero auxiliar
        FileOpen(numFichInter, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longReg)

        '+ Ponemos como minimo una longitud para la rasante

        regisalza.apk = 9.0#
        FilePut(numFichInter, regisalza, 1)

        '++ Vamos rellenando el fichero auxiliar de puntos interALZADO (en bruto)
        numLinea = 0
        ' The counter is incremented before each write, so the first parsed point lands in record
        ' 4.
        numReg = 3 'se cargan los puntos 1 y 2

        Do
            linea = LineInput(numFichAlza) 'lee los registros del fichero de alzado
            numLinea = numLinea + 1
            longLinea = Len(linea)

            ' An empty line ends the reading, even if more lines follow it.
            If longLinea = 0 Then Exit Do
            posi = 1
            numCampo = 0
            campo = ""
            ' The fields are cleared for every line so that a short line does not keep fields from
            ' the previous one.
            For c = 1 To UBound(campos)
                campos(c) = ""
            Next c
            ' Splits the line into fields: spaces, commas and any character with a code below 33
            ' separate them, and a run of separators counts as one. For example, "100.5, 23.4 0"
            ' gives the fields 100.5, 23.4 and 0.
            Do While posi <= longLinea
                caracter = Mid(linea, posi, 1)
                codAscii = Asc(caracter)
                If caracter = " " Or caracter = "," Or codAscii < 33 Then
                    posi = posi + 1
                    If posi > longLinea Then Exit Do
                Else
                    numCampo = numCampo + 1
                    Do While posi <= longLinea
                        caracter = Mid(linea, posi, 1)
                        codAscii = Asc(caracter)
                        If caracter = " " Or caracter = "," Or codAscii < 33 Then
                            campo = ""
                            Exit Do
                        Else
                            campo = campo & caracter
                            campos(numCampo) = campo
                            posi = posi + 1
                            If posi > longLinea Then Exit Do
                        End If
                    Loop
                End If
            Loop

            pkAct = 0 : cotaAct = 0 : longCurva = 0 : penEntraReg = 0 : penSaleReg = 0 : pkIniReg = 0 : pkFinReg = 0

            For c = 1 To 5
                rutpunto(campos(c)) '++ cargar valores numericos a las variables

            Next c

            numReg = numReg + 1
            ' The first three fields are pk, elevation and kv. Fields 3 to 5 are also kept as text
            ' in the three columns, and the computed values start at zero until the later passes
            ' fill them.
            regisalza.apk = Val(campos(1))
            regisalza.acota = Val(campos(2))
            regisalza.akv = Val(campos(3))
            regisalza.alongi = 0
            regisalza.apenentra = 0
            regisalza.apensale = 0
            regisalza.apkinitram = 0
            regisalza.apkfintram = 0
            regisalza.columna1 = campos(3)
            regisalza.columna2 = campos(4)
            regisalza.columna3 = campos(5)
            FilePut(numFichInter, regisalza, numReg)

        Loop Until EOF(numFichAlza)

        '+++ elimina los puntos intermedios alineados y sin acuerdo
        For d = 5 To numReg - 1
            FileGet(numFichInter, regisalza, d - 1)
            pkAnt = regisalza.apk
            cotaAnt = regisalza.acota
            FileGet(numFichInter, regisalza, d)
            pkAct = regisalza.apk
            cotaAct = regisalza.acota
            kv = regisalza.akv
            FileGet(numFichInter, regisalza, d + 1)
            pkSig = regisalza.apk
            cotaSig = regisalza.acota
            ' Grades are percentages. Two points with the same pk divide a Double by zero, which
            ' gives an infinite or NaN grade rather than raising an error.
            pend1 = (cotaAct - cotaAnt) / (pkAct - pkAnt) * 100
            pend2 = (cotaSig - cotaAct) / (pkSig - pkAct) * 100
            If Math.Round(pend1, 2) = Math.Round(pend2, 2) And kv = 0 Then
                ' Shifts every later record down one place. Decreasing d afterwards makes the loop
                ' test the same position again against its new neighbour.
                For c = d + 1 To numReg
                    FileGet(numFichInter, regisalza, c)
                    FilePut(numFichInter, regisalza, c - 1)

                Next c
                numReg = numReg - 1
                d = d - 1
            End If

        Next d


        ' Fills in the grades and curve length of each point. The first point only gets its exit
        ' grade, and the jump to herra keeps the general branch from running for it.
        For d = 4 To numReg - 1
            If d = 4 Then
                FileGet(numFichInter, regisalza, 4)
                pkAct = regisalza.apk
                cotaAct = regisalza.acota
                kv = regisalza.akv
                valCol2 = Val(Trim(regisalza.columna2))
                valCol3 = Val(Trim(regisalza.columna3))

                FileGet(numFichInter, regisalza, 5)
                pkSig = regisalza.apk
                cotaSig = regisalza.acota
                penSale = (cotaSig - cotaAct) / (pkSig - pkAct) * 100


                ' Each record is read again before being rewritten, so fields not set here, such
                ' as kv and the text columns, keep their stored values.
                FileGet(numFichInter, regisalza, 4)


                regisalza.apk = pkAct
                regisalza.acota = cotaAct
                regisalza.alongi = 0
                regisalza.apenentra = 0
                regisalza.apensale = penSale
                regisalza.apkinitram = 0
                regisalza.apkfintram = 0


                FilePut(numFichInter, regisalza, 4)

            End If

            If d = 4 Then GoTo herra

            FileGet(numFichInter, regisalza, d - 1)
            pkAnt = regisalza.apk
            cotaAnt = regisalza.acota

            FileGet(numFichInter, regisalza, d)
            pkAct = regisalza.apk
            cotaAct = regisalza.acota
            kv = regisalza.akv
            valCol2 = Val(Trim(regisalza.columna2))
            valCol3 = Val(Trim(regisalza.columna3))

            FileGet(numFichInter, regisalza, d + 1)
            pkSig = regisalza.apk
            cotaSig = regisalza.acota


            ' The curve length is twice the fourth field when kv is non-zero; a fourth field of 60
            ' gives a length of 120.
            If Not kv = 0 Then longCurva = valCol2 * 2
            If kv = 0 Then longCurva = 0

            penEntra = (cotaAct - cotaAnt) / (pkAct - pkAnt) * 100
            penSale = (cotaSig - cotaAct) / (pkSig - pkAct) * 100

            FileGet(numFichInter, regisalza, d)

            regisalza.apk = pkAct
            regisalza.acota = cotaAct
            regisalza.akv = kv
            regisalza.alongi = longCurva
            regisalza.apenentra = penEntra
            regisalza.apensale = penSale
            regisalza.apkinitram = 0
            regisalza.apkfintram = 0

            FilePut(numFichInter, regisalza, d)

            ' On the last iteration the final point is written as well, taking the previous exit
            ' grade as its entry grade and having no curve.
            If d = numReg - 1 Then
                FileGet(numFichInter, regisalza, d + 1)
                regisalza.apk = pkSig
                regisalza.acota = cotaSig
                regisalza.alongi = 0
                regisalza.apenentra = penSale
                regisalza.apensale = 0
                regisalza.apkinitram = 0
                regisalza.apkfintram = 0
                FilePut(numFichInter, regisalza, d + 1)
            End If

herra:
        Next d

        '++ corrige el ultimo punto


        If numReg = 5 Then
            FileGet(numFichInter, regisalza, numReg)
            regisalza.apk = pkSig
            regisalza.acota = cotaSig
            regisalza.alongi = 0
            regisalza.apenentra = penSale
            regisalza.apensale = 0
            regisalza.apkinitram = 0
            regisalza.apkfintram = 0
            FilePut(numFichInter, regisalza, numReg)
        End If

        ' Computes the chainage range each point governs. A curve spans half its length on each
        ' side of its pk. A straight point runs from the end of the previous curve, or from its
        ' own pk, to the start of the next curve, or to the next pk. For pk 500 with a curve of
        ' 120 the range is 440 to 560.
        For d = 4 To numReg - 1

            If d = 4 Then GoTo herra1


            FileGet(numFichInter, regisalza, d - 1)
            pkAnt = regisalza.apk
            longAnt = regisalza.alongi
            pkFinAnt = regisalza.apkfintram

herra1:
            FileGet(numFichInter, regisalza, d + 1)
            pkSig = regisalza.apk
            longSig = regisalza.alongi

            FileGet(numFichInter, regisalza, d - 1)
            pkAnt = regisalza.apk
            longAnt = regisalza.alongi

            FileGet(numFichInter, regisalza, d)
            pkAct = regisalza.apk
            cotaAct = regisalza.acota
            longCurva = regisalza.alongi


            ' The first point's range starts at its own pk and ends at the next pk, or at the
            ' start of the next curve if that point has one.
            If d = 4 Then


                pkIni = pkAct
                If longSig = 0 Then pkFin = pkSig
                If Not longSig = 0 Then pkFin = pkSig - longSig / 2

            End If

            If Not d = 4 Then

                '++Punto sin curva
                If longCurva = 0 Then

                    If longAnt = 0 Then pkIni = pkAct
                    ' The previous curve ends half its length past its pk, so a straight point
                    ' begins there instead of at its own pk.
                    If Not longAnt = 0 Then pkIni = pkAnt + longAnt / 2

                    If longSig = 0 Then pkFin = pkSig
                    If Not longSig = 0 Then pkFin = pkSig - longSig / 2

                End If

                '++Punto con curva
                If Not longCurva = 0 Then

                    pkIni = pkAct - longCurva / 2
                    pkFin = pkAct + longCurva / 2

                End If
            End If

            FileGet(numFichInter, regisalza, d)
            regisalza.apkinitram = pkIni
            regisalza.apkfintram = pkFin
            FilePut(numFichInter, regisalza, d)

        Next d

        '+ punto el fin de ALZADO
        FileGet(numFichInter, regisalza, numReg)
        regisalza.apkinitram = pkFin
        regisalza.apkfintram = regisalza.apk

        FilePut(numFichInter, regisalza, numReg)

        ' Record 4 holds the first point, so a numReg of 4 or less means fewer than two points and
        ' the profile is rejected.
        If numReg <= 4 Then

            mensaje(auxcadena, "A", mensaje1, respuesta)
            finalizar = True

        ElseIf numReg > 4 Then
            '++ Correccion de tangentes

            For d = 4 To numReg
                FileGet(numFichInter, regisalza, d)
                kv = regisalza.akv
                penEntraReg = regisalza.apenentra
                penSaleReg = regisalza.apensale
                longCurva = regisalza.alongi

                If Not longCurva = 0 Then
                    ' And binds tighter than Or, so kv is flipped when it is negative while the
                    ' grade increases, or positive while the grade decreases. With an entry grade
                    ' of 2, an exit grade of -1 and kv 5000, the change is -3, so kv becomes
                    ' -5000.
                    If kv < 0 And penSaleReg - penEntraReg > 0 Or kv > 0 And penSaleReg - penEntraReg < 0 Then
                        regisalza.akv = -kv
                        FilePut(numFichInter, regisalza, d)
                    End If
                End If
            Next d

            For d = 4 To numReg

                FileGet(numFichInter, regisalza, d)
                pkAct = regisalza.apk
                cotaAct = regisalza.acota
                longCurva = regisalza.alongi
                penEntraReg = regisalza.apenentra
                penSaleReg = regisalza.apensale
                pkIniReg = regisalza.apkinitram
                pkFinReg = regisalza.apkfintram
                kv = regisalza.akv
            Next d
        End If

        '++ cierra ficheros
        FileClose(numFichAlza)
        FileClose(numFichInter)
        totinterAlza = numReg
        sserror = ""
        Exit Sub


err_codigo:

        numError = Err.Number
        sserror = Err.Description
        totinterAlza = 0
        ' FreeFile returns numbers from 1 up, so a non-zero handle shows that this file had been
        ' given a number before the error.
        If numFichAlza <> 0 Then FileClose(numFichAlza)
        If numFichInter <> 0 Then FileClose(numFichInter)

        ' Error 9 is subscript out of range, which here comes from a line with too many fields.
        ' Any other error is shown with its description and sets finalizar.
        If numError = 9 Then
            mensaje(ser, "A", mensaje1, respuesta)
        Else
            mensaje(sserror, "A", mensaje1, respuesta)
            finalizar = True
        End If

    End Sub


End Module
