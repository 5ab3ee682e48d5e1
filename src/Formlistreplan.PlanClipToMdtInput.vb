' Loads a plan listing, given in one of four source formats, into the form's list alist and shows
' its first and last PK in PKini and PKfin. The CLIP, ISPOL and INROADS readers first call a
' per-format converter that writes the random-access file intermedio.mpl under direccionbase and
' returns the last record number in numplan. The MDT reader parses its text file itself and writes
' that same file. In each case data records run from record 4 to that last number. Each is read
' back as a regismedioplanta and copied through the shared elemento into alist. A blank
' nomorigentot stops the reader with a message and sets finalizar.
Imports System.Math

Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts a CLIP plan with converplan_de_CLIP, then copies records 4 through numplan into
    ''' alist, one entry per record, including records whose stored length is zero.
    ''' </summary>
    Private Sub entra_planta_CLIP()
        'Leer planta 
        Dim i, fin As Integer
        Dim reg As Object
        Dim regplanta As New regismedioplanta
        Dim numplan, Lreg, frec As Integer
        Dim err1 As String
        Dim posi, indice As Integer
        Dim cadedato(10) As String
        Dim cadena, cadeNcoor, cadeirnorte As String
        Dim fichintplan As String
        Dim i2 As Integer
        Dim contpalab As Integer
        Dim fichplan As String
        Dim valornor As Double
        Dim valorini, valorfin As Double
        Dim paramedio, radi As Double
        Dim valorlong, valorjunto As Double
        Dim acumu, j As Integer

        ' Without a source file name there is nothing to convert, so the caller is told to stop
        ' through finalizar.
        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        err1 = ""
        fichplan = nomorigentot
        fichintplan = direccionbase & "\" & "intermedio.mpl"

        Dim alto As Double

        converplan_de_CLIP(fichplan, fichintplan, numplan, err1)
        ' The record length passed to FileOpen must equal the size of regismedioplanta, or FileGet
        ' would read misaligned records.
        Lreg = Len(regplanta)
        frec = FreeFile()
        FileOpen(frec, fichintplan, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Lreg)

        ' numplan is the highest record written by the converter; records below 4 hold no plan
        ' data, so at least two data records (acumu of 5 or more) are needed to fill the list.
        acumu = numplan
        alist.Clear()
        If acumu > 4 Then
            For i = 4 To acumu
                FileGet(frec, regplanta, i)
                valornor = regplanta.ppk
                valorini = regplanta.pxx
                valorfin = regplanta.pyy
                valorlong = regplanta.plongi
                posi = regplanta.ptipo
                paramedio = regplanta.pparam
                alto = regplanta.paz
                radi = regplanta.pradio


                ' A zero stored length on any record but the last is rebuilt from the PK
                ' difference. For example, PK 120.0 followed by PK 185.5 gives 65.5. Every field
                ' of record i was copied first, because this FileGet overwrites regplanta.
                If (i <> acumu And valorlong = 0) Then
                    FileGet(frec, regplanta, i + 1)
                    valorjunto = regplanta.ppk
                    valorlong = valorjunto - valornor
                End If
                ' The last record has no successor, so its length is forced to 0 whatever the file
                ' held.
                If i = acumu Then valorlong = 0

                ' elemento is a shared field reused for every record; mpunN is always 1 and Z is
                ' always 0 here.
                elemento.mpunN = 1
                elemento.mpunpk = valornor
                elemento.mpunX = valorini
                elemento.mpunY = valorfin
                elemento.mpunZ = 0
                elemento.mpuncodigo = " "
                elemento.mpuntipo = posi
                elemento.mpunAz = alto
                elemento.mpunlongitud = valorlong
                elemento.mpunradio = radi
                elemento.mpunparam = paramedio
                alist.Add(CType(elemento, regismatNXYZC))

            Next i
        End If

        ' PKini shows the PK of the first data record and PKfin that of record acumu, both with
        ' three decimals.
        FileGet(frec, regplanta, 4)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKini.Text = cadeirnorte

        FileGet(frec, regplanta, acumu)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKfin.Text = cadeirnorte

        FileClose(frec)

    End Sub

    ''' <summary>
    ''' Same flow as the CLIP reader, using converplan_de_ISPOL. Here the X and Y fields are copied
    ''' into xnor and ynor.
    ''' </summary>
    Private Sub entra_planta_ISPOL()
        'Leer planta 
        Dim i, fin As Integer
        Dim reg As Object
        Dim regplanta As New regismedioplanta
        Dim numplan, Lreg, frec As Integer
        Dim err1 As String
        Dim posi, indice As Integer
        Dim cadedato(30) As String
        Dim cadena, cadeNcoor, cadeirnorte As String
        Dim fichintplan As String
        Dim i2 As Integer
        Dim contpalab As Integer
        Dim fichplan As String
        Dim valornor, xnor, ynor As Double
        Dim valorini, valorfin As Double
        Dim paramedio, radi As Double
        Dim valorlong, valorjunto, clotoide As Double
        Dim acumu, j As Integer
        Dim elto As String

        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        err1 = ""
        fichplan = nomorigentot
        fichintplan = direccionbase & "\" & "intermedio.mpl"

        Dim alto As Double

        converplan_de_ISPOL(fichplan, fichintplan, numplan, err1)
        Lreg = Len(regplanta)
        frec = FreeFile()
        FileOpen(frec, fichintplan, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Lreg)

        acumu = numplan
        alist.Clear()
        If acumu > 4 Then
            elto = ""
            For i = 4 To acumu
                FileGet(frec, regplanta, i)
                valornor = regplanta.ppk
                xnor = regplanta.pxx
                ynor = regplanta.pyy
                valorlong = regplanta.plongi
                posi = regplanta.ptipo
                paramedio = regplanta.pparam
                alto = regplanta.paz
                radi = regplanta.pradio


                ' Same gap filling as the CLIP reader: a missing length comes from the next
                ' record's PK, and the last length is 0.
                If (i <> acumu And valorlong = 0) Then
                    FileGet(frec, regplanta, i + 1)
                    valorjunto = regplanta.ppk
                    valorlong = valorjunto - valornor
                End If
                If i = acumu Then valorlong = 0

                elemento.mpunN = 1
                elemento.mpunpk = valornor
                elemento.mpunX = xnor
                elemento.mpunY = ynor
                elemento.mpunZ = 0
                elemento.mpuncodigo = " "
                elemento.mpuntipo = posi
                elemento.mpunAz = alto
                elemento.mpunlongitud = valorlong
                elemento.mpunradio = radi
                elemento.mpunparam = paramedio
                alist.Add(CType(elemento, regismatNXYZC))


            Next i
        End If

        FileGet(frec, regplanta, 4)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKini.Text = cadeirnorte

        FileGet(frec, regplanta, acumu)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKfin.Text = cadeirnorte

        FileClose(frec)

    End Sub

    ''' <summary>
    ''' Uses converplan_de_INROADS. Unlike the CLIP and ISPOL readers, it drops zero-length records
    ''' instead of rebuilding their length.
    ''' </summary>
    Private Sub entra_planta_INROADS()
        'Leer planta 
        Dim i, fin As Integer
        Dim reg As Object
        Dim regplanta As New regismedioplanta
        Dim numplan, Lreg, frec As Integer
        Dim err1 As String
        Dim posi, indice As Integer
        Dim cadedato(10) As String
        Dim cadena, cadeNcoor, cadeirnorte As String
        Dim fichintplan As String
        Dim i2 As Integer
        Dim contpalab As Integer
        Dim fichplan As String
        Dim valornor As Double
        Dim valorini, valorfin As Double
        Dim paramedio, radi As Double
        Dim valorlong, valorjunto As Double
        Dim acumu, j As Integer
        Dim elto As String

        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        err1 = ""
        fichplan = nomorigentot
        fichintplan = direccionbase & "\" & "intermedio.mpl"

        Dim alto As Double

        converplan_de_INROADS(fichplan, fichintplan, numplan, err1)
        Lreg = Len(regplanta)
        frec = FreeFile()
        FileOpen(frec, fichintplan, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Lreg)

        acumu = numplan
        alist.Clear()
        If acumu > 4 Then
            For i = 4 To acumu
                FileGet(frec, regplanta, i)
                valornor = regplanta.ppk
                valorini = regplanta.pxx
                valorfin = regplanta.pyy
                valorlong = regplanta.plongi
                posi = regplanta.ptipo
                paramedio = regplanta.pparam
                alto = regplanta.paz
                radi = regplanta.pradio

                ' The empty Then branch skips any non-last record with length 0, so only records
                ' with a nonzero length, plus the final record, reach alist.
                If (i <> acumu And valorlong = 0) Then
                Else
                    ' The final record is kept as an end marker, with both length and type set to
                    ' 0.
                    If i = acumu Then
                        valorlong = 0
                        posi = 0
                    End If

                    elemento.mpunN = 1
                    elemento.mpunpk = valornor
                    elemento.mpunX = valorini
                    elemento.mpunY = valorfin
                    elemento.mpunZ = 0
                    elemento.mpuncodigo = " "
                    elemento.mpuntipo = posi
                    elemento.mpunAz = alto
                    elemento.mpunlongitud = valorlong
                    elemento.mpunradio = radi
                    elemento.mpunparam = paramedio
                    alist.Add(CType(elemento, regismatNXYZC))
                End If

            Next i
            ' The PK labels are filled only inside the acumu > 4 branch, so they keep their
            ' previous text when there are too few records.
            FileGet(frec, regplanta, 4)
            valornor = regplanta.ppk
            cadeirnorte = Format(valornor, "0.000")
            Me.PKini.Text = cadeirnorte

            FileGet(frec, regplanta, acumu)
            valornor = regplanta.ppk
            cadeirnorte = Format(valornor, "0.000")
            Me.PKfin.Text = cadeirnorte

        End If
        FileClose(frec)

    End Sub

    ''' <summary>
    ''' Parses an MDT text listing directly into intermedio.mpl, works out lengths, types and radii
    ''' over three passes of the random file, and then loads alist as the INROADS reader does.
    ''' </summary>
    Private Sub entra_planta_MDT()
        'Leer planta 
        Dim i, fin As Integer
        Dim reg As Object
        Dim regplanta As New regismedioplanta
        Dim numplan, Lreg, frec As Integer
        Dim err1 As String
        Dim posi, indice As Integer
        Dim cadedato(9) As String
        Dim cadena, cadeNcoor, cadeirnorte As String
        Dim fichintplan As String
        Dim i2 As Integer
        Dim contpalab As Integer
        Dim fichplan As String
        Dim valornor, valornors As Double
        Dim valorini, valorfin As Double
        Dim paramedio, paramedios, radi As Double
        Dim valorlong, clotoide As Double
        Dim l1, l2 As Double
        Dim acumu, j As Integer
        Dim cadequil As String


        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        fichplan = nomorigentot

        Dim frect As Integer
        frect = FreeFile()
        FileOpen(frect, fichplan, OpenMode.Input)

        Lreg = Len(regplanta)
        frec = FreeFile()
        FileOpen(frec, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Lreg)

        ' Record 1 gets ppk = 9. Records 2 and 3 are not written here, and acumu starts at 3, so
        ' the first data line lands in record 4.
        regplanta.ppk = 9
        FilePut(frec, regplanta, 1)
        acumu = 3
        contpalab = 0

        cadequil = ""
        Do Until EOF(frect)
            For i = 1 To 9
                cadedato(i) = ""
            Next i

            cadena = LineInput(frect)

            ' Lines starting with "*" are skipped.
            If Mid(cadena, 1, 1) = "*" Then GoTo fin_de_linea
            cadeNcoor = Trim(cadena)

            If cadeNcoor = "" Then GoTo fin_de_linea
            ' Only lines whose first non-blank character is "-", ".", "/" or a digit (ASCII 45 to
            ' 57) are read as data; headers and text lines are skipped.
            If Asc(Mid(cadeNcoor, 1, 1)) < 45 Or Asc(Mid(cadeNcoor, 1, 1)) > 57 Then GoTo fin_de_linea

            contpalab = contpalab + 1
            Lreg = Len(cadena)
            If Lreg = 0 Then
                Exit Do
            Else
                j = 1
                i2 = 0
                cadequil = ""

                ' Splits the line into tokens on spaces, commas and control characters. i2 counts
                ' tokens and cadequil collects the current one.
                Do
                    cadeirnorte = Mid(cadena, j, 1)
                    indice = Asc(cadeirnorte)

                    ' Leading and repeated separators advance j without starting a token; reaching
                    ' the end here ends the scan.
                    If cadeirnorte = " " Or cadeirnorte = "," Or indice < 33 Then
                        j = j + 1
                        If j > Lreg Then Exit Do
                        GoTo siguiente_caracter
                    End If

                    i2 = i2 + 1
debocaracter:
                    cadeirnorte = Mid(cadena, j, 1)
                    indice = Asc(cadeirnorte)

                    ' A separator ends the current token. Control returns to the outer loop, which
                    ' then steps past that separator.
                    If cadeirnorte = " " Or cadeirnorte = "," Or indice < 33 Then
                        cadequil = ""
                        GoTo siguiente_caracter
                    End If
                    ' Verifica si el siguente caracter es de tipo separador
                    cadequil = cadequil & cadeirnorte
                    ' cadedato is rewritten as each character is added, so it always holds the
                    ' token so far. Tokens beyond the ninth are read but not stored.
                    If i2 <= UBound(cadedato) Then cadedato(i2) = cadequil
                    j = j + 1
                    ' A token that runs to the end of the line ends the scan directly.
                    If j <= Lreg Then GoTo debocaracter
                    Exit Do
siguiente_caracter:
                Loop
            End If
            cadeNcoor = ""
            ':::::PUNTO
            valornors = 0
            valornor = 0
            paramedio = 0
            paramedios = 0
            radi = 0
            cadeirnorte = ""
            valorlong = 0

            ' Each token passes through rutina_punto by way of the shared variable palabra, and
            ' the result replaces the token.
            For i = 1 To 9
                palabra = cadedato(i)
                rutina_punto()
                cadedato(i) = palabra
            Next i
            ' Tokens 1 to 6 map to ppk, pxx, pyy, paz, pparam and pradio. Note that token 5 goes
            ' to pparam and token 6 to pradio. Missing tokens give 0 through Val.
            valorfin = Val(cadedato(1))
            valornors = Val(cadedato(2))
            valornor = Val(cadedato(3))
            paramedio = Val(cadedato(4))
            paramedios = Val(cadedato(5))
            radi = Val(cadedato(6))

            acumu = acumu + 1
            ' Pasa el dato al registro de escritura
            regplanta.ppk = valorfin
            regplanta.pxx = valornors
            regplanta.pyy = valornor
            regplanta.paz = paramedio
            regplanta.pradio = radi
            regplanta.pparam = paramedios
            regplanta.plongi = valorlong
            FilePut(frec, regplanta, acumu)
fin_de_linea:
        Loop


        'calcular longitudes entre plumas
        For i = 4 To acumu
            ' First pass: each record's length is the next record's PK minus its own, and the last
            ' record gets 0.
            FileGet(frec, regplanta, i)
            valorfin = regplanta.ppk
            valornors = regplanta.pxx
            valornor = regplanta.pyy
            paramedio = regplanta.paz
            radi = regplanta.pradio
            paramedios = regplanta.pparam
            clotoide = regplanta.ptipo

            If i <> acumu Then
                FileGet(frec, regplanta, i + 1)
                valorini = regplanta.ppk
                valorlong = valorini - valorfin
            End If
            If i = acumu Then valorlong = 0

            ' Record i is read again before writing, because reading record i + 1 replaced the
            ' buffer's contents.
            FileGet(frec, regplanta, i)
            regplanta.plongi = valorlong
            FilePut(frec, regplanta, i)
        Next i

        'buscar punto en planta
        For i = 4 To (acumu - 1)

            ' Second pass: for each record except the last, the radius and parameter of both
            ' neighbours are compared with its own.
            FileGet(frec, regplanta, i - 1)
            valorfin = regplanta.pradio
            valornors = regplanta.pparam

            FileGet(frec, regplanta, i + 1)
            valorini = regplanta.pradio
            valornor = regplanta.pparam

            FileGet(frec, regplanta, i)
            radi = regplanta.pradio
            paramedio = regplanta.pparam
            valorlong = regplanta.plongi

            ' The type is 1 when both radius and parameter are 0, 2 when only the radius is set,
            ' and 3 whenever a parameter is set. These three cases cover every combination.
            If radi = 0 And paramedio = 0 Then clotoide = 1
            If radi <> 0 And paramedio = 0 Then clotoide = 2
            If paramedio <> 0 Then clotoide = 3

            ' For a record with a parameter between two records without one, the radius is taken
            ' from the neighbour that has a radius, when only one of them does.
            If valornors = 0 And valorfin = 0 And paramedio <> 0 And valornor = 0 And valorini <> 0 Then radi = valorini
            If valornors = 0 And valorfin <> 0 And paramedio <> 0 And valornor = 0 And valorini = 0 Then radi = valorfin
            ' When both neighbours have radii of the same sign, the smaller magnitude is kept.
            If paramedio <> 0 And valornors = 0 And valorfin <> 0 And valornor = 0 And valorini <> 0 Then
                If (valorfin > 0 And valorini > 0) Or (valorfin < 0 And valorini < 0) Then
                    If Abs(valorfin) < Abs(valorini) Then
                        radi = valorfin
                    Else
                        radi = valorini
                    End If
                End If
                ' When the neighbour radii have opposite signs, the length implied by L = A²/R is
                ' checked against each. For example, with A = 100, previous R = -500 and next R =
                ' 400, l1 = 20 and l2 = 25. A stored length of 25.005 falls within 0.01 of l2, so
                ' the radius becomes 400.
                If (valorfin > 0 And valorini < 0) Or (valorfin < 0 And valorini > 0) Then
                    l1 = Abs((paramedio ^ 2) / valorfin)
                    l2 = Abs((paramedio ^ 2) / valorini)
                    If (l1 - 0.01) < valorlong And valorlong < (l1 + 0.01) Then radi = valorfin
                    If (l2 - 0.01) < valorlong And valorlong < (l2 + 0.01) Then radi = valorini
                End If
            End If

            ' These checks run after the ones above and override them. When the previous neighbour
            ' has a radius and no parameter but the next one has a parameter, the previous radius
            ' is kept. In the mirror case, the next radius is kept.
            If valornors = 0 And valorfin <> 0 And paramedio <> 0 And valornor <> 0 Then radi = valorfin
            If valornors <> 0 And paramedio <> 0 And valornor = 0 And valorini <> 0 Then radi = valorini

            ' Only the type and the radius are written back; the buffer still holds record i from
            ' the last FileGet. The last record is never updated in this pass.
            regplanta.ptipo = clotoide
            regplanta.pradio = radi
            FilePut(frec, regplanta, i)
        Next i

        ' Fewer than two data records counts as a format error for the file named in nomplanta, so
        ' both open files are closed before returning.
        If acumu <= 4 Then
            'Error de formato
            mensaje(frase27 & nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            FileClose(frec)
            FileClose(frect)
            Return
        End If


        If acumu > 4 Then
            For i = 4 To acumu
                FileGet(frec, regplanta, i)
                valornor = regplanta.ppk
                valorini = regplanta.pxx
                valorfin = regplanta.pyy
                paramedio = regplanta.paz
                radi = regplanta.pradio
                paramedios = regplanta.pparam
                valorlong = regplanta.plongi
                clotoide = regplanta.ptipo

                ' As in the INROADS reader, zero-length records other than the last are dropped.
                ' This includes repeated consecutive PKs, whose length came out as 0 in the first
                ' pass.
                If (i <> acumu And valorlong = 0) Then
                Else
                    If i = acumu Then
                        valorlong = 0
                        clotoide = 0
                    End If

                    elemento.mpunN = 1
                    elemento.mpunpk = valornor
                    elemento.mpunX = valorini
                    elemento.mpunY = valorfin
                    elemento.mpunZ = 0
                    elemento.mpuncodigo = " "
                    elemento.mpuntipo = clotoide
                    ' mpunAz receives paz, which holds the fourth token of the source line.
                    elemento.mpunAz = paramedio
                    elemento.mpunlongitud = valorlong
                    elemento.mpunradio = radi
                    elemento.mpunparam = paramedios
                    alist.Add(CType(elemento, regismatNXYZC))
                End If

            Next i
        End If

        ' PKini and PKfin are set from records 4 and acumu only after the list is built, and both
        ' files are closed afterwards.
        FileGet(frec, regplanta, 4)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKini.Text = cadeirnorte

        FileGet(frec, regplanta, acumu)
        valornor = regplanta.ppk
        cadeirnorte = Format(valornor, "0.000")
        Me.PKfin.Text = cadeirnorte

        FileClose(frec)
        FileClose(frect)

    End Sub

End Class
