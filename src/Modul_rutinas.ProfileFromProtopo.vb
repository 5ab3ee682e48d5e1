' Converts a text profile whose name ends in DAT or PER into a random-access file of
' regismedioalza records, one per non-blank input line from record 4 on. Later passes over that
' file drop middle points where the slope of acota against apk is unchanged and akv is zero, fill
' apensale and clear alongi, compute each point's apkinitram/apkfintram span, and set the sign of
' akv from apensale minus apenentra. Both handles are closed on every exit; totinterAlza returns
' the last record number, or 0 after an error.
Partial Module Modul_rutinas

    Sub converalza_de_PROTOPO(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        Dim dat As Integer
        Dim ficherosal As Integer
        Dim punt(0 To 30) As String
        Dim punto As String
        Dim renti As Integer
        Dim regal As Integer
        Dim t As Integer
        Dim apenrec As Double
        Dim apensalrec As Double
        Dim logirec As Double
        Dim itot As Integer
        Dim numerror As Integer
        Dim frase_Renamed As String
        Dim frase24 As String
        Dim frase29 As String
        Dim caracter As String
        Dim xi As Double
        Dim itp As Integer
        Dim trama As String
        Dim trad As String
        Dim guiae As Double
        Dim d_1 As Double
        Dim kvpri1 As Double
        Dim itotsaa As Integer
        Dim desca As Double
        Dim aas As Integer
        Dim kkornmasini_ram As Double
        Dim kkornmasfin_ram As Double
        Dim ultapkfintram As Double
        Dim saltoimpar As Double
        Dim kvprioaux_ramfin As Double
        Dim mire As Double
        Dim mireaux As Double
        Dim apensaloaux_interprev As Double
        Dim tamlinmedalza As Integer
        Dim apensalrec2 As Double
        Dim apenentraaux As Double
        Dim apenentraaux2 As Double
        Dim kvprioaux_ramfin2 As Double
        Dim logiraux As Double
        Dim logiraux2 As Double
        Dim kkornmasini_ram2 As Double

        Dim m_interrejilla As regismedioalza

        ' Every failure below, including a subscript error from a line with more than 30 tokens,
        ' jumps to fin1.
        On Error GoTo fin1
        frase_Renamed = leeretiqueta("conver_ejes", "frase0")
        frase24 = leeretiqueta("conver_ejes", "frase24")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        trad = Trim$(fichAlza)

        ' Only the last three characters of the name are tested. For any other extension nothing
        ' is opened and renti stays 0, so the code after this block falls into the renti <= 4
        ' branch and returns totinterAlza 0.
        If (UCase(Mid(trad, Len(trad) - 2, 3)) = "DAT" Or UCase(Mid(trad, Len(trad) - 2, 3)) = "PER") Then
            ficherosal = FreeFile()
            FileOpen(ficherosal, fichAlza, OpenMode.Input)
            ' The record length is taken from the structure, so each FileGet or FilePut moves
            ' exactly one whole regismedioalza record.
            tamlinmedalza = Len(m_interrejilla)
            dat = FreeFile()
            FileOpen(dat, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , tamlinmedalza)
            ' Record 1 gets apk 9, with its other fields left at their defaults. Records 2 and 3
            ' are not written here, because renti starts at 3 and is raised before each data
            ' record is stored.
            m_interrejilla.apk = 9
            FilePut(dat, m_interrejilla, 1)
            renti = 3
            itp = 0


            Do

L3055:
                trama = LineInput(ficherosal)
                ' Blank or whitespace-only lines jump straight to the loop test and produce no
                ' record.
                If (Trim$(trama) = "") Then
                    GoTo L3044
                End If
                itot = Len(trama)
                If (itot = 0) Then
                    GoTo L3066
                End If
                itp = itp + 1
                itp = 1
                itotsaa = 0
                punto = ""
                ' Clearing all slots for each line means a missing token reads as "", which Val
                ' turns into 0.
                For t = 0 To UBound(punt)
                    punt(t) = ""
                Next t
' Skips separators: spaces, commas and any character below code 33. The first non-separator starts
' a new token, so tokens are numbered from 1 and punt(0) stays empty.
L3024:
                caracter = Mid(trama, itp, 1)
                aas = Asc(caracter)
                If caracter = " " Or caracter = "," Or aas < 33 Then
                    itp = itp + 1
                    If itp <= itot Then
                        GoTo L3024
                    Else
                        GoTo L3034
                    End If
                Else
                    itotsaa = itotsaa + 1
                    GoTo L3030
                End If
L3030:
                ' Characters are appended to the current token until a separator is met. Control
                ' then returns to L3024 without advancing itp, so that separator is skipped there.
                caracter = Mid(trama, itp, 1)
                aas = Asc(caracter)
                If caracter = " " Or caracter = "," Or aas < 33 Then
                    punto = ""
                    GoTo L3024
                Else
                    punto = punto + caracter
                    punt(itotsaa) = punto
                End If
                itp = itp + 1
                If (itp <= itot) Then
                    GoTo L3030
                Else
                    GoTo L3034
                End If
L3034:
                t = 0
                apensalrec = 0
                apenrec = 0
                desca = 0
                guiae = 0
                d_1 = 0
                kkornmasfin_ram = 0
                kkornmasini_ram = 0
                xi = 0
                ' Tokens 1 to 8 are each passed to rutpunto before any of them is read with Val.
                For t = 1 To 8
                    rutpunto(punt(t))
                Next t
                ' The record number is raised before the write, so the first data line lands in
                ' record 4 and renti ends as the number of the last data record.
                renti = renti + 1
                ' Token 2 maps to apk, 3 to acota, 4 to apenentra, 5 to alongi and 6 to akv.
                ' Tokens 6 and 7 are also kept as text, and token 1 is not stored.
                m_interrejilla.apk = Val(punt(2))
                m_interrejilla.acota = Val(punt(3))
                m_interrejilla.akv = Val(punt(6))
                m_interrejilla.alongi = Val(punt(5))
                m_interrejilla.apenentra = Val(punt(4))
                m_interrejilla.apensale = 0
                m_interrejilla.apkinitram = 0
                m_interrejilla.apkfintram = 0
                m_interrejilla.columna1 = punt(6)
                m_interrejilla.columna2 = punt(7)
                FilePut(dat, m_interrejilla, renti)
L3044:
            Loop While (Not EOF(ficherosal))

            'PRESUPONGO RECORRIDO HACIA ARRIBA

L3066:
            ' The first pass compares each point with its two neighbours. mire is the percent
            ' slope of acota over apk on the incoming side, and mireaux on the outgoing side.
            For regal = 5 To renti - 1
                FileGet(dat, m_interrejilla, regal - 1)
                kkornmasini_ram = m_interrejilla.apk
                apensaloaux_interprev = m_interrejilla.acota
                FileGet(dat, m_interrejilla, regal)
                apenrec = m_interrejilla.apk
                apensalrec = m_interrejilla.acota
                kvprioaux_ramfin = m_interrejilla.akv
                FileGet(dat, m_interrejilla, regal + 1)
                kkornmasfin_ram = m_interrejilla.apk
                apensalrec2 = m_interrejilla.acota
                mire = (apensalrec - apensaloaux_interprev) / (apenrec - kkornmasini_ram) * 100
                mireaux = (apensalrec2 - apensalrec) / (kkornmasfin_ram - apenrec) * 100
                ' Example: points (0, 100), (50, 101) and (100, 102) give 1/50*100 = 2 on both
                ' sides. If the middle point's akv is 0, it is removed.
                If Math.Round(mire, 2) = Math.Round(mireaux, 2) And kvprioaux_ramfin = 0 Then
                    ' Removal shifts every later record down one slot. regal is stepped back so
                    ' the record now sitting at this position is tested again.
                    For t = regal + 1 To renti
                        FileGet(dat, m_interrejilla, t)
                        FilePut(dat, m_interrejilla, t - 1)
                    Next t
                    renti = renti - 1
                    regal = regal - 1
                Else
                    'NADA
                End If
L838:
            Next regal


            'PRESUPONGO RAMALES HACIA ABAJO
            For regal = 4 To renti - 1
                ' The second pass reads each record with its successor. FileGet is called again
                ' before each write so that fields not assigned, such as akv and the column texts,
                ' keep their stored values.
                FileGet(dat, m_interrejilla, regal)
                apenrec = m_interrejilla.apk
                apensalrec = m_interrejilla.acota
                apenentraaux = m_interrejilla.apenentra
                logirec = m_interrejilla.alongi
                kvprioaux_ramfin = m_interrejilla.akv
                FileGet(dat, m_interrejilla, regal + 1)
                kkornmasfin_ram = m_interrejilla.apk
                apensalrec2 = m_interrejilla.acota
                apenentraaux2 = m_interrejilla.apenentra
                kvprioaux_ramfin2 = m_interrejilla.akv
                ' Record 4 keeps its alongi whatever its akv. Every written record takes its
                ' apensale from the next record's apenentra.
                If regal = 4 Then
                    FileGet(dat, m_interrejilla, regal)
                    m_interrejilla.apk = apenrec
                    m_interrejilla.acota = apensalrec
                    m_interrejilla.alongi = logirec
                    m_interrejilla.apenentra = apenentraaux
                    m_interrejilla.apensale = apenentraaux2
                    m_interrejilla.apkinitram = 0
                    m_interrejilla.apkfintram = 0
                    FilePut(dat, m_interrejilla, regal)
                End If
                If regal <> 4 Then
                    If kvprioaux_ramfin <> 0 Then
                        'haciaarriba
                        FileGet(dat, m_interrejilla, regal)
                        m_interrejilla.apk = apenrec
                        m_interrejilla.acota = apensalrec
                        m_interrejilla.alongi = logirec
                        m_interrejilla.apenentra = apenentraaux
                        m_interrejilla.apensale = apenentraaux2
                        m_interrejilla.apkinitram = 0
                        m_interrejilla.apkfintram = 0
                        FilePut(dat, m_interrejilla, regal)
                    End If
                    ' A point whose akv is zero gets alongi 0, so later passes treat it as having
                    ' no span of its own.
                    If kvprioaux_ramfin = 0 Then
                        FileGet(dat, m_interrejilla, regal)
                        m_interrejilla.apk = apenrec
                        m_interrejilla.acota = apensalrec
                        m_interrejilla.alongi = 0
                        m_interrejilla.apenentra = apenentraaux
                        m_interrejilla.apensale = apenentraaux2
                        m_interrejilla.apkinitram = 0
                        m_interrejilla.apkfintram = 0
                        FilePut(dat, m_interrejilla, regal)
                    End If
                End If
                ' The final record has no successor, so its alongi and apensale are both set to 0.
                If regal = renti - 1 Then
                    FileGet(dat, m_interrejilla, regal + 1)
                    m_interrejilla.apk = kkornmasfin_ram
                    m_interrejilla.acota = apensalrec2
                    m_interrejilla.alongi = 0
                    m_interrejilla.apenentra = apenentraaux2
                    m_interrejilla.apensale = 0
                    m_interrejilla.apkinitram = 0
                    m_interrejilla.apkfintram = 0
                    FilePut(dat, m_interrejilla, regal + 1)
                End If
            Next regal
            'Siguiente
            For regal = 4 To renti - 1

                If regal > 4 Then
                    FileGet(dat, m_interrejilla, regal - 1)
                    kkornmasini_ram = m_interrejilla.apk
                    logiraux = m_interrejilla.alongi
                    ultapkfintram = m_interrejilla.apkfintram
                End If
                FileGet(dat, m_interrejilla, regal + 1)
                kkornmasfin_ram = m_interrejilla.apk
                logiraux2 = m_interrejilla.alongi
                FileGet(dat, m_interrejilla, regal - 1)
                kkornmasini_ram = m_interrejilla.apk
                logiraux = m_interrejilla.alongi
                FileGet(dat, m_interrejilla, regal)
                apenrec = m_interrejilla.apk
                apensalrec = m_interrejilla.acota
                logirec = m_interrejilla.alongi
                ' The third pass fills apkinitram with saltoimpar and apkfintram with
                ' kkornmasini_ram2. For record 4 the start is its own apk. The end is the next
                ' apk, reduced by half of the next alongi when that alongi is not zero.
                If regal = 4 Then
                    saltoimpar = apenrec

                    'sininterprev
                    If logiraux2 = 0 Then
                        kkornmasini_ram2 = kkornmasfin_ram
                    End If
                    'interprev a partir de la 2ª vez
                    If logiraux2 <> 0 Then
                        kkornmasini_ram2 = kkornmasfin_ram - logiraux2 / 2
                    End If
                End If

                If regal <> 4 Then
                    'estas 3 ifs prueban si es la primera vez que va a existir interprev
                    If (logirec = 0) Then

                        'sininterprev
                        If logiraux = 0 Then
                            saltoimpar = apenrec
                        End If
                        'interprev a partir de la 2ª vez
                        If logiraux <> 0 Then
                            saltoimpar = kkornmasini_ram + logiraux / 2
                        End If
                        'sininterprev
                        If logiraux2 = 0 Then
                            kkornmasini_ram2 = kkornmasfin_ram
                        End If
                        'interprev a partir de la 2ª vez
                        If logiraux2 <> 0 Then
                            kkornmasini_ram2 = kkornmasfin_ram - logiraux2 / 2
                        End If
                    End If
                    '.................................................
                    'este if es correcto cuando PRIMERO esta definido el ramal anterior
                    'por eso hay que situarlo despues de los anteriores
                    If (logirec <> 0) Then
                        saltoimpar = apenrec - logirec / 2
                        kkornmasini_ram2 = apenrec + logirec / 2
                    End If
                    '.................................................
                End If
                FileGet(dat, m_interrejilla, regal)
                m_interrejilla.apkinitram = saltoimpar
                m_interrejilla.apkfintram = kkornmasini_ram2
                FilePut(dat, m_interrejilla, regal)
            Next regal
            ' The last record starts where the final loop pass left kkornmasini_ram2 and ends at
            ' its own apk.
            FileGet(dat, m_interrejilla, renti)
            m_interrejilla.apkinitram = kkornmasini_ram2
            m_interrejilla.apkfintram = m_interrejilla.apk
            FilePut(dat, m_interrejilla, renti)
        End If
        ' Only records with a non-zero alongi are adjusted. akv is negated when its sign disagrees
        ' with apensale minus apenentra. Example: akv -5000 with apenentra -1.2 and apensale 0.8
        ' gives a difference of 2.0, so akv becomes 5000.
        For regal = 4 To renti
            FileGet(dat, m_interrejilla, regal)
            kvpri1 = m_interrejilla.akv
            apenentraaux = m_interrejilla.apenentra
            apensalrec = m_interrejilla.apensale
            logirec = m_interrejilla.alongi
            If (logirec <> 0) Then
                'cuidado con esto
                'la logitud ramal no puede ser 0 porque
                'el size minimo del filebpos es de 59
                If (kvpri1 < 0 And apensalrec - apenentraaux > 0) Or (kvpri1 > 0 And apensalrec - apenentraaux < 0) Then
                    m_interrejilla.akv = -kvpri1
                    FilePut(dat, m_interrejilla, regal)
                End If
            End If
        Next regal
        ' A value of 4 or less means at most one data record is left. The user is told with
        ' frase29 and finalizar is set, but the exit through fin3 still reports renti and an empty
        ' sserror.
        If renti <= 4 Then
            'coloco al final del ramal principal
            mensaje(frase29, "A", frase_Renamed, respuesta)
            finalizar = True
            GoTo fin3

        End If
        If renti > 4 Then
            For regal = 4 To renti
                FileGet(dat, m_interrejilla, regal)
                apenrec = m_interrejilla.apk
                apensalrec = m_interrejilla.acota
                logirec = m_interrejilla.alongi
                apenentraaux = m_interrejilla.apenentra
                apensalrec2 = m_interrejilla.apensale
                saltoimpar = m_interrejilla.apkinitram
                kkornmasini_ram2 = m_interrejilla.apkfintram
                kvpri1 = m_interrejilla.akv
            Next regal
        End If
fin3:
        ' Handles are 0 until FreeFile assigns them, so only files that were opened are closed.
        If ficherosal <> 0 Then FileClose(ficherosal)
        If dat <> 0 Then FileClose(dat)
        ' The data occupies records 4 through totinterAlza.
        totinterAlza = renti
        sserror = ""
        Exit Sub

fin1:
        numerror = Err.Number
        sserror = Err.Description
        ' After any error the caller sees a count of 0 together with the error text in sserror.
        totinterAlza = 0
        If ficherosal <> 0 Then
            FileClose(ficherosal)
        End If
        ' If the failure happened before the random file was opened, dat is still 0 and no close
        ' is attempted.
        If dat <> 0 Then
            FileClose(dat)
        End If
        ' Error 9 shows frase24. Any other error is shown with its text, which also goes to sserror
        ' with totinterAlza at 0, and sets finalizar.
        If numerror = 9 Then
            mensaje(frase24, "A", frase_Renamed, respuesta)
        Else
            mensaje(sserror, "A", frase_Renamed, respuesta)
            finalizar = True
        End If
        Exit Sub
    End Sub

End Module
