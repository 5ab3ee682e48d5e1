' Converts two intermediate text files into plain line-based output: a plan-view alignment and a
' vertical profile. For the plan, each data line is split into tokens and stored in a
' random-access scratch file from record 4 on. The records are then checked for disallowed spiral
' sequences and given a leading straight if needed, then written as START, STRAIGHT, ARC and
' SPIRAL lines. An optional second plan pass repeats this for a second input into a "_2" output.
' The profile goes through the same scratch-record scheme and is written as comma-separated lines.
' procesa_linea separately pulls the length and direction attribute values from a HorizontalLine
' tag line and hands nested Start and End tags to their own handlers.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.FileIO
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the plan part only when it is enabled and the output name is not blank, then the
    ''' profile part when that is enabled. Every validation failure in the plan part leaves the sub,
    ''' so the profile part is then skipped. The file numbers numfichasc, numfichasc2 and
    ''' numfichmedio are shared form fields, reused by both parts.
    ''' </summary>
    Private Sub sale_SpectraFOCUS2()

        If (Checkplanta.Checked Or plantacheck) And Not (Trim(nomplanta2.Text) = "") Then

            Dim Entidades(12) As String
            Dim registro As regismedioplanta
            Dim longreg As Integer, i As Integer, punto As Integer
            Dim Numelinea As Integer
            Dim LongFrase As Integer, FraseLee As String
            Dim PosReverse As Integer
            Dim CarLeido As String, Contador As Integer, CarAscii As Integer
            Dim rot As Integer
            Dim CoorX, CoorY, Cota, azimut, longi As Double
            Dim Raux, Clotoaux As Double
            Dim Rad1, Rad2, Rad3 As Double
            Dim Prop1, Prop2, Prop3 As Double
            Dim Pkstr, Xaux, Yaux, Azistr, Radstr, Clotostr, longstr As String
            Dim CadenaWNN As String
            Dim prevr As Integer

            ' prevr is set before the label below, so the jump back for the second pass does not
            ' reset it; it tells whether the second pass has already run.
            prevr = 0
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)
' The second pass re-enters here with its new input and output already open; the scratch file is
' reopened, record 1 rewritten and i reset to 3, so data again start at record 4.
esplante2:
            longreg = Len(registro)
            numfichmedio = FreeFile()
            ' The record length is Len(registro), so FilePut and FileGet with a record number
            ' always move one whole plan record.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random,
                         OpenAccess.ReadWrite, OpenShare.Default, longreg)
            ' Record 1 holds a marker value of 9 and records 2 and 3 are not written here; because
            ' i starts at 3 and is raised before each FilePut, the first data line lands in record
            ' 4.
            registro.ppk = 9
            FilePut(numfichmedio, registro, 1)
            i = 3
            Numelinea = 0
            Do   'leer trozos del archivo ASCII
                CadenaWNN = LineInput(numfichasc)
                Numelinea = Numelinea + 1
                ' The first two lines are headers and blank lines are skipped; neither raises i.
                If Numelinea = 1 Or Numelinea = 2 Or Trim(CadenaWNN) = "" Then
                Else
                    LongFrase = Len(CadenaWNN)
                    PosReverse = 1
                    Contador = 0
                    FraseLee = ""
                    ' Splits the line on spaces, commas and any character below code 33, with runs
                    ' of separators counted once. For example "cir 100,,200" gives
                    ' Entidades(1)="cir", (2)="100", (3)="200". Tokens are numbered from 1.
                    Do
                        CarLeido = Mid(CadenaWNN, PosReverse, 1)
                        CarAscii = Asc(CarLeido)
                        If CarLeido = " " Or CarLeido = "," Or CarAscii < 33 Then
                            PosReverse = PosReverse + 1
                            If PosReverse <= LongFrase Then GoTo esp
                        Else
                            Contador = Contador + 1
ret:
                            ' Builds the token one character at a time and rewrites
                            ' Entidades(Contador) after each character, so the slot already holds
                            ' the whole token when a separator or the end of the line is reached.
                            CarLeido = Mid(CadenaWNN, PosReverse, 1)
                            CarAscii = Asc(CarLeido)
                            If CarLeido = " " Or CarLeido = "," Or CarAscii < 33 Then
                                FraseLee = ""
                                GoTo esp
                            End If
                            FraseLee = FraseLee & CarLeido
                            Entidades(Contador) = FraseLee
                            PosReverse = PosReverse + 1
                            If PosReverse <= LongFrase Then GoTo ret
                        End If
                        ' Reached when the line ends, either inside a token or on a trailing
                        ' separator.
                        Exit Do
esp:
                    Loop
                    CoorX = 0
                    CoorY = 0
                    Cota = 0
                    azimut = 0
                    Raux = 0
                    Clotoaux = 0
                    For punto = 1 To 6
                        Call rutpunto(Entidades(punto))
                    Next
                    ' Type codes: "rec" gives 1, "cir" 2, "clo" 3, and any other word 5, which the
                    ' output loop writes no line for.
                    If Trim(Entidades(1)) = "rec" Then
                        rot = 1
                    Else
                        rot = 5
                    End If
                    If Trim(Entidades(1)) = "cir" Then rot = 2
                    If Trim(Entidades(1)) = "clo" Then rot = 3
                    ' Val reads the leading number with a dot as decimal point and gives 0 for
                    ' text that does not start with one. Token 6 is the length, 7 the radius and 8
                    ' the parameter. Tokens 7 and 8 are not passed through rutpunto first.
                    CoorX = Val(Entidades(2))
                    CoorY = Val(Entidades(3))
                    Cota = Val(Entidades(4))
                    azimut = Val(Entidades(5))
                    longi = Val(Entidades(6))
                    Raux = Val(Entidades(7))
                    Clotoaux = Val(Entidades(8))
                    i = i + 1
                    registro.ppk = CoorX
                    registro.pxx = CoorY
                    registro.pyy = Cota
                    registro.paz = azimut
                    registro.pradio = Raux
                    registro.pparam = Clotoaux
                    registro.plongi = longi
                    registro.ptipo = rot
                    FilePut(numfichmedio, registro, i)
                End If
            Loop While Not EOF(numfichasc)

            ' Each pass checks three consecutive elements. A non-zero parameter marks a spiral,
            ' and zero radius with zero parameter marks a straight. Windows start at 4 through
            ' i-3, so with i = 10 the checks run from 4-6 up to 7-9: record i is the end point
            ' (p.f), not an element, and an axis may end in a clothoid.
            For punto = 4 To i - 3
                Rad1 = 0
                Rad2 = 0
                Rad3 = 0
                Prop1 = 0
                Prop2 = 0
                Prop3 = 0
                FileGet(numfichmedio, registro, punto)
                Rad1 = registro.pradio
                Prop1 = registro.pparam
                FileGet(numfichmedio, registro, punto + 1)
                Rad2 = registro.pradio
                Prop2 = registro.pparam
                FileGet(numfichmedio, registro, punto + 2)
                Rad3 = registro.pradio
                Prop3 = registro.pparam
                ' Four sequences are rejected: spiral-spiral-spiral here, then
                ' straight-spiral-spiral, spiral-spiral-straight and straight-spiral-straight.
                ' Each one shows its own message, closes all three files and leaves the sub.
                If Not (Prop1 = 0) And Not (Prop2 = 0) And Not (Prop3 = 0) Then
                    Call mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If Prop1 = 0 And Rad1 = 0 And Not (Prop2 = 0) And Not (Prop3 = 0) Then
                    Call mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If Not (Prop1 = 0) And Not (Prop2 = 0) And (Prop3 = 0 And Rad3 = 0) Then
                    Call mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If Prop1 = 0 And Rad1 = 0 And Not (Prop2 = 0) And (Prop3 = 0 And Rad3 = 0) Then
                    Call mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
            Next

            ' When the first element is not a straight, a straight 0.001 long is put in front of
            ' it with the same start point and azimuth. The output then always opens with STRAIGHT
            ' after START. The shift raises i by one.
            FileGet(numfichmedio, registro, 4)
            CoorX = registro.ppk
            CoorY = registro.pxx
            Cota = registro.pyy
            azimut = registro.paz
            Raux = registro.pradio
            Clotoaux = registro.pparam
            longi = registro.plongi
            rot = registro.ptipo
            If Not (rot = 1) Then
                ' Copying from the top down moves each record before its slot is overwritten. For
                ' example, with i = 10 it copies 10 to 11, 9 to 10 and so on to 4 to 5, leaving
                ' record 4 as a duplicate of the first element.
                For punto = i To 4 Step -1
                    FileGet(numfichmedio, registro, punto)
                    FilePut(numfichmedio, registro, punto + 1)
                Next
                i = i + 1
                ' Record 4 is re-read so the new straight keeps the original first element's start
                ' point and azimuth, and only its length, radius, parameter and type change.
                FileGet(numfichmedio, registro, 4)
                registro.plongi = 0.001
                registro.pradio = 0
                registro.pparam = 0
                registro.ptipo = 1
                FilePut(numfichmedio, registro, 4)
            End If
            progreso1.Minimum = 4
            ' Math.Max keeps Value 4 inside the range when no data line was read and i is still 3.
            progreso1.Maximum = Math.Max(i, 4)
            progreso1.Value = 4
            ' Records 4 to i are read; the end point (p.f) at i is of type 5 and writes no line.
            For punto = 4 To i
                progreso1.Value = punto
                FileGet(numfichmedio, registro, punto)
                CoorX = registro.ppk
                CoorY = registro.pxx
                Cota = registro.pyy
                azimut = registro.paz
                Raux = registro.pradio
                Clotoaux = registro.pparam
                longi = registro.plongi
                rot = registro.ptipo
                ' A straight's radius and parameter are forced to zero whatever the input held.
                If rot = 1 Then
                    Raux = 0
                    Clotoaux = 0
                End If
                ' Each value is formatted to three decimals before rutpunto; for example 12.3456
                ' becomes 12.346 in a culture that uses a dot.
                Pkstr = Format(CoorX, "0.000")
                Call rutpunto(Pkstr)
                Xaux = Format(CoorY, "0.000")
                Call rutpunto(Xaux)
                Yaux = Format(Cota, "0.000")
                Call rutpunto(Yaux)
                Azistr = Format(azimut, "0.000")
                Call rutpunto(Azistr)
                Radstr = Format(Raux, "0.000")
                Call rutpunto(Radstr)
                Clotostr = Format(Clotoaux, "0.000")
                Call rutpunto(Clotostr)
                longstr = Format(longi, "0.000")
                Call rutpunto(longstr)

                ' START is written only once, before the first record's own element line, and uses
                ' that record's ppk, pxx and pyy values.
                If punto = 4 Then
                    CadenaWNN = "START " & Pkstr & "," & Xaux & "," & Yaux
                    PrintLine(numfichasc2, CadenaWNN)
                End If
                If rot = 1 Then CadenaWNN = "STRAIGHT " & Azistr & "," & longstr : PrintLine(numfichasc2, CadenaWNN)
                ' ARC and SPIRAL lines both carry the radius field, not pparam.
                If rot = 2 Then CadenaWNN = "ARC " & Radstr & "," & longstr : PrintLine(numfichasc2, CadenaWNN)
                If rot = 3 Then CadenaWNN = "SPIRAL " & Radstr & "," & longstr : PrintLine(numfichasc2, CadenaWNN)
            Next

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            ' With double output enabled, a second plan is read from intermedio22.mpl after the
            ' first one has been written.
            If doblesalida = True And prevr = 0 Then
                prevr = prevr + 1
                numfichasc = FreeFile()
                FileOpen(numfichasc, direccionbase & "\intermedio22.mpl", OpenMode.Input)
                numfichasc2 = FreeFile()
                ' Inserts "_2" before the last four characters of the name; for example
                ' "C:\eje.txt" becomes "C:\eje_2.txt".
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) & "_2" & Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileOpen(numfichasc2, nom2, OpenMode.Output)
                ' The read loop calls LineInput before it tests EOF, so an empty second input is
                ' caught here. FileClose with no argument closes every open file, and finalizar is
                ' set before leaving.
                If EOF(numfichasc) Then Call mensaje(frase95, "A", frase0, respuesta) : FileClose() : finalizar = True : Exit Sub
                GoTo esplante2
            End If
            ' Only after the second pass does the form's plan output name change to the "_2" file
            ' and its displayed short name.
            If doblesalida = True And prevr <> 0 Then nomplanta2tot = nom2 : nomantmenu = nomplanta2tot : Call halla_solo_nom2() : nomplanta2.Text = solonom
        End If

        'ALZADO--------------------------------------------------------------------------------------
        If Checkalzado.Checked Or alzadocheck Then
            ' This part does not depend on the plan part having run or on any check of the profile
            ' output name.
            Dim regisalza As New regismedioalza
            Dim CadenaFFP(20) As String
            Dim longreg As Integer, i As Integer, Estamos As Integer
            Dim Numelinea As Integer
            Dim LongFrase As Integer, FraseLee As String
            Dim PosReverse As Integer
            Dim CarLeido As String, Contador As Integer, CarAscii As Integer
            Dim CoorX, CoorY, Cota, azimut, Raux, Clotoaux As Double
            Dim Altura, Kv, longi, PendEntra, PendSale, Pkini, Pkfin As Double
            Dim Cad1, Cad2, Cad3 As String
            Dim Altstr, Pkstr, longstr As String
            Dim CadenaWNN As String

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)
            longreg = Len(regisalza)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random,
                         OpenAccess.ReadWrite, OpenShare.Default, longreg)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)
            ' Uses the same layout as the plan scratch file: a marker of 9 in record 1 and data
            ' from record 4.
            regisalza.apk = 9
            FilePut(numfichmedio, regisalza, 1)
            i = 3
            Numelinea = 0
            Do   'leer trozos del archivo ASCII
                CadenaWNN = LineInput(numfichasc)
                Numelinea = Numelinea + 1
                ' Only one header line is skipped here, against two for the plan.
                If Numelinea = 1 Or Trim(CadenaWNN) = "" Then
                Else
                    LongFrase = Len(CadenaWNN)
                    PosReverse = 1
                    Contador = 0
                    FraseLee = ""
                    Do
                        CarLeido = Mid(CadenaWNN, PosReverse, 1)
                        CarAscii = Asc(CarLeido)
                        If CarLeido = " " Or CarLeido = "," Or CarAscii < 33 Then
                            PosReverse = PosReverse + 1
                            If PosReverse <= LongFrase Then GoTo espalz
                        Else
                            Contador = Contador + 1
retalz:
                            CarLeido = Mid(CadenaWNN, PosReverse, 1)
                            CarAscii = Asc(CarLeido)
                            If CarLeido = " " Or CarLeido = "," Or CarAscii < 33 Then
                                FraseLee = ""
                                GoTo espalz
                            End If
                            FraseLee = FraseLee & CarLeido
                            CadenaFFP(Contador) = FraseLee
                            PosReverse = PosReverse + 1
                            If PosReverse <= LongFrase Then GoTo retalz
                        End If
                        Exit Do
espalz:
                    Loop
                    CoorX = 0
                    CoorY = 0
                    Cota = 0
                    azimut = 0
                    Raux = 0
                    Clotoaux = 0
                    ' Tokens 1 to 10 go through rutpunto; token 11 is taken as read.
                    For Estamos = 1 To 10
                        Call rutpunto(CadenaFFP(Estamos))
                    Next
                    ' Tokens 1 to 8 become pk, height, Kv, length, incoming grade, outgoing grade,
                    ' and start and end pk of the section.
                    CoorX = Val(CadenaFFP(1))
                    Altura = Val(CadenaFFP(2))
                    Kv = Val(CadenaFFP(3))
                    longi = Val(CadenaFFP(4))
                    PendEntra = Val(CadenaFFP(5))
                    PendSale = Val(CadenaFFP(6))
                    Pkini = Val(CadenaFFP(7))
                    Pkfin = Val(CadenaFFP(8))
                    Cad1 = CadenaFFP(9)
                    Cad2 = CadenaFFP(10)
                    Cad3 = CadenaFFP(11)
                    i = i + 1
                    regisalza.apk = CoorX
                    regisalza.acota = Altura
                    regisalza.akv = Kv
                    regisalza.alongi = longi
                    regisalza.apenentra = PendEntra
                    regisalza.apensale = PendSale
                    regisalza.apkinitram = Pkini
                    regisalza.apkfintram = Pkfin
                    FilePut(numfichmedio, regisalza, i)
                End If
            Loop While Not EOF(numfichasc)

            ' Each record from 4 to i gives one "pk,height,length" line with three decimals, with
            ' no header line. The other stored fields are not written.
            For Estamos = 4 To i
                FileGet(numfichmedio, regisalza, Estamos)
                CoorX = regisalza.apk
                Altura = regisalza.acota
                longi = regisalza.alongi
                Pkstr = Format(CoorX, "0.000")
                Call rutpunto(Pkstr)
                Altstr = Format(Altura, "0.000")
                Call rutpunto(Altstr)
                longstr = Format(longi, "0.000")
                Call rutpunto(longstr)
                CadenaWNN = Pkstr & "," & Altstr & "," & longstr
                PrintLine(numfichasc2, CadenaWNN)
            Next
            ' Resets the progress bar to its 0 to 100 range, which the plan part had changed.
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
        'end alzado
        Exit Sub
    End Sub
    ''' <summary>
    ''' Works on shared fields: it parses lineatxt and then reads further lines from the open file
    ''' numfichasc. It appends to longitudstr and azimutstr without clearing them, so the caller
    ''' must empty both before each element.
    ''' </summary>
    Private Sub procesa_linea()


        ' CompareMethod.Text makes the search case-insensitive, so "Length" also matches. When the
        ' word is absent InStr gives 0, and reading then starts at column 8.
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Adding 8 skips the text `length="`, so reading starts at the first character of the
        ' value and stops at the closing quote or the end of the line. This only works with no
        ' spaces around the equals sign.
        posicio = posicio + 8

        ' AndAlso stops the loop at the end of the line before Mid is tested, so a value with no
        ' closing quote runs to the end of the line.
        Do While posicio <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posicio, 1) = Chr(34))
            longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop


        posicio = InStr(1, lineatxt, "direction", CompareMethod.Text)
        ' Adding 11 skips the nine letters of "direction" plus the equals sign and the opening
        ' quote, under the same no-spaces condition as for length.
        posicio = posicio + 11
        Do While posicio <= Len(lineatxt) AndAlso Not (Mid(lineatxt, posicio, 1) = Chr(34))
            azimutstr = azimutstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        ' The current line is tested first, then lines are read until the closing tag, whatever
        ' its indentation. Start and End tags are matched only when they begin at column 11.
        Do While Not (lineatxt.Trim() = "</HorizontalLine>")
            ' Each new line replaces lineatxt, so the Start and End handlers see the tag line
            ' through that shared field. Reaching the end of the file before the closing tag makes
            ' LineInput fail.
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 11, 12) = "<Start style" Then Call procesa_hz_startstyle()
            If Mid(lineatxt, 11, 10) = "<End style" Then Call procesa_hz_endstyle()
        Loop

        Exit Sub

    End Sub

End Class
