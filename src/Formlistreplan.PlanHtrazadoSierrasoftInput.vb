' Reads a road plan alignment from a text export in one of two layouts and turns each element into
' an entry of alist, then shows the first and last PK in PKini and PKfin. Both readers stage
' elements as fixed-length elemplanta records in intermedio.mpl under direccionbase. Record 1 is a
' header with ppk 9, and elements go in from record 4 up to record j. A second pass then fills a
' clothoid's radius from the element before or after it. The SIERRASOFT reader also computes the
' last element's exit azimuth, and then records 4..j are copied into alist. Both readers share the
' global palabra with rutina_punto and report failure through mensaje and finalizar.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    Private Sub entra_planta_HTRAZADO()
        Dim elemplanta As regismedioplanta
        ' tramo keeps the tokens of the current line from index 1 up, so a line may hold at most
        ' 12 tokens; it is not cleared between lines.
        Dim tramo(12) As String
        Dim letra As String
        Dim j, i, k, contlinea, contletra, codletra As Integer
        Dim linea As String
        Dim L As Integer
        Dim sumaPK, radanr, param, radio2 As Double
        Dim [long] As Double
        Dim curva2, tipotramo As Integer
        Dim radio1, radio3, param1, param3 As Double
        Dim radioanterior, paramanterior, radioentrada, radiosalida As Double
        Dim A, sumaPKstring As String
        ' With no source name, finalizar is set and the method returns before any file is opened.
        If (Trim(nomorigentot) = "") Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        Dim archorigen As String = nomorigentot
        Dim colorigen As Integer = FreeFile()
        FileOpen(colorigen, archorigen, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' Len of the structure is the record length, so record n of intermedio.mpl is exactly one
        ' elemplanta at index n.
        Dim longplanta As Integer = Len(elemplanta)
        Dim colintermedio As Integer = FreeFile()
        FileOpen(colintermedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longplanta)
        Try
        ' j starts at 3 so the first element lands in record 4; records 2 and 3 are not written
        ' here.
        elemplanta.ppk = 9
        FilePut(colintermedio, elemplanta, 1)
        j = 3 : i = 0
        Do
            linea = LineInput(colorigen) : linea = Trim(linea)
            contletra = Len(linea)
            ' Continue Do in a Do...Loop While jumps to the EOF test, so skipped lines never reach
            ' the line-dropping step at the loop end.
            If contletra = 0 Then Continue Do
            ' Only lines whose first two characters give a nonzero number are elements; headings,
            ' and a row numbered 0, are skipped.
            If Val(Mid$(linea, 1, 2)) = 0 Then
                Continue Do
            End If
            palabra = linea : rutina_punto() : linea = palabra
            L = 1 : contlinea = 0 : A = ""
            ' Splits the line on spaces, commas and codes below 33; each run of other characters
            ' becomes the next tramo entry, so "3 RECTA 100.5" gives tramo(1)="3",
            ' tramo(2)="RECTA", tramo(3)="100.5".
            Do
                letra = Mid$(linea, L, 1) : codletra = Asc(letra)
                If letra = " " Or letra = "," Or codletra < 33 Then
                    L = L + 1 : If L <= contletra Then Continue Do
                Else
                    contlinea = contlinea + 1
labelmio1:
                    letra = Mid$(linea, L, 1) : codletra = Asc(letra)
                    If letra = " " Or letra = "," Or codletra < 33 Then
                        ' A separator ends the token; A is reset and control returns to the outer
                        ' test, which steps over the separator.
                        A = "" : Continue Do
                    Else
                        A = A + letra
                        tramo(contlinea) = A : L = L + 1 : If L <= contletra Then GoTo labelmio1
                    End If
                End If
                Exit Do
            Loop
            sumaPK = 0 : radanr = 0 : param = 0 : radio2 = 0 : radio1 = 0 : param1 = 0
            tipotramo = 0
            For k = 1 To 6
                palabra = tramo(k) : rutina_punto() : tramo(k) = palabra
            Next
            ' RECTA, CIRC. and CLOT. map to types 1, 2 and 3; any other label leaves type 0.
            If Trim(tramo(2)) = "RECTA" Then tipotramo = 1
            If Trim(tramo(2)) = "CIRC." Then tipotramo = 2
            If Trim(tramo(2)) = "CLOT." Then tipotramo = 3
            ' Columns 3 to 7 go to PK, length, pxx, pyy and paz; column 8 is the parameter for
            ' CLOT. rows and the radius otherwise.
            sumaPK = Val(tramo(3))
            [long] = Val(tramo(4))
            radanr = Val(tramo(5))
            param = Val(tramo(6))
            radio2 = Val(tramo(7))
            If tipotramo = 3 Then
                param1 = Val(tramo(8))
            Else
                radio1 = Val(tramo(8))
            End If
            ' The parameter is kept positive, while radii keep their sign for the sign tests of
            ' the second pass.
            If param1 < 0 Then
                param1 = param1 * -1
            End If
            j = j + 1
            elemplanta.ppk = sumaPK
            elemplanta.plongi = [long]
            elemplanta.pxx = radanr
            elemplanta.pyy = param
            elemplanta.paz = radio2
            elemplanta.pradio = radio1
            elemplanta.pparam = param1
            elemplanta.ptipo = tipotramo
            FilePut(colintermedio, elemplanta, j)
            ' After each stored element the next line is read and dropped unread.
            If Not EOF(colorigen) Then LineInput(colorigen)
        Loop While Not EOF(colorigen)
        ' Each inner record is compared with records k-1 and k+1; the first and last records act
        ' only as neighbours. A nonzero parameter marks a clothoid, and zero radius with zero
        ' parameter marks a straight.
        For k = 4 To j - 1
            FileGet(colintermedio, elemplanta, k - 1)
            radioanterior = elemplanta.pradio : paramanterior = elemplanta.pparam
            FileGet(colintermedio, elemplanta, k + 1)
            radio3 = elemplanta.pradio : param3 = elemplanta.pparam
            FileGet(colintermedio, elemplanta, k)
            radio1 = elemplanta.pradio : param1 = elemplanta.pparam : [long] = elemplanta.plongi
            'determinación del radio : según radio de tramos anterior y siguiente
            If (paramanterior = 0 And radioanterior = 0 And param1 <> 0 And param3 = 0 And radio3 <> 0) Then radio1 = radio3
            If (paramanterior = 0 And radioanterior <> 0 And param1 <> 0 And param3 = 0 And radio3 = 0) Then radio1 = radioanterior
            If (param1 <> 0 And paramanterior = 0 And radioanterior <> 0 And param3 = 0 And radio3 <> 0) Then
                ' Between two curves turning the same way the smaller absolute radius wins, e.g.
                ' 300 and 500 give 300.
                If (radioanterior > 0 And radio3 > 0) Or (radioanterior < 0 And radio3 < 0) Then
                    If Math.Abs(radioanterior) < Math.Abs(radio3) Then
                        radio1 = radioanterior
                    Else
                        radio1 = radio3
                    End If
                End If
                If (radioanterior > 0 And radio3 < 0) Or (radioanterior < 0 And radio3 > 0) Then
                    ' For opposite turns the length is checked against A²/R of each side: with A =
                    ' 100 and previous R = 200, A²/R = 50, so a length of 50.005 takes the
                    ' previous radius; if neither matches, the radius read from the file stays.
                    radioentrada = Math.Abs(Math.Pow(param1, 2) / radioanterior) : radiosalida = Math.Abs(Math.Pow(param1, 2) / radio3)
                    If [long] > radioentrada - 0.01 And [long] < radioentrada + 0.01 Then radio1 = radioanterior
                    If [long] > radiosalida - 0.01 And [long] < radiosalida + 0.01 Then radio1 = radio3
                End If
            End If
            If (paramanterior = 0 And radioanterior <> 0 And param1 <> 0 And param3 <> 0) Then radio1 = radioanterior
            If (paramanterior <> 0 And param1 <> 0 And param3 = 0 And radio3 <> 0) Then radio1 = radio3
            elemplanta.pradio = radio1
            FilePut(colintermedio, elemplanta, k)
        Next
        ' j of 4 or less means at most one element; leaving inside the Try still runs Finally,
        ' which closes both files.
        If j <= 4 Then
            mensaje(frase27 + nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        If j > 4 Then
            ' Zero-length inner records are dropped; the last record becomes the end point with
            ' length 0 and type 0.
            For k = 4 To j
                FileGet(colintermedio, elemplanta, k)
                ' Here radanr, param and radio2 carry the pxx, pyy and paz values into mpunX,
                ' mpunY and mpunAz.
                sumaPK = elemplanta.ppk : radanr = elemplanta.pxx : param = elemplanta.pyy : radio2 = elemplanta.paz
                radio1 = elemplanta.pradio : param1 = elemplanta.pparam : [long] = elemplanta.plongi : tipotramo = elemplanta.ptipo
                If k <> j And [long] = 0 Then Continue For
                If k = j Then [long] = 0 : tipotramo = 0
                elemento.mpunN = 1
                elemento.mpunpk = sumaPK
                elemento.mpunX = radanr
                elemento.mpunY = param
                elemento.mpunZ = 0
                elemento.mpuncodigo = " "
                elemento.mpuntipo = tipotramo
                elemento.mpunAz = radio2
                elemento.mpunlongitud = [long]
                elemento.mpunradio = radio1
                elemento.mpunparam = param1
                alist.Add(elemento)
            Next
        End If

        FileGet(colintermedio, elemplanta, 4)
        sumaPK = elemplanta.ppk
        ' Format "0.000" gives three decimals, so 1234.5 shows as "1234.500".
        sumaPKstring = Format(sumaPK, "0.000")
        PKini.Text = sumaPKstring
        FileGet(colintermedio, elemplanta, j)
        sumaPK = elemplanta.ppk
        sumaPKstring = Format(sumaPK, "0.000")
        PKfin.Text = sumaPKstring

        Finally
        ' Both file numbers are released on every exit from the Try.
        FileClose(colorigen)
        FileClose(colintermedio)
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the lines between HORIZONTAL_ALIGNMENT and END HORIZONTAL_ALIGNMENT; each holds
    ''' type, X, Y, azimuth, length, radius and parameter, and PK is built by adding lengths to the
    ''' start station.
    ''' </summary>
    Private Sub entra_planta_SIERRASOFT()
        Dim elemplanta As regismedioplanta
        Dim tramo(9) As String
        Dim letra As String
        Dim contletra, i, k, contlinea, codletra As Integer
        Dim estado As Boolean
        Dim linea As String
        Dim L As Integer
        Dim param, radio As Double
        Dim sumaPK, radanr, param1, radio2, [long], acimut As Double
        Dim A, sumaPKstring As String
        Dim ntramo, j, ptr, tipotramo2, tipotramo3 As Integer
        Dim radio3, param2, param3, radioentrada, radiosalida As Double
        If (Trim(nomorigentot) = "") Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        Dim archorigen As String = nomorigentot
        Dim colorigen As Integer = FreeFile()
        FileOpen(colorigen, archorigen, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Dim longplanta As Integer = Len(elemplanta)
        Dim colintermedio As Integer = FreeFile()
        FileOpen(colintermedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longplanta)
        elemplanta.ppk = 9
        FilePut(colintermedio, elemplanta, 1)
        j = 3 : i = 0 : estado = False
        ' Tokens are cleared once before reading, not per line.
        For k = 1 To 9
            tramo(k) = ""
        Next
        Do
            linea = LineInput(colorigen) : linea = Trim(linea)
            contletra = Len(linea)
            If contletra = 0 Then Continue Do
            ' Both keywords are 13 characters, so the value starts at character 14; "START_STATION
            ' 1500" sets the running PK to 1500.
            If InStr(1, linea, "START_STATION", CompareMethod.Text) <> 0 Or InStr(1, linea, "START STATION", CompareMethod.Text) <> 0 Then sumaPK = Val(Mid$(linea, 14, contletra))
            ' estado is true only inside the alignment block, so rows outside it are ignored.
            If Trim(linea) = "HORIZONTAL_ALIGNMENT" Then
                estado = True
                Continue Do
            End If
            If Trim(linea) = "END HORIZONTAL_ALIGNMENT" Then
                estado = False
                Continue Do
            End If
            If estado = True Then
                L = 1 : contlinea = 0 : A = ""
                Do
                    letra = Mid$(linea, L, 1) : codletra = Asc(letra)
                    If letra = " " Or letra = "," Or codletra < 33 Then
                        L = L + 1 : If L <= contletra Then Continue Do
                    Else
                        contlinea = contlinea + 1
labelmio1:
                        letra = Mid$(linea, L, 1) : codletra = Asc(letra)
                        If letra = " " Or letra = "," Or codletra < 33 Then
                            A = "" : Continue Do
                        Else
                            A = A + letra
                            tramo(contlinea) = A : L = L + 1 : If L <= contletra Then GoTo labelmio1
                        End If
                    End If
                    Exit Do
                Loop
                radanr = 0 : param = 0 : acimut = 0 : radio = 0 : param1 = 0
                ntramo = 0
                For k = 1 To 7
                    palabra = tramo(k) : rutina_punto() : tramo(k) = palabra
                Next
                ' The file's type code is shifted by one on storing, so 0, 1 and 2 become 1, 2 and
                ' 3, the codes the later tests use.
                ntramo = Val(tramo(1))
                radanr = Val(tramo(2))
                param = Val(tramo(3))
                acimut = Val(tramo(4))
                [long] = Val(tramo(5))
                radio = Val(tramo(6))
                param1 = Val(tramo(7))
                j = j + 1
                elemplanta.ppk = sumaPK
                elemplanta.pxx = radanr
                elemplanta.pyy = param
                elemplanta.paz = acimut
                elemplanta.plongi = [long]
                elemplanta.pradio = radio
                elemplanta.pparam = param1
                elemplanta.ptipo = ntramo + 1
                FilePut(colintermedio, elemplanta, j)
                ' PK runs on: start 1000 with lengths 120.5 and 80 gives PKs 1000, 1120.5 and
                ' 1200.5.
                sumaPK = sumaPK + [long]
            End If
        Loop While Not EOF(colorigen)
        ' Only clothoids (type 3) stored with zero radius get a radius from their neighbours;
        ' other records are not rewritten.
        For k = 4 To j - 1
            FileGet(colintermedio, elemplanta, k - 1)
            tipotramo2 = elemplanta.ptipo : radio2 = elemplanta.pradio : param2 = elemplanta.pparam
            FileGet(colintermedio, elemplanta, k + 1)
            tipotramo3 = elemplanta.ptipo : radio3 = elemplanta.pradio : param3 = elemplanta.pparam
            FileGet(colintermedio, elemplanta, k)
            ntramo = elemplanta.ptipo : [long] = elemplanta.plongi : radio = elemplanta.pradio : param1 = elemplanta.pparam
            'determinación del radio : según radio de tramos anterior y siguiente
            If (ntramo = 3 And Math.Abs(radio) = 0) Then
                If (tipotramo2 = 1 And ntramo = 3 And tipotramo3 = 2) Then
                    radio = radio3
                End If
                ' Between two arcs the same-sign and A²/R length rules apply as in the HTRAZADO
                ' reader.
                If (tipotramo2 = 2 And ntramo = 3 And tipotramo3 = 2) Then
                    If (radio2 > 0 And radio3 > 0) Or (radio2 < 0 And radio3 < 0) Then
                        If Math.Abs(radio2) < Math.Abs(radio3) Then
                            radio = radio2
                        Else
                            radio = radio3
                        End If
                    End If
                    If (radio2 > 0 And radio3 < 0) Or (radio2 < 0 And radio3 > 0) Then
                        radioentrada = Math.Abs(Math.Pow(param1, 2) / radio2) : radiosalida = Math.Abs(Math.Pow(param1, 2) / radio3)
                        If [long] > radioentrada - 0.01 And [long] < radioentrada + 0.01 Then radio = radio2
                        If [long] > radiosalida - 0.01 And [long] < radiosalida + 0.01 Then radio = radio3
                    End If
                End If
                If (tipotramo2 = 3 And ntramo = 3 And tipotramo3 = 2) Then
                    radio = radio3
                End If
                elemplanta.pradio = radio
                FilePut(colintermedio, elemplanta, k)
            End If
        Next
        ' Record j-1 is the last element before the end record; its type picks analiza_recta,
        ' analiza_circulo or analiza_clotoide, which read the shared *traz values and leave azsal,
        ' stored as the azimuth of record j.
        FileGet(colintermedio, elemplanta, j - 1)
        sumaPK = elemplanta.ppk : radanr = elemplanta.pxx : param = elemplanta.pyy : acimut = elemplanta.paz
        radio = elemplanta.pradio : param1 = elemplanta.pparam : [long] = elemplanta.plongi : ntramo = elemplanta.ptipo
        If ntramo = 1 Then
            pktraz = sumaPK : xtraz = radanr : ytraz = param : aztraz = acimut : longitraz = [long]
            analiza_recta()
            FileGet(colintermedio, elemplanta, j)
            elemplanta.paz = azsal
            FilePut(colintermedio, elemplanta, j)
        End If
        If ntramo = 2 Then
            pktraz = sumaPK : xtraz = radanr : ytraz = param : aztraz = acimut : longitraz = [long] : radiotraz = radio
            analiza_circulo()
            FileGet(colintermedio, elemplanta, j)
            elemplanta.paz = azsal
            FilePut(colintermedio, elemplanta, j)
        End If
        If ntramo = 3 Then
            pktraz = sumaPK : xtraz = radanr : ytraz = param : aztraz = acimut : longitraz = [long] : radiotraz = radio : paramtraz = param1
            ' k still holds what the preceding For loop left; record j-2 then supplies the
            ' preceding element's radius, parameter and type name for analiza_clotoide.
            If k > 1 Then
                FileGet(colintermedio, elemplanta, j - 2)
                radioanttraz = elemplanta.pradio : paramanttraz = elemplanta.pparam
                If elemplanta.ptipo = 1 Then trazoant = "recta"
                If elemplanta.ptipo = 2 Then trazoant = "arco"
                If elemplanta.ptipo = 3 Then trazoant = "clotoide"
            Else
                radioanttraz = radiotraz : paramanttraz = 0
            End If
            analiza_clotoide()
            FileGet(colintermedio, elemplanta, j)
            elemplanta.paz = azsal
            FilePut(colintermedio, elemplanta, j)
        End If

        ' With no Try here, both files are closed before returning.
        If j <= 4 Then
            mensaje(frase27 + nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            FileClose(colorigen)
            FileClose(colintermedio)
            Exit Sub
        End If
        ' The same list build as the HTRAZADO reader, except that the end record's azimuth is the
        ' computed azsal.
        If j > 4 Then
            For k = 4 To j
                FileGet(colintermedio, elemplanta, k)
                sumaPK = elemplanta.ppk : radanr = elemplanta.pxx : param = elemplanta.pyy : acimut = elemplanta.paz
                radio = elemplanta.pradio : param1 = elemplanta.pparam : [long] = elemplanta.plongi : ntramo = elemplanta.ptipo
                If k <> j And [long] = 0 Then Continue For
                If k = j Then [long] = 0 : ntramo = 0
                elemento.mpunN = 1
                elemento.mpunpk = sumaPK
                elemento.mpunX = radanr
                elemento.mpunY = param
                elemento.mpunZ = 0
                elemento.mpuncodigo = " "
                elemento.mpuntipo = ntramo
                elemento.mpunAz = acimut
                elemento.mpunlongitud = [long]
                elemento.mpunradio = radio
                elemento.mpunparam = param1
                alist.Add(elemento)
            Next
        End If

        FileGet(colintermedio, elemplanta, 4)
        sumaPK = elemplanta.ppk
        sumaPKstring = Format(sumaPK, "0.000")
        PKini.Text = sumaPKstring
        FileGet(colintermedio, elemplanta, j)
        sumaPK = elemplanta.ppk
        sumaPKstring = Format(sumaPK, "0.000")
        PKfin.Text = sumaPKstring

        FileClose(colorigen)
        FileClose(colintermedio)
    End Sub

End Class
