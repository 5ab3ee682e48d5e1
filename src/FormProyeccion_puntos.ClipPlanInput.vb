' Reads a plan alignment text file whose first line must start with "*PLT" and parses each numeric
' line into station, X, Y, azimuth, radius and parameter. The values are staged as fixed-length
' records in a random-access scratch file under direccionbase. Later passes over that file derive
' each element's length from the next station, shift radius and parameter back by one record,
' classify each element as straight, arc or clothoid, and infer clothoid radii from neighbouring
' elements. The records then go into alist, with toteje counting them; palabra, elemento,
' nomplantatot and finalizar are shared with the rest of the form.
Imports System.Math
Partial Public Class FormProyeccion_puntos
    Inherits Form

    Private Sub entra_planta_CLIP()
        ' LEE DATOS DEL .PLT DE UNA PLANTA
        '********************************
        ' .PLT   ELEMENTOS EN PLANTA   X,Y,Z   CLIP
        Dim trozo(10) As String
        Dim palto, acum As String
        Dim poslin, lin As String
        Dim lon, numlin, numpal, s, carc As Integer
        Dim pk1, den, longi, radio, param As Double
        Dim pk12, radio1, radio2, ydifer1, ydifer2 As Double
        Dim i, k, ftrans, hand3, reglon As Integer
        Dim punk, pxx, pyy, parametro As Double
        Dim ptipo As Integer
        Dim reg1plantat As regismedioplanta

        ' With no file name the routine shows a message and sets finalizar so the caller can stop.
        If Trim(nomplantatot) = "" Then
            mensaje(frase1, "A", frase0, respuesta) : finalizar = True : Exit Sub
        End If

        hand3 = FreeFile()
        FileOpen(hand3, nomplantatot, OpenMode.Input)
        Try

        ' The record length comes from the structure itself, so every FilePut and FileGet below
        ' uses the same fixed slot size.
        reglon = Len(reg1plantat)


        ftrans = FreeFile()
        FileOpen(ftrans, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , reglon)
        ' Record 1 holds the marker 9, and k starts at 3, so the first data line lands in record 4
        ' and every later pass starts at 4.
        reg1plantat.ppk = 9
        FilePut(ftrans, reg1plantat, 1)

        k = 3 : numlin = 0
        alist.Clear()
        Do
            poslin = LineInput(hand3)
            numlin = numlin + 1
            ' numlin = 1   chequear si el archivo es de tipo puntos
            lon = Len(poslin)
            If numlin = 1 And Mid(poslin, 1, 4) <> "*PLT" Then
                mensaje(frase9, "A", frase0, respuesta)
                FileClose(hand3) : FileClose(ftrans) : Exit Sub
            End If
            If numlin = 1 And Mid(poslin, 1, 4) = "*PLT" Then Continue Do
            If numlin > 1 Then
                lin = Mid(poslin, 1, 32)
                ' Only the first 32 characters are checked; any character other than space, tab or
                ' codes 44 to 57 (comma, minus, period, slash, digits) marks the line as text and
                ' skips it, so a title such as "EJE 1" is ignored.
                For i = 1 To Len(lin)
                    palto = Mid(lin, i, 1) : carc = Asc(palto)
                    ' compurebo si es una letra
                    If carc <> 32 And carc <> 9 And (carc < 44 Or carc > 57) Then Continue Do
                Next
            End If
            If lon = 0 Then Continue Do
            ' busca 9 palabras
            numpal = 0
            Array.Clear(trozo, 0, trozo.Length)
            ' desecha espacios o caracteres asci puntuación
            s = 1 : acum = ""
            ' Words are split on spaces, commas or any control character and stored from trozo(1),
            ' so "100.5,2000 3000" gives three words.
            Do
                palto = Mid(poslin, s, 1) : carc = Asc(palto)
                If palto = " " Or palto = "," Or carc < 33 Then
                    s = s + 1 : If s > lon Then Exit Do
                Else
                    numpal = numpal + 1
                    Do
                        palto = Mid(poslin, s, 1) : carc = Asc(palto)
                        If palto = " " Or palto = "," Or carc < 33 Then
                            acum = "" : Exit Do
                        Else
                            acum = acum & palto
                            trozo(numpal) = acum
                            s = s + 1 : If s > lon Then Exit Do
                        End If
                    Loop
                    If s > lon Then Exit Do
                End If
            Loop
            punk = 0 : pxx = 0 : pyy = 0 : den = 0 : radio = 0 : parametro = 0
            ptipo = 0
            For i = 1 To 6
                ' Each of the first six words passes through rutina_punto by way of the shared
                ' palabra, which may rewrite it before Val reads it.
                palabra = trozo(i) : rutina_punto() : trozo(i) = palabra
            Next
            ' Val gives 0 for a missing word, so a line with only four words gets zero radius and
            ' parameter and will classify as straight.
            punk = Val(trozo(1))
            pxx = Val(trozo(2)) : pyy = Val(trozo(3)) : den = Val(trozo(4))
            radio = Val(trozo(5)) : parametro = Val(trozo(6))
            k = k + 1
            reg1plantat.ppk = punk
            reg1plantat.pxx = pxx : reg1plantat.pyy = pyy
            reg1plantat.paz = den
            reg1plantat.pradio = radio
            reg1plantat.pparam = parametro
            FilePut(ftrans, reg1plantat, k)
        Loop Until EOF(hand3)
        ' Length is the next station minus this one, e.g. stations 100 and 250 give 150; the last
        ' record gets 0.
        For i = 4 To k
            FileGet(ftrans, reg1plantat, i)
            punk = reg1plantat.ppk : pxx = reg1plantat.pxx : pyy = reg1plantat.pyy
            den = reg1plantat.paz : radio = reg1plantat.pradio
            parametro = reg1plantat.pparam : ptipo = reg1plantat.ptipo
            If i <> k Then
                FileGet(ftrans, reg1plantat, i + 1)
                pk1 = reg1plantat.ppk
                longi = pk1 - punk
            End If
            If i = k Then longi = 0
            FileGet(ftrans, reg1plantat, i)
            reg1plantat.plongi = longi
            FilePut(ftrans, reg1plantat, i)
        Next

        'DETERMINA EL PROB RADIO DE LOS ELEMENTOS INTERMEDIOS
        For i = 4 To k - 1
            ' Records are visited in ascending order and record i+1 is read before it is
            ' rewritten, so each element before the last ends up with the radius and parameter
            ' from the following line, while the last keeps its own.
            FileGet(ftrans, reg1plantat, i - 1)
            radio1 = reg1plantat.pradio : param = reg1plantat.pparam
            FileGet(ftrans, reg1plantat, i + 1)
            radio2 = reg1plantat.pradio : pk12 = reg1plantat.pparam
            FileGet(ftrans, reg1plantat, i)
            radio = reg1plantat.pradio : parametro = reg1plantat.pparam
            radio = radio2 : parametro = pk12
            reg1plantat.pradio = radio : reg1plantat.pparam = parametro
            FilePut(ftrans, reg1plantat, i)
        Next i


        'DETERMINA RECTA O CLOTOIDE    ..... y radio a tramos
        For i = 4 To k - 1
            ' The previous record was already rewritten earlier in this same pass, so radio1 is
            ' its adjusted radius; the next record is still as the shift pass left it.
            FileGet(ftrans, reg1plantat, i - 1)
            radio1 = reg1plantat.pradio : param = reg1plantat.pparam
            FileGet(ftrans, reg1plantat, i + 1)
            radio2 = reg1plantat.pradio : pk12 = reg1plantat.pparam
            FileGet(ftrans, reg1plantat, i)
            longi = reg1plantat.plongi
            radio = reg1plantat.pradio : parametro = reg1plantat.pparam
            ' Type 1 has neither value, type 2 has only a radius and type 3 has any parameter; the
            ' three tests cover every case, so ptipo is always set here.
            If radio = 0 And parametro = 0 Then ptipo = 1
            If radio <> 0 And parametro = 0 Then ptipo = 2
            If parametro <> 0 Then ptipo = 3
            'si un radio intermedio es caso 3E le asigna probabilidad de ser param,
            ' y por ende tb de tomar el valor anterior del parametro, que en el dato puede haber sido capturado erroneo
            ' si un radio intermedio es caso 2E le asigna probabilidad de ser param, siempre y cuando cuando se de la mtd de parametros
            ' 3E-3E               3E-Rextremo
            ' 1EI-2EI             1EI-2EI
            ' 3EI-rextremo        coincidencia de 2 (limitada)
            If param = 0 And radio1 = 0 And parametro <> 0 And pk12 = 0 And radio2 <> 0 Then radio = radio2
            ' A clothoid after an arc and before a straight takes the radius of the preceding arc.
            If param = 0 And radio1 <> 0 And parametro <> 0 And pk12 = 0 And radio2 = 0 Then radio = radio1
            ' A clothoid with no radius of its own lying between two arcs that have no parameter.
            If parametro <> 0 And param = 0 And radio1 <> 0 And pk12 = 0 And radio2 <> 0 Then
                If radio = 0 Then
                    ' With equal signs the smaller absolute radius wins, e.g. 300 and 500 give
                    ' 300; otherwise radio2 is the default.
                    If ((radio1 > 0 And radio2 > 0) Or (radio1 < 0 And radio2 < 0)) And Abs(radio1) < Abs(radio2) Then radio = radio1 Else radio = radio2
                    If (radio1 > 0 And radio2 < 0) Or (radio1 < 0 And radio2 > 0) Then
                        ' With opposite signs, A squared over R is compared with the length within
                        ' 0.01: A=100 and R1=200 give 50, so a length of 50.005 picks R1; if both
                        ' match, R2 wins because it is tested last.
                        ydifer1 = Abs(parametro ^ 2 / radio1)
                        ydifer2 = Abs(parametro ^ 2 / radio2)
                        If ydifer1 - 0.01 < longi And longi < ydifer1 + 0.01 Then
                            radio = radio1 : End If
                        If ydifer2 - 0.01 < longi And longi < ydifer2 + 0.01 Then
                            radio = radio2
                        End If
                    End If
                End If
            End If
            ' These two tests run after the ones above and override them when a clothoid
            ' neighbours another element that has a parameter.
            If param = 0 And radio1 <> 0 And parametro <> 0 And pk12 <> 0 Then radio = radio1
            If param <> 0 And parametro <> 0 And pk12 = 0 And radio2 <> 0 Then radio = radio2

            reg1plantat.pradio = radio : reg1plantat.ptipo = ptipo
            FilePut(ftrans, reg1plantat, i)
        Next i

        ' Only more than one data record (k above 4) fills alist; with a single record it is left
        ' empty.
        If k > 4 Then
            toteje = 0
            ' PASA DE REGIS PLANTAT A PLANTAT
            For i = 4 To k
                FileGet(ftrans, reg1plantat, i)
                punk = reg1plantat.ppk : pxx = reg1plantat.pxx : pyy = reg1plantat.pyy
                den = reg1plantat.paz : radio = reg1plantat.pradio
                parametro = reg1plantat.pparam : longi = reg1plantat.plongi : ptipo = reg1plantat.ptipo

                If i <> k And longi = 0 Then
                    FileGet(ftrans, reg1plantat, i + 1)
                    pk1 = reg1plantat.ppk
                    longi = pk1 - punk
                End If
                If i = k Then longi = 0
                ' toteje ends as the number of entries added to alist.
                toteje = toteje + 1
                ' acumula en la clase
                elemento.protipo = ptipo : elemento.propk = punk
                elemento.proX = pxx : elemento.proY = pyy : elemento.proZ = 0
                elemento.proAz = den : elemento.prolongitud = longi
                elemento.proradio = radio : elemento.proparam = parametro
                elemento.proxcentro = 0 : elemento.proycentro = 0
                alist.Add(elemento)
            Next i
        End If

        Finally
            ' Finally closes both files on every way out of the Try, including an exception.
            FileClose(hand3) : If ftrans <> 0 Then FileClose(ftrans)
        End Try
    End Sub
End Class
