' Reads the vertical profile of a Trimble Roads RXL file into a random-access intermediate file
' and then into alistalza. It runs only when the name ends in RXL and a first pass finds a
' <TrimbleRoad tag. A second pass reads each vertex or parabola between the <VerticalAlignment>
' tags. procesa_verticeRXL or procesa_acuerdoRXL fills the shared string fields for it, and it is
' written as one record from record 4 on. Later passes over those records fill the boundary slopes
' and each span's start and end stations, and then the records are copied into the list.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


  

    Private Sub entra_alzado_TRIMBLE_ROADS_RXL()
        Dim nombrear As String
        nombrear = nomorigentotalza
        Dim Name As String
        Name = Trim(nombrear)
        Dim c As Integer
        ' The last three characters are upper-cased, so ".rxl" also matches. Any other extension
        ' returns without a message.
        If UCase(Mid(Name, Len(Name) - 2, 3)) = "RXL" Then
            Dim NumFich As Integer = FreeFile()
            FileOpen(NumFich, nombrear, OpenMode.Input)

            ' This first pass only looks for the root tag. Finding it jumps to Finbreaklin, and a
            ' full scan without it shows frase31 and sets finalizar.
            Do While Not EOF(NumFich) ' procesa todo el fichero
                lineatxt = LineInput(NumFich)
                If InStr(1, lineatxt, "<TrimbleRoad", vbTextCompare) <> 0 Then
                  
                    FileClose(NumFich)
                    GoTo Finbreaklin
                End If
            Loop
            FileClose(NumFich)
            mensaje(frase31, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            Exit Sub
        End If
Finbreaklin:

        Dim NumFich1 As Integer = FreeFile()
        FileOpen(NumFich1, nombrear, OpenMode.Input)
        Try

        Dim Len_Reg As Integer

        Len_Reg = Len(regmedioalza)
        numfichmedioalza = FreeFile()
        ' The record length comes from Len(regmedioalza), so each numbered slot holds exactly one
        ' regmedioalza for the FilePut and FileGet calls below.
        FileOpen(numfichmedioalza, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , Len_Reg)
        Dim indice1 As Integer
        Dim acumulapk As Double
        ' indice1 is incremented before every write, so the first element lands in record 4 and
        ' indice1 always ends as the number of the last element's record.
        indice1 = 3
        acumulapk = 0


        regmedioalza.apk = 9

        FilePut(numfichmedioalza, regmedioalza, 1)
        Dim varum As Boolean
        Do While Not EOF(NumFich1) ' procesa todo el fichero
            'ESTE PRIMER DO WHILE ES PARA RECORRER LA SECCION DE ALZAD EN EL RXL
            '********************************************************************
            lineatxt = LineInput(NumFich1)
            If InStr(1, lineatxt, "<VerticalAlignment>", vbTextCompare) <> 0 Then
                varum = True
            End If
            ' The line holding the opening tag is not checked for elements. This loop reads on
            ' until </VerticalAlignment> or end of file.
            Do While varum
                If Not EOF(NumFich1) Then
                    lineatxt = LineInput(NumFich1)
                Else
                    varum = False
                    Exit Do
                End If

                If InStr(1, lineatxt, "<VerticalPoint>", vbTextCompare) <> 0 Then
                    ' These shared fields are cleared so that a value the helper does not find
                    ' gives Val("") = 0 instead of the previous element's value.
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pendentstr = ""
                    pendentfinalstr = ""
                    Kvstr = ""
                    flechastr = ""
                    stipo = ""
                    cotaendstr = ""
                    pkendstr = ""

                    cotavtx = ""

                    pkv = ""

                    procesa_verticeRXL(NumFich1)
                    indice1 = indice1 + 1

                    regmedioalza.apk = Val(pkstr)
                    regmedioalza.acota = Val(cotastr)
                    ' A plain vertex carries no curve, so Kv and length are zero. The span bounds
                    ' are filled by the later pass.
                    regmedioalza.akv = 0
                    regmedioalza.alongi = 0
                    regmedioalza.apenentra = Val(pendentstr)
                    regmedioalza.apensale = Val(pendentfinalstr)

                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    regmedioalza.columna1 = ""
                    regmedioalza.columna2 = ""
                    regmedioalza.columna3 = ""
                    regmedioalza.columna6 = ""

                    FilePut(numfichmedioalza, regmedioalza, indice1)
                End If

                If InStr(1, lineatxt, "<VerticalParabola>", vbTextCompare) <> 0 Then
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pendentstr = ""
                    pendentfinalstr = ""
                    Kvstr = ""
                    flechastr = ""
                    stipo = ""
                    cotaendstr = ""
                    pkendstr = ""

                    cotavtx = ""

                    pkv = ""

                    procesa_acuerdoRXL(NumFich1)
                    indice1 = indice1 + 1

                    regmedioalza.apk = Val(pkstr)
                    regmedioalza.acota = Val(cotastr)
                    ' Kvstr is stored multiplied by 100.
                    regmedioalza.akv = Val(Kvstr) * 100
                    regmedioalza.alongi = Val(longitudstr)
                    regmedioalza.apenentra = Val(pendentstr)
                    regmedioalza.apensale = Val(pendentfinalstr)

                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    regmedioalza.columna1 = ""
                    regmedioalza.columna2 = ""
                    regmedioalza.columna3 = ""
                    regmedioalza.columna6 = ""
                    FilePut(numfichmedioalza, regmedioalza, indice1)

                End If

                If InStr(1, lineatxt, "</VerticalAlignment>", vbTextCompare) <> 0 Then
                    varum = False
                End If
            Loop
        Loop

        FileClose(NumFich1)

        Dim pendent1 As Double

        ' The ends have no neighbour on the outer side. The first record's outgoing slope is
        ' copied from the second record's incoming slope, and the last record's incoming slope
        ' from the previous record's outgoing slope.
        FileGet(numfichmedioalza, regmedioalza, 5)

        pendent1 = regmedioalza.apenentra
        FileGet(numfichmedioalza, regmedioalza, 4)
        regmedioalza.apensale = pendent1
        FilePut(numfichmedioalza, regmedioalza, 4)

        FileGet(numfichmedioalza, regmedioalza, indice1 - 1)

        pendent1 = regmedioalza.apensale
        FileGet(numfichmedioalza, regmedioalza, indice1)

        regmedioalza.apenentra = pendent1
        FilePut(numfichmedioalza, regmedioalza, indice1)

        Dim acumapk As Double
        Dim acumapkfin As Double


        Dim acumalong As Double

        Dim valorant As Double
        Dim varcota As Double
        Dim varcota1 As Double
        Dim varfinalt As Double
        Dim varfinali As Double


        ' recorre datos de alzado
        For c = 4 To indice1 - 1
            If c > 4 Then
                FileGet(numfichmedioalza, regmedioalza, c - 1)
                acumapk = regmedioalza.apk
                acumalong = regmedioalza.alongi
                acumapkfin = regmedioalza.apkfintram

            End If
            ' Each pass reads the next record's station and length, then the previous record's,
            ' then its own.
            FileGet(numfichmedioalza, regmedioalza, c + 1)

            varcota = regmedioalza.apk
            varcota1 = regmedioalza.alongi

            FileGet(numfichmedioalza, regmedioalza, c - 1)
            acumapk = regmedioalza.apk
            acumalong = regmedioalza.alongi

            FileGet(numfichmedioalza, regmedioalza, c)
            varfinali = regmedioalza.apk
            varfinalt = regmedioalza.acota
            valorant = regmedioalza.alongi


            ' The first element starts its span at its own station. The span ends at the next
            ' station, or half the next curve's length before it.
            If c = 4 Then
                acumapkfin = varfinali
                If varcota1 = 0 Then
                    acumapk = varcota
                End If
                If varcota1 <> 0 Then
                    acumapk = varcota - varcota1 / 2
                End If
            End If

            If c <> 4 Then


                ' A vertex without a curve spans from the end of the previous curve, or the
                ' previous station if that has no curve, to the start of the next curve.
                If valorant = 0 Then
                    If acumalong = 0 Then
                        acumapkfin = varfinali
                    End If

                    If acumalong <> 0 Then
                        acumapkfin = acumapk + acumalong / 2
                    End If


                    If varcota1 = 0 Then
                        acumapk = varcota
                    End If
                    If varcota1 <> 0 Then
                        acumapk = varcota - varcota1 / 2
                    End If


                End If

                ' For a parabola, the span is the curve itself: its station minus and plus half
                ' its length.
                If valorant <> 0 Then
                    acumapkfin = varfinali - valorant / 2
                    acumapk = varfinali + valorant / 2
                End If
            End If
            ' Example: a vertex at 0, a parabola at 500 with length 200, and a vertex at 1000.
            ' Record 4 gets 0 to 400, and record 5 gets 400 to 600.
            FileGet(numfichmedioalza, regmedioalza, c)
            regmedioalza.apkinitram = acumapkfin
            regmedioalza.apkfintram = acumapk
            FilePut(numfichmedioalza, regmedioalza, c)
        Next c

        ' The last record starts where the loop's final end value left off, 600 in the example,
        ' and ends at its own station, 1000.
        FileGet(numfichmedioalza, regmedioalza, indice1)
        regmedioalza.apkinitram = acumapk
        regmedioalza.apkfintram = regmedioalza.apk
        FilePut(numfichmedioalza, regmedioalza, indice1)

        ' Only more than one element fills alistalza. A single element or none adds nothing to it.
        If indice1 > 4 Then
            For c = 4 To indice1
                FileGet(numfichmedioalza, regmedioalza, c)

                elementoalza.mapk = regmedioalza.apk
                elementoalza.macota = regmedioalza.acota
                elementoalza.makv = regmedioalza.akv
                elementoalza.malongi = regmedioalza.alongi
                elementoalza.mapenentra = regmedioalza.apenentra
                elementoalza.mapensale = regmedioalza.apensale
                elementoalza.mapkinitram = regmedioalza.apkinitram
                elementoalza.mapkfintram = regmedioalza.apkfintram


                alistalza.Add(elementoalza)
            Next
        End If
        Finally
        ' Both files are closed here even when reading or writing fails partway.
        FileClose(numfichmedioalza)
        FileClose(NumFich1)
        End Try

    End Sub
End Class
