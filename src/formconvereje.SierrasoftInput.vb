' Converts up to four text inputs for a road alignment (horizontal elements, vertical profile,
' cross sections and superelevation) into fixed-length random-access records and formatted text
' listings in the direccionbase folder. Each block runs only when its checkbox is on and its path
' is set. A block opens its input, a random file intermedio.* and a listing intermedio2.*, and
' writes a marker record before the data records. It then reworks the records using their
' neighbours and prints them padded to columns. The blocks share the form's file-number fields,
' the progress bar and status label, and the finalizar flag, and all errors go to falta_archivo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the blocks in a fixed order: plan, profile, sections (or the tunnel conversion), then
    ''' superelevation. Each block takes fresh file numbers from FreeFile into the shared
    ''' numfichasc, numfichmedio and numfichasc2 fields, so it closes all three before the next
    ''' block opens its own. A block that ends with too few records shows a message and returns at
    ''' once, so later blocks do not run in that call.
    ''' </summary>
    Private Sub entra_sierrasoft()

        Dim totala As Integer
        Dim medio0 As regismedioplanta
        Dim medio3 As regismedioperal
        Dim pk As Double, linea As String, longitud As Integer
        Dim iformaraya As Boolean, indicador As Integer, longitemp As Integer
        Dim i As Integer, kk As Integer, ncam As Integer
        Dim colactual1 As Integer, codigoascii1 As Integer
        Dim iinit As Integer, parte As String, simboloant As String
        Dim pk0 As Double, dist1lp As Double, senalamp As Double
        Dim pk1nomin As Double, pkanttraz As Double, alfa As Double
        Dim numer6d As Integer, pk1pan As Double, pingi As Double
        Dim tipoant As Integer, tiposig As Integer, tipofin As Integer
        Dim pknormanterior As Double, pknormsig As Double
        Dim alfaantes As Double, alfasig As Double, aa As Double, bb As Double
        Dim temcoo3 As String, temver As String, separa3 As String
        Dim separa5 As String, separa4 As String, temda As String, lineatemp As String
        Dim colum0() As String, alz(,) As Double, longitp As Integer
        Dim totalaa As Integer, zalz As Integer, nalz As Integer
        Dim iaa As Boolean, contpar As Integer, tempara As String, n As Integer
        Dim cota1 As Double, distalt As Double, pentrada As Double, psalida As Double
        Dim pkiniram As Double, pkfinram As Double
        Dim ia As Integer, i2 As Integer, iniciar As Boolean
        Dim numraya As Integer, kv As Double
        Dim pka As Double, cota As Double, penentra As Double, pki As Double, cota2 As Double
        Dim pensali As Double, pensale As Double, pensalesig As Double, pendsal As Double
        Dim dist1pk As Double, dist2pk As Double, ultimoalz As Double
        Dim pk1anterior As Double, pk2anterior As Double
        Dim pk1 As Double, cotakv As Double, pk3antig As Double
        Dim rayamas1 As Integer, pkmas1 As Double, kvmas1 As Double
        Dim cota1ram As Double, kvram As Double, cota2ram As Double
        Dim pkantram As Double, cotaantram As Double, pkdmas1 As Double, cotadmas1 As Double
        Dim m1 As Double, n1 As Double, m2 As Double, n2 As Double
        Dim ny3 As Double, nx3 As Double
        Dim tempk As String, tempcota As String, tempkv As String, templongi As String
        Dim tempent As String, tempsal As String, tempini As String, tempfin As String
        Dim totalas As Integer, ix As Integer, ip As Integer
        Dim sacaaxis As Boolean, sobresecc As Boolean
        Dim neq As Integer, numer As Integer, printab As String, longi As Integer
        Dim paramira As String, pac3 As Integer, aah As Integer
        Dim segun As Double, tras As Double, pko As Double
        Dim temint As String, temdifp As String
        Dim numfich As Integer, totalperal As Integer
        Dim datoizdo As Boolean, datoderch As Boolean
        Dim indiceizdo As Integer, indicederecho As Integer
        Dim iin As Integer, ires As Integer
        Dim dpk As Double, dizq As Double, dder As Double
        Dim separa1 As String, separa2 As String
        Dim errorico As Integer

        ' Set before the horizontal block, so the later blocks run with it even when that block
        ' is skipped.
        On Error GoTo falta_archivo

        ' Plan block. A blank full path skips the block silently even when the box is checked.
        If Checkplanta.Checked And Trim(nomplantatot) <> "" Then

            Dim sep() As String
            ReDim sep(9)

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)

            ' Len of the record structure gives the random file's record length, so each FilePut
            ' and FileGet below moves exactly one regismedioplanta record.
            longitemp = Len(medio0)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longitemp)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)

            'primer registro vacio
            medio0.ppk = 9
            ' Record 1 holds a marker with ppk 9, and this method never writes records 2 and 3.
            ' totala starts at 3 and is raised before each data FilePut, so the first element
            ' lands in record 4 and totala always names the last record written.
            FilePut(numfichmedio, medio0, 1)

            totala = 3

            indicador = 0
            iformaraya = False

            proceso.Text = frase8
            proceso.BackColor = colorfase1

            ' sep is cleared before each line is split, so a row with fewer than seven tokens
            ' leaves its trailing values empty. A row with more than nine tokens raises error 9.
            Do
55:             linea = LineInput(numfichasc)

                ' Lines are trimmed and blank ones skipped. An empty input file makes the first
                ' LineInput fail and go to the error handler.
                linea = Trim(linea)

                longitud = Len(linea)

                If longitud = 0 Then GoTo 44

                ' The start keyword is matched case-insensitively anywhere in the line and resets
                ' the running station pk from column 14 onward, just past the 13-character
                ' keyword. A second start line restarts the station count mid-file.
                If InStr(1, linea, "START_STATION", CompareMethod.Text) <> 0 Or _
                   InStr(1, linea, "START STATION", CompareMethod.Text) <> 0 Then
                    pk = Val((Mid(linea, 14, longitud)))
                End If

                ' Only rows between HORIZONTAL_ALIGNMENT and END HORIZONTAL_ALIGNMENT are parsed.
                ' Both marker lines are themselves skipped, the END one by the Not iformaraya test
                ' that follows.
                If Trim(linea) = "HORIZONTAL_ALIGNMENT" Then
                    iformaraya = True
                    GoTo 44
                End If

                If Trim(linea) = "END HORIZONTAL_ALIGNMENT" Then
                    iformaraya = False
                End If

                If Not iformaraya Then GoTo 44

                ' Tokenizer: label 1024 skips separators (space, comma or any character below code
                ' 33) and counts a new token in iinit. Label 1030 appends characters to parte
                ' until the next separator, and reaching the end of the line jumps to 1034. For
                ' example "0, 500.0 200.0" gives sep(1) "0", sep(2) "500.0" and sep(3) "200.0".
                colactual1 = 1
                iinit = 0
                parte = ""
                For i = 1 To 9
                    sep(i) = ""
                Next i

1024:           simboloant = Mid(linea, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    colactual1 = colactual1 + 1
                    If colactual1 > longitud Then GoTo 1034
                    GoTo 1024
                End If

                iinit = iinit + 1

1030:           simboloant = Mid(linea, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    parte = ""
                    GoTo 1024
                End If

                parte = parte + simboloant

                ' sep(iinit) is overwritten after every character, so it always holds the token
                ' read so far, and the final token is complete when the end of the line is
                ' reached.
                sep(iinit) = parte

                colactual1 = colactual1 + 1
                If colactual1 > longitud Then GoTo 1034
                GoTo 1030

                ' aqui procesamos un objeto 'HORIZONTAL_ALIGNMENT'

1034:           pk0 = 0
                dist1lp = 0
                senalamp = 0
                pkanttraz = 0
                alfa = 0

                numer6d = 0

                ' Each of the seven fields passes through rutpunto before Val reads it; tokens
                ' after the seventh are ignored.
                For kk = 1 To 7
                    rutpunto(sep(kk))
                Next kk

                ' Column order is type code, x, y, a fourth value, length, radius and clothoid
                ' parameter. The code is stored plus one, so 0, 1 and 2 in the file become ptipo
                ' 1, 2 and 3, which the later passes treat as straight, arc and clothoid.
                numer6d = Val(sep(1))
                pk0 = Val(sep(2))
                dist1lp = Val(sep(3))
                senalamp = Val(sep(4))
                pk1nomin = Val(sep(5))
                pkanttraz = Val(sep(6))
                alfa = Val(sep(7))

                totala = totala + 1

                ' ppk is the station where the element starts: the running pk before this row's
                ' length is added.
                medio0.ppk = pk
                medio0.pxx = pk0
                medio0.pyy = dist1lp
                medio0.paz = senalamp
                medio0.plongi = pk1nomin
                medio0.pradio = pkanttraz
                medio0.pparam = alfa
                medio0.ptipo = numer6d + 1

                FilePut(numfichmedio, medio0, totala)

                ' Example: START_STATION 1000 followed by rows of length 120 and 80 stores ppk
                ' 1000 and 1120, and pk ends at 1200.
                pk = pk + pk1nomin

44:         Loop While Not EOF(numfichasc)

66:         If totala > 3 Then
                ' The progress bar counts record numbers, so it starts at 4 like the data.
                progreso1.Minimum = 4
                progreso1.Maximum = totala
                progreso1.Value = 4
            End If

            proceso.Text = frase10
            proceso.BackColor = colorfase1

            ' Second pass: clothoids whose radius field is zero take a radius from their
            ' neighbours. Each record from 4 to the next-to-last is read with records i-1 and i+1,
            ' so the last record is never changed here. For i = 4 the previous record is record 3,
            ' which this method never writes.
            For i = 4 To totala - 1

                progreso1.Value = i

                FileGet(numfichmedio, medio0, i - 1)
                tipoant = medio0.ptipo
                pknormanterior = medio0.pradio
                alfaantes = medio0.pparam

                FileGet(numfichmedio, medio0, i + 1)
                tiposig = medio0.ptipo
                pknormsig = medio0.pradio
                alfasig = medio0.pparam

                ' The current record is read last so that medio0 still holds it when it is written
                ' back.
                FileGet(numfichmedio, medio0, i)
                tipofin = medio0.ptipo
                pk1nomin = medio0.plongi
                pk1pan = medio0.pradio
                alfa = medio0.pparam

                ' Only clothoids with a zero radius are touched; every other record keeps its
                ' stored radius.
                If tipofin = 3 And Math.Abs(pk1pan) = 0 Then

                    'clotoide de primer tipo, con slash invertido
                    If tipoant = 1 And tipofin = 3 And tiposig = 2 Then
                        ' Straight, clothoid, arc: the clothoid takes the radius of the arc that
                        ' follows it.
                        pk1pan = pknormsig
                    End If

                    'clotoide de segundo tipo, con dos slash invertidos
                    If tipoant = 2 And tipofin = 3 And tiposig = 2 Then

                        ' Arc, clothoid, arc with radii of the same sign: the smaller magnitude
                        ' wins, so radii 300 and 500 give 300.
                        If pknormanterior > 0 And pknormsig > 0 Or _
                           pknormanterior < 0 And pknormsig < 0 Then
                            If Math.Abs(pknormanterior) < Math.Abs(pknormsig) Then
                                pk1pan = pknormanterior
                            Else
                                pk1pan = pknormsig
                            End If
                        End If

                        If pknormanterior > 0 And pknormsig < 0 Or _
                           pknormanterior < 0 And pknormsig > 0 Then
                            ' Opposite signs: A²/R is the length a clothoid of parameter A needs
                            ' to reach radius R, so the neighbour whose A²/R matches this
                            ' element's length within 0.01 supplies the radius. For example A =
                            ' 100 with neighbours 200 and -400 gives aa 50 and bb 25, and a length
                            ' of 50 picks 200. If neither matches, the radius stays 0, and if both
                            ' match the following neighbour wins.
                            aa = Math.Abs((Math.Pow(alfa, 2)) / pknormanterior)
                            bb = Math.Abs((Math.Pow(alfa, 2)) / pknormsig)

                            If aa - 0.01 < pk1nomin And pk1nomin < aa + 0.01 Then
                                pk1pan = pknormanterior
                            End If

                            If bb - 0.01 < pk1nomin And pk1nomin < bb + 0.01 Then
                                pk1pan = pknormsig
                            End If
                        End If

                    End If

                    'clotoide de tercer tipo, sin alineacion anterior, y alineacion posterior en clotoide
                    If tipoant = 3 And tipofin = 3 And tiposig = 2 Then
                        ' Clothoid, clothoid, arc: the radius is taken from the arc that follows.
                        pk1pan = pknormsig
                    End If

                    ' Written back even when no case matched, which leaves the radius at zero.
                    medio0.pradio = pk1pan

                    FilePut(numfichmedio, medio0, i)

                End If

            Next i

            ' The next-to-last record is the last element with a length. Its values are copied
            ' into the shared pktraz, xtraz, ytraz, aztraz and longitraz fields (plus radiotraz
            ' and paramtraz where used) before the matching analiza_ call. The azsal value present
            ' after the call replaces the paz of the final record.
            FileGet(numfichmedio, medio0, totala - 1)

            pk = medio0.ppk
            pk0 = medio0.pxx
            dist1lp = medio0.pyy
            senalamp = medio0.paz
            pk1pan = medio0.pradio
            alfa = medio0.pparam
            pk1nomin = medio0.plongi
            tipofin = medio0.ptipo

            'Es una recta
            If tipofin = 1 Then

                pktraz = pk
                xtraz = pk0
                ytraz = dist1lp
                aztraz = senalamp
                longitraz = pk1nomin
                analiza_recta()

                ' The final record is reread so that only its paz field changes.
                FileGet(numfichmedio, medio0, totala)

                medio0.paz = azsal

                FilePut(numfichmedio, medio0, totala)

            End If

            'Es un arco
            If tipofin = 2 Then

                pktraz = pk
                xtraz = pk0
                ytraz = dist1lp
                aztraz = senalamp
                longitraz = pk1nomin
                radiotraz = pk1pan

                analiza_circulo()

                FileGet(numfichmedio, medio0, totala)

                medio0.paz = azsal

                FilePut(numfichmedio, medio0, totala)

            End If

            'Es una clotoide
            If tipofin = 3 Then

                pktraz = pk
                xtraz = pk0
                ytraz = dist1lp
                aztraz = senalamp
                longitraz = pk1nomin
                radiotraz = pk1pan
                paramtraz = alfa

                ' For a closing clothoid, the element before it (record totala-2) supplies
                ' radioanttraz, paramanttraz and the kind name in trazoant. A type code outside 1
                ' to 3 leaves trazoant as it was.
                If i > 1 Then

                    FileGet(numfichmedio, medio0, totala - 2)

                    radioanttraz = medio0.pradio
                    paramanttraz = medio0.pparam

                    If medio0.ptipo = 1 Then
                        trazoant = "recta"
                    End If

                    If medio0.ptipo = 2 Then
                        trazoant = "arco"
                    End If

                    If medio0.ptipo = 3 Then
                        trazoant = "clotoide"
                    End If
                Else
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If
                analiza_clotoide()

                FileGet(numfichmedio, medio0, totala)

                medio0.paz = azsal

                FilePut(numfichmedio, medio0, totala)

            End If

            'cerrar temporales
1010:       If totala <= 4 Then
                ' Fewer than two element rows counts as a failed conversion: the message names the
                ' input, finalizar is set and the method returns without running the remaining
                ' blocks.
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            'cerrar convertidos
            If totala > 4 Then

                ' The plan view controls are enabled only once a plan has converted.
                verplanta2.Enabled = True
                graficplan2.Enabled = True

                If totala > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = totala
                    progreso1.Value = 4
                End If

                ' The listing starts with the frase11 header line, then one line per record.
                linea = frase11
                PrintLine(numfichasc2, linea)
                proceso.Text = frase12
                proceso.BackColor = colorfase1

                For ncam = 4 To totala

                    progreso1.Value = ncam

                    FileGet(numfichmedio, medio0, ncam)

                    pk = medio0.ppk
                    pk0 = medio0.pxx
                    dist1lp = medio0.pyy
                    senalamp = medio0.paz
                    pk1pan = medio0.pradio
                    alfa = medio0.pparam
                    pk1nomin = medio0.plongi
                    tipofin = medio0.ptipo

                    'ultimo pk no tiene longitud
                    If ncam <> totala And pk1nomin = 0 Then
                        FileGet(numfichmedio, medio0, ncam + 1)

                        pingi = medio0.ppk
                        pk1nomin = pingi - pk
                    End If

                    If ncam = totala Then
                        pk1nomin = 0
                    End If

                    ' Each value gets a fixed number of decimals (ten for the fourth column, five
                    ' for the radius, six for the rest) and passes through rutpunto before
                    ' padding.
                    parte = Format(pk, "0.000000")
                    rutpunto(parte)
                    temcoo3 = Format(pk0, "0.000000")
                    rutpunto(temcoo3)
                    temver = Format(dist1lp, "0.000000")
                    rutpunto(temver)
                    separa3 = Format(senalamp, "0.0000000000")
                    rutpunto(separa3)
                    separa5 = Format(pk1pan, "0.00000")
                    rutpunto(separa5)
                    separa4 = Format(alfa, "0.000000")
                    rutpunto(separa4)
                    temda = Format(pk1nomin, "0.000000")
                    rutpunto(temda)
                    lineatemp = ""
                    ' ptipo 0 prints three spaces and 1 to 3 print rec, cir and clo. The final
                    ' record prints p.f whatever its type.
                    If tipofin = 0 Then lineatemp = "   "
                    If tipofin = 1 Then lineatemp = "rec"
                    If tipofin = 2 Then lineatemp = "cir"
                    If tipofin = 3 Then lineatemp = "clo"
                    If ncam = totala Then lineatemp = "p.f"

100:                If Len(parte) < 12 Then
                        ' These GoTo loops right-align each field by adding leading spaces up to a
                        ' minimum width: station 12, x, y and the fourth column 14, radius 11, and
                        ' parameter and length 12. A longer value is printed whole and pushes the
                        ' later columns right.
                        parte = " " & parte
                        GoTo 100
                    End If

102:                If Len(temcoo3) < 14 Then
                        temcoo3 = " " & temcoo3
                        GoTo 102
                    End If

104:                If Len(temver) < 14 Then
                        temver = " " & temver
                        GoTo 104
                    End If

106:                If Len(separa3) < 14 Then
                        separa3 = " " & separa3
                        GoTo 106
                    End If

108:                If Len(separa5) < 11 Then
                        separa5 = " " & separa5
                        GoTo 108
                    End If

110:                If Len(separa4) < 12 Then
                        separa4 = " " & separa4
                        GoTo 110
                    End If

112:                If Len(temda) < 12 Then
                        temda = " " & temda
                        GoTo 112
                    End If

                    If ncam = 4 Then
                        ' Before the first element, a p.i line repeats its station, coordinates
                        ' and fourth column with fixed zeros in the length, radius and parameter
                        ' columns.
                        linea = "p.i " & parte & " " & temcoo3 & " " & temver & " " & separa3 & "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, linea)
                    End If
                    ' The printed column order differs from the record: label, station, x, y,
                    ' fourth column, length, radius, parameter.
                    linea = lineatemp & " " & parte & " " & temcoo3 & " " & temver & " " & separa3 & " " & temda & " " & separa5 & " " & separa4
                    PrintLine(numfichasc2, linea)

                Next ncam

            End If

            ' All three files are closed here so that the next block can take fresh numbers from
            ' FreeFile.
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        ' Resetting the status label here also runs when the plan block was skipped.
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Profile block, gated the same way as the plan block.
        If Checkalzado.Checked And Trim(nomalzadotot) <> "" Then

            Dim medio1 As regismedioalza

            ReDim colum0(9)
            ' alz holds up to 500 profile rows numbered from 1, with columns 1 to 4 holding the
            ' type code, station, elevation and kv. A 501st row raises error 9 and goes to the
            ' handler.
            ReDim alz(500, 4)

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)

            longitp = Len(medio1)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longitp)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)

            'primer registro vacio
            medio1.apk = 9
            ' Same layout as the plan file: a marker in record 1, data from record 4, and totalaa
            ' naming the last record written.
            FilePut(numfichmedio, medio1, 1)

            totalaa = 3

            nalz = 0
            zalz = 0

            proceso.Text = frase13
            proceso.BackColor = colorfase1

            Do
3055:           linea = LineInput(numfichasc)

                linea = Trim(linea)

                longitud = Len(linea)

                If longitud = 0 Then GoTo 3044

                ' Only rows between VERTICAL_ALIGNMENT and END VERTICAL_ALIGNMENT are read. iaa
                ' starts False, so lines before the first marker are skipped.
                If Trim(linea) = "VERTICAL_ALIGNMENT" Then
                    iaa = True
                    GoTo 3044
                End If

                If Trim(linea) = "END VERTICAL_ALIGNMENT" Then
                    iaa = False
                End If

                If Not iaa Then GoTo 3044

                ' Same tokenizer as the plan block, filling colum0 by token number; a tenth token
                ' raises error 9.
                colactual1 = 1
                contpar = 0
                tempara = ""

3024:           simboloant = Mid(linea, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    colactual1 = colactual1 + 1
                    If colactual1 > longitud Then GoTo 3034
                    GoTo 3024
                End If

                contpar = contpar + 1

3030:           simboloant = Mid(linea, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    tempara = ""
                    GoTo 3024
                End If

                tempara = tempara + simboloant

                colum0(contpar) = tempara

                colactual1 = colactual1 + 1
                If colactual1 > longitud Then GoTo 3034
                GoTo 3030

                'aqui procesamos un objeto 'VERTICAL_ALIGNMENT'

3034:           pk0 = 0
                cota1 = 0
                distalt = 0
                pentrada = 0
                psalida = 0
                pkiniram = 0
                pkfinram = 0

                ' Five fields pass through rutpunto, but only the first four are stored.
                For n = 1 To 5
                    rutpunto(colum0(n))
                Next n

                zalz = zalz + 1
                alz(zalz, 1) = Val(colum0(1))
                alz(zalz, 2) = Val(colum0(2))
                alz(zalz, 3) = Val(colum0(3))
                alz(zalz, 4) = Val(colum0(4))

3044:       Loop While Not EOF(numfichasc)

            ' The input layout is chosen from the data. iniciar is set when any two consecutive
            ' rows are both type 2, and then each row becomes one record as it stands. Otherwise
            ' each curve is taken as a pair of rows whose tangents are intersected further down.
            ' Nothing in this method resets iniciar.
            For ia = 1 To zalz - 1

                If alz(ia, 1) = 2 And _
                   alz(ia + 1, 1) = 2 Then
                    iniciar = True
                End If

            Next ia

            If iniciar Then

                For i2 = 1 To zalz

                    ' Every row becomes one record with its kv sign flipped. The type code travels
                    ' as text in columna1; Str adds a leading space to non-negative numbers, and
                    ' Val ignores it.
                    numraya = alz(i2, 1)
                    pk0 = alz(i2, 2)
                    cota1 = alz(i2, 3)
                    kv = alz(i2, 4)
                    kv = kv * -1

                    totalaa = totalaa + 1
                    medio1.apk = pk0
                    medio1.acota = cota1
                    medio1.akv = kv
                    medio1.alongi = 0
                    medio1.apenentra = 0
                    medio1.apensale = 0
                    medio1.apkinitram = 0
                    medio1.apkfintram = 0
                    medio1.columna1 = Str(numraya)

                    FilePut(numfichmedio, medio1, totalaa)

                Next i2

                proceso.Text = frase15
                proceso.BackColor = colorfase1

                ' Grades are in percent, from neighbouring stations and elevations, rounded to
                ' four decimals. Elevations 100 and 102 at stations 0 and 100 give 2.
                For i = 4 To totalaa - 1

                    FileGet(numfichmedio, medio1, i - 1)
                    pka = medio1.apk
                    cota = medio1.acota
                    penentra = medio1.apenentra

                    FileGet(numfichmedio, medio1, i)
                    pk0 = medio1.apk
                    cota1 = medio1.acota
                    pensali = medio1.apenentra
                    numraya = Val(medio1.columna1)
                    kv = medio1.akv

                    FileGet(numfichmedio, medio1, i + 1)
                    pki = medio1.apk
                    cota2 = medio1.acota
                    pensalesig = medio1.apenentra

                    ' The first record gets only an exit grade; its entry grade and length stay 0.
                    If i = 4 Then
                        pendsal = ((cota2 - cota1) * 100) / (pki - pk0)
                        pendsal = Math.Round(pendsal, 4)

                        pensale = pendsal

                        FileGet(numfichmedio, medio1, i)
                        medio1.apk = pk0
                        medio1.acota = cota1
                        medio1.alongi = 0
                        medio1.apenentra = 0
                        medio1.apensale = pensale
                        medio1.apkinitram = 0
                        medio1.apkfintram = 0
                        FilePut(numfichmedio, medio1, i)
                    End If

                    If i <> 4 Then

                        'arco
                        If numraya = 2 Then

                            ' Curve record: the entry grade runs from the previous point and the
                            ' exit grade to the next one, and the curve length is |exit − entry| /
                            ' 100 × kv. For example 2 and -1 with kv 5000 give 150.
                            pendsal = ((cota1 - cota) * 100) / (pk0 - pka)
                            pendsal = Math.Round(pendsal, 4)

                            pensali = pendsal
                            pendsal = ((cota2 - cota1) * 100) / (pki - pk0)
                            pendsal = Math.Round(pendsal, 4)
                            pensalesig = pendsal
                            pensale = pensalesig

                            distalt = Math.Abs((pensale - pensali) / 100 * kv)

                            FileGet(numfichmedio, medio1, i)
                            medio1.apk = pk0
                            medio1.acota = cota1
                            medio1.alongi = distalt
                            medio1.apenentra = pensali
                            medio1.apensale = pensale
                            medio1.apkinitram = 0
                            medio1.apkfintram = 0
                            FilePut(numfichmedio, medio1, i)

                        End If

                        '---------------------------------------------
                        'recta

                        If numraya = 0 Then

                            ' Type 0 record: the same two grades with a length of 0. Records with
                            ' any other type code keep the zeros written above.
                            pendsal = ((cota1 - cota) * 100) / (pk0 - pka)
                            pendsal = Math.Round(pendsal, 4)

                            pensali = pendsal
                            pendsal = ((cota2 - cota1) * 100) / (pki - pk0)
                            pendsal = Math.Round(pendsal, 4)
                            pensalesig = pendsal
                            pensale = pensalesig

                            distalt = 0

                            FileGet(numfichmedio, medio1, i)
                            medio1.apk = pk0
                            medio1.acota = cota1
                            medio1.akv = kv
                            medio1.alongi = distalt
                            medio1.apenentra = pensali
                            medio1.apensale = pensale
                            medio1.apkinitram = 0
                            medio1.apkfintram = 0
                            FilePut(numfichmedio, medio1, i)

                        End If

                    End If

                    'separa un tramo del otro
                    If i = totalaa - 1 Then

                        'actualiza el ultimo
                        FileGet(numfichmedio, medio1, i + 1)
                        ' On the last pass the final record takes the previous exit grade as its
                        ' entry grade, with exit grade 0 and no length, and the loop ends.
                        medio1.alongi = 0
                        medio1.apenentra = pensale
                        medio1.apensale = 0
                        medio1.apkinitram = 0
                        medio1.apkfintram = 0
                        FilePut(numfichmedio, medio1, i + 1)

                        Exit For
                    End If

45:             Next i
                '===========================================

448:            If totalaa = 0 Then
                    mensaje(frase33, "A", frase0, respuesta)
                    GoTo 1120
                End If

                proceso.Text = frase16
                proceso.BackColor = colorfase1

                ' Third pass: sets each record's tangent range apkinitram to apkfintram from the
                ' curve lengths around it. A curve spans its station ± half its length, so station
                ' 500 with length 150 gives 425 to 575. A straight record starts half the previous
                ' curve length after the previous station, or at its own station if the previous
                ' record has no length. It ends half the next curve length before the next
                ' station, or at the next station.
                For i = 4 To totalaa - 1

                    If (i > 4) Then
                        FileGet(numfichmedio, medio1, i - 1)

                        pka = medio1.apk
                        dist1pk = medio1.alongi
                        ultimoalz = medio1.apkfintram

                    End If

                    FileGet(numfichmedio, medio1, i + 1)

                    pki = medio1.apk
                    dist2pk = medio1.alongi


                    FileGet(numfichmedio, medio1, i - 1)

                    pka = medio1.apk
                    dist1pk = medio1.alongi


                    FileGet(numfichmedio, medio1, i)

                    pk0 = medio1.apk
                    cota1 = medio1.acota
                    distalt = medio1.alongi

                    If i = 4 Then
                        ' The first record starts at its own station, whatever the record before
                        ' it holds.
                        pk1anterior = pk0

                        If dist2pk = 0 Then
                            pk2anterior = pki
                        End If

                        If dist2pk <> 0 Then
                            pk2anterior = pki - dist2pk / 2
                        End If

                    End If

                    If i <> 4 Then

                        'recta
                        If distalt = 0 Then
                            If dist1pk = 0 Then
                                pk1anterior = pk0

                            End If

                            If dist1pk <> 0 Then
                                pk1anterior = pka + dist1pk / 2

                            End If

                            If dist2pk = 0 Then
                                pk2anterior = pki
                            End If

                            If dist2pk <> 0 Then
                                pk2anterior = pki - dist2pk / 2
                            End If

                        End If

                        'arco
                        If distalt <> 0 Then

                            pk1anterior = pk0 - distalt / 2
                            pk2anterior = pk0 + distalt / 2

                        End If

                    End If

                    FileGet(numfichmedio, medio1, i)

                    medio1.apkinitram = pk1anterior
                    medio1.apkfintram = pk2anterior

                    FilePut(numfichmedio, medio1, i)

                Next i

                ' The last record runs from the end found on the final pass to its own station.
                FileGet(numfichmedio, medio1, totalaa)

                medio1.apkinitram = pk2anterior
                medio1.apkfintram = medio1.apk

                FilePut(numfichmedio, medio1, totalaa)

            End If  'If iniciar Then

            '========================================================

            If Not iniciar Then

                'nuevo alzado
                'cambios a generar

                For i2 = 1 To zalz

                    ' Without consecutive curve rows, each row is either a type 0 point or, for
                    ' type 2, the start of a curve whose end is the next row. Records are written
                    ' in a single pass, so a middle point reads back the record written just
                    ' before it at totalaa.
                    numraya = alz(i2, 1)
                    pk0 = alz(i2, 2)
                    cota1 = alz(i2, 3)
                    kv = alz(i2, 4)

                    If numraya = 0 Then

                        'primera sin kv (porque kv se debe utilizar
                        'el de la siguiente

                        If i2 = 1 Then
                            ' First row: exit grade to the next row, entry grade 0, and a range
                            ' from this station to the next.
                            pka = alz(i2 + 1, 2)
                            cota2 = alz(i2 + 1, 3)
                            pendsal = ((cota2 - cota1) * 100) / (pka - pk0)
                            pendsal = Math.Round(pendsal, 4)

                            pensale = pendsal

                            pensali = 0

                            pkiniram = pk0
                            pkfinram = pka
                        End If

                        'ultima sin kv (idem)
                        If i2 = zalz Then
                            ' Last row: entry grade from the previous row, exit grade 0, and a
                            ' range from the previous station to this one.
                            pk1 = alz(i2 - 1, 2)
                            cotakv = alz(i2 - 1, 3)
                            pendsal = ((cota1 - cotakv) * 100) / (pk0 - pk1)
                            pendsal = Math.Round(pendsal, 4)

                            pensali = pendsal

                            pensale = 0

                            pkiniram = pk1
                            pkfinram = pk0
                        End If

                        If i2 <> 1 And i2 <> zalz Then

                            'dentro del archivo
                            FileGet(numfichmedio, medio1, totalaa)

                            ' Middle point: the previous side comes from the last record written,
                            ' which after a curve is its computed vertex rather than an input row.
                            ' The range starts at that curve's end (apkfintram), or at this
                            ' station if the previous record has no length, and ends at the next
                            ' row's station.
                            pk1 = medio1.apk
                            cotakv = medio1.acota
                            distalt = medio1.alongi
                            pk3antig = medio1.apkfintram

                            rayamas1 = alz(i2 + 1, 1)
                            pkmas1 = alz(i2 + 1, 2)
                            cota2 = alz(i2 + 1, 3)
                            kvmas1 = alz(i2 + 1, 4)

                            If distalt = 0 Then
                                pkiniram = pk0
                            End If

                            If distalt <> 0 Then

                                pkiniram = pk3antig

                            End If

                            If rayamas1 = 0 Then

                                pkfinram = pkmas1
                            End If

                            If rayamas1 <> 0 Then

                                pkfinram = pkmas1
                            End If

                            pendsal = ((cota1 - cotakv) * 100) / (pk0 - pk1)
                            pendsal = Math.Round(pendsal, 4)

                            pensali = pendsal

                            pendsal = ((cota2 - cota1) * 100) / (pkmas1 - pk0)
                            pendsal = Math.Round(pendsal, 4)

                            pensale = pendsal

                        End If

                        ' Points are stored with kv and length 0, keeping both grades and the
                        ' range.
                        totalaa = totalaa + 1

                        medio1.apk = pk0
                        medio1.acota = cota1
                        medio1.akv = 0
                        medio1.alongi = 0
                        medio1.apenentra = pensali
                        medio1.apensale = pensale
                        medio1.apkinitram = pkiniram
                        medio1.apkfintram = pkfinram

                        FilePut(numfichmedio, medio1, totalaa)

                    ElseIf numraya = 2 Then

                        'caso arco
                        pkiniram = pk0
                        ' Curve pair: this row is the curve start and the next row its end, while
                        ' the rows before and after give a second point on each tangent. The
                        ' vertex is where the line through the previous row and the start meets
                        ' the line through the end and the row after. m and n are each line's
                        ' slope and intercept, and ny3 and nx3 hold the vertex station and
                        ' elevation, in that order.
                        cota1ram = cota1
                        kvram = kv

                        pkfinram = alz(i2 + 1, 2)
                        cota2ram = alz(i2 + 1, 3)

                        pkantram = alz(i2 - 1, 2)
                        cotaantram = alz(i2 - 1, 3)

                        pkdmas1 = alz(i2 + 2, 2)
                        cotadmas1 = alz(i2 + 2, 3)

                        '------------------------------
                        'calculo de la curva

                        m1 = (cotaantram - cota1ram) / (pkantram - pkiniram)
                        n1 = ((pkantram * cota1ram) - (pkiniram * cotaantram)) / (pkantram - pkiniram)
                        m2 = (cotadmas1 - cota2ram) / (pkdmas1 - pkfinram)
                        n2 = ((pkdmas1 * cota2ram) - (pkfinram * cotadmas1)) / (pkdmas1 - pkfinram)

                        ' Example: previous (0, 100), start (100, 102), end (200, 102) and after
                        ' (300, 100) give m1 0.02, n1 100, m2 -0.02 and n2 106, so the vertex
                        ' falls at station 150 with elevation 103.
                        ny3 = ((n1 - n2) / (m2 - m1))
                        nx3 = (n1 + (m1 * ny3))


                        pk0 = ny3
                        cota1 = nx3

                        ' Grades run from the previous row to the vertex and from the vertex to
                        ' the row after, which gives 2 and -2 in the example.
                        pendsal = ((cota1 - cotaantram) * 100) / (pk0 - pkantram)
                        pendsal = Math.Round(pendsal, 4)

                        pensali = pendsal


                        pendsal = ((cotadmas1 - cota1) * 100) / (pkdmas1 - pk0)
                        pendsal = Math.Round(pendsal, 4)

                        pensale = pendsal


                        ' Curve length is |kv × grade change| / 100, so kv 2500 gives 100 in the
                        ' example.
                        distalt = Math.Abs(kvram * (pensale - pensali)) / 100


                        ' The stored kv takes the sign of the grade change. The example's change
                        ' of -4 stores -2500 whether the file gave 2500 or -2500.
                        If (kvram < 0 And (pensale - pensali) < 0) Or _
                           (kvram > 0 And (pensale - pensali) > 0) Then
                            kv = kvram

                        Else
                            kv = -kvram
                        End If

                        totalaa = totalaa + 1

                        medio1.apk = pk0
                        medio1.acota = cota1
                        medio1.akv = kv
                        medio1.alongi = distalt
                        medio1.apenentra = pensali
                        medio1.apensale = pensale
                        ' The record keeps the curve's start and end stations as its range, while
                        ' its own station is the vertex.
                        medio1.apkinitram = pkiniram
                        medio1.apkfintram = pkfinram

                        FilePut(numfichmedio, medio1, totalaa)

                        ' Skips the end row, which this record already covers.
                        i2 = i2 + 1

                    End If

555:            Next i2

            End If

            ' Fewer than two records takes the same failure path as the plan block and ends the
            ' method.
            If totalaa <= 4 Then
                mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            If totalaa > 4 Then

                If totalaa > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = totalaa
                    progreso1.Value = 4
                End If

                ' The listing has the frase17 header and then one line per record, from record 4
                ' to the last.
                linea = frase17
                PrintLine(numfichasc2, linea)
                proceso.Text = frase18
                proceso.BackColor = colorfase1

                For i = 4 To totalaa

                    progreso1.Value = i

                    FileGet(numfichmedio, medio1, i)

                    pk0 = medio1.apk
                    cota1 = medio1.acota
                    distalt = medio1.alongi
                    pentrada = medio1.apenentra
                    psalida = medio1.apensale
                    pkiniram = medio1.apkinitram
                    pkfinram = medio1.apkfintram
                    kv = medio1.akv

                    tempk = Format(pk0, "0.000000")
                    rutpunto(tempk)
                    tempcota = Format(cota1, "0.0000")
                    rutpunto(tempcota)
                    tempkv = Format(kv, "0.0000")
                    rutpunto(tempkv)
                    templongi = Format(distalt, "0.0000")
                    rutpunto(templongi)
                    tempent = Format(pentrada, "0.000000")
                    rutpunto(tempent)
                    tempsal = Format(psalida, "0.000000")
                    rutpunto(tempsal)
                    tempini = Format(pkiniram, "0.0000")
                    rutpunto(tempini)
                    tempfin = Format(pkfinram, "0.0000")
                    rutpunto(tempfin)

1100:               If Len(tempk) < 14 Then
                        ' Right-aligned widths: station 14; elevation, kv, length and both grades
                        ' 11; range start and end 12.
                        tempk = " " & tempk
                        GoTo 1100
                    End If

1102:               If Len(tempcota) < 11 Then
                        tempcota = " " & tempcota
                        GoTo 1102
                    End If

1103:               If Len(tempkv) < 11 Then
                        tempkv = " " & tempkv
                        GoTo 1103
                    End If

1104:               If Len(templongi) < 11 Then
                        templongi = " " & templongi
                        GoTo 1104
                    End If

1106:               If Len(tempent) < 11 Then
                        tempent = " " & tempent
                        GoTo 1106
                    End If

1108:               If Len(tempsal) < 11 Then
                        tempsal = " " & tempsal
                        GoTo 1108
                    End If

1110:               If Len(tempini) < 12 Then
                        tempini = " " & tempini
                        GoTo 1110
                    End If

1112:               If Len(tempfin) < 12 Then
                        tempfin = " " & tempfin
                        GoTo 1112
                    End If

                    ' Printed order: station, elevation, kv, length, entry grade, exit grade,
                    ' range start, range end.
                    linea = tempk & " " & tempcota & " " & tempkv & " " & templongi & "    " & tempent & "  " & tempsal & " " & tempini & " " & tempfin
                    PrintLine(numfichasc2, linea)

                Next i

            End If

            ' The last profile record number is kept in a form field after the files are closed.
            totmedioalza = totalaa

1120:       FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Section block, for any model except the tunnel one, which is handled by
        ' DataConvert_Tunel below.
        If Checkseccion.Checked And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then

            Dim medios As regismediosecc, mediof As regismedioalza
            ' cadena holds up to 20 tokens per line, and izda1 with der2 hold up to 40 points of
            ' one station while they are reversed.
            Dim cadena(20) As String, distafin As Double, pendfin As Double
            Dim numpunfin As Double
            Dim casoespe As Boolean
            Dim izda1(40, 1) As Double
            Dim in1 As String, der2(40) As String
            Dim numpunfin1 As Double

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)

            longitp = Len(medios)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longitp)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)

            'primer registro vacio
            medios.sepk = 9
            ' Same marker record and data start at record 4 as the other blocks.
            FilePut(numfichmedio, medios, 1)

            totalas = 3

            ix = 0
            ip = 0

            proceso.Text = frase19
            proceso.BackColor = colorfase1

            Do
4055:           For neq = 1 To 20
                    ' cadena is cleared before every line, so a short row leaves its trailing
                    ' tokens empty.
                    cadena(neq) = ""
                Next neq

                printab = LineInput(numfichasc)
                printab = Trim(printab)
                longi = Len(printab)

                If longi = 0 Then GoTo 4044

                ' #SEZ opens a station, and that line is itself tokenized and read below. #COD
                ' opens its point list: cuenta restarts at 0 and the marker line is skipped. Lines
                ' before the first marker are skipped.
                If Mid(printab, 1, 4) = "#SEZ" Then
                    sacaaxis = True
                    sobresecc = True
                    casoespe = False
                End If

                If Mid(printab, 1, 4) = "#COD" Then
                    sacaaxis = True
                    sobresecc = False
                    casoespe = True
                    cuenta = 0
                    GoTo 4044
                End If

                If Not sacaaxis Then GoTo 4044

                ' Same tokenizer as the other blocks; a 21st token raises error 9.
                colactual1 = 1
                iinit = 0
                paramira = ""

4024:           simboloant = Mid(printab, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    colactual1 = colactual1 + 1
                    If colactual1 > longi Then GoTo 4034
                    GoTo 4024
                End If

                iinit = iinit + 1

4030:           simboloant = Mid(printab, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    paramira = ""
                    GoTo 4024
                End If
                paramira = paramira + simboloant
                cadena(iinit) = paramira

                colactual1 = colactual1 + 1
                If colactual1 > longi Then GoTo 4034
                GoTo 4030

                'aqui procesamos un objeto 'SECCION'


4034:           For numer = 1 To 20
                    rutpunto(cadena(numer))
                Next numer

                ' While sobresecc is on, any row with a nonzero sixth token becomes a station
                ' record, with the station from token 4, the elevation from token 6 and a point
                ' count of 0 for now. pac3 remembers its record number.
                If sobresecc = True And Val(cadena(6)) <> 0 Then

                    medios.sepk = Val(cadena(4))
                    medios.secota = Val(cadena(6))
                    medios.senumpun = 0
                    medios.sedista = 0
                    medios.secodig = ""

                    totalas = totalas + 1
                    FilePut(numfichmedio, medios, totalas)
                    pac3 = totalas

                End If

                ' After #COD every row is a point, with its offset from token 1 in sedista, its
                ' elevation from token 2 and station 0. Each point rewrites record pac3's senumpun
                ' with the running count, so a station with three points ends with senumpun 3 and
                ' its points in the three records after it.
                If casoespe = True Then

                    medios.sepk = 0
                    medios.secota = Val(cadena(2))
                    medios.senumpun = 0
                    medios.sedista = Val(cadena(1))
                    medios.secodig = ""

                    totalas = totalas + 1
                    FilePut(numfichmedio, medios, totalas)
                    cuenta = cuenta + 1

                    FileGet(numfichmedio, medios, pac3)

                    medios.senumpun = cuenta

                    FilePut(numfichmedio, medios, pac3)

                End If
4044:       Loop While Not EOF(numfichasc)

            ' Orders each station's points by offset sign. When the first point is negative and
            ' the last positive, the list is left alone. When the first is positive and the last
            ' negative, the points are reversed, so offsets 3, 0, -3 become -3, 0, 3. Other sign
            ' pairs stay as read. Point records have a count of 0 and are passed over.
            For i = 4 To totalas

                FileGet(numfichmedio, medios, i)

                distafin = medios.sepk
                pendfin = medios.secota
                numpunfin = medios.senumpun
                numpunfin1 = medios.sedista
                in1 = medios.secodig

                'tratamiento cod 2
                If numpunfin <> 0 Then

                    FileGet(numfichmedio, medios, i + 1)
                    segun = medios.sedista

                    FileGet(numfichmedio, medios, i + numpunfin)
                    tras = medios.sedista

                    If segun < 0 And tras > 0 Then
                        GoTo 4045
                    End If

                    'caso cod 2 al revés
                    If segun > 0 And tras < 0 Then
                        cuenta = 0
                        ' Reads the points last to first into izda1 and der2, reusing cuenta as
                        ' the index; a station with more than 40 points raises error 9.
                        For ix = i + numpunfin To i + 1 Step -1
                            FileGet(numfichmedio, medios, ix)
                            numpunfin1 = medios.sedista
                            pendfin = medios.secota
                            in1 = medios.secodig
                            cuenta = cuenta + 1
                            izda1(cuenta, 0) = numpunfin1
                            izda1(cuenta, 1) = pendfin
                            der2(cuenta) = in1
                        Next ix

                        ' Writes the saved points back from the first point record on, which
                        ' stores them in reversed order.
                        For aah = 1 To cuenta
                            FileGet(numfichmedio, medios, i + aah)
                            numpunfin1 = izda1(aah, 0)
                            pendfin = izda1(aah, 1)
                            in1 = der2(aah)
                            medios.sedista = numpunfin1
                            medios.secota = pendfin
                            medios.secodig = in1
                            FilePut(numfichmedio, medios, i + aah)
                        Next aah
                    End If
                End If
4045:       Next i
            '================================================

            If totalas <= 4 Then
                ' Fewer than two records takes the same failure path as the other blocks.
                mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            If totalas > 4 Then

                ' The section view controls are enabled only after a successful section
                ' conversion.
                verseccion2.Enabled = True
                graficsec2.Enabled = True

                If totalas > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = totalas
                    progreso1.Value = 4
                End If

                proceso.Text = frase23
                proceso.BackColor = colorfase1

                For i = 4 To totalas

                    progreso1.Value = i

                    FileGet(numfichmedio, medios, i)

                    distafin = medios.sepk
                    pendfin = medios.secota
                    numpunfin = medios.senumpun
                    numpunfin1 = medios.sedista
                    in1 = medios.secodig

                    ' Station lines print station, elevation and point count; point lines print
                    ' offset, elevation and code.
                    temcoo3 = Format(distafin, "0.000")
                    rutpunto(temcoo3)

                    ' Records with elevation 8888 are left out of the listing (a station with its
                    ' points, a point also out of its station's count), and records with 9999
                    ' show ???? as the elevation.
                    If pendfin = 8888 Then i = i + numpunfin : GoTo 4110

                    If pendfin = 9999 Then
                        separa5 = "????"
                    Else
                        separa5 = Format(pendfin, "0.0000")
                        rutpunto(separa5)
                    End If

                    separa4 = Format(pko, "0.000")
                    rutpunto(separa4)
                    ' The printed count is the stored count less the value puntos_fuera returns
                    ' for this station's points.
                    temint = Format(numpunfin - puntos_fuera(numfichmedio, i, numpunfin, totalas), "0")
                    rutpunto(temint)

                    temdifp = Format(numpunfin1, "0.000")
                    rutpunto(temdifp)

4100:               If Len(temcoo3) < 11 Then
                        ' Right-aligned widths: station and elevation 11, count and offset 9.
                        temcoo3 = " " & temcoo3
                        GoTo 4100
                    End If

4102:               If Len(separa5) < 11 Then
                        separa5 = " " & separa5
                        GoTo 4102
                    End If

4104:               If Len(separa4) < 11 Then
                        separa4 = " " & separa4
                        GoTo 4104
                    End If

4106:               If Len(temint) < 9 Then
                        temint = " " & temint
                        GoTo 4106
                    End If

4108:               If Len(temdifp) < 9 Then
                        temdifp = " " & temdifp
                        GoTo 4108
                    End If

                    ' A record with a nonzero count prints as a station line; a record with a
                    ' count of 0 prints as a point line indented three spaces.
                    If numpunfin <> 0 Then

                        printab = temcoo3 & " " & separa5 & " " & temint
                        PrintLine(numfichasc2, printab)
                    End If

                    If numpunfin = 0 Then

                        printab = "   " & temdifp & " " & separa5 & " " & in1
                        PrintLine(numfichasc2, printab)

                    End If
4110:           Next i

            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        If Checkseccion.Checked And _
           Trim(nomsecciontot) <> "" And _
           modelofin = "TRIMBLE TUNEL (TXL)" Then
            ' The tunnel model takes its sections through its own conversion instead of the block
            ' above.
            DataConvert_Tunel()
        End If

        ' The gate tests nomperalte.Text, while the file opened is nomperaltetot. The input number
        ' goes into the local numfich rather than numfichasc.
        If Checkperalte.Checked And Trim(nomperalte.Text) <> "" Then

            Dim cadena3() As String, derch(,) As Double, izq(,) As Double
            Dim igu As String

            ' Each side holds up to 1000 rows numbered from 1; one more raises error 9.
            ReDim izq(1000, 1)
            ReDim derch(1000, 1)
            ReDim cadena3(20)

            numfich = FreeFile()
            FileOpen(numfich, nomperaltetot, OpenMode.Input)

            longitp = Len(medio3)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , longitp)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpr", OpenMode.Output)

            'primer registro vacio
            medio3.pepk = 9
            ' Same marker record and data start at record 4 as the other blocks.
            FilePut(numfichmedio, medio3, 1)

            totalperal = 3

            proceso.Text = frase39
            proceso.BackColor = colorfase1

            Do
7055:           For neq = 1 To 20
                    cadena3(neq) = ""
                Next neq

                igu = LineInput(numfich)
                igu = Trim(igu)
                longi = Len(igu)

                If longi = 0 Then GoTo 7044

                ' The left and right lists are read between their own markers. Each start marker
                ' resets its index, so a repeated list overwrites the earlier one from its first
                ' row.
                If Trim(igu) = "SUPERELEVATION_LEFT" Then
                    datoizdo = True
                    indiceizdo = 0
                    GoTo 7044
                End If

                If Trim(igu) = "END SUPERELEVATION_LEFT" Then
                    datoizdo = False
                End If

                If Trim(igu) = "SUPERELEVATION_RIGHT" Then
                    datoderch = True
                    indicederecho = 0
                    GoTo 7044
                End If

                If Trim(igu) = "END SUPERELEVATION_RIGHT" Then
                    datoderch = False
                End If

                If Not (datoizdo Or datoderch) Then GoTo 7044

                ' Same tokenizer as the other blocks, up to 20 tokens per row.
                colactual1 = 1
                iinit = 0
                paramira = ""

7024:           simboloant = Mid(igu, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    colactual1 = colactual1 + 1
                    If colactual1 > longi Then GoTo 7034
                    GoTo 7024
                End If

                iinit = iinit + 1

7030:           simboloant = Mid(igu, colactual1, 1)
                codigoascii1 = Asc(simboloant)

                If simboloant = " " Or _
                   simboloant = "," Or _
                   codigoascii1 < 33 Then
                    paramira = ""
                    GoTo 7024
                End If
                paramira = paramira + simboloant
                cadena3(iinit) = paramira

                colactual1 = colactual1 + 1
                If colactual1 > longi Then GoTo 7034
                GoTo 7030

                'aqui procesamos un objeto 'SUPERELEVATION'

7034:           For numer = 1 To 20
                    rutpunto(cadena3(numer))
                Next numer

                ' Token 1 is the station and token 2 the value. A row inside both lists at once
                ' goes into both.
                If datoizdo Then
                    indiceizdo = indiceizdo + 1
                    izq(indiceizdo, 0) = Val(cadena3(1))
                    izq(indiceizdo, 1) = Val(cadena3(2))
                End If

                If datoderch Then
                    indicederecho = indicederecho + 1
                    derch(indicederecho, 0) = Val(cadena3(1))
                    derch(indicederecho, 1) = Val(cadena3(2))
                End If

7044:       Loop While Not EOF(numfich)

            ' With no rows on either side, the files are closed and the method returns with no
            ' message, finalizar unchanged and the status label as it was.
            If indiceizdo = 0 And indicederecho = 0 Then
                FileClose(numfich)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            ' Sides are paired by position only: the station comes from the left list, and the
            ' right list's stations are never read. If the two counts differ, no record is written
            ' and the check below reports the file as failed.
            If indiceizdo = indicederecho Then

                For iin = 1 To indiceizdo

                    totalperal = totalperal + 1

                    medio3.pepk = izq(iin, 0)
                    medio3.pepeiz = izq(iin, 1)
                    medio3.pepede = derch(iin, 1)

                    FilePut(numfichmedio, medio3, totalperal)

                Next iin

            End If

12464:      If totalperal <= 4 Then
                ' Fewer than two pairs takes the same failure path as the other blocks.
                mensaje(frase29 & nomperalte.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfich)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            If totalperal > 4 Then

                verperalte2.Enabled = True

                If totalperal > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = totalperal
                    progreso1.Value = 4
                End If

                ' Fixed header for the three listing columns.
                igu = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, igu)

                proceso.Text = frase40
                proceso.BackColor = colorfase1

                If totalperal > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = totalperal
                    progreso1.Value = 4
                End If

                For ires = 4 To totalperal

                    progreso1.Value = ires

                    FileGet(numfichmedio, medio3, ires)

                    dpk = medio3.pepk
                    ' Values are multiplied by 100 for the listing, so 0.025 prints as 2.500.
                    dizq = medio3.pepeiz * 100
                    dder = medio3.pepede * 100

                    separa4 = Format(dpk, "0.000")
                    rutpunto(separa4)
                    separa1 = Format(dizq, "0.000")
                    rutpunto(separa1)
                    separa2 = Format(dder, "0.000")
                    rutpunto(separa2)

12474:              If Len(separa4) < 11 Then
                        ' Right-aligned widths: station 11, and 9 for each side.
                        separa4 = " " & separa4
                        GoTo 12474
                    End If

12476:              If Len(separa1) < 9 Then
                        separa1 = " " & separa1
                        GoTo 12476
                    End If

12478:              If Len(separa2) < 9 Then
                        separa2 = " " & separa2
                        GoTo 12478
                    End If

                    igu = "   " & separa4 & " " & separa1 & "   " & separa2
                    PrintLine(numfichasc2, igu)

                Next ires

            End If

            FileClose(numfich)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' The normal path leaves here so that execution never falls into the handler below.
        Exit Sub

falta_archivo:

14464:  errorico = Err.Number

        ' Error 9 is subscript out of range, which a row with too many tokens or too many rows
        ' raises in the arrays above. It is reported with frase24; any other error is reported
        ' with its description and sets finalizar. Either way the open converter files are closed.
        Select Case errorico
            Case 9
                mensaje(frase24, "A", frase0, respuesta)

            Case Else
                mensaje(Err.Description, "A", frase0, respuesta)
                finalizar = True

        End Select
        ' Each file is closed by the number its variable holds at the time of the error; numfich
        ' is assigned only in the superelevation block.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfich <> 0 Then FileClose(numfich)

    End Sub
End Class
