' Converts the planimetric alignment held in the random-access file opened as numfichmedio into
' two text layouts, a tabulated listing and a numbered A(n)= assignment list, both written to
' fichPlan. Each routine first scans triples of consecutive records (from record 4 on) and rejects
' four combinations of the pradio and pparam values with a labelled message. On a rejection it
' closes both files and returns. Otherwise it writes a header, then one block per record from 4 to
' totinterPlan, closes the output and shows a completion message. The caller must have opened
' numfichmedio with regismedioplanta records; on success that file is left open.
Partial Module Modul_rutinas

    ''' <summary>
    ''' Only fichPlan, numfichmedio and totinterPlan are read here. totinterPlan is copied into a
    ''' local and never written back.
    ''' </summary>
    Public Sub converplan_a_CARTOMAP(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

        Dim reficheroPlan As regismedioplanta
        Dim NUMERO As Integer
        Dim azimut As Double
        Dim mensajes(12) As String
        Dim lin As String
        Dim longitud As Double
        Dim regist As Integer
        Dim xx0 As Double, radio As Double
        Dim paramet As Double, longitudtransi As Double
        Dim interpolap As Double
        Dim nulo As Integer = 0
        Dim CRADIO As Double, CPARAME As Double
        Dim cpk As String, cx1 As String, cy1 As String
        Dim clongi As String, cradio1 As String, cparame1 As String
        Dim espa As String
        Dim ctipo As Integer
        Dim CK As Double
        Dim CXX As Double, ACO As Double, clongi1 As Double
        Dim azimu As String
        Dim carpto As String
        Dim partex As String, parteco As String
        Dim frase0 As String, frase89 As String, frase90 As String
        Dim frase91 As String, frase92 As String, frase157 As String
        Dim RUT As String = ""

        'cargamos mensajes
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase89 = leeretiqueta("conver_ejes", "frase89")
        frase90 = leeretiqueta("conver_ejes", "frase90")
        frase91 = leeretiqueta("conver_ejes", "frase91")
        frase92 = leeretiqueta("conver_ejes", "frase92")
        frase157 = leeretiqueta("conver_ejes", "frase157")

        ' totinter is the last record number used; the check loop stops at totinter - 3, so its
        ' NUMERO + 2 never goes past record totinter - 1.
        Dim totinter As Integer = totinterPlan
        regist = FreeFile() 'localizamos fichero
        ' The output is opened and truncated before validation, so a rejected alignment leaves
        ' fichPlan existing but empty.
        FileOpen(regist, fichPlan, OpenMode.Output)

        For NUMERO = 4 To totinter - 3
            radio = 0
            longitud = 0
            xx0 = 0
            paramet = 0
            longitudtransi = 0
            interpolap = 0
            ' Each pass reads three consecutive records into the same structure and keeps only
            ' pradio and pparam from each, reusing the names radio/paramet,
            ' longitud/longitudtransi and xx0/interpolap for the first, second and third record.
            FileGet(numfichmedio, reficheroPlan, NUMERO)
            radio = reficheroPlan.pradio
            paramet = reficheroPlan.pparam

            FileGet(numfichmedio, reficheroPlan, NUMERO + 1)
            longitud = reficheroPlan.pradio
            longitudtransi = reficheroPlan.pparam

            FileGet(numfichmedio, reficheroPlan, NUMERO + 2)
            xx0 = reficheroPlan.pradio
            interpolap = reficheroPlan.pparam


            ' The four tests run in order and the first match ends the routine. The third and
            ' fourth overlap: a triple matching the fourth with paramet <> 0 would already be
            ' caught by the third.
            If paramet <> 0 And longitudtransi <> 0 And interpolap <> 0 Then
                mensaje(frase89, "A", frase0, respuesta)
                ' Both handles are closed before exiting, unlike the success path, which leaves
                ' numfichmedio open.
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay vertice
            If paramet = 0 And radio = 0 And longitudtransi <> 0 And interpolap <> 0 Then
                mensaje(frase90, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay clotoide corta
            If paramet <> 0 And longitudtransi <> 0 And interpolap = 0 And xx0 = 0 Then
                mensaje(frase91, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay seguido vertice con clotoida corta
            If paramet = 0 And radio = 0 And longitudtransi <> 0 And interpolap = 0 And xx0 = 0 Then
                mensaje(frase92, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If


        Next NUMERO

        ' Pone id plano
        halla_solo_nombre(fichPlan, RUT)

        '***********************rellena cabeceras del nuevo ficher medico
        lin = "Definición del trazado en planta de: " & RUT
        ' RUT is filled by halla_solo_nombre from fichPlan and heads the listing.
        PrintLine(regist, lin)

        ' These column titles are tab-separated. The data rows below are aligned with spaces
        ' instead.
        lin = "P.K." & vbTab & "X" & vbTab & "Y" & vbTab & "Cota" & vbTab & "Azimut" & vbTab & "Longitud" & vbTab & "Tipo" & vbTab & "Radio" & vbTab & "Parámetro"
        PrintLine(regist, lin)

        '***********************rellena cuerpo plan

        For NUMERO = 4 To totinter
            ' The body loop runs to totinter, one record further than the check loop, so the last
            ' record is listed too.
            FileGet(numfichmedio, reficheroPlan, NUMERO)
            CK = reficheroPlan.ppk
            CXX = reficheroPlan.pxx
            ACO = reficheroPlan.pyy
            azimut = reficheroPlan.paz
            CRADIO = reficheroPlan.pradio
            CPARAME = reficheroPlan.pparam
            clongi1 = reficheroPlan.plongi
            ctipo = reficheroPlan.ptipo

            ' Records of type 1 have their radio and parámetro forced to zero. The zero test
            ' further down then blanks both columns.
            If ctipo = 1 Then
                CRADIO = 0
                CPARAME = 0
            End If



            ' A ptipo other than 1, 2 or 3 leaves the Tipo column empty.
            carpto = ""
            If ctipo = 1 Then carpto = "Recta   "
            If ctipo = 2 Then carpto = "Curva   "
            If ctipo = 3 Then carpto = "Clotoide"


            ' Distances and coordinates get three decimals and the azimuth four. Each string then
            ' goes through rutpunto before any length arithmetic.
            cpk = Format(CK, "0.000")
            Call rutpunto(cpk)
            cx1 = Format(CXX, "0.000")
            Call rutpunto(cx1)
            cy1 = Format(ACO, "0.000")
            Call rutpunto(cy1)

            azimu = Format(azimut, "0.0000")
            Call rutpunto(azimu)

            clongi = Format(clongi1, "0.000")
            Call rutpunto(clongi)

            cradio1 = Format(CRADIO, "0.000")
            Call rutpunto(cradio1)

            cparame1 = Format(CPARAME, "0.000")
            Call rutpunto(cparame1)

            espa = ""

            ' The P.K. is split into its integer text and its last four characters (separator plus
            ' three decimals). A "+" is then inserted before the last three integer digits, with
            ' zero padding when fewer than four exist.
            partex = Mid(cpk, 1, Len(cpk) - 4)
            parteco = Mid(cpk, Len(cpk) - 3, 4)
            ' Example: if cpk is "1234.500", partex is "1234" and parteco ".500", giving
            ' "1+234.500". "45.500" gives partex "45" and becomes "0+045.500".
            If Len(partex) > 3 Then espa = Mid(partex, 1, Len(partex) - 3) & "+" _
                & Mid(partex, Len(partex) - 2, 3)
            If Len(partex) = 3 Then espa = "0" & "+" & partex
            If Len(partex) = 2 Then espa = "0" & "+" & "0" & partex
            If Len(partex) = 1 Then espa = "0" & "+" & "00" & partex
            ' The padding loops right-align each field to a minimum width (11, 16, 16, 8, 10, 10,
            ' 8). Longer values are not cut, so they push later columns right.
            cpk = espa & parteco
            While Len(cpk) < 11
                cpk = " " & cpk
            End While

            While Len(cx1) < 16
                cx1 = " " & cx1
            End While

            While Len(cy1) < 16
                cy1 = " " & cy1
            End While

            While Len(azimu) < 8
                azimu = " " & azimu
            End While

            While Len(cradio1) < 10
                cradio1 = " " & cradio1
            End While

            While Len(cparame1) < 10
                cparame1 = " " & cparame1
            End While

            While Len(clongi) < 8
                clongi = " " & clongi
            End While

            'borramos ceros de radio y parámetro
            If Val(cradio1) = 0 Then
                ' Val skips the leading padding, so a padded "     0.000" counts as zero and the
                ' column is left empty.
                cradio1 = ""
            End If
            If Val(cparame1) = 0 Then
                cparame1 = ""
            End If

            ' The Cota column is always the literal "     0.000", since no elevation is read from
            ' the record.
            lin = cpk & "  " & cx1 & "  " & cy1 & "     0.000   " & azimu & " " & clongi & "   " & carpto & "  " & cradio1 & "   " & cparame1

            PrintLine(regist, lin)

        Next NUMERO
        ' The completion message frase157 is shown only after the output has been closed.
        FileClose(regist)

        'mensajes

        mensaje(frase157, "A", frase0, respuesta)

    End Sub
    '****************************************************************************
    '*        GEOPLA                                                            *
    '*      PROTOPO Topografía                                                  *
    '****************************************************************************

    Public Sub converplan_a_PROTOPO(cerrarfichsal As Boolean, fichPlan As String, fichinterPlan As String, numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)
        'indica str que tiene el nombre del fichero pasando extension pla
        Dim radio1 As Double, RADIOsiguiente As Double
        ' Same validation and record layout as the tabulated routine, but the output is a flat
        ' sequence of numbered A(n)= lines.
        Dim reficheroPlan As regismedioplanta
        Dim ctipoanterior As Integer, CTIPOsiguiente As Integer
        Dim CA0 As Integer
        Dim azimut As Double
        Dim CASOS As Integer
        Dim vertice As Double
        Dim mensajes(12) As String
        Dim regist As Integer
        Dim XX0 As Double, RADIO As Double
        Dim PARAMET As Double, LONGITUDTRANSI As Double, INTERPOLAP As Double
        Dim CK As Double, CX As Double, CY As Double
        Dim CRADIO As Double, CPARAME As Double
        Dim LONGI As Double
        Dim cpk As String, cx1 As String, cy1 As String
        Dim azimu As String
        Dim cparame1 As String
        Dim codigo As String
        Dim CTIPO As Integer
        Dim cradio2 As String
        Dim frase0 As String, frase89 As String, frase90 As String
        Dim frase91 As String, frase92 As String, frase157 As String
        Dim lin As String
        Dim RUT As String = ""

        'cargamos mensajes
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase89 = leeretiqueta("conver_ejes", "frase89")
        frase90 = leeretiqueta("conver_ejes", "frase90")
        frase91 = leeretiqueta("conver_ejes", "frase91")
        frase92 = leeretiqueta("conver_ejes", "frase92")
        frase157 = leeretiqueta("conver_ejes", "frase157")

        ' totinter bounds both loops; this check loop goes to totinter - 2, so CA0 + 2 can reach
        ' the last record.
        Dim totinter As Integer = totinterPlan
        regist = FreeFile() 'localizamos fichero
        ' As in the other routine, fichPlan is created empty before validation and stays empty if
        ' a check fails.
        FileOpen(regist, fichPlan, OpenMode.Output)

        For CA0 = 4 To totinter - 2
            RADIO = 0
            vertice = 0
            XX0 = 0
            PARAMET = 0
            LONGITUDTRANSI = 0
            INTERPOLAP = 0
            ' The three records of each triple supply RADIO/PARAMET, vertice/LONGITUDTRANSI and
            ' XX0/INTERPOLAP respectively.
            FileGet(numfichmedio, reficheroPlan, CA0)
            RADIO = reficheroPlan.pradio
            PARAMET = reficheroPlan.pparam

            FileGet(numfichmedio, reficheroPlan, CA0 + 1)
            vertice = reficheroPlan.pradio
            LONGITUDTRANSI = reficheroPlan.pparam

            FileGet(numfichmedio, reficheroPlan, CA0 + 2)
            XX0 = reficheroPlan.pradio
            INTERPOLAP = reficheroPlan.pparam


            ' Identical rejection order and messages to the tabulated routine; the first matching
            ' test closes both files and exits.
            If PARAMET <> 0 And LONGITUDTRANSI <> 0 And INTERPOLAP <> 0 Then
                mensaje(frase89, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay vertice
            If PARAMET = 0 And RADIO = 0 And LONGITUDTRANSI <> 0 And INTERPOLAP <> 0 Then
                mensaje(frase90, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay clotoide corta
            If PARAMET <> 0 And LONGITUDTRANSI <> 0 And INTERPOLAP = 0 And XX0 = 0 Then
                mensaje(frase91, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If
            'hay seguido vertice con clotoida corta
            If PARAMET = 0 And RADIO = 0 And LONGITUDTRANSI <> 0 And INTERPOLAP = 0 And XX0 = 0 Then
                mensaje(frase92, "A", frase0, respuesta)
                FileClose(regist)
                FileClose(numfichmedio)
                Exit Sub
            End If


        Next CA0

        ' Pone id plano
        CASOS = 0
        ' CASOS numbers the A() entries and keeps counting across all records, so indices are
        ' never repeated.
        halla_solo_nombre(fichPlan, RUT)
        ' The only header is the bare name followed by a colon.
        lin = RUT & ":"
        PrintLine(regist, lin)


        '**************************RUTINA ELABORA****************
        For CA0 = 4 To totinter

            ' The previous record's type and radius are read only from the second record on. On
            ' record 4, ctipoanterior is still 0, so a type-3 first record gets an empty codigo.
            If CA0 > 4 Then
                FileGet(numfichmedio, reficheroPlan, CA0 - 1)
                ctipoanterior = reficheroPlan.ptipo
                radio1 = reficheroPlan.pradio

            End If

            FileGet(numfichmedio, reficheroPlan, CA0)
            CK = reficheroPlan.ppk
            CX = reficheroPlan.pxx
            CY = reficheroPlan.pyy
            azimut = reficheroPlan.paz
            CRADIO = reficheroPlan.pradio
            CPARAME = reficheroPlan.pparam

            LONGI = reficheroPlan.plongi
            CTIPO = reficheroPlan.ptipo

            ' The next record's type and radius are read only when one exists. On the last record
            ' the values from the previous pass remain, but that record emits no codigo.
            If CA0 < totinter Then
                FileGet(numfichmedio, reficheroPlan, CA0 + 1)
                CTIPOsiguiente = reficheroPlan.ptipo
                RADIOsiguiente = reficheroPlan.pradio
            End If

            ' Straights again have radius and parameter zeroed before formatting.
            If CTIPO = 1 Then
                CRADIO = 0
                CPARAME = 0
            End If

            ' This layout uses four decimals, and five for the azimuth.
            cpk = Format(CK, "0.0000")
            Call rutpunto(cpk)
            cx1 = Format(CX, "0.0000")
            Call rutpunto(cx1)
            cy1 = Format(CY, "0.0000")
            Call rutpunto(cy1)
            azimu = Format(azimut, "0.00000")
            Call rutpunto(azimu)

            cradio2 = Format(CRADIO, "0.0000")
            Call rutpunto(cradio2)
            cparame1 = Format(CPARAME, "0.0000")
            Call rutpunto(cparame1)

            codigo = ""

            ' Types 1 and 2 map directly to codes "1" and "2". Type 3 is coded from its neighbours
            ' below and stays empty for any other combination.
            If CTIPO = 1 Then codigo = "1" 'recta
            If CTIPO = 2 Then codigo = "2" 'circular
            ' Straight before and curve after gives "3"; curve before and straight after gives
            ' "4".
            If ctipoanterior = 1 And CTIPO = 3 And CTIPOsiguiente = 2 Then
                codigo = "3"
            End If
            If ctipoanterior = 2 And CTIPO = 3 And CTIPOsiguiente = 1 Then
                codigo = "4"
            End If
            ' Between two curves, the absolute radii are compared. Example: previous 500 and next
            ' 300 gives "3", the reverse gives "4", and equal radii leave codigo empty.
            If ctipoanterior = 2 And CTIPO = 3 And CTIPOsiguiente = 2 And Math.Abs(radio1) > Math.Abs(RADIOsiguiente) Then
                codigo = "3"
            End If
            If ctipoanterior = 2 And CTIPO = 3 And CTIPOsiguiente = 2 And Math.Abs(radio1) < Math.Abs(RADIOsiguiente) Then
                codigo = "4"
            End If

            ' Every record except the last emits seven entries: P.K., X, Y, azimuth, radius,
            ' parameter and code. Example: with totinter = 6, records 4 and 5 give A(1) to A(14).
            If CA0 < totinter Then
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cpk
                PrintLine(regist, lin) ' abscisa
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cx1
                PrintLine(regist, lin) ' COORDENADA X
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cy1
                PrintLine(regist, lin) ' COORDENADA Y
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & azimu
                PrintLine(regist, lin) 'AZIMUT
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cradio2
                PrintLine(regist, lin) 'RADIO
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cparame1
                PrintLine(regist, lin) 'PARAMETRO
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & codigo
                PrintLine(regist, lin) 'codigo

            Else
                ' The last record contributes only its P.K., so in that example it becomes A(15).
                ' In general there are 7 * (totinter - 4) + 1 entries.
                CASOS = CASOS + 1
                lin = "A(" & Trim(Str(CASOS)) & ")=" & cpk
                PrintLine(regist, lin) ' abscisa
            End If

        Next CA0
        ' numfichmedio is not closed here, only the output, before the completion message.
        FileClose(regist)

        'mensajes

        mensaje(frase157, "A", frase0, respuesta)

    End Sub

End Module
