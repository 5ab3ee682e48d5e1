' Imports cross-section data from a tab-separated text file into the random-access file
' intermedio.mse, then gives each section a grade elevation computed from the vertical alignment
' records in intermedio.maz, and finally lists the sections in ToolComboPK and localpk. The method
' makes three passes over record range 4 to ct: parsing writes one header record per station
' followed by its point records, the grade pass rewrites each header's secota, and the listing
' pass fills the combo, localpk and the track bar range. It relies on shared state set elsewhere:
' the input path nomseccion2tot, the folder direccionbase and the vertical record count
' totmedioalza. The .mse file is left open, its number is stored in numfichmedio, and
' ToolPrimerPerfil is then clicked.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub modelo_CARTOMAP()

        Dim pkt As Double
        Dim mas As Double
        Dim an As String
        Dim pkant, cotat, anchot, zt As Double
        Dim regismediosecc As regismediosecc
        Dim regismedioalza As regismedioalza
        ' Holds the tab-separated fields of the current line from slot 1 onward; only slots 1 to 9
        ' are cleared for each line, so a missing field reads as empty, while an empty field
        ' between two tabs becomes "0".
        Dim lineas(15) As String
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input)
        ' Both random files use the length of their record structure as record length, so FileGet
        ' and FilePut below address whole records by number.
        Dim longit2 As Integer = Len(regismediosecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\" & "intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longit2)

        Dim longit3 As Integer = Len(regismedioalza)
        Dim numfmedio = FreeFile()
        FileOpen(numfmedio, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longit3)

        ' Record 1 is stamped with sepk 9; section data starts at record 4 because ct starts at 3
        ' and is incremented before each FilePut, which is why every later pass reads from 4 to
        ' ct.
        regismediosecc.sepk = 9
        FilePut(numfichmediosecc, regismediosecc, 1)
        Dim linea As String
        Dim ct As Integer = 3
        Dim totreg As Integer = 0
        Dim numpun As Integer = 0
        Dim numreg As Integer = 0
        Dim ramasec As Integer
        Dim pkant1 As Double
        ' Starts as "antigua" and switches for good to "V7" once any line contains "Tramo" or
        ' "Anchura" in any letter case; the format decides which columns hold distance and
        ' elevation.
        Dim tipo As String = "antigua"
        Dim caracter As String
        Dim num As Integer
        Do
            Dim i As Integer
            For i = 1 To 9
                lineas(i) = ""
            Next
            linea = LineInput(numfichasc)
            totreg += 1
            Dim largo As Integer = Len(linea)
            ' The first line of the file is never parsed.
            If totreg = 1 Then
            Else

                If Len(Trim(linea)) = 0 Then GoTo x
                If InStr(1, linea, "Tramo", vbTextCompare) <> 0 Or
                InStr(1, linea, "Anchura", vbTextCompare) <> 0 Then tipo = "V7"
                Dim letra As Integer = Asc(Mid(linea, 1, 1))
                ' Lines whose first character after trimming spaces is neither a tab nor a digit,
                ' such as text headings, are skipped.
                If Asc(Mid(Trim(linea), 1, 1)) <> 9 And
                Asc(Mid(Trim(linea), 1, 1)) <> 32 And
                (Asc(Mid(Trim(linea), 1, 1)) < 48 Or Asc(Mid(Trim(linea), 1, 1)) > 57) Then
                    GoTo x
                End If
                If largo = 0 Then GoTo act

                ' Splits the line on tabs. Example: "12+340", tab, tab, "5.2" gives lineas(1) =
                ' "12+340", lineas(2) = "0", lineas(3) = "5.2", because a tab that directly
                ' follows another tab records a zero field.
                i = 1
                Dim k As Integer = 0
                Dim cadena As String = ""
                Dim anterior As Integer = 0
                Do
                    caracter = Mid(linea, i, 1)
                    num = Asc(caracter)
                    If num = 9 And anterior = 9 Then
                        k += 1
                        lineas(k) = "0"
                    End If
                    anterior = num
                    If num = 9 Then
                        i += 1
                    Else
                        k += 1
' Collects one field's characters until a tab or the end of the line; on a tab it returns to the
' outer loop without advancing i, so the outer loop sees that tab and steps over it.
AA:
                        caracter = Mid(linea, i, 1)
                        num = Asc(caracter)
                        If num = 9 Then
                            cadena = ""
                        Else
                            anterior = num
                            cadena = cadena & caracter
                            lineas(k) = cadena
                            i += 1
                            If i <= largo Then GoTo AA
                        End If
                    End If
                Loop Until i > largo

                ' Each of the first nine fields goes through rutpunto before any Val conversion
                ' below.
                For i = 1 To 9
                    rutpunto(lineas(i))
                Next
                If tipo = "antigua" Then
                    ' A station line is one whose first field has a '+' as its second or third
                    ' character, such as "1+200" or "12+340".
                    If Mid(lineas(1), 2, 1) = "+" Or Mid(lineas(1), 3, 1) = "+" Then

                        ' The layout is chosen only on station lines: fields 4 to 8 all present
                        ' means the station line also carries the first point (ramasec 1), all
                        ' missing means it carries only the PK (ramasec 2), and a mix keeps the
                        ' previous choice.
                        If Trim(lineas(4)) <> "" And
                           Trim(lineas(5)) <> "" And
                           Trim(lineas(6)) <> "" And
                           Trim(lineas(7)) <> "" And
                           Trim(lineas(8)) <> "" Then ramasec = 1
                        If Trim(lineas(4)) = "" And
                           Trim(lineas(5)) = "" And
                           Trim(lineas(6)) = "" And
                           Trim(lineas(7)) = "" And
                           Trim(lineas(8)) = "" Then ramasec = 2
                    End If
                    If ramasec = 1 Then
                        If Mid(lineas(1), 2, 1) = "+" Or Mid(lineas(1), 3, 1) = "+" Then
                            ' Before a new section starts, the previous header (record numreg) is
                            ' reread and its senumpun is set to the point count gathered since;
                            ' numreg is 0 only before the first station.
                            If numreg <> 0 Then
                                FileGet(numfichmediosecc, regismediosecc, numreg)
                                regismediosecc.senumpun = numpun
                                FilePut(numfichmediosecc, regismediosecc, numreg)
                                numpun = 0
                            End If
                            Dim cadena1 = lineas(1)
                            Dim posi As Integer
                            Dim k1 As Integer
                            ' Uses the last '+' in the field; removing it and applying Val turns
                            ' "12+340" into 12340.
                            For k1 = 1 To Len(cadena1)
                                If Mid(cadena1, k1, 1) = "+" Then posi = k1
                            Next
                            Dim primera As String = Mid(cadena1, 1, posi - 1)
                            Dim segunda As String = Mid(cadena1, posi + 1, Len(cadena1) - posi)
                            Dim cadena2 As String = primera & segunda
                            pkt = Val(cadena2)
                            regismediosecc.sepk = pkt
                            regismediosecc.secota = 0
                            ' Header record: sepk is the PK and senumpun a nonzero provisional
                            ' count; the later passes recognise headers only by a nonzero
                            ' senumpun, and every point record in this method writes 0 there.
                            regismediosecc.senumpun = 1
                            regismediosecc.sedista = 0
                            regismediosecc.secodig = ""
                            ct += 1
                            FilePut(numfichmediosecc, regismediosecc, ct)
                            numreg = ct
                            ' In this layout the station line's own point takes distance from
                            ' field 5 and elevation from field 7, one column right of ordinary
                            ' point lines.
                            regismediosecc.sepk = 0
                            regismediosecc.secota = Val(lineas(7))
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = Val(lineas(5))
                            regismediosecc.secodig = ""
                            ct += 1
                            FilePut(numfichmediosecc, regismediosecc, ct)
                            numpun = 1
                        Else
                            ' Ordinary point line in layout 1: distance from field 4, elevation
                            ' from field 6.
                            regismediosecc.sepk = 0
                            regismediosecc.secota = Val(lineas(6))
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = Val(lineas(4))
                            regismediosecc.secodig = ""
                            ct += 1
                            FilePut(numfichmediosecc, regismediosecc, ct)
                            numpun += 1
                        End If

                    End If
                    If ramasec = 2 Then
                        If Mid(lineas(1), 2, 1) = "+" Or Mid(lineas(1), 3, 1) = "+" Then
                            If numreg <> 0 Then
                                FileGet(numfichmediosecc, regismediosecc, numreg)
                                regismediosecc.senumpun = numpun
                                FilePut(numfichmediosecc, regismediosecc, numreg)
                                numpun = 0
                            End If
                            Dim cadena1 = lineas(1)
                            Dim posi As Integer
                            Dim k1 As Integer
                            For k1 = 1 To Len(cadena1)
                                If Mid(cadena1, k1, 1) = "+" Then posi = k1
                            Next
                            Dim primera As String = Mid(cadena1, 1, posi - 1)
                            Dim segunda As String = Mid(cadena1, posi + 1, Len(cadena1) - posi)
                            Dim cadena2 As String = primera & segunda
                            pkt = Val(cadena2)
                            regismediosecc.sepk = pkt
                            regismediosecc.secota = 0
                            ' Here the header starts with count 0, so a section that gets no point
                            ' lines keeps senumpun 0 and is passed over like a point record in the
                            ' grade and listing passes.
                            regismediosecc.senumpun = 0
                            regismediosecc.sedista = 0
                            regismediosecc.secodig = ""
                            ct += 1
                            FilePut(numfichmediosecc, regismediosecc, ct)
                            numreg = ct
                            numpun = 0
                        Else
                            ' Point lines in layout 2 take distance from field 3 and elevation
                            ' from field 5.
                            If numpun = 0 Then
                                regismediosecc.sepk = 0
                                regismediosecc.secota = Val(lineas(5))
                                regismediosecc.senumpun = 0
                                regismediosecc.sedista = Val(lineas(3))
                                regismediosecc.secodig = ""
                            Else
                                regismediosecc.sepk = 0
                                regismediosecc.secota = Val(lineas(5))
                                regismediosecc.senumpun = 0
                                regismediosecc.sedista = Val(lineas(3))
                                regismediosecc.secodig = ""
                            End If
                            ct += 1
                            FilePut(numfichmediosecc, regismediosecc, ct)
                            numpun += 1
                        End If
                    End If
                End If
                ' V7 has the same header-plus-first-point shape as layout 1 with columns shifted:
                ' the station line's point uses fields 6 and 9, other point lines fields 5 and 8.
                If tipo = "V7" Then
                    If Mid(lineas(1), 2, 1) = "+" Or Mid(lineas(1), 3, 1) = "+" Then
                        If numreg <> 0 Then
                            FileGet(numfichmediosecc, regismediosecc, numreg)
                            regismediosecc.senumpun = numpun
                            FilePut(numfichmediosecc, regismediosecc, numreg)
                            numpun = 0
                        End If
                        Dim cadena1 = lineas(1)
                        Dim posm As Integer
                        Dim k1 As Integer
                        For k1 = 1 To Len(cadena1)
                            If Mid(cadena1, k1, 1) = "+" Then posm = k1
                        Next
                        Dim primera As String = Mid(cadena1, 1, posm - 1)
                        Dim segunda As String = Mid(cadena1, posm + 1, Len(cadena1) - posm)
                        Dim cadena2 As String = primera & segunda
                        pkt = Val(cadena2)
                        regismediosecc.sepk = pkt
                        regismediosecc.secota = 0
                        regismediosecc.senumpun = 1
                        regismediosecc.sedista = 0
                        regismediosecc.secodig = ""
                        ct += 1
                        FilePut(numfichmediosecc, regismediosecc, ct)
                        numreg = ct
                        regismediosecc.sepk = 0
                        regismediosecc.secota = Val(lineas(9))
                        regismediosecc.senumpun = 0
                        regismediosecc.sedista = Val(lineas(6))
                        regismediosecc.secodig = ""
                        ct += 1
                        FilePut(numfichmediosecc, regismediosecc, ct)
                        numpun = 1
                    Else
                        regismediosecc.sepk = 0
                        regismediosecc.secota = Val(lineas(8))
                        regismediosecc.senumpun = 0
                        regismediosecc.sedista = Val(lineas(5))
                        regismediosecc.secodig = ""
                        ct += 1
                        FilePut(numfichmediosecc, regismediosecc, ct)
                        numpun += 1
                    End If
                End If
            End If
x:

        Loop Until EOF(numfichasc)
        FileClose(numfichasc)


        ' Writes the count for the last section, which no later station line would finalise.
        If numreg <> 0 Then
            FileGet(numfichmediosecc, regismediosecc, numreg)
            regismediosecc.senumpun = numpun
            FilePut(numfichmediosecc, regismediosecc, numreg)
            numpun = 0
        End If
act:
        Dim flagaviso As Boolean = True
        Dim avisocota As Boolean = False
        Dim tocado As Double
        Dim obtbasedesdemedio As Double
        Dim obtbasetotaldesdemedio As Double
        Dim bpk, bcota, blong, benen, bensa, binis, bfi, pendte As Double
        Dim hdila, TC, hexcav, htalud0 As Double
        Dim bpk2, bcota2, binis2, dcota As Double
        ' Records 4 and totmedioalza of the .maz file give the first and last vertex PK, the range
        ' in which a grade can be computed; with totmedioalza 0 neither is read.
        If totmedioalza <> 0 Then
            FileGet(numfmedio, regismedioalza, 4)
            obtbasedesdemedio = regismedioalza.apk
        End If

        If totmedioalza <> 0 Then
            FileGet(numfmedio, regismedioalza, totmedioalza)
            obtbasetotaldesdemedio = regismedioalza.apk
        End If
        For i As Integer = 4 To ct
            FileGet(numfichmediosecc, regismediosecc, i)
            pkant = regismediosecc.sepk
            cotat = regismediosecc.secota
            zt = regismediosecc.senumpun
            anchot = regismediosecc.sedista
            an = regismediosecc.secodig

            pkant1 = pkant
            ' Only header records get a grade; tocado replaces the header's secota, while point
            ' records keep the elevations read from the file.
            If zt <> 0 Then
                If totmedioalza = 0 Then tocado = 9999
                If totmedioalza <> 0 Then
                    ' A PK before the first or after the last vertex gets 9999 and sets the
                    ' warning shown after the loop; the search below can still overwrite that
                    ' value.
                    If pkant1 < obtbasedesdemedio Or pkant1 > obtbasetotaldesdemedio Then
                        avisocota = True
                        If flagaviso = True Then
                            tocado = 9999
                        Else
                            tocado = 8888
                        End If
                    End If
                    ' Searches the vertex records in order and stops at the first one whose
                    ' stretch from apkinitram to apkfintram, or the gap after it, contains the PK.
                    For f As Integer = 4 To totmedioalza
                        FileGet(numfmedio, regismedioalza, f)
                        bpk = regismedioalza.apk
                        bcota = regismedioalza.acota
                        blong = regismedioalza.alongi
                        benen = regismedioalza.apenentra
                        bensa = regismedioalza.apensale
                        binis = regismedioalza.apkinitram
                        bfi = regismedioalza.apkfintram
                        ' pendte only serves as a zero test: a nonzero curve length means a
                        ' parabolic curve, zero means a sharp vertex.
                        If blong = 0 Then pendte = 0 Else pendte = blong / (bensa - benen)

                        If binis <= pkant1 And pkant1 <= bfi Then
                            If binis = pkant1 And bfi = pkant1 Then tocado = bcota
                            ' Sharp vertex: extend the tangent from the vertex, with the exit
                            ' grade after it and the entry grade before it. Example: bcota 100,
                            ' bpk 1000, bensa 2, PK 1050 gives 100 + 50 × 0.02 = 101.
                            If pendte = 0 Then
                                If pkant1 > bpk Then
                                    tocado = bcota + (pkant1 - bpk) * (bensa / 100)
                                Else
                                    tocado = bcota + (pkant1 - bpk) * (benen / 100)
                                End If
                            End If

                            ' Parabolic curve measured from its start: htalud0 is the start
                            ' elevation, hdila the change along the entry tangent and hexcav the
                            ' parabolic offset. Example: bcota 100, binis 900, blong 200, benen
                            ' -1, bensa 1, PK 950 gives htalud0 101, hdila -0.5, TC 10000, hexcav
                            ' 0.125, so 100.625.
                            If pendte <> 0 Then
                                xp = pkant1 - binis
                                hdila = xp * (benen / 100)
                                TC = blong / ((bensa - benen) / 100)
                                hexcav = xp * xp / (2 * TC)
                                htalud0 = bcota - benen / 100 * (blong / 2)
                                tocado = htalud0 + hdila + hexcav
                            End If
                            Exit For
                        End If
                        ' Between the end of this vertex's stretch and the start of the next, the
                        ' grade is the straight line joining both vertices. Example: vertices
                        ' (1000, 100) and (1500, 110), PK 1200 gives 100 + 0.02 × 200 = 104.
                        If f < totmedioalza Then
                            FileGet(numfmedio, regismedioalza, f + 1)
                            bpk2 = regismedioalza.apk
                            bcota2 = regismedioalza.acota
                            binis2 = regismedioalza.apkinitram
                            If bfi <= pkant1 And pkant1 <= binis2 Then
                                dcota = (bcota2 - bcota) / (bpk2 - bpk)
                                tocado = bcota + dcota * (pkant1 - bpk)
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' The record is reread because only local copies of its fields were kept; secota
                ' is the only field changed.
                FileGet(numfichmediosecc, regismediosecc, i)
                regismediosecc.secota = tocado
                FilePut(numfichmediosecc, regismediosecc, i)
            End If

        Next
        ' At most one warning, after all sections, if any PK lay outside the vertex range.
        If avisocota = True Then mensaje(frase22, "A", frase0, respuesta)
        FileClose(numfmedio)

        ' The .mse file stays open and its number is kept in numfichmedio, while the .maz file has
        ' just been closed.
        numfichmedio = numfichmediosecc
        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18
        ToolComboPK.Items.Clear()

        ' posimat counts listed sections; localpk row n keeps the header's record number, PK,
        ' grade elevation and point count for the nth combo item.
        posimat = 0

        For j As Integer = 4 To ct
            FileGet(numfichmediosecc, regismediosecc, j)
            pkt = regismediosecc.sepk
            cotarasan = regismediosecc.secota
            mas = regismediosecc.senumpun
            If mas <> 0 Then
                ToolComboPK.Items.Add(pkt)
                posimat += 1
                localpk(posimat, 0) = j
                localpk(posimat, 1) = pkt
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = mas
            End If

        Next

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' One track bar position per listed section, from 0 to posimat - 1.
        TrackBar1.Maximum = posimat - 1
        ' Clicks the first-profile button once loading is done.
        ToolPrimerPerfil.PerformClick()


    End Sub
End Class
