' Writes fixed-width text listings of a road alignment's plan, vertical profile and cross-sections
' from the intermediate files under direccionbase. Each of the three blocks reads a text
' intermediate line by line and splits each line into tokens. It stores the parsed values as
' fixed-length records from record 4 onward in a random-access file whose record 1 holds the
' marker 9, then reads them back to print formatted rows. The blocks share class-level file
' numbers. The sections block uses the plan block's record file, left open for it, and regiplanta,
' the plan's last record index, to place each section point in X and Y. A plan check failure, or
' an empty second plan input, leaves the method before the profile and sections blocks run.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs up to three blocks in a fixed order: plan, profile, sections. Each block is enabled by
    ''' its check box or its matching Boolean flag. The order matters because the sections block
    ''' reads regiplanta and closes numfichmedio, both set up by the plan block.
    ''' </summary>
    Private Sub sale_CARTOMAP()
        Dim regiplanta As Integer
        ' Plan output also needs a non-blank nomplanta2. The listing goes to nomplanta2tot, or on
        ' a second pass to its _2 variant.
        If (Checkplanta.Checked Or plantacheck) And Trim(nomplanta2.Text) <> "" Then
            Dim i, j, x, l, q, conta, s As Integer
            Dim pk, xa, yb, cota, longitud, radio, parametro As Double
            Dim palabra(12), letra, pkx, aux1, aux2, aux3, aux5, aux6, aux9, aux10, aux11, aux12, aux13, aux14 As String
            Dim typ, ty2 As Integer
            Dim regismedioplanta1 As regismedioplanta
            s = 0
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
            ' This outer Do normally runs once. With doblesalida set it runs a second time on
            ' intermedio22.mpl, and s counts the passes so that the second pass reaches Exit Do.
            Do
                ' FileOpen gets the size of the regismedioplanta structure as record length, so
                ' every FilePut and FileGet record number addresses one whole structure.
                l = Len(regismedioplanta1)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , l)
                ' Record 1 gets the marker ppk = 9, and records 2 and 3 are not written here.
                ' Because regiplanta starts at 3, the first element lands in record 4, and after
                ' reading regiplanta is the index of the last record written.
                regismedioplanta1.ppk = 9
                FilePut(numfichmedio, regismedioplanta1, 1)
                regiplanta = 3
                i = 0
                Do
                    aux2 = LineInput(numfichasc)
                    i = i + 1
                    ' The first two lines are titles. Blank lines are also skipped, which keeps
                    ' the tokenizer below from taking a character out of an empty line.
                    If i = 1 Or i = 2 Or Trim(aux2) = "" Then
                        'no hacer nada: son rótulos iniciales
                    Else
                        ' Splits the line into words separated by spaces, commas or any character
                        ' below code 33, storing the n-th word in palabra(n). For example, "rec
                        ' 0.000, 512.3 4100.7" gives palabra(1) = "rec", palabra(2) = "0.000",
                        ' palabra(3) = "512.3" and palabra(4) = "4100.7".
                        x = Len(aux2) : q = 1 : conta = 0 : pkx = ""
                        Do
                            letra = Mid(aux2, q, 1) : ty2 = Asc(letra)
                            ' A delimiter only advances q. Running past the end of the line ends
                            ' the whole tokenizing loop.
                            If letra = " " Or letra = "," Or ty2 < 33 Then
                                q = q + 1
                                If q > x Then Exit Do
                            Else
                                conta = conta + 1
' Each jump back to a11 appends one more character to the current word and rewrites palabra(conta)
' with it. A delimiter resets pkx and falls back to the outer loop, which then steps over that
' delimiter.
a11:                            letra = Mid(aux2, q, 1) : ty2 = Asc(letra)
                                If letra = " " Or letra = "," Or ty2 < 33 Then
                                    pkx = ""
                                Else
                                    pkx = pkx + letra : palabra(conta) = pkx
                                    q = q + 1
                                    If q > x Then Exit Do
                                    GoTo a11
                                End If
                            End If
                        Loop

                        pk = 0 : xa = 0 : yb = 0 : cota = 0 : radio = 0 : parametro = 0

                        ' rutpunto is applied to words 1 to 6 before Val reads them.
                        For j = 1 To 6
                            rutpunto(palabra(j))
                        Next

                        ' The element kind comes from the first word: rec gives 1, cir 2, clo 3,
                        ' and any other word 5. Kind 5 is stored but prints with an empty kind
                        ' label.
                        If Trim(palabra(1)) = "rec" Then
                            typ = 1
                        Else
                            typ = 5
                        End If
                        If Trim(palabra(1)) = "cir" Then typ = 2
                        If Trim(palabra(1)) = "clo" Then typ = 3

                        ' Val reads each word up to the first character it cannot take as part of
                        ' a number and accepts only a period as decimal separator, so a
                        ' non-numeric word yields 0.
                        pk = Val(palabra(2))
                        xa = Val(palabra(3))
                        yb = Val(palabra(4))
                        cota = Val(palabra(5))
                        longitud = Val(palabra(6))
                        radio = Val(palabra(7))
                        parametro = Val(palabra(8))

                        regiplanta = regiplanta + 1

                        regismedioplanta1.ppk = pk : regismedioplanta1.pxx = xa : regismedioplanta1.pyy = yb : regismedioplanta1.paz = cota
                        regismedioplanta1.pradio = radio : regismedioplanta1.pparam = parametro : regismedioplanta1.plongi = longitud : regismedioplanta1.ptipo = typ

                        ' One record per data line, so record order follows line order.
                        FilePut(numfichmedio, regismedioplanta1, regiplanta)
                    End If
                Loop Until EOF(numfichasc)
                FileClose(numfichasc)

                'comprobar que no existe la misma tabla varias veces
                Dim radi2, param2, radi3, param3, radi1, param1 As Double
                ' Slides a window of three consecutive records over the alignment. The last window
                ' starts at regiplanta - 3, so it ends one record before the last, the end point
                ' (p.f), which is not an element. With fewer than three elements (regiplanta below
                ' 7) no check runs.
                For i = 4 To regiplanta - 3
                    radi1 = 0 : radi2 = 0 : radi3 = 0 : param1 = 0 : param2 = 0 : param3 = 0
                    FileGet(numfichmedio, regismedioplanta1, i)
                    radi1 = regismedioplanta1.pradio : param1 = regismedioplanta1.pparam
                    FileGet(numfichmedio, regismedioplanta1, i + 1)
                    radi2 = regismedioplanta1.pradio : param2 = regismedioplanta1.pparam
                    FileGet(numfichmedio, regismedioplanta1, i + 2)
                    radi3 = regismedioplanta1.pradio : param3 = regismedioplanta1.pparam
                    ' The four tests look at the parameter and radius of three consecutive
                    ' elements, and no two can match at once. They catch: all three with a nonzero
                    ' parameter; a first with neither followed by two with a parameter; two with a
                    ' parameter followed by one with neither; and neither, parameter, neither. Any
                    ' match shows a message, closes the files and leaves the method, so the plan
                    ' listing stays empty and no profile or sections are written.
                    If param1 <> 0 And param2 <> 0 And param3 <> 0 Then
                        mensaje(frase89, "A", frase0, respuesta)
                        FileClose(numfichasc)
                        FileClose(numfichasc2) : FileClose(numfichmedio)
                        Exit Sub 'comienzo repetido de la misma tabla
                    End If
                    If param1 = 0 And radi1 = 0 And param2 <> 0 And param3 <> 0 Then
                        'comienzo con un tramo anguloso
                        mensaje(frase90, "A", frase0, respuesta)
                        FileClose(numfichasc)
                        FileClose(numfichasc2) : FileClose(numfichmedio)
                        Exit Sub
                    End If
                    If param1 <> 0 And param2 <> 0 And (param3 = 0 And radi3 = 0) Then
                        'terminación con un tramo anguloso
                        mensaje(frase91, "A", frase0, respuesta)
                        FileClose(numfichasc)
                        FileClose(numfichasc2) : FileClose(numfichmedio)
                        Exit Sub
                    End If
                    If param1 = 0 And radi1 = 0 And param2 <> 0 And (param3 = 0 And radi3 = 0) Then
                        'comienzo y terminación con un tramo anguloso
                        mensaje(frase92, "A", frase0, respuesta)
                        FileClose(numfichasc)
                        FileClose(numfichasc2) : FileClose(numfichmedio)
                        Exit Sub
                    End If
                Next i

                'ESCRIBIR EL TEXTO DEL MAPA:

                progreso1.Minimum = 4
                ' The progress bar follows the record index from 4. Math.Max keeps Maximum from
                ' falling below Minimum when no element was read and regiplanta is still 3, in
                ' which case the loop below does not run.
                progreso1.Maximum = Math.Max(regiplanta, 4)
                progreso1.Value = 4
                aux2 = "Definición del trazado en planta de: " + nomplanta2.Text
                PrintLine(numfichasc2, aux2)
                aux2 = "P.K." + Chr(9) + "X" + Chr(9) + "Y" + Chr(9) + "Cota" + Chr(9) + "Azimut" +
                     Chr(9) + "Longitud" + Chr(9) + "Tipo" + Chr(9) + "Radio" + Chr(9) + "Parámetro"
                PrintLine(numfichasc2, aux2)

                For i = 4 To regiplanta
                    progreso1.Value = i
                    FileGet(numfichmedio, regismedioplanta1, i)
                    pk = regismedioplanta1.ppk : xa = regismedioplanta1.pxx : yb = regismedioplanta1.pyy : cota = regismedioplanta1.paz
                    radio = regismedioplanta1.pradio : parametro = regismedioplanta1.pparam : longitud = regismedioplanta1.plongi
                    typ = regismedioplanta1.ptipo
                    ' In a single-line If every statement after Then is conditional, so radius and
                    ' parameter are both zeroed only for straights.
                    If typ = 1 Then radio = 0 : parametro = 0
                    aux3 = ""
                    If typ = 1 Then aux3 = "Recta   "
                    If typ = 2 Then aux3 = "Curva   "
                    If typ = 3 Then aux3 = "Clotoide"
                    ' Each value is formatted with a fixed number of decimals and passed through
                    ' rutpunto before being padded.
                    aux2 = Format(pk, "0.000")
                    rutpunto(aux2)
                    aux5 = Format(xa, "0.000")
                    rutpunto(aux5)
                    aux6 = Format(yb, "0.000")
                    rutpunto(aux6)
                    aux1 = Format(cota, "0.0000")
                    rutpunto(aux1)
                    aux9 = Format(longitud, "0.000")
                    rutpunto(aux9)
                    aux12 = Format(radio, "0.000")
                    rutpunto(aux12)
                    aux10 = Format(parametro, "0.000")
                    rutpunto(aux10)
                    '0+Resto_pk
                    aux11 = "" : aux13 = Mid(aux2, 1, Len(aux2) - 4) : aux14 = Mid(aux2, Len(aux2) - 3, 4)
                    If Len(aux13) > 3 Then aux11 = Mid(aux13, 1, Len(aux13) - 3) + "+" + Mid(aux13, Len(aux13) - 2, 3)
                    If Len(aux13) = 3 Then aux11 = "0+" + aux13
                    If Len(aux13) = 2 Then aux11 = "0+0" + aux13
                    If Len(aux13) = 1 Then aux11 = "0+00" + aux13
                    aux2 = aux11 + aux14
                    ' Each field is right-aligned by left-padding with spaces to a fixed width so
                    ' the rows form columns. Widths are 11 for chainage, 16 for X and Y, 8 for
                    ' elevation and length, and 10 for radius and parameter. A value that is
                    ' already wider is left as it is.
                    While Len(aux2) < 11 : aux2 = " " + aux2 : End While

                    While Len(aux5) < 16 : aux5 = " " + aux5 : End While
                    While Len(aux6) < 16 : aux6 = " " + aux6 : End While
                    While Len(aux1) < 8 : aux1 = " " + aux1 : End While

                    While Len(aux12) < 10 : aux12 = " " + aux12 : End While
                    While Len(aux10) < 10 : aux10 = " " + aux10 : End While
                    While Len(aux9) < 8 : aux9 = " " + aux9 : End While

                    ' Val skips the leading padding, so a zero radius or parameter prints as an
                    ' empty field instead of 0.000.
                    If Val(aux12) = 0 Then aux12 = ""
                    If Val(aux10) = 0 Then aux10 = ""
                    ' The azimuth column is written as the literal 0.000 on every row.
                    aux3 = aux2 + "  " + aux5 + "  " + aux6 + "     0.000   " + aux1 + " " + aux9 + "   " +
                        aux3 + "  " + aux12 + "   " + aux10
                    PrintLine(numfichasc2, aux3)
                Next

                FileClose(numfichasc2)
                ' When sections follow, the plan record file stays open because the sections block
                ' works from regiplanta and closes numfichmedio at its end.
                If Checkseccion.Checked = False And seccioncheck = False Then FileClose(numfichmedio)
                ' The second pass is taken at most once: s becomes 1 here, and the next time
                ' through the Else branch leaves the loop.
                If doblesalida = True And s = 0 Then
                    s = s + 1
                    ' The record file is reopened at the top of the loop, so if it was kept open
                    ' for sections it is closed first. Either way each pass opens it exactly once.
                    If Checkseccion.Checked Or seccioncheck Then FileClose(numfichmedio)
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, direccionbase + "\intermedio22.mpl", OpenMode.Input)
                    numfichasc2 = FreeFile()
                    ' Inserts _2 before the last four characters of the first output name, so
                    ' plan.txt becomes plan_2.txt.
                    nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) + "_2" + Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                    FileOpen(numfichasc2, nom2, OpenMode.Output)
                    ' The read loop calls LineInput before it tests EOF, so an empty second input
                    ' has to be caught here. FileClose with no arguments closes every open file,
                    ' and finalizar is set before leaving.
                    If EOF(numfichasc) Then
                        mensaje(frase95, "A", frase0, respuesta)
                        FileClose()
                        finalizar = True
                        Exit Sub
                    End If
                Else
                    Exit Do
                End If
            Loop
            ' After a second pass, nomplanta2tot and nomantmenu take the _2 name, and nomplanta2
            ' shows solonom as left by halla_solo_nom2.
            If doblesalida = True And s <> 0 Then
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom
            End If
        End If

        ' Profile block: same pattern as the plan, with its own record file intermedio.maz and
        ' output nomalzado2tot. Only the first input line is treated as a title.
        If Checkalzado.Checked = True Or alzadocheck = True Then
            Dim regismedioalza1 As regismedioalza
            Dim [redim](20), pk9, d9, d1 As String
            Dim pk, xa, yb, cota, longitud, radio, parametro, pk1, pk2, cmin, cmin2, cotaant, cota1 As Double
            Dim azi, cota2, cota3, dif, secota2 As Double
            Dim i, j, x, regi, numpuntos, ini As Integer
            Dim aux1, aux2, aux3, aux4, aux5, aux6, aux7, aux8, aux9 As String
            Dim typ As Integer
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.maz", OpenMode.Input) 'abrimos el fichero intermedio del mapa
            ' Record length is the size of regismedioalza. Record 1 holds the marker apk = 9, and
            ' since regi starts at 3 the elements fill records 4 to regi.
            ini = Len(regismedioalza1)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , ini)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            regismedioalza1.apk = 9
            FilePut(numfichmedioalza, regismedioalza1, 1)
            regi = 3 : i = 0
            Do 'aquí todo el bucle para recoger datos en fichero
                aux2 = LineInput(numfichasc)
                i = i + 1
                If i = 1 Then  'no hacer nada primera línea: son rótulos iniciales
                Else
                    ' Same tokenizer as the plan block, filling [redim](1) onward.
                    x = Len(aux2) : j = 1 : numpuntos = 0 : aux4 = ""
                    Do
                        aux1 = Mid(aux2, j, 1) : typ = Asc(aux1)
                        If aux1 = " " Or aux1 = "," Or typ < 33 Then
                            j = j + 1
                            If j > x Then Exit Do
                        Else
                            numpuntos = numpuntos + 1
a12:                        aux1 = Mid(aux2, j, 1) : typ = Asc(aux1)
                            If aux1 = " " Or aux1 = "," Or typ < 33 Then
                                aux4 = ""
                            Else
                                aux4 = aux4 + aux1 : [redim](numpuntos) = aux4
                                j = j + 1
                                If j > x Then Exit Do
                                GoTo a12
                            End If
                        End If
                    Loop
                    pk = 0 : xa = 0 : yb = 0 : radio = 0 : parametro = 0 : azi = 0
                    For j = 1 To 10
                        rutpunto([redim](j))
                    Next

                    ' Tokens in order: P.K., elevation, the value printed under Kv (stored in akv
                    ' through secota2), length, then the values stored in apenentra and apensale
                    ' through cmin and dif. Tokens 7 and 8 are stored in apkinitram and apkfintram
                    ' through cota2 and cota3, which the output loop uses as chainages.
                    pk = Val([redim](1)) : cota = Val([redim](2)) : secota2 = Val([redim](3)) : longitud = Val([redim](4))
                    cmin = Val([redim](5)) : dif = Val([redim](6)) : cota2 = Val([redim](7)) : cota3 = Val([redim](8))
                    pk9 = [redim](9) : d9 = [redim](10) : d1 = [redim](11)

                    regi = regi + 1

                    regismedioalza1.apk = pk : regismedioalza1.acota = cota : regismedioalza1.akv = secota2
                    regismedioalza1.alongi = longitud : regismedioalza1.apenentra = cmin
                    regismedioalza1.apensale = dif : regismedioalza1.apkinitram = cota2 : regismedioalza1.apkfintram = cota3

                    FilePut(numfichmedioalza, regismedioalza1, regi)
                End If
            Loop Until EOF(numfichasc)
            FileClose(numfichasc) 'cerramos el fichero abierto para entrada

            'ESCRIBIR EL TEXTO DEL MAPA:
            aux2 = "Definición del trazado en alzado de: " + nomalzado2.Text
            PrintLine(numfichasc2, aux2)
            aux2 = "P.K." + Chr(9) + "Cota terreno" + Chr(9) + "Cota rasante" + Chr(9) + "Dif. Cotas" + Chr(9) + "Pendiente" + _
                Chr(9) + "Kv"
            PrintLine(numfichasc2, aux2)
            ' Each row can use its neighbours: the previous record supplies pk1 and cotaant, and
            ' the next one supplies pk2 and, in cmin2, its elevation. At record 4 there is no
            ' previous record, so pk1 and cotaant keep their initial 0.
            For i = 4 To regi
                If i > 4 Then
                    FileGet(numfichmedioalza, regismedioalza1, i - 1)
                    pk1 = regismedioalza1.apk : cotaant = regismedioalza1.acota
                End If
                FileGet(numfichmedioalza, regismedioalza1, i)
                pk = regismedioalza1.apk : cota = regismedioalza1.acota : longitud = regismedioalza1.alongi : cmin = regismedioalza1.apenentra
                dif = regismedioalza1.apensale : secota2 = regismedioalza1.akv : cota2 = regismedioalza1.apkinitram : cota3 = regismedioalza1.apkfintram
                If i < regi Then
                    FileGet(numfichmedioalza, regismedioalza1, i + 1)
                    pk2 = regismedioalza1.apk : cmin2 = regismedioalza1.acota
                End If
                ' A zero Kv gives one row: the chainage, the elevation in both elevation columns,
                ' 0.000 as difference, and the apensale value with six decimals as grade. No Kv is
                ' printed.
                If secota2 = 0 Then
                    'tramo con perfil rectilíneo
                    aux9 = Format(pk, "0.000") : rutpunto(aux9)
                    aux4 = "" : aux6 = Mid(aux9, 1, Len(aux9) - 4) : aux7 = Mid(aux9, Len(aux9) - 3, 4)
                    If Len(aux6) > 3 Then aux4 = Mid(aux6, 1, Len(aux6) - 3) + "+" + Mid(aux6, Len(aux6) - 2, 3)
                    If Len(aux6) = 3 Then aux4 = "0+" + aux6
                    If Len(aux6) = 2 Then aux4 = "0+0" + aux6
                    If Len(aux6) = 1 Then aux4 = "0+00" + aux6
                    aux9 = aux4 + aux7
                    aux1 = Format(cota, "0.000") : rutpunto(aux1)
                    aux3 = Format(dif, "0.000000") : rutpunto(aux3)
                    While Len(aux9) < 11 : aux9 = " " + aux9 : End While
                    While Len(aux1) < 9 : aux1 = " " + aux1 : End While
                    While Len(aux3) < 11 : aux3 = " " + aux3 : End While
                    aux2 = aux9 + "  " + aux1 + "  " + aux1 + "  0.000  " + aux3
                    PrintLine(numfichasc2, aux2)
                End If

                If secota2 <> 0 Then
                    'tramo con perfil en curva
                    cota1 = cotaant + (cota - cotaant) * (cota2 - pk1) / (pk - pk1)
                    aux5 = Format(cota2, "0.000") : rutpunto(aux5)
                    aux1 = Format(cota1, "0.000") : rutpunto(aux1)
                    ' The first row prints the apenentra value as grade, followed by the Kv.
                    aux3 = Format(cmin, "0.000000") : rutpunto(aux3)
                    aux8 = Format(secota2, "0.000") : rutpunto(aux8)
                    '0+Resto_pk
                    aux4 = "" : aux9 = aux5 : aux6 = Mid(aux9, 1, Len(aux9) - 4) : aux7 = Mid(aux9, Len(aux9) - 3, 4)
                    If Len(aux6) > 3 Then aux4 = Mid(aux6, 1, Len(aux6) - 3) + "+" + Mid(aux6, Len(aux6) - 2, 3)
                    If Len(aux6) = 3 Then aux4 = "0+" + aux6
                    If Len(aux6) = 2 Then aux4 = "0+0" + aux6
                    If Len(aux6) = 1 Then aux4 = "0+00" + aux6
                    aux9 = aux4 + aux7
                    aux5 = aux9
                    While Len(aux5) < 11 : aux5 = " " + aux5 : End While
                    While Len(aux1) < 9 : aux1 = " " + aux1 : End While
                    While Len(aux3) < 11 : aux3 = " " + aux3 : End While
                    While Len(aux8) < 10 : aux8 = " " + aux8 : End While
                    aux2 = aux5 + "  " + aux1 + "  " + aux1 + "  0.000  " + aux3 + "  " + aux8
                    PrintLine(numfichasc2, aux2)
                    ' The second row interpolates the same way, on the line through the current
                    ' and next points. It prints the apensale value as grade and repeats the same
                    ' Kv.
                    cota1 = cota + (cmin2 - cota) * (cota3 - pk) / (pk2 - pk)
                    aux5 = Format(cota3, "0.000") : rutpunto(aux5)
                    aux1 = Format(cota1, "0.000") : rutpunto(aux1)
                    aux3 = Format(dif, "0.000000") : rutpunto(aux3)
                    '0+Resto_pk
                    aux4 = "" : aux9 = aux5 : aux6 = Mid(aux9, 1, Len(aux9) - 4) : aux7 = Mid(aux9, Len(aux9) - 3, 4)
                    If Len(aux6) > 3 Then aux4 = Mid(aux6, 1, Len(aux6) - 3) + "+" + Mid(aux6, Len(aux6) - 2, 3)
                    If Len(aux6) = 3 Then aux4 = "0+" + aux6
                    If Len(aux6) = 2 Then aux4 = "0+0" + aux6
                    If Len(aux6) = 1 Then aux4 = "0+00" + aux6
                    aux9 = aux4 + aux7
                    aux5 = aux9
                    While Len(aux5) < 11 : aux5 = " " + aux5 : End While
                    While Len(aux1) < 9 : aux1 = " " + aux1 : End While
                    While Len(aux3) < 11 : aux3 = " " + aux3 : End While
                    aux2 = aux5 + "  " + aux1 + "  " + aux1 + "  0.000  " + aux3 + "  " + aux8
                    PrintLine(numfichasc2, aux2)
                End If
            Next

            ' Resets the progress bar to a 0 to 100 range, replacing the record range the plan
            ' block left on it.
            progreso1.Minimum = 0 : progreso1.Maximum = 100 : progreso1.Value = 0
            FileClose(numfichasc2)
            FileClose(numfichmedioalza)

        End If

        'Secciones Inicio
        If Checkseccion.Checked = True Or seccioncheck = True Then
            Dim regismediosecc1 As regismediosecc
            Dim [redim](20) As String
            Dim pk, xa, yb, azimut, secota2 As Double
            Dim i, linea, j, x, regi, typ As Integer
            Dim aux1, aux2, aux3, aux4, aux5, aux9, aux11, aux12, a3 As String
            Dim secodigo1 As String
            Dim numpunt As Double
            Dim ini2, numpuntos, ini As Integer
            Dim pka, xsala4, ysala4, azitra, xa2, ya2, xb, yb2, azis As Double
            numfichasc = FreeFile()
            ' Sections block: reads intermedio2.mse into records of intermedio.mse and writes the
            ' listing to nomseccion2tot. Unlike the other blocks, no input line is skipped as a
            ' title.
            FileOpen(numfichasc, direccionbase + "\intermedio2.mse", OpenMode.Input) 'abrimos el fichero intermedio de secciones
            ini = Len(regismediosecc1)
            numfichmediosecc = FreeFile()
            FileOpen(numfichmediosecc, direccionbase + "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , ini)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)
            regismediosecc1.sepk = 9 'marca de ficha en intermedio.mse
            FilePut(numfichmediosecc, regismediosecc1, 1)
            ' ini2 counts the point lines still expected for the current section. When it is 0,
            ' the next line is read as a section header.
            regi = 3 : linea = 0 : ini2 = 0
            Do 'aquí todo el bucle para recoger datos en fichero
                aux2 = LineInput(numfichasc)
                x = Len(aux2) : j = 1 : numpuntos = 0 : aux4 = ""
                Do
                    aux1 = Mid(aux2, j, 1) : typ = Asc(aux1)
                    If aux1 = " " Or aux1 = "," Or typ < 33 Then
                        j = j + 1
                        If j > x Then Exit Do
                    Else
                        numpuntos = numpuntos + 1
a13:                    aux1 = Mid(aux2, j, 1) : typ = Asc(aux1)
                        If aux1 = " " Or aux1 = "," Or typ < 33 Then
                            aux4 = ""
                        Else
                            aux4 = aux4 + aux1 : [redim](numpuntos) = aux4
                            j = j + 1
                            If j > x Then Exit Do
                            GoTo a13
                        End If
                    End If
                Loop

                xa2 = 0 : ya2 = 0 : xb = 0 : yb2 = 0 : pka = 0
                For j = 1 To 10
                    rutpunto([redim](j))
                Next
                ' Header line holds P.K., elevation and point count. The count goes to senumpun
                ' and ini2, and pk keeps the chainage for the point records that follow. For
                ' example, header 1000 55.2 3 is followed by three point lines, and the fifth line
                ' is the next header. A count of 0 makes the next line another header.
                If ini2 = 0 Then
                    pk = Val([redim](1)) : secota2 = Val([redim](2))
                    regismediosecc1.sepk = pk : regismediosecc1.secota = secota2 : regismediosecc1.senumpun = Val([redim](3))
                    regismediosecc1.sedista = 0 : regismediosecc1.secodig = ""
                    regi = regi + 1
                    FilePut(numfichmediosecc, regismediosecc1, regi)
                    ini2 = Val([redim](3))
                Else
                    If ini2 <> 0 Then
                        ' Point line holds distance, elevation and two code words. Each point
                        ' record reuses the header's pk and has senumpun = 0, which is how the
                        ' output loop tells points from headers.
                        regismediosecc1.sepk = pk : regismediosecc1.secota = Val([redim](2)) : regismediosecc1.senumpun = 0 'ptos. singulares
                        regismediosecc1.sedista = Val([redim](1)) : regismediosecc1.secodig = [redim](3) + " " + [redim](4)
                        regi = regi + 1
                        FilePut(numfichmediosecc, regismediosecc1, regi)
                        ini2 = ini2 - 1
                    End If
                End If
                ' Clearing the first four fields after every line, the header too, stops a
                ' shorter next line from inheriting them.
                [redim](1) = "" : [redim](2) = "" : [redim](3) = "" : [redim](4) = ""
            Loop Until EOF(numfichasc)   'chequea el final del archivo abierto
            FileClose(numfichasc)
            'ESCRIBIR EL TEXTO DEL MAPA:
            aux2 = "Puntos singulares de la sección tipo: " + nomseccion2.Text
            PrintLine(numfichasc2, aux2)
            aux2 = "P.K." + Chr(9) + "Nivel" + Chr(9) + "X" + Chr(9) + "Y" + Chr(9) + "Distancia" + Chr(9) + "Cota terreno" + Chr(9) + _
            "Cota sección" + Chr(9) + "Dif. cotas"
            PrintLine(numfichasc2, aux2)
            ' Walks all records, but only header records (nonzero senumpun) start output. Each one
            ' prints its own points by reading the numpunt records right after it. The outer loop
            ' then passes over those point records because their count is 0.
            For i = 4 To regi
                FileGet(numfichmediosecc, regismediosecc1, i)
                pk = regismediosecc1.sepk : secota2 = regismediosecc1.secota : dista = regismediosecc1.sedista
                numpunt = regismediosecc1.senumpun : secodigo1 = regismediosecc1.secodig
                If numpunt <> 0 Then
                    pkbus = pk
                    ' The section's axis point and azimuth come from calcula_posicion_XY. It gets
                    ' regiplanta from the plan block, which stays 0 when that block did not run,
                    ' and the chainage through the shared field pkbus.
                    Call calcula_posicion_XY(regiplanta, pkbus, xa, yb, azimut)
                    xsala4 = xa : ysala4 = yb : azitra = azimut
                    For j = i + 1 To i + numpunt
                        FileGet(numfichmediosecc, regismediosecc1, j)
                        secota2 = regismediosecc1.secota : dista = regismediosecc1.sedista
                        If Checkplanta.Checked Or plantacheck Then
                            ' A point at distance 0 takes the axis coordinates.
                            If (dista = 0) Or (dista = 0) Then xa2 = xsala4 : ya2 = ysala4
                            If dista < 0 Then
                                ' A negative distance turns the azimuth back by 100 and a positive
                                ' one forward by 100, a quarter turn given the wrap at 400. For
                                ' example, 30 - 100 = -70 becomes 330, and 350 + 100 = 450 becomes
                                ' 50. The start point, turned azimuth and the absolute distance go
                                ' to analiza_recta through shared fields, and the point comes back
                                ' in xsal and ysal.
                                azis = azitra - 100
                                If azis < 0 Then azis = azis + 400
                                pktraz = 0 : xtraz = xsala4 : ytraz = ysala4 : aztraz = azis : longitraz = Math.Abs(dista)
                                analiza_recta()
                                xa2 = xsal : ya2 = ysal
                            End If
                            If dista > 0 Then
                                azis = azitra + 100
                                If azis > 400 Then azis = azis - 400
                                pktraz = 0 : xtraz = xsala4 : ytraz = ysala4 : aztraz = azis : longitraz = Math.Abs(dista)
                                analiza_recta()
                                xa2 = xsal : ya2 = ysal
                            End If
                        Else
                            xa2 = 0 : ya2 = 0 'al no tener planta, ponemos coord. planta=0
                        End If
                        aux1 = Format(pk, "0.000") : rutpunto(aux1)
                        aux4 = "" : aux11 = Mid(aux1, 1, Len(aux1) - 4) : aux12 = Mid(aux1, Len(aux1) - 3, 4)
                        If Len(aux11) > 3 Then aux4 = Mid(aux11, 1, Len(aux11) - 3) + "+" + Mid(aux11, Len(aux11) - 2, 3)
                        If Len(aux11) = 3 Then aux4 = "0+" + aux11
                        If Len(aux11) = 2 Then aux4 = "0+0" + aux11
                        If Len(aux11) = 1 Then aux4 = "0+00" + aux11
                        aux1 = aux4 + aux12 : a3 = Format(secota2, "####0.000") : rutpunto(a3)
                        aux9 = Format(dista, "####0.000") : rutpunto(aux9)
                        aux3 = Format(xa2, "####0.000") : rutpunto(aux3) : aux5 = Format(ya2, "####0.000") : rutpunto(aux5)
                        While Len(aux1) < 11 : aux1 = " " + aux1 : End While
                        While Len(aux9) < 14 : aux9 = " " + aux9 : End While
                        While Len(a3) < 14 : a3 = " " + a3 : End While
                        While Len(aux3) < 14 : aux3 = " " + aux3 : End While
                        While Len(aux5) < 14 : aux5 = " " + aux5 : End While
                        ' Only the first point of a section carries the chainage and the Nivel 1
                        ' label. The chainage padded to 11 characters plus the 15-character label
                        ' give a 26-character lead; later rows start with a run of spaces instead.
                        If j = i + 1 Then
                            aux2 = aux1 + "       Nivel  1" + aux3 + aux5 + aux9 + a3 + a3 + "  0.000"
                            PrintLine(numfichasc2, aux2)
                        End If
                        If j <> i + 1 Then
                            aux2 = "                          " + aux3 + aux5 + aux9 + a3 + a3 + "  0.000"
                            PrintLine(numfichasc2, aux2)
                        End If
                    Next j
                End If
            Next
            ' Closes the listing and both record files, including the plan record file that the
            ' plan block left open.
            FileClose(numfichasc2)
            FileClose(numfichmediosecc)
            FileClose(numfichmedio)
        End If
    End Sub

End Class
