' Converts a "*PLT" text file into a random-access file of fixed-length regismedioplanta records
' and fills in per-record lengths, radii and types. Record 1 gets ppk 9 and the data lines go to
' records 4 onward. Each line that is kept is split into up to six numbers and stored in order.
' Several passes over the stored records then run in a fixed order, each relying on the one
' before: lengths from ppk differences, pulling each record's radius and parameter from the next
' record, classifying records and choosing radii from their neighbours, and a last length fill.
' Messages use labels from the "conver_ejes" section, and failures set finalizar.
Partial Module Modul_rutinas
    ''CONVERSION DE INT.PLANTA DE CLIP
    Public Sub converplan_de_CLIP(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)

        Dim i As Integer, aregmediopl As regismedioplanta, letraaux, letraaux_aux As String, long_reg, long_linea As Integer, previa, xiPlan As Double
        Dim ppk, pxx, pyy, paz, pradio, pparam As Double, ptipo As Integer, i0Plan, c0 As Integer
        Dim listaux, snd, ss, sss, fpoint, datos(9) As String
        Dim auxw, auxr, NinterPlan As Integer
        Dim rexternapaso, rinternapaso, cuerdapaso, pendiente, cuerdamin, cuerdamax As Double
        Dim ii, j As Integer
        Dim nlinea As String, nrerror As Integer


        'conversion progrmas .PLT a modo interactivo
        On Error GoTo errores
        ' sss is the title for every message box; fpoint, ss and snd are the texts for a bad
        ' header, a line with too many tokens and too few records.
        sss = leeretiqueta("conver_ejes", "frase0")
        fpoint = leeretiqueta("conver_ejes", "frase9")
        ss = leeretiqueta("conver_ejes", "frase24")
        snd = leeretiqueta("conver_ejes", "frase29")

        auxr = FreeFile()

        FileOpen(auxr, fichPlan, OpenMode.Input)

        ' The record length for the random file comes from the size of the structure, so every
        ' FilePut and FileGet below uses the same slot size.
        long_reg = Len(aregmediopl)
        NinterPlan = FreeFile()
        FileOpen(NinterPlan, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , long_reg)
        aregmediopl.ppk = 9
        FilePut(NinterPlan, aregmediopl, 1)
        ' i starts at 3 and is incremented before each write, so data records begin at 4; records
        ' 2 and 3 are not written by this routine.
        i = 3
        auxw = 0
        Do
            letraaux_aux = LineInput(auxr)
            auxw = auxw + 1 'contador de lineas
            long_linea = Len(letraaux_aux)
            ' A first line without "*PLT" ends the routine after a message, leaving totinterPlan
            ' and sserror unchanged.
            If auxw = 1 And Not Mid(letraaux_aux, 1, 4) = "*PLT" Then
                mensaje(fpoint, "A", sss, respuesta)
                FileClose(auxr)
                FileClose(NinterPlan)
                Exit Sub
            End If
            If auxw = 1 And Mid(letraaux_aux, 1, 4) = "*PLT" Then
                GoTo noguardar
            End If
            If auxw > 1 Then
                ' Only the first 32 characters are screened. Space, tab and codes 44–57 (comma,
                ' minus, period, slash, digits) are allowed; "1000.5 20 30" is kept, "PK 1000" is
                ' skipped.
                nlinea = Mid(letraaux_aux, 1, 32)
                For j = 1 To Len(nlinea)
                    letraaux = Mid(nlinea, j, 1)
                    c0 = Asc(letraaux)
                    If c0 <> 32 And c0 <> 9 And (c0 < 44 Or c0 > 57) Then
                        GoTo noguardar
                    End If
                Next
            End If

            If long_linea = 0 Then
                GoTo noguardar
            End If

            ii = 1
            i0Plan = 0
            listaux = ""
            ' Tokens are runs of characters separated by spaces, commas or control characters,
            ' stored from datos(1). A tenth token overflows datos and raises error 9. For example,
            ' "100,5 -2" gives "100", "5" and "-2".
            Array.Clear(datos, 0, datos.Length)
            Do
                letraaux = Mid(letraaux_aux, ii, 1)
                c0 = Asc(letraaux)
                If letraaux = " " Or letraaux = "," Or c0 < 33 Then
                    ii = ii + 1
                    If ii <= long_linea Then
                        'salto de caracteres blanco previos
                    Else
                        Exit Do
                    End If
                Else
                    i0Plan = i0Plan + 1
                    Do
                        letraaux = Mid(letraaux_aux, ii, 1)
                        c0 = Asc(letraaux)
                        If letraaux = " " Or letraaux = "," Or c0 < 33 Then
                            listaux = ""
                            'salto de caracteres blancos con advertencia
                            Exit Do
                        Else
                            listaux = listaux + letraaux
                            ' datos is rewritten after every character, so a token that reaches
                            ' the end of the line is still stored.
                            datos(i0Plan) = listaux
                            ii = ii + 1
                            If ii <= long_linea Then
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                    If ii > long_linea Then Exit Do
                End If
            Loop

            ppk = 0
            pxx = 0
            pyy = 0
            paz = 0
            pradio = 0
            pparam = 0
            ptipo = 0

            ' Only the first six tokens are used; extra tokens up to nine are ignored.
            For j = 1 To 6 'max 6 parametros
                rutpunto(datos(j))
            Next

            ppk = Val(datos(1))
            pxx = Val(datos(2))
            pyy = Val(datos(3))
            paz = Val(datos(4))
            pradio = Val(datos(5))
            pparam = Val(datos(6))

            ' i only advances for stored lines, so skipped lines leave no gaps between records.
            i = i + 1
            aregmediopl.ppk = ppk
            aregmediopl.pxx = pxx
            aregmediopl.pyy = pyy
            aregmediopl.paz = paz
            aregmediopl.pradio = pradio
            aregmediopl.pparam = pparam

            FilePut(NinterPlan, aregmediopl, i)

noguardar:
        Loop While (Not EOF(auxr))


        'calculo de longitudes entre puntos
        For j = 4 To i

            ' First pass sets plongi to the next record's ppk minus this one's, for example 1000
            ' then 1250 gives 250; the last record gets 0. With no data records (i = 3) the loop
            ' does not run.
            FileGet(NinterPlan, aregmediopl, j)
            ppk = aregmediopl.ppk
            pxx = aregmediopl.pxx
            pyy = aregmediopl.pyy
            paz = aregmediopl.paz
            pradio = aregmediopl.pradio
            pparam = aregmediopl.pparam
            ptipo = aregmediopl.ptipo
            If Not j = i Then
                FileGet(NinterPlan, aregmediopl, j + 1)
                previa = aregmediopl.ppk
                xiPlan = previa - ppk
            End If
            If j = i Then
                xiPlan = 0
            End If
            ' The buffer still holds record j+1, so record j is read again before its length is
            ' written.
            FileGet(NinterPlan, aregmediopl, j)
            aregmediopl.plongi = xiPlan
            FilePut(NinterPlan, aregmediopl, j)

        Next

        For j = 4 To i - 1
            ' Second pass replaces pradio and pparam of records 4 to i-1 with those of the next,
            ' not yet shifted, record. Radii 0, 200, 300 become 200, 300, 300; the neighbour
            ' values read here are unused.
            FileGet(NinterPlan, aregmediopl, j - 1)
            rexternapaso = aregmediopl.pradio
            cuerdapaso = aregmediopl.pparam
            FileGet(NinterPlan, aregmediopl, j + 1)

            rinternapaso = aregmediopl.pradio
            pendiente = aregmediopl.pparam
            FileGet(NinterPlan, aregmediopl, j)
            pradio = aregmediopl.pradio
            pparam = aregmediopl.pparam
            pradio = rinternapaso
            pparam = pendiente
            aregmediopl.pradio = pradio
            aregmediopl.pparam = pparam
            FilePut(NinterPlan, aregmediopl, j)

        Next

        For j = 4 To i - 1
            ' Third pass. The previous record (record 3 when j = 4) already holds this pass's
            ' output, while the next record still holds the second pass's values. Record i is not
            ' visited and keeps its own ptipo.
            FileGet(NinterPlan, aregmediopl, j - 1)
            rexternapaso = aregmediopl.pradio
            cuerdapaso = aregmediopl.pparam
            FileGet(NinterPlan, aregmediopl, j + 1)
            rinternapaso = aregmediopl.pradio
            pendiente = aregmediopl.pparam
            FileGet(NinterPlan, aregmediopl, j)

            xiPlan = aregmediopl.plongi
            pradio = aregmediopl.pradio
            pparam = aregmediopl.pparam

            If pradio = 0 And pparam = 0 Then
                ptipo = 1 'punto
            End If
            If Not pradio = 0 And pparam = 0 Then
                ptipo = 2 'curva sin parametros
            End If
            If Not pparam = 0 Then
                ptipo = 3 'recta
            End If


            ' At most one of the five radius rules below can match, because each pair differs on
            ' whether cuerdapaso, rexternapaso or pendiente is zero. A matching rule replaces
            ' pradio even when it is already nonzero.
            If cuerdapaso = 0 And rexternapaso = 0 And Not pparam = 0 And pendiente = 0 And Not rinternapaso = 0 Then
                pradio = rinternapaso
            End If

            If cuerdapaso = 0 And Not rexternapaso = 0 And Not pparam = 0 And pendiente = 0 And rinternapaso = 0 Then
                pradio = rexternapaso
            End If

            If Not pparam = 0 And cuerdapaso = 0 And Not rexternapaso = 0 And pendiente = 0 And Not rinternapaso = 0 Then
                If pradio = 0 Then
                    ' When both neighbours have radii and this record's radius is 0, same-sign
                    ' radii give the one with smaller magnitude (300 and 500 give 300). Otherwise
                    ' the next record's radius is used.
                    If (rexternapaso > 0 And rinternapaso > 0 Or rexternapaso < 0 And rinternapaso < 0) And Math.Abs(rexternapaso) < Math.Abs(rinternapaso) Then
                        pradio = rexternapaso
                    Else
                        pradio = rinternapaso
                    End If
                    If rexternapaso > 0 And rinternapaso < 0 Or rexternapaso < 0 And rinternapaso > 0 Then
                        ' For opposite signs, plongi is compared with pparam²/|R| for each
                        ' neighbour within ±0.01. With pparam 100, rexternapaso 500 and
                        ' rinternapaso -250 the values are 20 and 40, so plongi 20 picks 500 and
                        ' plongi 40 picks -250.
                        cuerdamin = Math.Abs((pparam ^ 2) / rexternapaso)
                        cuerdamax = Math.Abs((pparam ^ 2) / rinternapaso)
                        If cuerdamin - 0.01 < xiPlan And xiPlan < cuerdamin + 0.01 Then pradio = rexternapaso
                        If cuerdamax - 0.01 < xiPlan And xiPlan < cuerdamax + 0.01 Then pradio = rinternapaso
                    End If
                End If
            End If

            If cuerdapaso = 0 And Not rexternapaso = 0 And Not pparam = 0 And Not pendiente = 0 Then
                pradio = rexternapaso
            End If

            If Not cuerdapaso = 0 And Not pparam = 0 And pendiente = 0 And Not rinternapaso = 0 Then
                pradio = rinternapaso
            End If

            aregmediopl.pradio = pradio 'radio
            aregmediopl.ptipo = ptipo
            FilePut(NinterPlan, aregmediopl, j)

        Next

        ' i ≤ 4 means at most one data record; the routine stops with finalizar set and
        ' totinterPlan unchanged.
        If i <= 4 Then
            mensaje(snd, "A", sss, respuesta)
            finalizar = True
            FileClose(auxr)
            FileClose(NinterPlan)
            Exit Sub
        End If
        If i > 4 Then
            For j = 4 To i
                FileGet(NinterPlan, aregmediopl, j)
                ppk = aregmediopl.ppk
                pxx = aregmediopl.pxx
                pyy = aregmediopl.pyy
                paz = aregmediopl.paz
                pradio = aregmediopl.pradio
                pparam = aregmediopl.pparam
                xiPlan = aregmediopl.plongi
                ptipo = aregmediopl.ptipo
                ' Final pass only recomputes lengths that are still 0, using the same ppk
                ' difference, and forces the last record's length to 0.
                If Not j = i And xiPlan = 0 Then
                    FileGet(NinterPlan, aregmediopl, j + 1)
                    previa = aregmediopl.ppk
                    xiPlan = previa - ppk
                    FileGet(NinterPlan, aregmediopl, j)
                    aregmediopl.plongi = xiPlan
                    FilePut(NinterPlan, aregmediopl, j)
                End If
                If j = i Then
                    xiPlan = 0
                    FileGet(NinterPlan, aregmediopl, j)
                    aregmediopl.plongi = xiPlan
                    FilePut(NinterPlan, aregmediopl, j)
                End If
            Next
        End If
        FileClose(auxr)
        FileClose(NinterPlan)

        ' totinterPlan is the last record number, not a count: three stored lines give 6.
        totinterPlan = i
        sserror = ""

        Exit Sub
errores:
        nrerror = Err.Number
        If auxr > 0 Then FileClose(auxr)
        If NinterPlan > 0 Then FileClose(NinterPlan)
        ' Error 9 is VB's subscript-out-of-range, raised here when a line has more than nine
        ' tokens for datos. Any other error is returned in sserror with totinterPlan set to 0,
        ' shown, and sets finalizar; after error 9 totinterPlan and sserror are left unset.
        If nrerror = 9 Then
            mensaje(ss, "A", sss, respuesta)
        Else
            totinterPlan = 0
            sserror = Err.Description
            mensaje(sserror, "A", sss, respuesta)
            finalizar = True
        End If

    End Sub


End Module
