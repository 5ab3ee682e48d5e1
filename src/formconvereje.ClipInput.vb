' Converts up to four text inputs into fixed-width text tables, each input chosen by its checkbox
' and recognised by its first line (*PLT, *ALZ, *TRV or *PER). Each block parses its lines into a
' random-access intermediate file and then runs one or more passes over those records to derive
' values. It then writes a table to a second, sequential intermediate file. The blocks share the
' form-level file numbers, the progress bar, the status label and the finalizar flag. They run in
' a fixed order because the section block reads the vertical block's records back through
' totmedioalza. Any runtime error jumps to one handler that reports it and closes whichever file
' numbers are set.
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Drawing.Printing
Imports OpenNETCF.IO
Imports System.Management

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its input is the form's checkboxes and file-name
    ''' fields, and its output is the intermediate files in direccionbase plus the finalizar flag,
    ''' which several of its abort paths set.
    ''' </summary>
    Private Sub entra_clip()
        ' numfich3 is given a file number only by the section block and otherwise stays 0, which
        ' the handler uses to skip closing it.
        Dim errores, numfich3 As Integer
        ' Set before the plan block, so the later blocks run with it even when that block is
        ' skipped.
        On Error GoTo errorescribir
        ' The plan block runs only when its checkbox is ticked and the full file name is not
        ' blank.
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            'sustituye los espacios en blanco por comas en la planta
            Dim contador As Integer
            Dim valorfase, diferenciap As Double
            Dim contpk As Integer 'p.kiloms
            Dim contcaract As Integer 'p.características
            Dim entro As Integer
            Dim caracter As String
            Dim leer As String
            Dim inicio As String
            Dim largo As Integer
            Dim contar As Integer
            Dim contenido As Integer
            Dim origen, destino, cota As Double
            Dim radio, parame As Double
            Dim pradio, pparam, pradiodes, pparamdes As Double
            Dim valorsiguiente As Double
            Dim distanciaorigen, distanciadest As Double
            Dim tipocurva As Integer
            Dim TamReg As Integer
            Dim registromedio As regismedioplanta
            Dim cadena, cadena2, cadena3, cadena4, cadena5, cadena6, cadena7, cadena8 As String
            Dim palabra As String
            Dim campo(9) As String
            'Leemos el fichero hojas y sustituimos los espacios en blanco
            '----------------------------------------------------


            numfichasc = FreeFile()
            ' The random file below uses the structure's length as its record length, so FilePut
            ' and FileGet address whole records by number; the sequential file after it receives
            ' the finished table.
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)
            TamReg = Len(registromedio)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , TamReg)

            'Abre el primer archivo intermedio
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
            ' Record 1 is written only as a header with ppk 9, and records 2 and 3 are never
            ' written. contpk starts at 3 so that the first accepted line lands in record 4 after
            ' its increment.
            registromedio.ppk = 9
            FilePut(numfichmedio, registromedio, 1)
            contpk = 3
            contcaract = 0
            proceso.Text = frase8
            proceso.BackColor = colorfase1
            Do
55:
                ' contcaract counts every line read, skipped ones included, so only the physical
                ' first line is tested for the *PLT marker.
                leer = LineInput(numfichasc)
                contcaract = contcaract + 1
                largo = Len(leer)
                ' A missing marker aborts the whole conversion: the user is told, finalizar is set
                ' and the block's three files are closed before leaving.
                If contcaract = 1 And Mid(leer, 1, 4) <> "*PLT" Then
                    mensaje(frase9, "A", frase0, respuesta)
                    finalizar = True
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                ElseIf contcaract = 1 And Mid(leer, 1, 4) = "*PLT" Then
                Else
                    If contcaract > 1 Then
                        ' Only the first 32 characters are screened, and each must be a space, a
                        ' tab or ASCII 44 to 57 (comma, minus, full stop, slash, digits). Any
                        ' other character, such as a letter, sends the line to the skip label as
                        ' text rather than data.
                        inicio = Mid(leer, 1, 32)
                        For contador = 1 To Len(inicio)
                            caracter = Mid(inicio, contador, 1)
                            entro = Asc(caracter)
                            If entro = 32 Or entro = 9 Or (entro >= 44 And entro <= 57) Then
                            Else
                                GoTo lineaincorrecta1
                            End If
                        Next
                    End If
                    ' An empty line passes the screen above because its loop runs zero times, so
                    ' it is rejected here.
                    If largo = 0 Then GoTo lineaincorrecta1
                    contar = 1
                    contenido = 0
                    palabra = ""
                    ' Clearing the fields keeps words from a longer previous line out of this one;
                    ' a field the line lacks stays empty, and Val later reads it as 0.
                    Array.Clear(campo, 0, campo.Length)
                    ' Splits on spaces, commas and control characters; word n goes to campo(n).
                    ' After a separator ends a word, the jump back to the outer loop leaves contar
                    ' on that separator so the outer loop steps past it.
                    Do
1024:
                        caracter = Mid(leer, contar, 1)
                        entro = Asc(caracter)
                        If caracter = " " Or caracter = "," Or entro < 33 Then
                            contar = contar + 1
                            If contar > largo Then Exit Do
                        Else
                            ' contenido rises once per word, so words land in campo(1) onward.
                            ' campo has indices 0 to 9, so a tenth word raises error 9, which the
                            ' handler reports with frase24.
                            contenido = contenido + 1
                            Do
1030:
                                caracter = Mid(leer, contar, 1)
                                entro = Asc(caracter)
                                If caracter = " " Or caracter = "," Or entro < 33 Then
                                    palabra = ""
                                    GoTo 1024
                                Else
                                    palabra = palabra + caracter
                                    campo(contenido) = palabra
                                    contar = contar + 1
                                    If contar > largo Then Exit Do
                                End If
                            Loop
                            ' Reached only when the inner loop ran off the end of the line, so the
                            ' last word is already stored.
                            Exit Do
                        End If
                    Loop
1034:
                    valorfase = 0
                    origen = 0
                    destino = 0
                    cota = 0
                    radio = 0
                    parame = 0
                    tipocurva = 0
                    ' Each of the first six fields is passed through rutpunto before Val reads it;
                    ' any later words are split off but not used.
                    For contador = 1 To 6
                        rutpunto(campo(contador))
                    Next contador
                    valorfase = Val(campo(1))
                    origen = Val(campo(2))
                    destino = Val(campo(3))
                    cota = Val(campo(4))
                    radio = Val(campo(5))
                    parame = Val(campo(6))
                    ' Each accepted line becomes the next record, with the fields in order going
                    ' to ppk, pxx, pyy, paz, pradio and pparam.
                    contpk = contpk + 1
                    registromedio.ppk = valorfase
                    registromedio.pxx = origen
                    registromedio.pyy = destino
                    registromedio.paz = cota
                    registromedio.pradio = radio
                    registromedio.pparam = parame
                    FilePut(numfichmedio, registromedio, contpk)
                End If
lineaincorrecta1:
44:
            Loop Until EOF(numfichasc)
66:
1012:
            ' The progress bar gets a range only when there is at least one data record; with
            ' none, the loop below does not run.
            If contpk > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = contpk
                progreso1.Value = 4
            End If
            ' First pass: each record's plongi becomes the next record's ppk minus its own, and
            ' the last record's plongi is 0. Stations 100 and 250 give 150 on the first.
            For contador = 4 To contpk
                progreso1.Value = contador
                FileGet(numfichmedio, registromedio, contador)
                valorfase = registromedio.ppk
                origen = registromedio.pxx
                destino = registromedio.pyy
                cota = registromedio.paz
                radio = registromedio.pradio
                parame = registromedio.pparam
                tipocurva = registromedio.ptipo
                If contador <> contpk Then
                    FileGet(numfichmedio, registromedio, contador + 1)
                    valorsiguiente = registromedio.ppk
                    diferenciap = valorsiguiente - valorfase
                End If
                If contador = contpk Then
                    diferenciap = 0
                End If
                ' The current record is read again because the buffer now holds the next one;
                ' writing without this read would copy the next record over this one.
                FileGet(numfichmedio, registromedio, contador)
                registromedio.plongi = diferenciap
                FilePut(numfichmedio, registromedio, contador)
            Next contador

            If contpk > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = contpk
                progreso1.Value = 4
            End If
            ' Second pass: walking upward, each record except the last takes pradio and pparam
            ' from the record after it, which this pass has not yet changed. Radii 200, 0 and 400
            ' on records 4 to 6 become 0, 400 and 400, because the last record keeps its own
            ' values.
            For contador = 4 To contpk - 1
                progreso1.Value = contador
                FileGet(numfichmedio, registromedio, contador - 1)
                pradio = registromedio.pradio
                pparam = registromedio.pparam
                FileGet(numfichmedio, registromedio, contador + 1)
                pradiodes = registromedio.pradio
                pparamdes = registromedio.pparam
                FileGet(numfichmedio, registromedio, contador)
                radio = registromedio.pradio
                parame = registromedio.pparam
                radio = pradiodes
                parame = pparamdes
                registromedio.pradio = radio
                registromedio.pparam = parame
                FilePut(numfichmedio, registromedio, contador)
            Next contador
            If contpk > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = contpk
                progreso1.Value = 4
            End If
            proceso.Text = frase10
            proceso.BackColor = colorfase1
            'comprueba tramos circulares
            For contador = 4 To contpk - 1
                progreso1.Value = contador
                FileGet(numfichmedio, registromedio, contador - 1)
                pradio = registromedio.pradio
                pparam = registromedio.pparam
                FileGet(numfichmedio, registromedio, contador + 1)
                pradiodes = registromedio.pradio
                pparamdes = registromedio.pparam
                FileGet(numfichmedio, registromedio, contador)
                diferenciap = registromedio.plongi
                radio = registromedio.pradio
                parame = registromedio.pparam
                ' Exactly one of the three tests holds, so tipocurva is 1 with neither radius nor
                ' parameter, 2 with a radius only, and 3 whenever a parameter is present. The type
                ' is set before the radius is filled in, so a parameter record stays type 3.
                If radio = 0 And parame = 0 Then
                    tipocurva = 1
                End If
                If radio <> 0 And parame = 0 Then
                    tipocurva = 2
                End If
                If parame <> 0 Then
                    tipocurva = 3
                End If
                ' A parameter record whose previous record has neither value and whose next record
                ' has a radius without a parameter takes the following radius; the next test is
                ' the mirror case.
                If pparam = 0 And pradio = 0 And parame <> 0 And pparamdes = 0 And pradiodes <> 0 Then
                    radio = pradiodes
                End If
                If pparam = 0 And pradio <> 0 And parame <> 0 And pparamdes = 0 And pradiodes = 0 Then
                    radio = pradio
                End If
                'posibilidad de clotoide con cl+c+cl
                If parame <> 0 And pparam = 0 And pradio <> 0 And pparamdes = 0 And pradiodes <> 0 Then
                    ' Between two radii with no parameter on either side, a record with no radius
                    ' of its own takes the previous radius when both share a sign and the previous
                    ' one is smaller in size. Otherwise it takes the following radius.
                    If radio = 0 Then
                        If (pradio > 0 And pradiodes > 0 Or pradio < 0 And pradiodes < 0) And Math.Abs(pradio) < Math.Abs(pradiodes) Then
                            radio = pradio
                        Else
                            radio = pradiodes
                        End If
                        ' With opposite signs the choice goes by length: A squared over R is
                        ' worked out for each neighbour, and the radius whose result lies within
                        ' 0.01 of plongi wins. A parameter of 100 between radii 200 and -400 gives
                        ' 50 and 25, so a plongi of 50.005 picks 200.
                        If pradio > 0 And pradiodes < 0 Or pradio < 0 And pradiodes > 0 Then
                            distanciaorigen = Math.Abs(parame ^ 2 / pradio)
                            distanciadest = Math.Abs(parame ^ 2 / pradiodes)
                            If distanciaorigen - 0.01 < diferenciap And diferenciap < distanciaorigen + 0.01 Then
                                radio = pradio
                            End If
                            ' When both lengths fall inside the tolerance, this later test
                            ' decides.
                            If distanciadest - 0.01 < diferenciap And diferenciap < distanciadest + 0.01 Then
                                radio = pradiodes
                            End If
                        End If
                    End If

                End If
                'posibilidad recta+clotoide
                If pparam = 0 And pradio <> 0 And parame <> 0 And pparamdes <> 0 Then
                    ' A radius before and a parameter after give the previous radius, overriding
                    ' any choice made by the tests above.
                    radio = pradio
                End If
                ' A parameter before and a radius without a parameter after give the following
                ' radius; as the last test, it overrides all the others.
                If pparam <> 0 And parame <> 0 And pparamdes = 0 And pradiodes <> 0 Then
                    radio = pradiodes
                End If

                ' The record is rewritten with the filled-in radius and its type. The last record
                ' is never classified and keeps ptipo 0.
                registromedio.pradio = radio
                registromedio.ptipo = tipocurva
                FilePut(numfichmedio, registromedio, contador)
            Next contador
            'escribe las funciones
1010:
            ' Data starts at record 4, so a contpk of 4 or less means at most one line was
            ' accepted, which is too few. The block then aborts as for a bad marker, naming the
            ' plan file.
            If contpk <= 4 Then
                mensaje(frase29 + nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc)
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If

            If contpk > 4 Then 'escribe los estacas 5 en 5
                ' The view and graphic controls are enabled only once the table is certain to be
                ' written.
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                If contpk > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contpk
                    progreso1.Value = 4
                End If
                leer = frase11

                ' frase11 is written as the table's header line, ahead of all data rows.
                PrintLine(numfichasc2, leer)
                proceso.Text = frase12
                proceso.BackColor = colorfase1
                For contador = 4 To contpk
                    progreso1.Value = contador
                    FileGet(numfichmedio, registromedio, contador)
                    valorfase = registromedio.ppk
                    origen = registromedio.pxx
                    destino = registromedio.pyy
                    cota = registromedio.paz
                    radio = registromedio.pradio
                    parame = registromedio.pparam
                    diferenciap = registromedio.plongi
                    tipocurva = registromedio.ptipo
                    If contador <> contpk And diferenciap = 0 Then
                        FileGet(numfichmedio, registromedio, contador + 1)
                        valorsiguiente = registromedio.ppk
                        diferenciap = valorsiguiente - valorfase
                    End If
                    If contador = contpk Then
                        diferenciap = 0
                    End If
                    ' Each value is formatted with a fixed number of decimals and passed through
                    ' rutpunto before padding.
                    cadena = Format(valorfase, "0.000000")
                    rutpunto(cadena)
                    cadena4 = Format(origen, "0.000000")
                    rutpunto(cadena4)
                    cadena5 = Format(destino, ".000000")
                    rutpunto(cadena5)
                    cadena2 = Format(cota, "0.0000000000")
                    rutpunto(cadena2)
                    cadena7 = Format(radio, "0.00000")
                    rutpunto(cadena7)
                    cadena3 = Format(parame, "0.000000")
                    rutpunto(cadena3)
                    cadena6 = Format(diferenciap, "0.000000")
                    rutpunto(cadena6)
                    cadena8 = ""
                    ' The label column holds rec, cir or clo from the type, three spaces for type
                    ' 0, and p.f on the last record whatever its type.
                    If tipocurva = 0 Then cadena8 = "   "
                    If tipocurva = 1 Then cadena8 = "rec"
                    If tipocurva = 2 Then cadena8 = "cir"
                    If tipocurva = 3 Then cadena8 = "clo"
                    If contador = contpk Then cadena8 = "p.f"
100:
                    ' Each column is left-padded with spaces to its width: 12, 14, 14, 14, 11, 12
                    ' and 12. A longer string is left as it is, so the columns shift rather than
                    ' lose digits; 123.456000 has 10 characters and gains two spaces.
                    Do While Len(cadena) < 12
                        cadena = " " & cadena
                    Loop
102:
                    Do While Len(cadena4) < 14
                        cadena4 = " " & cadena4
                    Loop
104:
                    Do While Len(cadena5) < 14
                        cadena5 = " " & cadena5
                    Loop
106:
                    Do While Len(cadena2) < 14
                        cadena2 = " " & cadena2
                    Loop
108:
                    Do While Len(cadena7) < 11
                        cadena7 = " " & cadena7
                    Loop
110:
                    Do While Len(cadena3) < 12
                        cadena3 = " " & cadena3
                    Loop
112:
                    Do While Len(cadena6) < 12
                        cadena6 = " " & cadena6
                    Loop
                    ' Before the first record an extra p.i row is written with its station,
                    ' coordinates and elevation, and zeros in the last three columns.
                    If contador = 4 Then
                        leer = "p.i " + cadena + " " + cadena4 + " " + cadena5 + " " + cadena2 + "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, leer)
                    End If
                    ' The columns are label, ppk, pxx, pyy, paz, plongi, pradio and pparam, so
                    ' plongi comes before the radius rather than in the order the values were
                    ' read.
                    leer = cadena8 + " " + cadena + " " + cadena4 + " " + cadena5 + " " + cadena2 + " " + cadena6 + " " + cadena7 + " " + cadena3
                    PrintLine(numfichasc2, leer)
                Next contador
            End If
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)


        End If
        ' The status label is cleared whether or not the plan block ran.
        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' The vertical block follows the same pattern with .maz files. Its locals are scoped to
        ' this If, so they reuse the plan block's names without sharing values.
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            'sustituye los espacios en blanco por comas en el alzado
            Dim tangente1, tangente2, tangenteant, tangententra, tangentesale As Double
            Dim nivele, nivel1, nivel2 As Double
            Dim rasante1, rasante2, rasante3 As Double
            Dim tasas, valortasas, salto1, salto2 As Double
            Dim recuperopk, recuperopkini, recuperopkfin As Double
            Dim rasantearreglada, rasantearreglada2 As Double
            Dim contpk, contalzado, contador, contenido, contar As Integer
            Dim entro, largo, tenia, TamReg As Integer
            Dim registromedio As regismedioalza
            Dim cadena, cadena1, cadena2, cadena3, cadena4, cadena5, cadena7, cadena8 As String
            Dim leer, inicio, caracter, palabra As String
            Dim letra, letra1, letra2, letrarasante As String
            Dim origen1, origen2, origen3, destino1, destino2, destino3 As String
            Dim campo(10) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
            TamReg = Len(registromedio)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , TamReg)
            'Abre el primer archivo intermedio
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)
            ' As in the plan block, record 1 is a header with apk 9, and data starts at record 4.
            registromedio.apk = 9
            FilePut(numfichmedio, registromedio, 1)
            contpk = 3
            tenia = 0
            proceso.Text = frase13
            proceso.BackColor = colorfase1
            Do
3055:
                ' Lines are trimmed first, so a line of blanks counts as empty; tenia counts every
                ' line, blank ones included.
                leer = Trim(LineInput(numfichasc))
                tenia = tenia + 1
                If leer = "" Then GoTo lineavacia
                largo = Len(leer)
                If tenia = 1 And Mid(leer, 1, 4) <> "*ALZ" Then
                    mensaje(frase14, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                ElseIf tenia = 1 And Mid(leer, 1, 4) = "*ALZ" Then
                    GoTo lineavacia
                ElseIf tenia = 2 Then
                    GoTo lineavacia
                ElseIf tenia > 2 Then
                    ' Only the first 14 characters are screened here, using the same allowed set
                    ' as the plan block.
                    inicio = Mid(leer, 1, 14)
                    For contador = 1 To Len(inicio)
                        caracter = Mid(inicio, contador, 1)
                        entro = Asc(caracter)
                        If entro = 32 Or entro = 9 Or (entro >= 44 And entro <= 57) Then
                        Else
                            GoTo lineavacia
                        End If
                    Next
                End If
                If largo = 0 Then GoTo lineavacia
                contar = 1
                contenido = 0
                palabra = ""
                Do
3024:
                    caracter = Mid(leer, contar, 1)
                    entro = Asc(caracter)
                    ' Unlike the plan tokenizer, spaces do not separate words; only commas and
                    ' control characters do. A word may therefore keep inner or edge spaces, which
                    ' the later passes remove with Trim.
                    If caracter = "," Or entro < 32 Then
                        contar = contar + 1
                        If contar > largo Then Exit Do
                    Else
                        ' campo has indices 0 to 10, so an eleventh word raises error 9.
                        contenido = contenido + 1
                        Do
3030:
                            caracter = Mid(leer, contar, 1)
                            entro = Asc(caracter)
                            If caracter = "," Or entro < 32 Then
                                palabra = ""
                                GoTo 3024
                            Else
                                palabra = palabra + caracter
                                campo(contenido) = palabra
                                contar = contar + 1
                                If contar > largo Then Exit Do
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
3034:
                nivel1 = 0
                rasante2 = 0
                tasas = 0
                tangententra = 0
                tangentesale = 0
                rasantearreglada = 0
                rasantearreglada2 = 0
                ' All ten fields pass through rutpunto, but only the first three are kept.
                For contador = 1 To 10
                    rutpunto(campo(contador))
                Next contador
                contpk = contpk + 1
                ' The numeric fields are zeroed here and filled by the passes below; this pass
                ' stores only the raw text of the three columns.
                registromedio.apk = 0
                registromedio.acota = 0
                registromedio.alongi = 0
                registromedio.apenentra = 0
                registromedio.apensale = 0
                registromedio.apkinitram = 0
                registromedio.apkfintram = 0
                registromedio.columna1 = campo(1)
                registromedio.columna2 = campo(2)
                ' An elevation without its code letter ends in a digit and counts as "C".
                If Trim(campo(2)) Like "*#" Then registromedio.columna2 = Trim(campo(2)) & "C"
                registromedio.columna3 = campo(3)
                FilePut(numfichmedio, registromedio, contpk)

lineavacia:
3044:
            Loop Until EOF(numfichasc)

            'ordenamiento de instrucciones
3066:
            ' Removal pass: a record adds nothing when its grade in and grade out agree to two
            ' decimals and its column 3 reads 0. Such a record is removed by moving each later
            ' record down one place. Stations 0, 100 and 200 with elevations 10, 11 and 12 give 1%
            ' both ways, so the middle one goes.
            For contador = 5 To contpk - 1
                FileGet(numfichmedio, registromedio, contador - 1)
                origen1 = Trim(registromedio.columna1)
                origen2 = Trim(registromedio.columna2)
                origen3 = Trim(registromedio.columna3)
                nivele = Val(origen1)
                ' rasante1 is taken from record 4 only on the first step, reading column 2 as an
                ' elevation whatever its letter. After that it carries the elevation of the last
                ' record kept.
                If contador = 5 Then rasante1 = Val(Mid(origen2, 1, Len(origen2) - 1))
                FileGet(numfichmedio, registromedio, contador)
                origen1 = Trim(registromedio.columna1)
                origen2 = Trim(registromedio.columna2)
                origen3 = Trim(registromedio.columna3)
                nivel1 = Val(origen1)
                ' Column 2 ends in a letter: P means the number is a grade in percent from the
                ' previous station, and any other letter means an elevation. With the previous
                ' station at 100 and elevation 50, 2P at station 200 gives 2/100*100+50 = 52.
                If origen2 Like "*P" Then rasante2 = Val(Mid(origen2, 1, Len(origen2) - 1)) / 100 * (nivel1 - nivele) + rasante1 Else rasante2 = Val(Mid(origen2, 1, Len(origen2) - 1))
                ' valortasas is column 3 without its last character, the letter that later selects
                ' T, R or F.
                valortasas = Val(Mid(origen3, 1, Len(origen3) - 1))
                FileGet(numfichmedio, registromedio, contador + 1)
                origen1 = Trim(registromedio.columna1)
                origen2 = Trim(registromedio.columna2)
                nivel2 = Val(origen1)
                If origen2 Like "*P" Then rasante3 = Val(Mid(origen2, 1, Len(origen2) - 1)) / 100 * (nivel2 - nivel1) + rasante2 Else rasante3 = Val(Mid(origen2, 1, Len(origen2) - 1))
                ' Grades are rise over run times 100, so they are percentages. Two equal stations
                ' make this Double division give Infinity or NaN rather than raise an error.
                tangente1 = (rasante2 - rasante1) / (nivel1 - nivele) * 100
                tangente2 = (rasante3 - rasante2) / (nivel2 - nivel1) * 100
                If Math.Round(tangente1, 2) = Math.Round(tangente2, 2) And valortasas = 0 Then
                    ' Shifting down leaves the old last record in place at contpk, and lowering
                    ' contpk then drops it from the count.
                    For contalzado = contador + 1 To contpk
                        FileGet(numfichmedio, registromedio, contalzado)
                        FilePut(numfichmedio, registromedio, contalzado - 1)
                    Next contalzado
                    contpk = contpk - 1
                    ' Stepping contador back makes the loop test the record just moved into this
                    ' slot, so a run of collinear records is removed one at a time.
                    contador = contador - 1
                Else
                    rasante1 = rasante2
                End If
838:
            Next contador

            proceso.Text = frase15
            proceso.BackColor = colorfase1
            ' Compute pass: each record gets its station, elevation, grade in and grade out. It
            ' works in ascending order because each step reads the previous record's results.
            For contador = 4 To contpk - 1
                ' Record 4 has no grade in; its elevation is read directly, and its grade out is
                ' aimed at record 5.
                If contador = 4 Then
                    FileGet(numfichmedio, registromedio, 4)
                    origen1 = Trim(registromedio.columna1)
                    origen2 = Trim(registromedio.columna2)
                    origen3 = Trim(registromedio.columna3)
                    nivel1 = Val(origen1)
                    rasante2 = Val(Mid(origen2, 1, Len(origen2) - 1))
                    FileGet(numfichmedio, registromedio, 5)
                    destino1 = Trim(registromedio.columna1)
                    destino2 = Trim(registromedio.columna2)
                    destino3 = Trim(registromedio.columna3)
                    letra1 = Mid(destino2, Len(destino2), 1)
                    letra2 = Mid(destino3, Len(destino3), 1)
                    nivel2 = Val(destino1)
                    If Asc(letra1) >= 48 And Asc(letra1) <= 57 Then letra1 = "C"
                    ' With C the next elevation is known and the grade is derived; with P the
                    ' grade is known and the elevation is derived. The two are tied by grade =
                    ' rise / run * 100.
                    If letra1 = "C" Then 'hay rasante
                        rasante3 = Val(Mid(destino2, 1, Len(destino2) - 1))
                        tangente2 = (rasante3 - rasante2) / (nivel2 - nivel1) * 100
                    End If

                    If letra1 = "P" Then 'no hay rasante y se usa la tangente para introducir la rasante
                        tangente2 = Val(Mid(destino2, 1, Len(destino2) - 1))
                        rasante3 = (tangente2 / 100) * (nivel2 - nivel1) + rasante2
                    End If

                    FileGet(numfichmedio, registromedio, 4)
                    registromedio.apk = nivel1
                    registromedio.acota = rasante2
                    registromedio.alongi = 0
                    registromedio.apenentra = 0
                    registromedio.apensale = tangente2
                    registromedio.apkinitram = 0
                    registromedio.apkfintram = 0
                    FilePut(numfichmedio, registromedio, 4)
                End If
                If contador <> 4 Then
                    ' The previous record's computed station and elevation are used rather than
                    ' its raw text, so a grade given with P chains from the elevation worked out
                    ' for it.
                    FileGet(numfichmedio, registromedio, contador - 1)
                    nivele = registromedio.apk
                    rasante1 = registromedio.acota
                    tangenteant = registromedio.apensale
                    FileGet(numfichmedio, registromedio, contador)
                    origen1 = Trim(registromedio.columna1)
                    origen2 = Trim(registromedio.columna2)
                    origen3 = Trim(registromedio.columna3)
                    letrarasante = Mid(origen2, Len(origen2), 1)
                    letra = Mid(origen3, Len(origen3), 1)
                    nivel1 = Val(origen1)
                    If Asc(letrarasante) >= 48 And Asc(letrarasante) <= 57 Then letrarasante = "C"
                    If letrarasante = "C" Then 'hay rasante
                        rasante2 = Val(Mid(origen2, 1, Len(origen2) - 1))
                        tangententra = (rasante2 - rasante1) / (nivel1 - nivele) * 100
                    End If
                    If letrarasante = "P" Then 'hay tangente y se cambia a rasante
                        tangententra = Val(Mid(origen2, 1, Len(origen2) - 1))
                        rasante2 = (tangententra / 100) * (nivel1 - nivele) + rasante1
                    End If
                    FileGet(numfichmedio, registromedio, contador + 1)
                    destino1 = Trim(registromedio.columna1)
                    destino2 = Trim(registromedio.columna2)
                    destino3 = Trim(registromedio.columna3)
                    letra1 = Mid(destino2, Len(destino2), 1)
                    letra2 = Mid(destino3, Len(destino3), 1)
                    nivel2 = Val(destino1)
                    If Asc(letra1) >= 48 And Asc(letra1) <= 57 Then letra1 = "C"
                    If letra1 = "C" Then 'hay rasante
                        rasante3 = Val(Mid(destino2, 1, Len(destino2) - 1))
                        tangente2 = (rasante3 - rasante2) / (nivel2 - nivel1) * 100
                    End If
                    If letra1 = "P" Then 'no hay rasante hay tangente y se cambia a rasante
                        tangente2 = Val(Mid(destino2, 1, Len(destino2) - 1))
                        rasante3 = (tangente2 / 100) * (nivel2 - nivel1) + rasante2
                    End If
                    tasas = 0
                    ' Column 3's letter says how the vertical curve is given, and each case turns
                    ' it into a curve length. T doubles a tangent length, R multiplies a radius by
                    ' the grade change, and F divides 8 times a sag by the grade change. With
                    ' grades 2 and -1, R5000, T75 and F0.5625 all give 150.
                    If letra = "T" Then 'hay valor de tasas en tangentes
                        tasas = 2 * Val(Mid(origen3, 1, Len(origen3) - 1))
                    End If
                    If letra = "R" Then 'hay valor de tasas en radios
                        tasas = Val(Mid(origen3, 1, Len(origen3) - 1)) * (Math.Abs(tangente2 - tangententra) / 100)
                    End If
                    If letra = "F" Then 'hay valor de tasas en flecha
                        tasas = 8 * Val(Mid(origen3, 1, Len(origen3) - 1)) * (1 / Math.Abs((tangente2 - tangententra) / 100))
                    End If
                    ' The length is stored without sign; any other letter leaves it 0, meaning no
                    ' curve at this vertex.
                    tasas = Math.Abs(tasas)
                    FileGet(numfichmedio, registromedio, contador)
                    registromedio.apk = nivel1
                    registromedio.acota = rasante2
                    registromedio.alongi = tasas
                    registromedio.apenentra = tangententra
                    registromedio.apensale = tangente2
                    registromedio.apkinitram = 0
                    registromedio.apkfintram = 0
                    FilePut(numfichmedio, registromedio, contador)
                    ' On the last step the final record is also written, with the grade reaching
                    ' it as its grade in and 0 going out.
                    If contador = contpk - 1 Then
                        FileGet(numfichmedio, registromedio, contador + 1)
                        registromedio.apk = nivel2
                        registromedio.acota = rasante3
                        registromedio.alongi = 0
                        registromedio.apenentra = tangente2
                        registromedio.apensale = 0
                        registromedio.apkinitram = 0
                        registromedio.apkfintram = 0
                        FilePut(numfichmedio, registromedio, contador + 1)
                    End If
                End If
            Next contador
            ' With only two data records the loop runs just for record 4, which never writes
            ' record 5, so record 5 is written here.
            If contpk = 5 Then
                FileGet(numfichmedio, registromedio, contpk)
                registromedio.apk = nivel2
                registromedio.acota = rasante3
                registromedio.alongi = 0
                registromedio.apenentra = tangente2
                registromedio.apensale = 0
                registromedio.apkinitram = 0
                registromedio.apkfintram = 0
                FilePut(numfichmedio, registromedio, contpk)
            End If

            'calcula los n maximo conjunta las tasas en alzado
            proceso.Text = frase16
            proceso.BackColor = colorfase1
            ' Span pass: each record gets the station range in which it sets the elevation. A
            ' vertex with a curve of length L covers L/2 on either side. One without a curve
            ' covers from the end of the previous curve (or its own station) to the start of the
            ' next curve (or the next station).
            For contador = 4 To contpk - 1
                If contador > 4 Then
                    FileGet(numfichmedio, registromedio, contador - 1)
                    nivele = registromedio.apk
                    salto1 = registromedio.alongi
                    recuperopk = registromedio.apkfintram
                End If
                FileGet(numfichmedio, registromedio, contador + 1)
                nivel2 = registromedio.apk
                salto2 = registromedio.alongi
                FileGet(numfichmedio, registromedio, contador - 1)
                nivele = registromedio.apk
                salto1 = registromedio.alongi
                FileGet(numfichmedio, registromedio, contador)
                nivel1 = registromedio.apk
                rasante2 = registromedio.acota
                tasas = registromedio.alongi
                ' Record 4 starts its span at its own station and ends it at the next curve's
                ' start or the next station.
                If contador = 4 Then
                    recuperopkini = nivel1
                    If salto2 = 0 Then
                        recuperopkfin = nivel2
                    Else
                        recuperopkfin = nivel2 - salto2 / 2
                    End If

                End If
                If contador <> 4 Then
                    If tasas = 0 Then
                        If salto1 = 0 Then
                            recuperopkini = nivel1
                        Else
                            recuperopkini = nivele + salto1 / 2
                        End If
                        If salto2 = 0 Then
                            recuperopkfin = nivel2
                        Else
                            recuperopkfin = nivel2 - salto2 / 2
                        End If
                    Else
                        ' A vertex at 500 with a curve length of 150 spans 425 to 575.
                        recuperopkini = nivel1 - tasas / 2
                        recuperopkfin = nivel1 + tasas / 2
                    End If
                End If
                FileGet(numfichmedio, registromedio, contador)
                registromedio.apkinitram = recuperopkini
                registromedio.apkfintram = recuperopkfin
                FilePut(numfichmedio, registromedio, contador)
            Next contador
            ' The last record spans from the end of the span computed last to its own station.
            FileGet(numfichmedio, registromedio, contpk)
            registromedio.apkinitram = recuperopkfin
            registromedio.apkfintram = registromedio.apk
            FilePut(numfichmedio, registromedio, contpk)
            If contpk > 4 Then 'escribe las tablas de cada 5 estacas
                If contpk > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contpk
                    progreso1.Value = 4
                End If
                ' The vertical table is a header line followed by one row per record.
                leer = frase17
                PrintLine(numfichasc2, leer)
                proceso.Text = frase18
                proceso.BackColor = colorfase1
                For contador = 4 To contpk
                    progreso1.Value = contador
                    FileGet(numfichmedio, registromedio, contador)
                    nivel1 = registromedio.apk
                    rasante2 = registromedio.acota
                    tasas = registromedio.alongi
                    tangententra = registromedio.apenentra
                    tangentesale = registromedio.apensale
                    rasantearreglada = registromedio.apkinitram
                    rasantearreglada2 = registromedio.apkfintram
                    ' The stored length is turned back into a signed radius, curve length over
                    ' grade change; 150 over (-1-2)/100 gives -5000.
                    If tasas = 0 Then
                        valortasas = 0
                    Else
                        valortasas = tasas / ((tangentesale - tangententra) / 100)
                    End If
                    cadena = Format(nivel1, "0.000000")
                    rutpunto(cadena)
                    cadena1 = Format(rasante2, "0.0000")
                    rutpunto(cadena1)
                    cadena2 = Format(valortasas, "0.0000")
                    rutpunto(cadena2)
                    cadena3 = Format(tasas, "0.0000")
                    rutpunto(cadena3)
                    cadena4 = Format(tangententra, "0.000000")
                    rutpunto(cadena4)
                    cadena5 = Format(tangentesale, "0.000000")
                    rutpunto(cadena5)
                    cadena8 = Format(rasantearreglada, "0.0000")
                    rutpunto(cadena8)
                    cadena7 = Format(rasantearreglada2, "0.0000")
                    rutpunto(cadena7)
1100:
                    ' The widths are 14 for the station, 11 for the next five values and 12 for
                    ' each span bound.
                    Do While Len(cadena) < 14
                        cadena = " " & cadena
                    Loop
1102:
                    Do While Len(cadena1) < 11
                        cadena1 = " " & cadena1
                    Loop
1103:
                    Do While Len(cadena2) < 11
                        cadena2 = " " & cadena2
                    Loop
1104:
                    Do While Len(cadena3) < 11
                        cadena3 = " " & cadena3
                    Loop
1106:
                    Do While Len(cadena4) < 11
                        cadena4 = " " & cadena4
                    Loop
1108:
                    Do While Len(cadena5) < 11
                        cadena5 = " " & cadena5
                    Loop
1110:
                    Do While Len(cadena8) < 12
                        cadena8 = " " & cadena8
                    Loop
1112:
                    Do While Len(cadena7) < 12
                        cadena7 = " " & cadena7
                    Loop
                    ' The columns are station, elevation, radius, curve length, grade in, grade
                    ' out, span start and span end, with wider gaps before the two grades.
                    leer = cadena + " " + cadena1 + " " + cadena2 + " " + cadena3 + "    " + cadena4 + "  " + cadena5 + " " + cadena8 + " " + cadena7
                    PrintLine(numfichasc2, leer)
                Next contador
            End If
            ' totmedioalza keeps the last record number of intermedio.maz for the section block,
            ' which reopens that file after this block closes it.
            totmedioalza = contpk
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' The section block runs for every model except the tunnel model, which is handled further
        ' down.
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then
            'sustituye los espacios en blanco por comas en la seccion
            Dim origen4, origen5, destino, destinoo4, valor As Double
            Dim valornivel, rasanteleida, rasante1, rasante2, rasantesig As Double
            Dim recargo, recargo1, radio As Double
            Dim pk, cod, cotaa, cota1, cota2, coordy As Double
            Dim nivele, nivel2, nivel3, nivelsiguiente As Double
            Dim recuperar1, recuperar2, recuperar3 As Double
            Dim desnivel1, desnivel2, desnivel3, tangente2 As Double
            Dim contpk As Integer
            Dim contador, contalzado, entro1, largo, contenido, contar, codigo As Integer
            Dim TamReg, TamRegAlza As Integer
            Dim registrosecc As regismediosecc
            Dim registroalza As regismedioalza
            Dim cadena, cadena1, cadena2, cadena3, cadena4, cadenacod As String
            Dim caracter, leer, letra, palabra, fios As String
            Dim namb1, nambre, nombre As String
            Dim campo(8) As String
            Dim aviso, aviso1 As Boolean
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            TamReg = Len(registrosecc)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , TamReg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)
            TamRegAlza = Len(registroalza)
            numfich3 = FreeFile()
            ' The vertical block's intermediate file is opened again with its own record length,
            ' so elevations can be looked up by station.
            FileOpen(numfich3, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , TamRegAlza)
            ' Record 1 is a header with sepk 9, and data starts at record 4, as in the other
            ' blocks.
            registrosecc.sepk = 9
            FilePut(numfichmedio, registrosecc, 1)
            contpk = 3
            ' codigo counts lines, and cuenta is the number of point lines still expected for the
            ' current station.
            codigo = 0
            cuenta = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase1
            ' The code dialog is shown modally with three flags set; the two branches differ only
            ' in vcadena3. Its answer comes back in vcadena4: salir aborts, and the other values
            ' steer the code renaming further down.
            If modelofin = "MDT" Or modelofin = "ISPOL" Then
                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "si"
                Formequival_codic.ShowDialog()

                fios = Trim(vcadena4)
                If fios = "salir" Then
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfich3)
                    finalizar = True
                    Exit Sub
                End If
            Else
                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "no"
                Formequival_codic.ShowDialog()

                fios = Trim(vcadena4)
                If fios = "salir" Then
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfich3)
                    finalizar = True
                    Exit Sub
                End If
            End If

            Do
4055:
                ' Fields 1 to 8 are emptied before each line, so a short line cannot inherit
                ' words.
                For contador = 1 To 8
                    campo(contador) = ""
                Next contador
                caracter = LineInput(numfichasc)
                codigo = codigo + 1
                largo = Len(caracter)
                ' *TRV must open the file; otherwise the user is told and the block's four files
                ' are closed.
                If codigo = 1 And Mid(caracter, 1, 4) <> "*TRV" Then
                    mensaje(frase20, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    FileClose(numfich3)
                    Exit Sub
                ElseIf codigo = 1 And Mid(caracter, 1, 4) = "*TRV" Then
                Else
                    If codigo > 1 Then
                        ' Only the first 10 characters are screened.
                        leer = Mid(caracter, 1, 10)
                        For contador = 1 To Len(leer)
                            letra = Mid(leer, contador, 1)
                            entro1 = Asc(letra)
                            If entro1 = 32 Or entro1 = 9 Or (entro1 >= 44 And entro1 <= 57) Then
                            Else
                                GoTo lineainco
                            End If
                        Next
                    End If

                    If largo = 0 Then GoTo lineainco
                    contar = 1
                    contenido = 0
                    palabra = ""
                    Do
4024:
                        letra = Mid(caracter, contar, 1)
                        entro1 = Asc(letra)
                        ' As in the vertical block, only commas and control characters split
                        ' words, not spaces.
                        If letra = "," Or entro1 < 32 Then
                            contar = contar + 1
                            If contar > largo Then Exit Do
                        Else
                            contenido = contenido + 1
                            Do
4030:
                                letra = Mid(caracter, contar, 1)
                                entro1 = Asc(letra)
                                If letra = "," Or entro1 < 32 Then
                                    palabra = ""
                                    GoTo 4024
                                Else
                                    palabra = palabra + letra
                                    campo(contenido) = palabra
                                    contar = contar + 1
                                    If contar > largo Then Exit Do
                                End If
                            Loop
                            Exit Do
                        End If
                    Loop
4034:
                    valornivel = 0
                    rasanteleida = 0
                    origen4 = 0
                    origen5 = 0
                    destino = 0
                    destinoo4 = 0
                    valor = 0

                    For contador = 1 To 8
                        rutpunto(campo(contador))
                    Next contador

                    ' The second line holds settings, of which fields 5 to 7 are read. cota1 and
                    ' cota2 are replaced from the vertical file when there is one.
                    If codigo = 2 Then
                        cota1 = Val(campo(5))
                        cota2 = Val(campo(6))
                        coordy = Val(campo(7))
                    Else
                        contpk = contpk + 1
                        If cuenta = 0 Then
                            registrosecc.sepk = Val(campo(1))
                            registrosecc.secota = 0
                            registrosecc.senumpun = Val(campo(2))
                            registrosecc.sedista = 0
                            registrosecc.secodig = ""
                            ' Station records keep the count in senumpun and secota 0 until the
                            ' elevation pass. Point records have senumpun 0, which is how the
                            ' later passes tell the two apart.
                            FilePut(numfichmedio, registrosecc, contpk)
                            cuenta = Val(campo(2))
                        ElseIf cuenta <> 0 Then
                            registrosecc.sepk = 0
                            registrosecc.secota = Val(campo(2))
                            registrosecc.senumpun = 0
                            registrosecc.sedista = Val(campo(1))
                            registrosecc.secodig = campo(3)
                            FilePut(numfichmedio, registrosecc, contpk)
                            cuenta = cuenta - 1
                        End If
                    End If
                End If
lineainco:
4044:
            Loop Until EOF(numfichasc)
            'obtiene la cota de la alzado asociado a las secciones
4066:
            ' aviso1 records whether any station lies outside the vertical data, and aviso picks
            ' which marker such a station gets.
            aviso = True
            aviso1 = False

            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = contpk
            ' cota1 and cota2 become the first and last stations of the vertical records.
            If totmedioalza <> 0 Then
                FileGet(numfich3, registroalza, 4)
                cota1 = registroalza.apk
            End If
            If totmedioalza <> 0 Then
                FileGet(numfich3, registroalza, totmedioalza)
                cota2 = registroalza.apk
            End If
            For contador = 4 To contpk
                progreso1.Value = contador
                FileGet(numfichmedio, registrosecc, contador)
                valornivel = registrosecc.sepk
                rasanteleida = registrosecc.secota
                cod = registrosecc.senumpun
                cotaa = registrosecc.sedista
                cadenacod = registrosecc.secodig
                pk = valornivel
                ' Point records skip the lookup and the write, keeping the elevation they were
                ' read with.
                If cod = 0 Then GoTo lineacen
                ' Without vertical data the station gets 9999, which the table prints as ????.
                If totmedioalza = 0 Then
                    rasante1 = 9999

                Else
                    'hay alzado por cada seccion se busca la rasante que corresponde al pk de la seccion
                    If pk < cota1 Or pk > cota2 Then
                        aviso1 = True
                        If aviso = True Then
                            rasante1 = 9999
                        Else
                            rasante1 = 8888
                        End If

                    End If
                    ' The vertical records are searched in order for the span that holds the
                    ' station, and failing that for the gap between one span's end and the next
                    ' span's start.
                    For contalzado = 4 To totmedioalza
                        FileGet(numfich3, registroalza, contalzado)
                        nivele = registroalza.apk
                        rasante2 = registroalza.acota
                        recargo = registroalza.alongi
                        nivel2 = registroalza.apenentra
                        nivel3 = registroalza.apensale
                        recuperar1 = registroalza.apkinitram
                        recuperar2 = registroalza.apkfintram
                        If recargo = 0 Then
                            recargo1 = 0
                        Else
                            ' recargo1 matters only as zero or not: zero means the vertex has no
                            ' curve.
                            recargo1 = recargo / (nivel3 - nivel2)
                        End If
                        If recuperar1 <= pk And pk <= recuperar2 Then
                            If recuperar1 = pk And recuperar2 = pk Then
                                rasante1 = rasante2
                            End If
                            ' With no curve, the elevation follows the grade out after the vertex
                            ' and the grade in before it. A vertex at 500 with elevation 100 and
                            ' grades 2 and -1 gives 100 - 20*0.01 = 99.8 at station 520.
                            If recargo1 = 0 Then
                                If pk > nivele Then
                                    rasante1 = rasante2 + (pk - nivele) * (nivel3 / 100)
                                Else
                                    rasante1 = rasante2 + (pk - nivele) * (nivel2 / 100)
                                End If
                            End If
                            ' With a curve, the elevation follows the parabola from the curve
                            ' start: start elevation, plus the grade in over xp, plus xp squared
                            ' over 2R, where R = L/(grade change/100). For a vertex at 500 with
                            ' elevation 100, grades 2 and -1 and L 150, the start is 425 at 98.5
                            ' and R is -5000. At station 500, xp is 75, giving 98.5 + 1.5 - 0.5625
                            ' = 99.4375.
                            If recargo1 <> 0 Then
                                xp = pk - recuperar1
                                desnivel2 = xp * (nivel2 / 100)
                                radio = recargo / ((nivel3 - nivel2) / 100)
                                desnivel3 = xp * xp / (2 * radio)
                                desnivel1 = rasante2 - nivel2 / 100 * (recargo / 2)
                                rasante1 = desnivel1 + desnivel2 + desnivel3
                            End If
                            Exit For
                        End If

                        ' Between this span's end and the next span's start, the elevation is a
                        ' straight line through the two vertices; vertices 0 at 10 and 100 at 12
                        ' give 11 at station 50.
                        If contalzado < totmedioalza Then
                            FileGet(numfich3, registroalza, contalzado + 1)
                            nivelsiguiente = registroalza.apk
                            rasantesig = registroalza.acota
                            recuperar3 = registroalza.apkinitram
                            If recuperar2 <= pk And pk <= recuperar3 Then
                                tangente2 = (rasantesig - rasante2) / (nivelsiguiente - nivele)
                                rasante1 = rasante2 + tangente2 * (pk - nivele)
                                Exit For
                            End If
                        End If
                    Next contalzado
                End If
505:
                ' Only station records reach this write, and their secota now holds the elevation
                ' or a marker.
                FileGet(numfichmedio, registrosecc, contador)
                registrosecc.secota = rasante1
                FilePut(numfichmedio, registrosecc, contador)
lineacen:
            Next contador

            If aviso1 = True Then 'solo se activa cuando hay cota de seccion mayor que la inicial o final del alzado
                mensaje(frase22, "A", frase0, respuesta)
            End If
            'asigna los nombres de: plataforma, desmonte,terraplen,arcen,explanada
            'y tambien los que son rellenables
            'conversion a codigos ISPOL y MDT de mosografo
1607:
            If contpk > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = contpk
                progreso1.Value = 4
            End If
            namb1 = ""
            nambre = ""
            nombre = ""
            ' Renaming pass: each record's trimmed code is looked up in the table below, giving a
            ' label in namb1 and two number strings in nambre and nombre. A code that matches
            ' nothing keeps the three values from the previous record.
            For contador = 4 To contpk
                progreso1.Value = contador
                FileGet(numfichmedio, registrosecc, contador)
                cadenacod = registrosecc.secodig
                cotaa = registrosecc.sedista
                If Trim(cadenacod) = "PI" Or Trim(cadenacod) = "PE" Then
                    namb1 = "Plataforma"
                    nambre = "0.00"
                    nombre = "0"

                ElseIf Trim(cadenacod) = "PI00" Or Trim(cadenacod) = "PE00" Then
                    namb1 = "Plataforma"
                    nambre = "1.00"
                    nombre = "1"

                ElseIf Trim(cadenacod) = "PI01" Or Trim(cadenacod) = "PE01" Then
                    namb1 = "Plataforma"
                    nambre = "2.00"
                    nombre = "15"
                ElseIf Trim(cadenacod) = "PI02" Or Trim(cadenacod) = "PE02" Then
                    namb1 = "Plataforma"
                    nambre = "-11.00"
                    nombre = "15"
                ElseIf Trim(cadenacod) = "PI03" Or Trim(cadenacod) = "PE03" Then
                    namb1 = "Plataforma"
                    nambre = "-12.00"
                    nombre = "15"
                ElseIf Trim(cadenacod) = "PI04" Or Trim(cadenacod) = "PE04" Then
                    namb1 = "Plataforma"
                    nambre = "-13.00"
                    nombre = "15"

                ElseIf Trim(cadenacod) = "PI05" Or Trim(cadenacod) = "PE05" Then
                    namb1 = "Plataforma"
                    nambre = "11.00"
                    nombre = "30"

                ElseIf Trim(cadenacod) = "PI06" Or Trim(cadenacod) = "PE06" Then
                    namb1 = "Plataforma"
                    nambre = "12.00"
                    nombre = "30"
                ElseIf Trim(cadenacod) = "PI07" Or Trim(cadenacod) = "PE07" Then
                    namb1 = "Plataforma"
                    nambre = "13.00"
                    nombre = "30"
                ElseIf Trim(cadenacod) = "PI08" Or Trim(cadenacod) = "PE08" Then
                    namb1 = "Plataforma"
                    nambre = "14.00"
                    nombre = "30"
                ElseIf Trim(cadenacod) = "PI09" Or Trim(cadenacod) = "PE09" Then
                    namb1 = "Plataforma"
                    nambre = "50.00"
                    nombre = "35"

                ElseIf Trim(cadenacod) = "SI00" Or Trim(cadenacod) = "SE00" Then
                    namb1 = "Sbrasante"
                    nambre = "51.00"
                    nombre = "36"

                ElseIf Trim(cadenacod) = "EI00" Or Trim(cadenacod) = "EE00" Then
                    namb1 = "Explanada"
                    nambre = "-60.00"
                    nombre = "11"

                ElseIf Trim(cadenacod) = "EI01" Or Trim(cadenacod) = "EE01" Then
                    namb1 = "Explanada"
                    nambre = "-61.00"
                    nombre = "11"

                ElseIf Trim(cadenacod) = "EI02" Or Trim(cadenacod) = "EE02" Then
                    namb1 = "Explanada"
                    nambre = "-100.00"
                    nombre = "11"


                ElseIf Trim(cadenacod) = "SI01" Or Trim(cadenacod) = "SE01" Then
                    namb1 = "Subrasante"
                    nambre = "100.00"
                    nombre = "11"

                ElseIf Trim(cadenacod) = "CI00" Or Trim(cadenacod) = "CE00" Then
                    namb1 = "Cuneta"
                    nambre = "600.00"
                    nombre = "55"

                ElseIf Trim(cadenacod) = "CI01" Or Trim(cadenacod) = "CE01" Then
                    namb1 = "Cuneta"
                    nambre = "1101.00"
                    nombre = "56"

                ElseIf Trim(cadenacod) = "CI02" Or Trim(cadenacod) = "CE02" Then
                    namb1 = "Cuneta"
                    nambre = "1102.00"
                    nombre = "57"

                ElseIf Trim(cadenacod) = "CI03" Or Trim(cadenacod) = "CE03" Then
                    namb1 = "Cuneta"
                    nambre = "1103.00"
                    nombre = "58"

                ElseIf Trim(cadenacod) = "DI00" Or Trim(cadenacod) = "DE00" Then
                    namb1 = "Desmonte"
                    nambre = "1201.00"
                    nombre = "84"

                ElseIf Trim(cadenacod) = "DI01" Or Trim(cadenacod) = "DE01" Then
                    namb1 = "Desmonte"
                    nambre = "1202.00"
                    nombre = "85"

                ElseIf Trim(cadenacod) = "DI02" Or Trim(cadenacod) = "DE02" Then
                    namb1 = "Desmonte"
                    nambre = "1203.00"
                    nombre = "86"

                ElseIf Trim(cadenacod) = "DI03" Or Trim(cadenacod) = "DE03" Then
                    namb1 = "Desmonte"
                    nambre = "1301.00"
                    nombre = "87"

                ElseIf Trim(cadenacod) = "DI04" Or Trim(cadenacod) = "DE04" Then
                    namb1 = "Desmonte"
                    nambre = "1302.00"
                    nombre = "88"

                ElseIf Trim(cadenacod) = "DI05" Or Trim(cadenacod) = "DE05" Then
                    namb1 = "Desmonte"
                    nambre = "1303.00"
                    nombre = "89"

                ElseIf Trim(cadenacod) = "DI06" Or Trim(cadenacod) = "DE06" Then
                    namb1 = "Desmonte"
                    nambre = "1304.00"
                    nombre = "90"

                ElseIf Trim(cadenacod) = "DI07" Or Trim(cadenacod) = "DE07" Then
                    namb1 = "Desmonte"
                    nambre = "1305.00"
                    nombre = "91"

                ElseIf Trim(cadenacod) = "DI08" Or Trim(cadenacod) = "DE08" Then
                    namb1 = "Desmonte"
                    nambre = "1399.00"
                    nombre = "92"

                ElseIf Trim(cadenacod) = "DI09" Or Trim(cadenacod) = "DE09" Then
                    namb1 = "Desmonte"
                    nambre = "1500.00"
                    nombre = "93"

                ElseIf Trim(cadenacod) = "DI10" Or Trim(cadenacod) = "DE10" Then
                    namb1 = "Desmonte"
                    nambre = "1501.00"
                    nombre = "94"

                ElseIf Trim(cadenacod) = "DI11" Or Trim(cadenacod) = "DE11" Then
                    namb1 = "Desmonte"
                    nambre = "1600.00"
                    nombre = "95"

                ElseIf Trim(cadenacod) = "TI00" Or Trim(cadenacod) = "TE00" Then
                    namb1 = "Terraplen"
                    nambre = "395.00"
                    nombre = "65"

                ElseIf Trim(cadenacod) = "TI01" Or Trim(cadenacod) = "TE01" Then
                    namb1 = "Terraplen"
                    nambre = "396.00"
                    nombre = "66"

                ElseIf Trim(cadenacod) = "TI02" Or Trim(cadenacod) = "TE02" Then
                    namb1 = "Terraplen"
                    nambre = "397.00"
                    nombre = "67"

                ElseIf Trim(cadenacod) = "TI03" Or Trim(cadenacod) = "TE03" Then
                    namb1 = "Terraplen"
                    nambre = "398.00"
                    nombre = "68"

                ElseIf Trim(cadenacod) = "TI04" Or Trim(cadenacod) = "TE04" Then
                    namb1 = "Terraplen"
                    nambre = "399.00"
                    nombre = "69"

                ElseIf Trim(cadenacod) = "TI05" Or Trim(cadenacod) = "TE05" Then
                    namb1 = "Terraplen"
                    nambre = "499.00"
                    nombre = "70"

                ElseIf Trim(cadenacod) = "TI06" Or Trim(cadenacod) = "TE06" Then
                    namb1 = "Terraplen"
                    nambre = "498.00"
                    nombre = "71"

                ElseIf Trim(cadenacod) = "TI07" Or Trim(cadenacod) = "TE07" Then
                    namb1 = "Terraplen"
                    nambre = "497.00"
                    nombre = "72"

                ElseIf Trim(cadenacod) = "TI08" Or Trim(cadenacod) = "TE08" Then
                    namb1 = "Terraplen"
                    nambre = "496.00"
                    nombre = "73"

                ElseIf Trim(cadenacod) = "TI09" Or Trim(cadenacod) = "TE09" Then
                    namb1 = "Terraplen"
                    nambre = "495.00"
                    nombre = "74"

                ElseIf Trim(cadenacod) = "TI10" Or Trim(cadenacod) = "TE10" Then
                    namb1 = "Terraplen"
                    nambre = "500.00"
                    nombre = "75"

                ElseIf Trim(cadenacod) = "TI11" Or Trim(cadenacod) = "TE11" Then
                    namb1 = "Terraplen"
                    nambre = "601.00"
                    nombre = "76"

                ElseIf Trim(cadenacod) = "TI12" Or Trim(cadenacod) = "TE12" Then
                    namb1 = "Terraplen"
                    nambre = "601.10"
                    nombre = "77"

                ElseIf Trim(cadenacod) = "TI13" Or Trim(cadenacod) = "TE13" Then
                    namb1 = "Terraplen"
                    nambre = "601.20"
                    nombre = "78"

                ElseIf Trim(cadenacod) = "TI14" Or Trim(cadenacod) = "TE14" Then
                    namb1 = "Terraplen"
                    nambre = "602.00"
                    nombre = "79"

                ElseIf Trim(cadenacod) = "DI12" Or Trim(cadenacod) = "DE12" Then
                    namb1 = "Desmonte"
                    nambre = "2000.00"
                    nombre = "96"

                ElseIf Trim(cadenacod) = "DI13" Or Trim(cadenacod) = "DE13" Then
                    namb1 = "Desmonte"
                    nambre = "1260.00"
                    nombre = "97"

                ElseIf Trim(cadenacod) = "DI14" Or Trim(cadenacod) = "DE14" Then
                    namb1 = "Desmonte"
                    nambre = "1280.00"
                    nombre = "98"

                ElseIf Trim(cadenacod) = "DI15" Or Trim(cadenacod) = "DE15" Then
                    namb1 = "Desmonte"
                    nambre = "1290.00"
                    nombre = "99"
                ElseIf Trim(cadenacod) = "PI10" Or Trim(cadenacod) = "PE10" Then
                    namb1 = "Plataforma"
                    nambre = "-1000.00"
                    nombre = "11"

                ElseIf Trim(cadenacod) = "PI11" Or Trim(cadenacod) = "PE11" Then
                    namb1 = "Plataforma"
                    nambre = "-50"
                    nombre = "11"
                Else
                End If
1608:
                ' igual keeps the code as it was read.
                If fios = "igual" Then
                    'sigue el nombre del alzado (este se hace al final del programa)
                Else
                    ' equivalencia swaps the code for nambre or nombre, depending on which of the
                    ' two models tested before the dialog is active. For any other model, fios
                    ' becomes definicion for this record and all later ones.
                    If fios = "equivalencia" Then
                        'cambia el nombre al de los ISPOL o MDT
                        If modelofin <> "MDT" And modelofin <> "ISPOL" Then
                            fios = "definicion"
                        Else
                            If modelofin = "ISPOL" Then cadenacod = nambre
                            If modelofin = "MDT" Then cadenacod = nombre
                        End If
                    End If
1609:
                    If fios = "definicion" Then
                        If Mid(cadenacod, 2, 1) = "I" Then cadenacod = namb1 & " Izquierdo"
                        If Mid(cadenacod, 2, 1) = "E" Then cadenacod = namb1 & " Derecho"
                    End If
                End If
1610:
                ' Every record is written back, whether or not its code changed.
                registrosecc.secodig = cadenacod
                FilePut(numfichmedio, registrosecc, contador)
            Next contador
            'escribe en el fichero las secciones
            If contpk > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                If contpk > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contpk
                    progreso1.Value = 4
                End If
                proceso.Text = frase23
                proceso.BackColor = colorfase1
                ' The section table has no header line: it holds a line per station followed by
                ' one line per point.
                For contador = 4 To contpk
                    progreso1.Value = contador
                    FileGet(numfichmedio, registrosecc, contador)
                    valornivel = registrosecc.sepk
                    rasanteleida = registrosecc.secota
                    cod = registrosecc.senumpun
                    cotaa = registrosecc.sedista
                    cadenacod = registrosecc.secodig
                    cadena1 = Format(valornivel, "0.0000")
                    rutpunto(cadena1)
                    ' Records marked 8888 are left out of the table: a station with its points, a
                    ' point also out of its station's count.
                    If rasanteleida = 8888 Then contador = contador + cod : GoTo lineacen1
                    ' 9999 prints as ???? in place of an elevation.
                    If rasanteleida = 9999 Then 'este es un trabajo que se queda a medias
                        cadena = "????"
                    Else
                        cadena = Format(rasanteleida, "0.0000")
                        rutpunto(cadena)
                    End If
                    cadena3 = Format(origen4, "0.0000")
                    rutpunto(cadena3)

                    ' The printed point count is the stored count minus what puntos_fuera returns
                    ' for this station.
                    cadena4 = Format(cod - puntos_fuera(numfichmedio, contador, cod, contpk), "0")
                    rutpunto(cadena4)
                    cadena2 = Format(cotaa, "0.0000")
                    rutpunto(cadena2)

4100:
                    ' The widths are 11 for station and elevation, and 9 for count and offset.
                    Do While Len(cadena1) < 11
                        cadena1 = " " & cadena1
                    Loop
4102:
                    Do While Len(cadena) < 11
                        cadena = " " & cadena
                    Loop
4104:
                    Do While Len(cadena3) < 11
                        cadena3 = " " & cadena3
                    Loop
4106:
                    Do While Len(cadena4) < 9
                        cadena4 = " " & cadena4
                    Loop
4108:
                    Do While Len(cadena2) < 9
                        cadena2 = " " & cadena2
                    Loop

                    ' A station line holds station, elevation and printed count; a point line is
                    ' indented and holds offset, elevation and code.
                    If cod <> 0 Then
                        caracter = cadena1 + " " + cadena + " " + cadena4
                        PrintLine(numfichasc2, caracter)
                    End If

                    If cod = 0 Then
                        caracter = "   " + cadena2 + " " + cadena + " " + cadenacod
                        PrintLine(numfichasc2, caracter)
                    End If

lineacen1:
4110:
                Next contador
            End If

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfich3)
        End If
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            ' The tunnel model takes the sections through DataConvert_Tunel instead of the block
            ' above.
            DataConvert_Tunel()
        End If
        ' The *PER block is gated on the visible name in nomperalte but opens the full name held
        ' in nomperaltetot.
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            'sustituye los espacios en blanco por comas en el perfil de peraltes
            Dim pk, peraltede, peralteiz As Double
            Dim contpk, contperalte, contador, contar1, contenido As Integer
            Dim largo, valor, TamReg As Integer
            Dim registrosecc As regismedioperal
            Dim cadena, cadena1, cadena2, cadena3, cadena4, cadena5, cadena6 As String
            Dim leer, letra, palabra As String
            Dim campo(9) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)
            TamReg = Len(registrosecc)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , TamReg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpr", OpenMode.Output)
            ' Record 1 is a header with pepk 9, and data starts at record 4.
            registrosecc.pepk = 9
            FilePut(numfichmedio, registrosecc, 1)
            contpk = 3
            contperalte = 0
            Do
5055:
                leer = LineInput(numfichasc)
                contperalte = contperalte + 1
                largo = Len(leer)
                ' A missing *PER marker reports frase9 and closes the block's three files.
                If contperalte = 1 And Mid(leer, 1, 4) <> "*PER" Then
                    mensaje(frase9, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                ElseIf contperalte = 1 And Mid(leer, 1, 4) = "*PER" Then

                ElseIf largo <> 0 Then
                    contar1 = 1
                    contenido = 0
                    palabra = ""
                    Do
5024:
                        letra = Mid(leer, contar1, 1)
                        valor = Asc(letra)
                        If letra = " " Or letra = "," Or valor < 33 Then
                            contar1 = contar1 + 1
                            If contar1 > largo Then Exit Do
                        Else
                            ' campo has indices 0 to 9, so a tenth word raises error 9.
                            contenido = contenido + 1
                            Do
5030:
                                letra = Mid(leer, contar1, 1)
                                valor = Asc(letra)
                                If letra = " " Or letra = "," Or valor < 33 Then
                                    palabra = ""
                                    GoTo 5024
                                Else
                                    palabra = palabra + letra
                                    campo(contenido) = palabra
                                    contar1 = contar1 + 1
                                    If contar1 > largo Then Exit Do
                                End If
                            Loop
                            Exit Do
                        End If
                    Loop
5034:
                    cadena = ""
                    cadena1 = ""
                    cadena5 = ""
                    cadena3 = ""
                    cadena4 = ""
                    cadena = campo(1)
                    cadena1 = campo(2)
                    cadena5 = campo(3)
                    ' A single value applies to both sides. With a leading b, the left side gets
                    ' its negative and the right side the value, so b2.5 gives -2.5 and 2.5, while
                    ' 2.5 gives 2.5 on both. Two values are left and right.
                    If cadena1 <> "" And cadena5 = "" Then
                        If Mid(cadena1, 1, 1) = "b" Then
                            cadena1 = Mid(cadena1, 2, Len(cadena1) - 1)
                            ' Negating the string converts it to a number and the result back to a
                            ' string.
                            cadena3 = -cadena1
                            cadena4 = cadena1
                        Else
                            cadena3 = cadena1
                            cadena4 = cadena1
                        End If
                    End If
                    If cadena1 <> "" And cadena5 <> "" Then
                        cadena3 = cadena1
                        cadena4 = cadena5
                    End If
                    ' A line with neither value stores 0 on both sides, since Val reads the empty
                    ' strings as 0.
                    pk = Val(cadena)
                    peralteiz = Val(cadena3)
                    peraltede = Val(cadena4)
                    contpk = contpk + 1
                    registrosecc.pepk = pk
                    registrosecc.pepeiz = peralteiz
                    registrosecc.pepede = peraltede
                    FilePut(numfichmedio, registrosecc, contpk)
                    ' Only fields 1 to 3 are read, so only they are cleared for the next line.
                    For contador = 1 To 3
                        campo(contador) = ""
                    Next contador
                End If
5044:
            Loop Until EOF(numfichasc)
            ' The input is closed here, so the exits below close only the other two files.
            FileClose(numfichasc)

12464:
            ' As in the plan block, one data record or none aborts, naming this file.
            If contpk <= 4 Then
                'este mensaje solo aparece porque se puede estar releyendo el ultimo archivo de planta por error
                mensaje(frase29 + nomperalte.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc2)
                FileClose(numfichmedio)
                Exit Sub
            End If
            If contpk > 4 Then 'escribe los estacas 5 en 5
                verperalte2.Enabled = True
                If contpk > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contpk
                    progreso1.Value = 4
                End If
                ' A header line comes first, then one row per record with station, left and right
                ' values to three decimals, padded to 11, 9 and 9.
                leer = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, leer)
                proceso.Text = frase40
                proceso.BackColor = colorfase1
                If contpk > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contpk
                    progreso1.Value = 4
                End If
                For contador = 4 To contpk
                    progreso1.Value = contador
                    FileGet(numfichmedio, registrosecc, contador)
                    pk = registrosecc.pepk
                    peralteiz = registrosecc.pepeiz
                    peraltede = registrosecc.pepede
                    cadena = Format(pk, "0.000")
                    rutpunto(cadena)
                    cadena2 = Format(peralteiz, "0.000")
                    rutpunto(cadena2)
                    cadena6 = Format(peraltede, "0.000")
                    rutpunto(cadena6)

12474:
                    Do While Len(cadena) < 11
                        cadena = " " & cadena
                    Loop
12476:
                    Do While Len(cadena2) < 9
                        cadena2 = " " & cadena2
                    Loop
12478:
                    Do While Len(cadena6) < 9
                        cadena6 = " " & cadena6
                    Loop
                    leer = "   " + cadena + " " + cadena2 + "   " + cadena6
                    PrintLine(numfichasc2, leer)
                Next contador
            End If
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        ' Leaving here keeps the normal path from running into the handler.
        Exit Sub
errorescribir:
14464:
        errores = Err.Number
        ' Error 9 gets frase24; any other error is reported with its description and sets
        ' finalizar. Either way the open converter files are closed.
        If errores = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        ' Only file numbers that were set are closed; numfich3 stays 0 unless the section block
        ' opened it.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfich3 <> 0 Then FileClose(numfich3)
    End Sub


End Class
