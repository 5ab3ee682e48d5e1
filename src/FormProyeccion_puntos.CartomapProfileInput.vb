' Reads a vertical profile exported as a text table and turns it into the form's list of profile
' elements. Each data row of the file named by nomalzatot becomes one record in the random-access
' scratch file intermedio.maz under direccionbase, starting at record 4. Several in-place passes
' then rewrite those records: they drop collinear points, merge paired curve rows into one vertex,
' chain entry and exit grades, fill tangent start and end stations and fix the sign of each curve
' parameter. Only when every pass succeeds are the records copied into alistalza and counted in
' totejealza; too few rows sets finalizar, and a mismatched curve pair ends with a message and no
' list.
Option Explicit On

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

#Region "alzadoCARTOMAP"
    ''' <summary>
    ''' Does nothing unless Checkalzado is ticked and nomalzatot is not blank after trimming.
    ''' </summary>
    Private Sub entra_alzado_CARTOMAP()
        If Checkalzado.Checked = True And Trim(nomalzatot) <> "" Then
            Dim kcota1, kcota2, kcota3, kcota4, kv1, kv2, kv4, el1, kvfin As Double
            Dim akv2, akv3, pend1, pend3, lemas, penentra, pensale As Double
            Dim ccc As Integer
            Dim altura(10) As String
            Dim kotaxtot, kotaytot As Double
            Dim lx1, lx2, lx3, lxu2, lxu3 As Double
            Dim hasta1, pospunto As Integer
            Dim cad As String
            Dim cadena As String
            Dim aa As Integer
            Dim a, c As Integer
            Dim fa, fb, fj As Integer
            '----------------------ARREGLO----------------------XVC fichero con exportador--------------------------------------
            '----------------------Y AQUI SOLO EXPORTADOR--------------------------------------
            Dim as1, as2, cadauxpostpunto, cadauxpunto, cadaux As String
            Dim versalzado2 As String
            Dim apk1, apk2, apk3 As Double
            Dim idato As Integer
            Dim alzado11 As Modul_variables.regismedioalza
            Dim tet As Integer
            Dim fichaalzado As Integer
            alzado11 = Nothing
            'ABRE ALZADO

            fichaalzado = FreeFile()
            FileOpen(fichaalzado, nomalzatot, OpenMode.Input)
            ' The record length comes from the structure, so every FilePut and FileGet on the
            ' scratch file uses fixed-size slots addressed by record number.
            tet = Len(alzado11)
            aa = FreeFile()
            FileOpen(aa, direccionbase & "\intermedio.maz", OpenMode.Random,
                     OpenAccess.ReadWrite, , tet)
            ' Record 1 is written first with apk set to 9 and is not read back in this routine;
            ' rows start at record 4 because idato starts at 3 and is raised before each write.
            alzado11.apk = 9
            FilePut(aa, alzado11, 1)

            'HAY QUE TRANSFORMAR EL FICHERO DEL ALZADO. QUE VIENE EN COTAS, + O -, A COTA
            'PASAMOS ESTA COTA ABSOLUTA

            versalzado2 = "antigua"
            idato = 3
            a = 0
            Do
                cad = LineInput(fichaalzado)
                cad = Trim(cad)
                ' Once any line contains "Longitud" (any case), all later rows are read with the
                ' V7 column layout; rows read before it keep the older layout.
                If (InStr(1, cad, "Longitud", CompareMethod.Text)) Then
                    versalzado2 = "V7"
                End If
                a = a + 1
                hasta1 = Len(cad)
                If hasta1 = 0 Then GoTo etiqleesc2
                ' Empty lines and lines whose first character is not a digit 0-9 (codes 48 to 57)
                ' are treated as headers; the jump still clears altura for the next line.
                If (Asc(Mid(cad, 1, 1)) < 48) Or (Asc(Mid(cad, 1, 1)) > 57) Then GoTo etiqleesc2
                fb = 1
                fj = 0
                cadauxpunto = ""
                ' Splits the line into tokens on spaces, commas and any character below code 33,
                ' storing token n in altura(n) from 1 up; for "1+200, 35.2 0.5" this gives
                ' altura(1) "1+200", altura(2) "35.2", altura(3) "0.5".
                Do
                    cadauxpostpunto = Mid(cad, fb, 1)
                    ccc = Asc(cadauxpostpunto)
                    If (cadauxpostpunto = " ") Or (cadauxpostpunto = ",") Or (ccc < 33) Then
                        fb = fb + 1
                        If fb <= hasta1 Then Continue Do
                    Else
                        fj = fj + 1
etiquetaletp2:
                        cadauxpostpunto = Mid(cad, fb, 1)
                        ccc = Asc(cadauxpostpunto)
                        If (cadauxpostpunto = " ") Or (cadauxpostpunto = ",") Or (ccc < 33) Then
                            cadauxpunto = ""
                            ' Goes back to the outer check, which sees the separator and steps
                            ' past it before a new token starts.
                            Continue Do
                        End If
                        cadauxpunto = cadauxpunto + cadauxpostpunto
                        altura(fj) = cadauxpunto
                        fb = fb + 1
                        If fb <= hasta1 Then GoTo etiquetaletp2
                    End If
                    Exit Do
                Loop
                '------------antes de rutpunto pasarle una cadena de pto decimales exactos
                '-------------y que no quepan puntos unidades y decimales a la vez
                apk2 = 0
                kcota2 = 0
                lx2 = 0
                penentra = 0
                pensale = 0
                kotaxtot = 0
                kotaytot = 0

                ' The first six columns go through rutpunto before any Val conversion.
                For c = 1 To 6
                    Call rutpunto(altura(c))
                Next c

                cadena = altura(1)


                ' The station is read by removing the last "+" and joining both sides: "1+234.5"
                ' gives "1234.5", so apk2 is 1234.5; with no "+", pospunto stays 0, as1 is empty
                ' and as2 is the whole string.
                pospunto = 0
                For c = 1 To Len(cadena)
                    If Mid(cadena, c, 1) = "+" Then pospunto = c
                Next c
                as1 = Mid(cadena, 1, Math.Max(pospunto - 1, 0))
                as2 = Mid(cadena, pospunto + 1, Len(cadena) - pospunto)
                cadaux = as1 + as2
                apk2 = Val(cadaux)
                '-------------------------------------------------------------
                If versalzado2 = "antigua" Then
                    ' Older layout: every data row becomes a record, with cota from column 3,
                    ' grade from column 5 and curve parameter from column 6.
                    idato = idato + 1
                    alzado11.apk = apk2
                    alzado11.acota = Val(altura(3))
                    alzado11.akv = Val(altura(6))
                    alzado11.alongi = 0
                    alzado11.apenentra = Val(altura(5))
                    alzado11.apensale = 0
                    alzado11.apkinitram = 0
                    alzado11.apkfintram = 0
                    alzado11.columna1 = altura(6)
                    alzado11.columna2 = ""
                    alzado11.columna3 = ""

                    FilePut(aa, alzado11, idato)
                End If
                '--------------------------------------------------------------
                If versalzado2 = "V7" Then
                    ' V7 layout: cota from column 5, grade from column 7, curve parameter from
                    ' column 9. Only rows with a non-zero column 8 are written, but the last data
                    ' row's values are kept for the final record after the loop.
                    apk1 = apk2
                    kcota1 = Val(altura(5))
                    kvfin = Val(altura(9))
                    kv1 = Val(altura(7))
                    'cambiar cota
                    If Val(altura(8)) <> 0 Then

                        idato = idato + 1
                        alzado11.apk = apk2
                        alzado11.acota = Val(altura(5))
                        alzado11.akv = Val(altura(9))
                        alzado11.alongi = 0
                        alzado11.apenentra = Val(altura(7))
                        alzado11.apensale = 0
                        alzado11.apkinitram = 0
                        alzado11.apkfintram = 0
                        alzado11.columna1 = altura(9)
                        alzado11.columna2 = ""
                        alzado11.columna3 = ""


                        FilePut(aa, alzado11, idato)

                    End If

                End If
etiqleesc2:
                For c = 1 To 10
                    altura(c) = ""
                Next c

            Loop Until EOF(fichaalzado)
            ' In V7 the last data row is always appended, so the profile ends at the file's last
            ' station.
            If versalzado2 = "V7" Then
                idato = idato + 1

                alzado11.apk = apk1
                alzado11.acota = kcota1
                alzado11.akv = kvfin
                alzado11.alongi = 0
                alzado11.apenentra = kv1
                alzado11.apensale = 0
                alzado11.apkinitram = 0
                alzado11.apkfintram = 0
                alzado11.columna1 = kvfin
                alzado11.columna2 = ""
                alzado11.columna3 = ""
                FilePut(aa, alzado11, idato)
            End If

            ' idato below 4 means no row reached record 4: the user is warned, both files are
            ' closed and finalizar is set.
            If idato < 4 Then
                mensaje(frase25, "A", frase0, respuesta)
                FileClose(fichaalzado)
                FileClose(aa)
                finalizar = True
                Exit Sub
            End If
            ' First pass drops straight-through points with no curve: for stations 100, 200, 300
            ' at cotas 10, 12, 14, both grades are 2 percent, so the middle record is removed if
            ' its akv is 0.
            For c = 5 To (idato - 1)
                FileGet(aa, alzado11, c - 1)
                apk1 = alzado11.apk
                kcota1 = alzado11.acota
                FileGet(aa, alzado11, c)
                apk2 = alzado11.apk
                kcota2 = alzado11.acota
                akv2 = alzado11.akv
                FileGet(aa, alzado11, c + 1)
                apk3 = alzado11.apk
                kcota3 = alzado11.acota
                kv1 = (kcota2 - kcota1) / (apk2 - apk1) * 100
                kv2 = (kcota3 - kcota2) / (apk3 - apk2) * 100
                If Math.Round(kv1, 2) = Math.Round(kv2, 2) And akv2 = 0 Then
                    For fa = c + 1 To idato
                        FileGet(aa, alzado11, fa)
                        FilePut(aa, alzado11, fa - 1)

                    Next fa
                    ' Later records are shifted down one slot and c is stepped back, so the record
                    ' that now sits at c is tested against its new neighbours.
                    idato = idato - 1
                    c = c - 1
                End If
            Next c

            ' Second pass turns each record into a vertex with entry grade apenentra, exit grade
            ' apensale, curve parameter akv and curve length alongi; kv4 carries the previous
            ' vertex's exit grade forward.
            For c = 4 To (idato - 1)
                FileGet(aa, alzado11, c - 1)
                apk1 = alzado11.apk
                kcota1 = alzado11.acota
                pend1 = alzado11.apenentra
                FileGet(aa, alzado11, c)
                apk2 = alzado11.apk
                kcota2 = alzado11.acota
                el1 = alzado11.apenentra
                akv2 = alzado11.akv
                FileGet(aa, alzado11, c + 1)
                apk3 = alzado11.apk
                kcota3 = alzado11.acota
                pend3 = alzado11.apenentra
                akv3 = alzado11.akv

                ' The first record is the profile start. With no curve it only leaves on its own
                ' grade. The end check below closes the profile when the next record is the last.
                If c = 4 Then
                    ' The first vertex with no curve has no entry grade and leaves on its own
                    ' grade column.
                    If akv2 = 0 Then
                        FileGet(aa, alzado11, c)
                        alzado11.apk = apk2
                        alzado11.acota = kcota2
                        alzado11.akv = 0
                        alzado11.alongi = 0
                        alzado11.apenentra = 0
                        alzado11.apensale = el1
                        alzado11.apkinitram = 0
                        alzado11.apkfintram = 0
                        FilePut(aa, alzado11, c)
                        kv4 = el1
                    End If
                    If akv2 <> 0 Then
                        ' A curve is given as two rows, its start and its end, with the same kv,
                        ' or the end row with kv 0; any other pairing shows frase26 and jumps to
                        ' fuera, leaving alistalza unfilled and finalizar unset.
                        If akv2 <> akv3 And akv3 <> 0 Then
                            mensaje(frase26, "A", frase0, respuesta)
                            FileClose(fichaalzado)
                            FileClose(aa)
                            GoTo fuera
                        End If
                        ' Merges the pair into one vertex at the middle of the curve: start at
                        ' 1000 with cota 50 and grade 2, end at 1100, gives length 100, vertex at
                        ' 1050 and cota 50 + 50 × 0.02 = 51; the exit grade is the end row's
                        ' grade.
                        lx2 = apk3 - apk2
                        apk2 = apk2 + lx2 / 2
                        kcota2 = kcota2 + lx2 / 2 * (el1 / 100)
                        FileGet(aa, alzado11, c)
                        alzado11.apk = apk2
                        alzado11.acota = kcota2
                        alzado11.akv = akv2
                        alzado11.alongi = lx2
                        alzado11.apenentra = el1
                        alzado11.apensale = pend3
                        alzado11.apkinitram = 0
                        alzado11.apkfintram = 0
                        FilePut(aa, alzado11, c)
                        kv4 = pend3
                        ' The curve's end row is removed by shifting later records down, unless it
                        ' is already the last record.
                        If c < idato - 1 Then
                            For fa = c + 2 To idato
                                FileGet(aa, alzado11, fa)
                                FilePut(aa, alzado11, fa - 1)
                            Next fa
                            idato = idato - 1
                        End If

                    End If

                End If
                '******************************************************************************
                If c <> 4 Then
                    If akv2 <> 0 Then
                        If akv2 <> akv3 And akv3 <> 0 Then
                            mensaje(frase26, "A", frase0, respuesta)
                            FileClose(fichaalzado)
                            FileClose(aa)
                            GoTo fuera
                        End If
                        lx2 = apk3 - apk2
                        apk2 = apk2 + lx2 / 2
                        kcota2 = kcota2 + lx2 / 2 * (el1 / 100)
                        FileGet(aa, alzado11, c)
                        alzado11.apk = apk2
                        alzado11.acota = kcota2
                        alzado11.akv = akv2
                        alzado11.alongi = lx2
                        alzado11.apenentra = el1
                        alzado11.apensale = pend3
                        alzado11.apkinitram = 0
                        alzado11.apkfintram = 0
                        FilePut(aa, alzado11, c)
                        kv4 = pend3
                        If c < idato - 1 Then
                            For fa = c + 2 To idato
                                FileGet(aa, alzado11, fa)
                                FilePut(aa, alzado11, fa - 1)
                            Next fa
                            idato = idato - 1
                        End If

                    End If
                    'ATENCION ANTERIORMENTE ES UN GOTO DONDE SALTA SI KV2<>0
                    If akv2 = 0 Then
                        lx2 = 0
                        kcota4 = el1
                        el1 = kv4

                        FileGet(aa, alzado11, c)
                        alzado11.apk = apk2
                        alzado11.acota = kcota2
                        alzado11.akv = 0
                        alzado11.alongi = lx2
                        alzado11.apenentra = el1
                        alzado11.apensale = kcota4
                        alzado11.apkinitram = 0
                        alzado11.apkfintram = 0
                        FilePut(aa, alzado11, c)
                        kv4 = kcota4
                    End If
                End If
                ' Closes the profile at the last record: it enters on kv4 and has no exit grade or
                ' curve. The jump is needed because the For bound was set when the loop began,
                ' while idato can shrink during it.
                If c = idato - 1 Then
                    el1 = kv4
                    FileGet(aa, alzado11, c + 1)
                    alzado11.alongi = 0
                    alzado11.apenentra = el1
                    alzado11.apensale = 0
                    alzado11.apkinitram = 0
                    alzado11.apkfintram = 0
                    FilePut(aa, alzado11, c + 1)
                    GoTo binterpola
                End If

            Next c
binterpola:
            ' Third pass sets each record's tangent span: a curved vertex at 1050 with length 100
            ' gets 1000 to 1100, while a plain vertex runs from the previous curve's end, or its
            ' own station, to the next curve's start, or the next station.
            For c = 4 To (idato - 1)
                If c > 4 Then
                    FileGet(aa, alzado11, c - 1)
                    apk1 = alzado11.apk
                    lx1 = alzado11.alongi
                    lemas = alzado11.apkfintram
                End If
                FileGet(aa, alzado11, c + 1)


                apk3 = alzado11.apk
                lx3 = alzado11.alongi
                FileGet(aa, alzado11, c - 1)
                apk1 = alzado11.apk
                lx1 = alzado11.alongi
                FileGet(aa, alzado11, c)
                apk2 = alzado11.apk
                kcota2 = alzado11.acota
                lx2 = alzado11.alongi

                If c = 4 Then
                    If lx2 = 0 Then
                        lxu2 = apk2
                        If lx3 = 0 Then
                            lxu3 = apk3
                        Else
                            lxu3 = apk3 - lx3 / 2
                        End If
                    End If
                    If lx2 <> 0 Then
                        lxu2 = apk2 - lx2 / 2
                        lxu3 = apk2 + lx2 / 2
                    End If
                End If

                If (c <> 4) Then
                    If lx2 = 0 Then

                        If lx1 = 0 Then
                            lxu2 = apk2
                        End If
                        If lx1 <> 0 Then
                            lxu2 = apk1 + lx1 / 2
                        End If
                        If lx3 = 0 Then
                            lxu3 = apk3
                        End If
                        If lx3 <> 0 Then
                            lxu3 = apk3 - lx3 / 2
                        End If
                    End If
                    If lx2 <> 0 Then
                        lxu2 = apk2 - lx2 / 2
                        lxu3 = apk2 + lx2 / 2
                    End If
                End If
                FileGet(aa, alzado11, c)
                alzado11.apkinitram = lxu2
                alzado11.apkfintram = lxu3
                FilePut(aa, alzado11, c)
            Next c
            ' The last record's span runs from the previous record's end to its own station; with
            ' a single record the loop never runs, so lxu3 is still 0.
            FileGet(aa, alzado11, idato)
            alzado11.apkinitram = lxu3
            alzado11.apkfintram = alzado11.apk
            FilePut(aa, alzado11, idato)
            '
            'toca girar antes de poner en alzado.maz
            For c = 4 To idato
                FileGet(aa, alzado11, c)
                akv2 = alzado11.akv
                penentra = alzado11.apenentra
                pensale = alzado11.apensale
                lx2 = alzado11.alongi
                If lx2 <> 0 Then
                    If ((akv2 < 0 And pensale - penentra > 0) Or (akv2 > 0 And pensale - penentra < 0)) Then

                        alzado11.akv = -akv2
                        FilePut(aa, alzado11, c)

                    End If
                End If
            Next c
            ' The list is filled only when at least two records remain; totejealza restarts at 0,
            ' but alistalza is not emptied here, so entries are added after any already in it.
            If idato > 4 Then
                totejealza = 0
                For c = 4 To idato
                    FileGet(aa, alzado11, c)

                    totejealza = totejealza + 1
                    elementoalza.mapk = alzado11.apk
                    elementoalza.macota = alzado11.acota
                    elementoalza.makv = alzado11.akv
                    elementoalza.malongi = alzado11.alongi
                    elementoalza.mapenentra = alzado11.apenentra
                    elementoalza.mapensale = alzado11.apensale
                    elementoalza.mapkinitram = alzado11.apkinitram
                    elementoalza.mapkfintram = alzado11.apkfintram
                    alistalza.Add(elementoalza)

                Next c
            End If

            ' intermediate.maz is closed but not deleted, so its records stay on disk after the
            ' routine.
            FileClose(aa)
            FileClose(fichaalzado)


        End If
fuera:
    End Sub
#End Region

End Class
