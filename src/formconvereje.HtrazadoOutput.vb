' Turns four kinds of intermediate text files (plan alignment, vertical profile, cross sections
' and superelevation) into fixed-column text reports, each section running only when its checkbox
' or flag is set. Every section follows the same path: read a space or comma separated input file
' from direccionbase, split each line into tokens, pass tokens through rutpunto and Val, store
' them as fixed-length records from record 4 of a random-access file, then read those records
' back, pad each value and print the report. The plan section first checks triples of consecutive
' elements and abandons the whole routine on some clothoid combinations, and can run twice when
' doblesalida is set, the second time into a "_2" file. The geometry helpers analiza_circulo and
' analiza_clotoide are driven through shared variables set just before each call, and their point
' comes back through xsal and ysal.
Imports System.IO.Ports
Imports System.Drawing.Drawing2D


Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the plan, profile, section and superelevation exports in that order; an Exit Sub taken
    ''' in the plan section skips the profile, section and superelevation exports.
    ''' </summary>
    Private Sub sale_HTRAZADO()

        ' The plan export needs both a selected option and a non-blank plan name; nomplanta2tot,
        ' not the text box, is the path actually written.
        If (Checkplanta.Checked Or plantacheck = True) And Trim(nomplanta2.Text) <> "" Then
            ' Token slots 1 to 12 are used; a line with more than 12 tokens would index past the
            ' array, and slots above the current line's token count keep what an earlier line left
            ' there.
            Dim renglon(12) As String
            Dim ppk, xx, yy, azi, pradio, param, radio As Double
            Dim tipotrazado As Integer
            Dim longit As Double, contador5 As Integer
            Dim y, c, j, i, n, confich, fil As Integer
            Dim fecha, sigloano As String
            Dim dia_actual As Date
            Dim linea As String, longlinea As Integer, indice As Integer
            Dim pktang1, pktang2 As Double
            Dim carac As String
            Dim tipo, tipo1, tipo2 As Integer
            Dim radio0, radio1, radio22, azi22, xx2, yy2 As Double
            Dim longi, longit2, azi0, radiot As Double
            Dim texto, textoxx, textoyy, textolongi, textoz, textopk, textopk2, textoparam, textoradio As String
            Dim textoxx2, textoyy2 As String
            Dim palabra As String
            Dim setascii As Integer
            Dim pradioant, pparamant, pradiopos, pparampos, pradiopos2, pparampos2 As Double
            Dim xsalir3, ysalir3 As Double
            ' One regismedioplanta record is reused for every FilePut and FileGet, so each FileGet
            ' overwrites all its fields.
            Dim contrecta As Modul_variables.regismedioplanta

            y = 0
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)

            'Abrimos un fichero para grabar:
            numfichasc2 = FreeFile()
            ' Opening in Output mode creates or empties the report, so any Exit Sub below leaves
            ' the report empty.
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
' A second pass under doblesalida re-enters here: the scratch random file is reopened and the
' counters c and j restart, so the new data overwrites records from 4 upward.
salta:
            indice = Len(contrecta)
            numfichmedio = FreeFile()
            ' Random mode does not empty an existing file; only records up to the new c are read
            ' back, so older records past c are never used.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , indice)
            ' Record 1 gets ppk = 9; records 2 and 3 are never written, and elements start at
            ' record 4 because c starts at 3 and is incremented before each FilePut.
            contrecta.ppk = 9
            FilePut(numfichmedio, contrecta, 1)

            c = 3
            j = 0
            Do

                linea = LineInput(numfichasc)
                j = j + 1
                ' The first two lines are a header and are skipped, as are lines that are empty
                ' after trimming spaces.
                If j = 1 Or j = 2 Or Trim(linea) = "" Then
                Else
                    longlinea = Len(linea)
                    n = 1
                    i = 0
                    palabra = ""
' seguir_listar skips delimiters (space, comma or any character below code 33) and opens token i
' on the next other character; seguir_arreglar then appends characters to palabra, storing the
' partial word in renglon(i) after each one, until a delimiter sends control back here. For
' example "rec 0.5,100  200" gives renglon(1..4) = rec, 0.5, 100, 200.
seguir_listar:
                    carac = Mid(linea, n, 1)
                    setascii = Asc(carac)

                    If carac = " " Or carac = "," Or setascii < 33 Then
                        n = n + 1
                        If n <= longlinea Then
                            GoTo seguir_listar
                        End If
                    Else
                        i = i + 1
                        'arreglar las palabras:
seguir_arreglar:
                        carac = Mid(linea, n, 1)
                        setascii = Asc(carac)
                        If carac = " " Or carac = "," Or setascii < 33 Then
                            palabra = ""
                            GoTo seguir_listar
                        Else
                            palabra = palabra & carac
                            renglon(i) = palabra
                            n = n + 1
                            If n <= longlinea Then GoTo seguir_arreglar
                        End If
                    End If

                    ppk = 0
                    xx = 0
                    yy = 0
                    azi = 0
                    param = 0
                    pradio = 0

                    ' Only slots 1 to 6 go through rutpunto; radius and parameter in slots 7 and 8
                    ' reach Val as read.
                    For confich = 1 To 6
                        rutpunto(renglon(confich))
                    Next

                    ' Type code: rec gives 1, cir 2, clo 3 and any other first word 5; this line
                    ' sets 1 or 5 and the next two override it.
                    If Trim(renglon(1)) = "rec" Then tipotrazado = 1 Else tipotrazado = 5
                    If Trim(renglon(1)) = "cir" Then tipotrazado = 2
                    If Trim(renglon(1)) = "clo" Then tipotrazado = 3

                    ' Data columns: type, P.K., X, Y, azimuth, length, radius, parameter. Val
                    ' returns 0 for a missing or non-numeric word.
                    ppk = Val(renglon(2))
                    xx = Val(renglon(3))
                    yy = Val(renglon(4))
                    azi = Val(renglon(5))
                    longit = Val(renglon(6))


                    pradio = Val(renglon(7))
                    param = Val(renglon(8))
                    c = c + 1
                    contrecta.ppk = ppk
                    contrecta.pxx = xx
                    contrecta.pyy = yy
                    contrecta.paz = azi
                    contrecta.pradio = pradio
                    contrecta.pparam = param
                    contrecta.plongi = longit
                    contrecta.ptipo = tipotrazado
                    ' Each element goes to record c, so after the loop c is the last element's
                    ' record and c - 3 is the element count.
                    FilePut(numfichmedio, contrecta, c)
                End If

            Loop While Not EOF(numfichasc)
            'FILTRAR DOS ELEMENTOS DE GEOMETRIA CONSECUTIVOS DEL MISMO SIGNO
            FileClose(numfichasc)

            ' Checks every window of three consecutive elements, treating a non-zero parameter as
            ' a clothoid and zero radius with zero parameter as a straight. With c = 8, fil runs 4
            ' and 5, covering records 4-6 and 5-7; record c is never the third of a window, and
            ' with three elements or fewer the loop does not run.
            For fil = 4 To c - 3

                pradioant = 0
                pradiopos = 0
                pradiopos2 = 0
                pparamant = 0
                pparampos = 0
                pparampos2 = 0

                FileGet(numfichmedio, contrecta, fil)
                pradioant = contrecta.pradio
                pparamant = contrecta.pparam

                FileGet(numfichmedio, contrecta, fil + 1)
                pradiopos = contrecta.pradio
                pparampos = contrecta.pparam

                FileGet(numfichmedio, contrecta, fil + 2)
                pradiopos2 = contrecta.pradio
                pparampos2 = contrecta.pparam

                ' Three clothoid parameters in a row: shows frase89 and abandons the whole routine
                ' with all three files closed.
                If pparamant <> 0 And pparampos <> 0 And pparampos2 <> 0 Then
                    Call mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub

                ElseIf pparamant = 0 And pradioant = 0 And pparampos <> 0 And pparampos2 <> 0 Then
                    Call mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub

                ElseIf pparamant <> 0 And pparampos <> 0 And pparampos2 = 0 And pradiopos2 = 0 Then
                    Call mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub

                ElseIf pparamant = 0 And pradioant = 0 And pparampos <> 0 And pparampos2 = 0 And pradiopos2 = 0 Then
                    Call mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

            Next fil

            contador5 = 0
            textoradio = "0"

            ' Progress follows record numbers 4..c; Math.Max keeps Maximum from dropping below
            ' Minimum when no element was read (c = 3).
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(c, 4)
            progreso1.Value = 4

            dia_actual = Now
            ' Assigning a Date to a String uses the current culture's date format, and the Mid
            ' calls below cut that text by position.
            fecha = dia_actual

            ' Keeps characters 1-6 and 9-16: for a dd/mm/yyyy hh:mm:ss layout this drops the first
            ' two digits of the year and the seconds; other formats are cut at the same positions.
            sigloano = Mid(fecha, 1, 6) & Mid(fecha, 9, 8) & " "

            linea = "Nombre del fichero planta: " & nomplanta2.Text
            PrintLine(numfichasc2, linea)
            linea = " Título: "
            PrintLine(numfichasc2, linea)
            linea = " Fecha: " & sigloano
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = " ALIN   TIPO        P.K.   LONGITUD       X Tang.       Y Tang.    AZIMUT      RADIO" & vbTab
            PrintLine(numfichasc2, linea)
            linea = "                                          XC o I        YC o I             PARAMETRO" & vbTab
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)

            ' Each row uses a sliding window: tipo and radio0 from record i-2 (from i = 6), tipo1
            ' and radio1 from i-1 (from i = 5) and the tipo2 group from i+1; until read they hold
            ' values from earlier rows, or 0 at the start of the first pass.
            For i = 4 To c
                progreso1.Value = i

                If i > 5 Then
                    FileGet(numfichmedio, contrecta, i - 2)
                    tipo = contrecta.ptipo
                    radio0 = contrecta.pradio
                End If

                If i > 4 Then
                    FileGet(numfichmedio, contrecta, i - 1)
                    tipo1 = contrecta.ptipo
                    radio1 = contrecta.pradio
                End If

                FileGet(numfichmedio, contrecta, i)
                ppk = contrecta.ppk
                xx = contrecta.pxx
                yy = contrecta.pyy
                azi = contrecta.paz
                radio = contrecta.pradio
                param = contrecta.pparam
                longit = contrecta.plongi
                tipotrazado = contrecta.ptipo

                ' The next record is read while there is one. On the last row, record c, tipo2
                ' and the values beside it keep what they held from record c.
                If i < c Then
                    FileGet(numfichmedio, contrecta, i + 1)
                    tipo2 = contrecta.ptipo
                    radio22 = contrecta.pradio
                    azi22 = contrecta.paz
                    xx2 = contrecta.pxx
                    yy2 = contrecta.pyy

                End If

                ' Straights always print with zero radius and parameter, whatever the input held.
                If tipotrazado = 1 Then
                    radio = 0
                    param = 0
                End If

                pktang1 = 0
                pktang2 = 0

                ' Circle: longi is half the circumference, 2·π·radio/2 = π·radio, so radio 100
                ' gives about 314.159. The shared pktraz, xtraz, ytraz, aztraz, longitraz and
                ' radiotraz are set just before analiza_circulo, whose point comes back in xsal
                ' and ysal.
                If tipotrazado = 2 Then
                    longi = 2 * pi * radio / 2
                    pktraz = 0
                    xtraz = xx
                    ytraz = yy
                    aztraz = azi
                    longitraz = longi
                    radiotraz = radio
                    Call analiza_circulo()
                    xsalir3 = xsal
                    ysalir3 = ysal
                    ' The second report row gets the midpoint of the element's start and the
                    ' returned point: start (100, 200) and return (140, 260) give (120, 230).
                    pktang1 = (xx + xsalir3) / 2
                    pktang2 = (yy + ysalir3) / 2

                End If

                ' Clothoid: the second row's point is chosen from the neighbouring elements, and
                ' each later test that matches overrides the point chosen before it.
                If tipotrazado = 3 Then

                    ' When the next record is the last one, the type read from it is replaced:
                    ' after a straight the next element is taken as a circle with this clothoid's
                    ' own radius, after a circle as a straight.
                    If i = c - 1 Then
                        If tipo1 = 1 Then
                            tipo2 = 2
                            radio22 = radio
                            parampostraz = 0
                        End If
                        If tipo1 = 2 Then
                            tipo2 = 1
                            radio22 = 0
                            parampostraz = 0
                        End If

                    End If

                    ' Followed by a straight: the next element's start. Followed by a circle: this
                    ' element's start when radio and radio22 share a sign, the circle's start when
                    ' the signs differ; a zero radius on either side matches neither test.
                    If tipo2 = 1 Then
                        pktang1 = xx2
                        pktang2 = yy2
                    End If

                    If tipo2 = 2 And (radio > 0 And radio22 > 0 Or radio < 0 And radio22 < 0) Then
                        pktang1 = xx
                        pktang2 = yy
                    End If
                    If tipo2 = 2 And (radio > 0 And radio22 < 0 Or radio < 0 And radio22 > 0) Then
                        pktang1 = xx2
                        pktang2 = yy2
                    End If

                    ' Circle, clothoid, circle curving the same way, from the sharper circle to
                    ' the flatter one: the length is A²/R, so param 60 and radio 200 give 18. The
                    ' curve runs forward from this element's start with the previous circle's
                    ' radius, and the returned point replaces the one chosen above.
                    If tipo1 = 2 And tipo2 = 2 And Math.Abs(radio1) < Math.Abs(radio22) And (radio > 0 And radio22 > 0 Or radio < 0 And radio22 < 0) Then
                        longit2 = Math.Abs((param ^ 2) / radio)
                        trazoant = "arco"
                        radioanttraz = radio1
                        paramanttraz = 0
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0

                        pktraz = 0
                        xtraz = xx
                        ytraz = yy
                        aztraz = azi

                        longitraz = longit2
                        radiotraz = radio1
                        paramtraz = Math.Abs(param)
                        Call analiza_clotoide()
                        pktang1 = xsal
                        pktang2 = ysal

                    End If

                    ' Previous circle flatter than the next: the clothoid runs backwards from the
                    ' next element's start, so its azimuth turns by half of the 400-unit full turn
                    ' (azi22 350 gives 550, wrapped to 150) and the next radius changes sign.
                    ' Equal absolute radii match neither block.
                    If tipo1 = 2 And tipo2 = 2 And Math.Abs(radio1) > Math.Abs(radio22) And (radio > 0 And radio22 > 0 Or radio < 0 And radio22 < 0) Then
                        longit2 = Math.Abs((param ^ 2) / radio)
                        azi0 = azi22 + 200
                        If azi0 > 400 Then azi0 = azi0 - 400
                        radiot = -radio22

                        trazoant = "arco"
                        radioanttraz = radiot
                        paramanttraz = 0
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0

                        pktraz = 0
                        xtraz = xx2
                        ytraz = yy2
                        aztraz = azi0

                        longitraz = longit2
                        radiotraz = radiot
                        paramtraz = Math.Abs(param)
                        Call analiza_clotoide()
                        pktang1 = xsal
                        pktang2 = ysal

                    End If

                End If

                palabra = ""

                ' The last row takes its type label from the record before it; a type 5 element
                ' gets no label.
                If i = c Then tipotrazado = tipo1

                If tipotrazado = 1 Then palabra = "RECTA "
                If tipotrazado = 2 Then palabra = "CIRC. "
                If tipotrazado = 3 Then palabra = "CLOT. "

                ' contador5 numbers the printed rows from 1 and restarts on a second pass.
                contador5 = contador5 + 1

                'invertir parametro de CLOTOIDE

                If tipo1 = 1 And tipotrazado = 3 And tipo2 = 2 And radio22 > 0 Then param = -param
                ' Together with the line above, the parameter is negated after a straight before a
                ' circle of positive radius, after a circle of negative radius before a straight,
                ' and in the three circle-to-circle cases below.
                If tipo1 = 2 And tipotrazado = 3 And tipo2 = 1 And radio1 < 0 Then param = -param

                If tipo1 = 2 And tipotrazado = 3 And tipo2 = 2 And radio1 > 0 And radio22 > 0 And radio1 > radio22 Then param = -param
                If tipo1 = 2 And tipotrazado = 3 And tipo2 = 2 And radio1 < 0 And radio22 > 0 And Math.Abs(radio1) < Math.Abs(radio22) Then param = -param
                If tipo1 = 2 And tipotrazado = 3 And tipo2 = 2 And radio1 < 0 And radio22 < 0 And Math.Abs(radio1) < Math.Abs(radio22) Then param = -param

                ' On the final row, when the two records before it are a straight and then a
                ' clothoid, the printed radius is the clothoid's.
                If i = c Then
                    If tipo = 1 And tipo1 = 3 Then radio = radio1
                End If

                ' Str leaves a leading space for a positive number, so row 7 starts as " 7". The
                ' names below do not match their contents: textoxx holds P.K., textoyy X,
                ' textolongi Y, textoz azimuth, textopk length, textopk2 radius, and
                ' textoxx2/textoyy2 the second-row point.
                texto = Str(contador5)
                textoxx = Format(ppk, "0.000") : rutpunto(textoxx)
                textoyy = Format(xx, "0.000") : rutpunto(textoyy)
                textolongi = Format(yy, "0.000") : rutpunto(textolongi)
                textoz = Format(azi, "0.0000") : rutpunto(textoz)
                textopk = Format(longit, "0.000") : rutpunto(textopk)
                textopk2 = Format(radio, "0.000") : rutpunto(textopk2)
                textoparam = Format(param, "0.000") : rutpunto(textoparam)
                textoxx2 = Format(pktang1, "0.000") : rutpunto(textoxx2)
                textoyy2 = Format(pktang2, "0.000") : rutpunto(textoyy2)
9888:
                ' Each labelled block left-pads one field with spaces to a fixed width (3, 10, 12,
                ' 12, 8, 10, 10, 8, 12, 12); a value already wider is kept whole and pushes later
                ' columns right.
                If Len(texto) < 3 Then
                    texto = " " & texto
                    GoTo 9888
                End If

8888:
                If Len(textoxx) < 10 Then
                    textoxx = " " & textoxx
                    GoTo 8888
                End If

7777:
                If Len(textoyy) < 12 Then
                    textoyy = " " & textoyy
                    GoTo 7777
                End If
6666:
                If Len(textolongi) < 12 Then
                    textolongi = " " & textolongi
                    GoTo 6666
                End If
4444:
                If Len(textoz) < 8 Then
                    textoz = " " & textoz
                    GoTo 4444
                End If
2222:

                If Len(textopk2) < 10 Then
                    textopk2 = " " & textopk2
                    GoTo 2222
                End If

1111:
                If Len(textoparam) < 10 Then
                    textoparam = " " & textoparam
                    GoTo 1111
                End If

1112:
                If Len(textopk) < 8 Then
                    textopk = " " & textopk
                    GoTo 1112
                End If

1113:
                If Len(textoxx2) < 12 Then
                    textoxx2 = " " & textoxx2
                    GoTo 1113
                End If

1114:
                If Len(textoyy2) < 12 Then
                    textoyy2 = " " & textoyy2
                    GoTo 1114
                End If

                ' Last column: radius for circles, parameter for straights and clothoids (the
                ' second test overrides the first for straights, whose parameter was zeroed),
                ' radius for a clothoid on the final row. For type 5 it keeps the previous row's
                ' text, or "0" on the first row.
                If tipotrazado = 1 Or tipotrazado = 2 Then textoradio = textopk2
                If tipotrazado = 1 Or tipotrazado = 3 Then textoradio = textoparam
                If tipotrazado = 3 And i = c Then textoradio = textopk2

                ' Column order follows the header: row number, type, P.K., length, X, Y, azimuth,
                ' radius or parameter.
                linea = "  " & texto & "   " & palabra & " " & textoxx & "  " & textopk & "  " & textoyy & "  " & textolongi & "  " & textoz & " " & textoradio
                PrintLine(numfichasc2, linea)
                linea = "                                     " & textoxx2 & "  " & textoyy2
                PrintLine(numfichasc2, linea)
                linea = ""
                PrintLine(numfichasc2, linea)
            Next i


            FileClose(numfichasc2)
            FileClose(numfichmedio)


            ' y makes this block run once. The second report name inserts _2 before the last four
            ' characters, so planta.lis becomes planta_2.lis.
            If doblesalida = True And y = 0 Then
                y = y + 1
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)

                'Abrimos un fichero para grabar:
                numfichasc2 = FreeFile()
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)

                ' An empty second input shows frase95, closes every open file number, sets
                ' finalizar and leaves, so the later exports do not run and the _2 report stays
                ' empty.
                If EOF(numfichasc) Then
                    Call mensaje(frase95, "A", frase0, respuesta)
                    FileClose()
                    finalizar = True
                    Exit Sub
                Else
                    ' Otherwise the whole plan parse, check and report run again from salta on the
                    ' new file numbers.
                    GoTo salta
                End If

            End If


            ' After the second pass the plan name points at the _2 report, and solonom, set after
            ' halla_solo_nom2, is shown in the text box.
            If doblesalida = True And y <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                Call halla_solo_nom2()
                nomplanta2.Text = solonom
            End If


        End If 'GRABACION FICHERO PLANTA

        ' Profile export: vertices go into intermedio.maz and print as start, numbered vertices
        ' and end, with three rows for a vertex that has a Kv.
        If Checkalzado.Checked Or alzadocheck = True Then

            'GRABACION FICHERO DEL ALZADO
            Dim zzal As regismedioalza
            Dim Cadenaal(20) As String
            Dim longr, pos, cont, c, confich, pendiente_cor As Integer
            Dim linea, palabra, carac As String
            Dim longlinea, n, i, setascii As Integer
            Dim pk, cota, zz, av, enz, sav, pki, pkf As Double
            Dim az1, az2, cod1 As String
            Dim dia_actual As Date
            Dim fecha, sigloano As String
            Dim pk0, cotaa0, pk1, cota1, long1, enz1, sav1, zz1, pki1, pkf1, pk2, cota2 As Double
            Dim cotaorto, cotaorto2 As Double
            Dim textopk1, textocota1, textoenz, textosav, textonum As String
            Dim textopki, textocotaorto, textokv, textopkf, textocotaorto2 As String

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)

            ' Record length is the size of regismedioalza; record 1 gets apk = 9 and vertices
            ' start at record 4, so pos ends as the last vertex's record.
            longr = Len(zzal)

            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longr)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)

            zzal.apk = 9
            FilePut(numfichmedioalza, zzal, 1)

            pos = 3
            cont = 0

            'recogidas las vertices
            Do
                linea = LineInput(numfichasc)
                cont = cont + 1

                ' Only the first line is skipped as a header; jumping to bajarlinea1 still
                ' evaluates the EOF test.
                If cont = 1 Then
                    GoTo bajarlinea1
                End If

                longlinea = Len(linea)
                n = 1
                i = 0
                palabra = ""
' Same tokenizer as the plan section, filling Cadenaal slots 1 to 20.
seguir_listara:
                carac = Mid(linea, n, 1)
                setascii = Asc(carac)

                If carac = " " Or carac = "," Or setascii < 33 Then
                    n = n + 1
                    If n <= longlinea Then
                        GoTo seguir_listara
                    End If
                Else
                    i = i + 1
                    'arreglar las palabras:
seguir_arreglara:
                    carac = Mid(linea, n, 1)
                    setascii = Asc(carac)
                    If carac = " " Or carac = "," Or setascii < 33 Then
                        palabra = ""
                        GoTo seguir_listara
                    Else
                        palabra = palabra & carac
                        Cadenaal(i) = palabra
                        n = n + 1
                        If n <= longlinea Then GoTo seguir_arreglara
                    End If
                End If

                For confich = 1 To 10
                    rutpunto(Cadenaal(confich))
                Next

                ' Columns: P.K., elevation, Kv, length, entry grade, exit grade, tangent start
                ' P.K., tangent end P.K.
                pk = Val(Cadenaal(1))
                cota = Val(Cadenaal(2))
                zz = Val(Cadenaal(3))
                av = Val(Cadenaal(4))
                enz = Val(Cadenaal(5))
                sav = Val(Cadenaal(6))
                pki = Val(Cadenaal(7))
                pkf = Val(Cadenaal(8))
                az1 = Cadenaal(9)
                az2 = Cadenaal(10)
                cod1 = Cadenaal(11)

                pos = pos + 1
                zzal.apk = pk
                zzal.acota = cota
                zzal.akv = zz
                zzal.alongi = av
                zzal.apenentra = enz
                zzal.apensale = sav
                zzal.apkinitram = pki
                zzal.apkfintram = pkf
                FilePut(numfichmedioalza, zzal, pos)

bajarlinea1:
            Loop While Not EOF(numfichasc)


            FileClose(numfichasc)

            dia_actual = Now
            fecha = dia_actual
            sigloano = Mid(fecha, 1, 6) & Mid(fecha, 9, 8) & " "

            linea = "Nombre del fichero alzado: " & nomalzado2.Text
            PrintLine(numfichasc2, linea)
            linea = "Título:"
            PrintLine(numfichasc2, linea)
            linea = "Fecha: " & sigloano
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)
            linea = "  Nº                         P.K.       Cota     Pendiente/Kv"
            PrintLine(numfichasc2, linea)
            pendiente_cor = 0
            ' Walks records 4..pos with the previous vertex (pk0, cotaa0) and next vertex (pk2,
            ' cota2) beside the current one; on the first and last record those keep 0 or values
            ' from an earlier row.
            For c = 4 To pos
                If c > 4 Then
                    FileGet(numfichmedioalza, zzal, c - 1)
                    pk0 = zzal.apk
                    cotaa0 = zzal.acota
                End If


                FileGet(numfichmedioalza, zzal, c)
                pk1 = zzal.apk
                cota1 = zzal.acota
                long1 = zzal.alongi
                enz1 = zzal.apenentra
                sav1 = zzal.apensale
                zz1 = zzal.akv
                pki1 = zzal.apkinitram
                pkf1 = zzal.apkfintram

                If c < pos Then
                    FileGet(numfichmedioalza, zzal, c + 1)
                    pk2 = zzal.apk
                    cota2 = zzal.acota
                End If

                ' pendiente_cor numbers interior vertices: with pos = 7, record 4 is the start, 5
                ' and 6 are vertices 1 and 2, and 7 is the end.
                If c <> 4 And c <> pos Then pendiente_cor = pendiente_cor + 1

                ' Kv zero means a plain vertex: start and vertices show the exit grade, the end
                ' shows the entry grade.
                If zz1 = 0 Then
                    textopk1 = Format(pk1, "0.0000") : rutpunto(textopk1)
                    textocota1 = Format(cota1, "0.0000") : rutpunto(textocota1)
                    textoenz = Format(enz1, "0.0000") : rutpunto(textoenz)
                    textosav = Format(sav1, "0.0000") : rutpunto(textosav)
                    textonum = Format(pendiente_cor, "0")

                    While Len(textopk1) < 11
                        textopk1 = " " & textopk1
                    End While

                    While Len(textocota1) < 9
                        textocota1 = " " & textocota1
                    End While

                    While Len(textosav) < 11
                        textosav = " " & textosav
                    End While

                    While Len(textoenz) < 11
                        textoenz = " " & textoenz
                    End While

                    While Len(textonum) < 3
                        textonum = " " & textonum
                    End While

                    linea = ""
                    PrintLine(numfichasc2, linea)

                    If c = 4 Then
                        linea = "       P.K. INICIO       " & textopk1 & "  " & textocota1 & "  " & textosav
                        PrintLine(numfichasc2, linea)
                    End If

                    If c > 4 And c < pos Then
                        linea = textonum & "    VERTICE           " & textopk1 & "  " & textocota1 & "  " & textosav
                        PrintLine(numfichasc2, linea)
                    End If

                    If c = pos Then
                        linea = "       P.K.FINAL         " & textopk1 & "  " & textocota1 & "  " & textoenz
                        PrintLine(numfichasc2, linea)
                    End If
                End If

                If zz1 <> 0 Then
                    ' Elevations of the tangent points on the straight grade lines, by linear
                    ' interpolation at pki1 between the previous vertex and this one, and at pkf1
                    ' between this one and the next. pk0 100, cotaa0 50, pk1 200, cota1 52 and
                    ' pki1 180 give 50 + 2·80/100 = 51.6.
                    cotaorto = cotaa0 + ((cota1 - cotaa0) * (pki1 - pk0) / (pk1 - pk0))
                    cotaorto2 = cota1 + ((cota2 - cota1) * (pkf1 - pk1) / (pk2 - pk1))

                    textopk1 = Format(pk1, "0.0000") : rutpunto(textopk1)
                    textocota1 = Format(cota1, "0.0000") : rutpunto(textocota1)
                    textopki = Format(pki1, "0.0000") : rutpunto(textopki)
                    textocotaorto = Format(cotaorto, "0.0000") : rutpunto(textocotaorto)
                    textoenz = Format(enz1, "0.0000") : rutpunto(textoenz)
                    textokv = Format(zz1, "0.0000") : rutpunto(textokv)
                    textopkf = Format(pkf1, "0.0000") : rutpunto(textopkf)
                    textocotaorto2 = Format(cotaorto2, "0.0000") : rutpunto(textocotaorto2)
                    textosav = Format(sav1, "0.0000") : rutpunto(textosav)
                    textonum = Format(pendiente_cor, "0")

                    While Len(textopk1) < 11
                        textopk1 = " " & textopk1
                    End While

                    While Len(textocota1) < 9
                        textocota1 = " " & textocota1
                    End While

                    While Len(textopki) < 11
                        textopki = " " & textopki
                    End While

                    While Len(textocotaorto) < 9
                        textocotaorto = " " & textocotaorto
                    End While

                    While Len(textoenz) < 11
                        textoenz = " " & textoenz
                    End While

                    While Len(textokv) < 11
                        textokv = " " & textokv
                    End While

                    While Len(textopkf) < 11
                        textopkf = " " & textopkf
                    End While

                    While Len(textocotaorto2) < 9
                        textocotaorto2 = " " & textocotaorto2
                    End While

                    While Len(textosav) < 11
                        textosav = " " & textosav
                    End While

                    While Len(textonum) < 3
                        textonum = " " & textonum
                    End While

                    linea = ""
                    PrintLine(numfichasc2, linea)
                    ' A vertex with a Kv prints its entry tangent with the entry grade, the vertex
                    ' with its Kv, then the exit tangent with the exit grade.
                    linea = "       TANGENTE ENTRADA  " & textopki & "  " & textocotaorto & "  " & textoenz
                    PrintLine(numfichasc2, linea)
                    linea = textonum & "    VERTICE           " & textopk1 & "  " & textocota1 & "  " & textokv
                    PrintLine(numfichasc2, linea)
                    linea = "       TANGENTE SALIDA   " & textopkf & "  " & textocotaorto2 & "  " & textosav
                    PrintLine(numfichasc2, linea)
                End If

            Next c
            ' Puts the progress bar back to 0-100 after the plan section set it to 4..c.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0

            FileClose(numfichasc2)
            FileClose(numfichmedioalza)
        End If

        ' Cross-section input is groups of one header line (P.K., elevation, point count) followed
        ' by that many point lines (D value, Z value, two code words).
        If Checkseccion.Checked Or seccioncheck = True Then

            Dim contper As regismediosecc
            Dim cadenasec(20) As String
            Dim longitper, pos, cont, cont2, c, c1, confich As Integer
            Dim linea, palabra, carac As String
            Dim longlinea, n, i, setascii As Integer
            Dim ppk, cota, numeropun As Double
            Dim cod1, ppk1, texto, texto1, texto2, texto3 As String
            Dim dia_actual As Date
            Dim fecha, sigloano As String

            numfichasc = FreeFile()

            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

            longitper = Len(contper)
            numfichmediosecc = FreeFile()

            FileOpen(numfichmediosecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longitper)

            numfichasc2 = FreeFile()

            'Abrimos un fichero para grabar:
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)

            ' Record 1 gets sepk = 9 and data starts at record 4; no header line is skipped in
            ' this input.
            contper.sepk = 9
            FilePut(numfichmediosecc, contper, 1)

            pos = 3
            cont = 0
            cont2 = 0
            Do

                linea = LineInput(numfichasc)
                longlinea = Len(linea)
                n = 1
                i = 0
                palabra = ""
seguir_listarsec:
                carac = Mid(linea, n, 1)
                setascii = Asc(carac)

                If carac = " " Or carac = "," Or setascii < 33 Then
                    n = n + 1
                    If n <= longlinea Then
                        GoTo seguir_listarsec
                    End If
                Else
                    i = i + 1
                    'arreglar las palabras:
seguir_arreglarsec1:
                    carac = Mid(linea, n, 1)
                    setascii = Asc(carac)
                    If carac = " " Or carac = "," Or setascii < 33 Then
                        palabra = ""
                        GoTo seguir_listarsec
                    Else
                        palabra = palabra & carac
                        cadenasec(i) = palabra
                        n = n + 1
                        If n <= longlinea Then GoTo seguir_arreglarsec1
                    End If
                End If

                For confich = 1 To 10
                    rutpunto(cadenasec(confich))
                Next
                ' cont2 counts points still expected in the current section; at 0 the line is read
                ' as a new header. Example: "1000 50 3", three point lines, then the next header.
                ' A header with count 0 leaves cont2 at 0, so the next line is again a header.
                If cont2 = 0 Then
                    ppk = Val(cadenasec(1))
                    cota = Val(cadenasec(2))
                    contper.sepk = ppk
                    contper.secota = cota
                    contper.senumpun = Val(cadenasec(3))
                    contper.sedista = 0
                    contper.secodig = ""
                    pos = pos + 1
                    FilePut(numfichmediosecc, contper, pos)
                    cont2 = Val(cadenasec(3))


                Else
                    If cont2 <> 0 Then
                        ' Point records carry the section's P.K. and senumpun 0, which the report
                        ' uses to tell them from headers.
                        contper.sepk = ppk
                        contper.secota = Val(cadenasec(2))
                        contper.senumpun = 0
                        contper.sedista = Val(cadenasec(1))
                        contper.secodig = cadenasec(3) & " " & cadenasec(4)
                        pos = pos + 1
                        FilePut(numfichmediosecc, contper, pos)
                        cont2 = cont2 - 1

                    End If

                    ' Clearing slots 1-4 keeps a short point line from inheriting words, such as
                    ' the two code words, from the line before it.
                    cadenasec(1) = ""
                    cadenasec(2) = ""
                    cadenasec(3) = ""
                    cadenasec(4) = ""

                End If

            Loop While Not EOF(numfichasc)

            FileClose(numfichasc)

            dia_actual = Now
            fecha = dia_actual
            sigloano = Mid(fecha, 1, 6) & Mid(fecha, 9, 8) & " "

            linea = "Nombre del fichero: " & nomseccion2.Text
            PrintLine(numfichasc2, linea)
            linea = "Fecha: " & sigloano
            PrintLine(numfichasc2, linea)
            linea = ""
            PrintLine(numfichasc2, linea)

            linea = "PLATAFORMA SUPERIOR"
            PrintLine(numfichasc2, linea)

            ' Only records with a non-zero senumpun open a section block; point records and
            ' headers with no points jump to nogua8, and each header's points are the next
            ' numeropun records.
            For c = 4 To pos

                FileGet(numfichmediosecc, contper, c)
                ppk = contper.sepk
                cota = contper.secota
                dista = contper.sedista
                numeropun = contper.senumpun
                cod1 = contper.secodig

                If numeropun = 0 Then GoTo nogua8

                ppk1 = Format(ppk, "0.000") : rutpunto(ppk1)

                While Len(ppk1) < 9
                    ppk1 = " " & ppk1
                End While

                linea = ""
                PrintLine(numfichasc2, linea)

                texto = "P.K.: " & ppk1

                PrintLine(numfichasc2, texto)
                linea = ""
                PrintLine(numfichasc2, linea)
                ' cuenta restarts for each section, so point numbers start at 1 under every P.K.
                cuenta = 0


                ' Points print two per line. For an odd cuenta the text is built, and if another
                ' point remains c1 is advanced by hand and control returns to salvar5, so the even
                ' point is appended and printed at 29101; a last odd point prints alone. With
                ' numeropun = 3, points 1 and 2 share a line and point 3 has its own.
                For c1 = c + 1 To c + numeropun
salvar5:
                    cuenta = cuenta + 1
                    FileGet(numfichmediosecc, contper, c1)
                    cota = contper.secota
                    dista = contper.sedista
                    texto1 = Trim(Str(cuenta))
                    texto3 = Format(cota, "0.000") : rutpunto(texto3)
                    texto2 = Format(dista, "0.000") : rutpunto(texto2)
                    While Len(texto1) < 2
                        texto1 = " " & texto1
                    End While

                    While Len(texto2) < 8
                        texto2 = " " & texto2
                    End While
                    While Len(texto3) < 8
                        texto3 = " " & texto3
                    End While
                    ' Truncate(cuenta/2) equals cuenta/2 only for an even cuenta.
                    If Math.Truncate(cuenta / 2) = cuenta / 2 Then GoTo 29101

                    texto = "PUNTO : " & texto1 & "  D: " & texto2 & "  Z: " & texto3
                    If c1 + 1 <= c + numeropun Then
                        c1 = c1 + 1
                        GoTo salvar5
                    End If
                    PrintLine(numfichasc2, texto)
                    GoTo 29103
29101:
                    texto = texto & "    PUNTO : " & texto1 & "  D: " & texto2 & "  Z: " & texto3
                    PrintLine(numfichasc2, texto)
29103:
                Next c1

nogua8:

            Next c
            FileClose(numfichasc2)
            FileClose(numfichmediosecc)
            FileClose(numfichmedio)
        End If

        ' Superelevation export runs only when its checkbox is ticked; no flag can start it as in
        ' the other sections.
        If Checkperalte.Checked = True Then
            Dim contper1 As regismedioperal
            Dim cadena11(20) As String
            Dim longitper1 As Integer
            Dim pepk, pepeizq, pepderec As Double
            Dim pos, cont, c, confich As Integer
            Dim linea, palabra, carac As String
            Dim longlinea, n, i, setascii As Integer
            Dim cod2, cod3, cod4 As String
            Dim dia_actual As Date
            Dim fecha, sigloano As String
            'GRABACION FICHERO DEL PERALTE
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpr", OpenMode.Input)

            longitper1 = Len(contper1)

            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , longitper1)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte2tot, OpenMode.Output)

            contper1.pepk = 9
            FilePut(numfichmedio, contper1, 1)

            pos = 3
            cont = 0

            ' An empty input shows frase140, closes every open file, deletes the report just
            ' created, sets finalizar and leaves. A file holding only its header line passes this
            ' test and gives a report with headings and no rows.
            If EOF(numfichasc) Then
                Call mensaje(frase140, "A", frase0, respuesta)
                FileClose()
                Kill(nomperalte2tot)
                finalizar = True
                Exit Sub
            End If

            Do

                linea = LineInput(numfichasc)
                cont = cont + 1
                ' The first line is a header and is skipped.
                If cont = 1 Then
                    GoTo saltinea1_fin
                End If

                longlinea = Len(linea)
                n = 1
                i = 0
                palabra = ""

seguir_arreglarperal1_fin:

                carac = Mid(linea, n, 1)
                setascii = Asc(carac)

                If carac = " " Or carac = "," Or setascii < 33 Then
                    n = n + 1
                    If n <= longlinea Then
                        GoTo seguir_arreglarperal1_fin
                    End If
                Else

                    i = i + 1
                    'arreglar las palabras:
seguir_arreglarperal1_fin1:
                    carac = Mid(linea, n, 1)
                    setascii = Asc(carac)
                    If carac = " " Or carac = "," Or setascii < 33 Then
                        palabra = ""
                        GoTo seguir_arreglarperal1_fin
                    Else
                        palabra = palabra & carac
                        cadena11(i) = palabra
                        n = n + 1
                        If n <= longlinea Then GoTo seguir_arreglarperal1_fin1
                    End If

                End If  ' LA CADENA NO ES BLANCO

                pepk = 0
                pepeizq = 0
                pepderec = 0
                ' COJO LAS PRIMERAS CADENAS DE CARACTERES LEIDAS
                For confich = 1 To 10
                    rutpunto(cadena11(confich))
                Next

                ' Columns: P.K., left and right superelevation, printed later as percentages.
                pepk = Val(cadena11(1))
                pepeizq = Val(cadena11(2))
                pepderec = Val(cadena11(3))

                pos = pos + 1
                contper1.pepk = pepk
                contper1.pepeiz = pepeizq
                contper1.pepede = pepderec
                FilePut(numfichmedio, contper1, pos)

saltinea1_fin:
            Loop While Not EOF(numfichasc)


            FileClose(numfichasc)

            dia_actual = Now
            fecha = dia_actual
            sigloano = Mid(fecha, 1, 6) & Mid(fecha, 9, 8) & " "

            ' This title shows the full output path, not the text box name used by the other
            ' reports.
            linea = "Nombre del fichero de Peraltes: " & " " & nomperalte2tot
            PrintLine(numfichasc2, linea)
            linea = "Fecha/Hora: " & sigloano
            PrintLine(numfichasc2, linea)
            linea = " "
            PrintLine(numfichasc2, linea)
            linea = "        P.K.     PERALTE IZQ.   PERALTE DER. "
            PrintLine(numfichasc2, linea)
            linea = " "
            PrintLine(numfichasc2, linea)
            For c = 4 To pos

                FileGet(numfichmedio, contper1, c)
                pepk = contper1.pepk
                pepeizq = contper1.pepeiz
                pepderec = contper1.pepede

                ' P.K. gets three decimals padded to 11; each superelevation gets two decimals
                ' padded to 9 and is followed by a percent sign.
                cod3 = Format(pepk, "0.000") : rutpunto(cod3)
                cod2 = Format(pepeizq, "0.00") : rutpunto(cod2)
                cod4 = Format(pepderec, "0.00") : rutpunto(cod4)

                While Len(cod3) < 11
                    cod3 = " " & cod3
                End While

                While Len(cod2) < 9
                    cod2 = " " & cod2
                End While

                While Len(cod4) < 9
                    cod4 = " " & cod4
                End While

                linea = " " & cod3 & "    " & cod2 & "%    " & cod4 & "%"
                PrintLine(numfichasc2, linea)

            Next
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If 'fin grabacion fichero peralte

    End Sub

End Class
