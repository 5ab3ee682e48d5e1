' Reads a road plan alignment from a text file into the form's shared point list alist, by one of
' two routes. entra_planta_DATACONVERT parses element lines that hold a type word and numeric
' fields, stages them as fixed-size records in a random-access file intermedio.mpl under
' direccionbase, then reads them back into alist. entra_planta_POLILINEA reads bare points
' instead, with the column layout and separator taken from tipalin as set through FormMultiple3.
' It derives chainage, segment length and azimuth from consecutive points, and seeds alistalza
' with one elevation entry per point before calling entra_alzado_POLILINEA. Both routes put the
' first and last chainage into PKini and PKfin, and both set finalizar and stop when nomorigentot
' is blank.
Imports System.Math
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic


Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads plan elements from a file whose first two lines are headers; each later line holds a
    ''' type word followed by chainage, X, Y, azimuth, length, radius and parameter.
    ''' </summary>
    Private Sub entra_planta_DATACONVERT()
        'natives
        Dim t As regismedioplanta
        Dim cuenta_elemento As Integer
        Dim itam As Double
        Dim aux(20) As String
        Dim otraletra As String
        Dim j As Integer
        Dim cadena2 As String
        Dim longu As Integer
        Dim longi As Double
        Dim tamreg As Integer
        Dim nomfich As String
        Dim ch As Integer
        Dim L As Integer
        Dim contador As Integer
        Dim i As Integer
        Dim param As Double
        Dim pkpunto As Double
        Dim d As Double
        Dim cadena As String
        Dim elcodigo As String
        Dim vp As Integer
        Dim k As Integer
        Dim codasc As Integer
        Dim xpunto, ypunto As Double
        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
        Else
            nomfich = nomorigentot
            ch = FreeFile()
            FileOpen(ch, nomfich, OpenMode.Input)
            ' The random-access record length must equal the size of regismedioplanta so that
            ' FilePut and FileGet address whole records.
            tamreg = Len(t)
            L = FreeFile()
            FileOpen(L, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)
            Try
            ' Record 1 gets a marker chainage of 9; records 2 and 3 are never written, and because
            ' k starts at 3 the first element lands in record 4.
            t.ppk = 9
            FilePut(L, t, 1)
            k = 3
            contador = 0
            Do
                cadena2 = LineInput(ch)
                contador = contador + 1
                If contador = 1 Or contador = 2 Then
                    'no tenet en cuenta las dos primeras lineas
                Else
                    longu = Len(cadena2)
                    If longu = 0 Then
                        GoTo Line1
                    End If
                    ' Tokenizer: spaces, commas and any character below code 33 separate tokens, a
                    ' run of them counts as one separator, and token n goes to aux(n); for example
                    ' "  rec, 0,100" gives aux(1)="rec", aux(2)="0", aux(3)="100".
                    Array.Clear(aux, 0, aux.Length)
                    i = 1
                    j = 0
                    elcodigo = ""
Line4:              otraletra = Mid(cadena2, i, 1)
                    codasc = Asc(otraletra)
                    If otraletra = " " Or otraletra = "," Or codasc < 33 Then
                        i = i + 1
                        If i <= longu Then
                            GoTo Line4
                        End If
                    Else
                        j = j + 1
' Accumulates the characters of the current token; on a separator it resets elcodigo and jumps
' back to Line4 without advancing i, so Line4 is the step that skips that separator.
Line2:                  otraletra = Mid(cadena2, i, 1)
                        codasc = Asc(otraletra)
                        If otraletra = " " Or otraletra = "," Or codasc < 33 Then
                            elcodigo = ""
                            GoTo Line4
                        Else
                            elcodigo = elcodigo & otraletra
                        End If
                        aux(j) = elcodigo
                        i = i + 1
                        If i <= longu Then
                            GoTo Line2
                        End If
                    End If
                    pkpunto = 0
                    xpunto = 0
                    ypunto = 0
                    itam = 0
                    d = 0
                    param = 0
                    ' Only the first six tokens pass through rutina_punto, which exchanges them
                    ' through the shared palabra field; the radius and parameter tokens are used
                    ' as read.
                    For cuenta_elemento = 1 To 6
                        palabra = aux(cuenta_elemento)
                        rutina_punto()
                        aux(cuenta_elemento) = palabra
                    Next cuenta_elemento
                    ' Type code: rec gives 1, cir gives 2, clo gives 3, and any other word,
                    ' including p.f, gives 5.
                    If Trim(aux(1)) = "rec" Then
                        vp = 1
                    Else
                        vp = 5
                    End If
                    If Trim(aux(1)) = "cir" Then
                        vp = 2
                    End If
                    If Trim(aux(1)) = "clo" Then
                        vp = 3
                    End If

                    pkpunto = Val(aux(2))
                    xpunto = Val(aux(3))
                    ypunto = Val(aux(4))
                    itam = Val(aux(5))
                    longi = Val(aux(6))
                    d = Val(aux(7))
                    param = Val(aux(8))
                    ' Lines with a negative chainage are dropped unless their type word is p.f.
                    If Trim(aux(1)) <> "p.f" Then
                        If pkpunto < 0 Then
                            GoTo Line1
                        End If
                    End If
                    k = k + 1
                    t.ppk = pkpunto
                    t.pxx = xpunto
                    t.pyy = ypunto
                    t.paz = itam
                    t.pradio = d
                    t.pparam = param
                    t.plongi = longi
                    t.ptipo = vp
                    FilePut(L, t, k)
                End If
Line1:
            Loop Until EOF(ch)
            'localizamos el PFIN consultando todas las lineas del tramo
            If k > 4 Then
                For cuenta_elemento = 4 To k
                    FileGet(L, t, cuenta_elemento)
                    pkpunto = t.ppk
                    xpunto = t.pxx
                    ypunto = t.pyy
                    itam = t.paz
                    d = t.pradio
                    param = t.pparam
                    longi = t.plongi
                    vp = t.ptipo
                    ' Zero-length elements are skipped, except the last record, which is always
                    ' kept and given length 0 and type 0 to mark the end point.
                    If cuenta_elemento <> k And longi = 0 Then
                        'no guardo los puntos inexplicablemente de longitud cero
                    Else
                        If cuenta_elemento = k Then
                            longi = 0
                            vp = 0
                        End If
                        ' Every element gets point number 1, elevation 0 and a blank code, because
                        ' this format carries none of these.
                        elemento.mpunN = 1
                        elemento.mpunpk = pkpunto
                        elemento.mpunX = xpunto
                        elemento.mpunY = ypunto
                        elemento.mpunZ = 0
                        elemento.mpuncodigo = " "
                        elemento.mpuntipo = vp
                        elemento.mpunAz = itam
                        elemento.mpunlongitud = longi
                        elemento.mpunradio = d
                        elemento.mpunparam = param
                        alist.Add(elemento)
                    End If
                Next cuenta_elemento
            End If
            ' The start chainage comes from record 4 and the end chainage from record k, the last
            ' record written.
            FileGet(L, t, 4)
            pkpunto = t.ppk
            cadena = Format(pkpunto, "0.000")
            PKini.Text = cadena
            FileGet(L, t, k)
            pkpunto = t.ppk
            cadena = Format(pkpunto, "0.000")
            PKfin.Text = cadena
            Finally
                ' The source file and the staging file are both closed even when parsing throws.
                FileClose(ch)
                FileClose(L)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads a polyline point by point. FormMultiple3 is shown first and, unless it sets finalizar,
    ''' leaves the separator kind in tipalin(0) and the meaning of columns 1 to 5 in tipalin(1..5).
    ''' </summary>
    Private Sub entra_planta_POLILINEA()
        ''voy a recoger al planta, la planta GENERADA DESDE UNA W.LINE Y EXPLOTADA
        ''natives
        Dim sen As Double
        Dim numpun As Integer
        Dim k As Integer
        Dim Z As Double
        Dim j As Integer
        Dim sen2 As Double
        Dim i As Integer
        Dim aux2(20) As String
        Dim otraletra As String
        Dim ptos As Integer
        Dim cadena2 As String
        Dim cad As String
        Dim longu As Integer
        Dim primero As Double
        Dim pos As Integer
        Dim PKactual As Double
        Dim vector1 As regisconfig
        Dim M1 As regismedioplanta
        Dim codtram As String
        Dim cadena As String
        Dim codpun As String
        Dim elcodigo As String
        Dim codasc As Integer
        Dim X1, x0, X2, Y1, elevacion, Y2 As Double
        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
        Else
            'FORMMULTIPLE3
            vcadena1 = nomorigentot
            FormMultiple3.ShowDialog()
            If finalizar = True Then
                progres2.Value = 0
                Application.DoEvents()
            Else
                ' codtram selects the separator set: espacios or tab split on spaces and on
                ' characters below code 33 (tab included), while comas also splits on commas.
                codtram = tipalin(0)
                numfichorigen = FreeFile()
                FileOpen(numfichorigen, nomorigentot, OpenMode.Input)
                alist.Clear()

                Do
                    For j = 1 To 9
                        aux2(j) = ""
                    Next j
                    cadena2 = LineInput(numfichorigen)
                    cad = Trim(cadena2)
                    If cad = "" Then
                        GoTo Line1
                    End If

                    ' Only lines that start with a character from code 45 to 57 are data, meaning
                    ' a minus sign, dot, slash or digit; lines that start with two minus signs are
                    ' also skipped.
                    If Asc(Mid(cad, 1, 1)) < 45 Or Asc(Mid(cad, 1, 1)) > 57 Then
                        GoTo Line1
                    End If
                    If Asc(Mid(cad, 1, 1)) = 45 And Asc(Mid(cad, 2, 1)) = 45 Then
                        GoTo Line1
                    End If

                    k = k + 1
                    longu = Len(cadena2)
                    If longu = 0 Then
                        Exit Do
                    End If
                    pos = 1
                    ptos = 0
                    elcodigo = ""
' Same tokenizer as the DATACONVERT loader, but the separators depend on codtram; for any other
' codtram value no character separates, so the whole line becomes aux2(1).
Line4:              otraletra = Mid(cadena2, pos, 1)
                    codasc = Asc(otraletra)
                    If (codtram = "espacios" Or codtram = "tab") And (otraletra = " " Or codasc < 33) Then
                        pos = pos + 1
                        If pos <= longu Then
                            GoTo Line4
                        End If
                    ElseIf codtram = "comas" And (otraletra = " " Or otraletra = "," Or codasc < 33) Then
                        pos = pos + 1
                        If pos <= longu Then
                            GoTo Line4
                        End If
                    Else
                        ptos = ptos + 1
Line2:                  otraletra = Mid(cadena2, pos, 1)
                        codasc = Asc(otraletra)
                        If (codtram = "espacios" Or codtram = "tab") And (otraletra = " " Or codasc < 33) Then
                            elcodigo = ""
                            GoTo Line4
                        ElseIf codtram = "comas" And (otraletra = " " Or otraletra = "," Or codasc < 33) Then
                            elcodigo = ""
                            GoTo Line4
                        Else
                            elcodigo = elcodigo & otraletra
                        End If
                        aux2(ptos) = elcodigo
                        pos = pos + 1
                        If pos <= longu Then
                            GoTo Line2
                        End If
                    End If
                    cadena = ""
                    X1 = 0
                    Y1 = 0
                    primero = 0
                    codpun = ""
                    For j = 1 To 9
                        palabra = aux2(j)
                        rutina_punto()
                        aux2(j) = palabra
                    Next j

                    ' Maps columns to fields by the labels in tipalin. numpun and Z are not reset
                    ' per line, so if no column carries those labels each point keeps the previous
                    ' line's value, while X1, Y1 and codpun fall back to 0 and an empty code.
                    For i = 1 To 5
                        If tipalin(i) = "Nº Punto" Then
                            numpun = CInt(Val(aux2(i)))
                        End If
                        If tipalin(i) = "X" Then
                            X1 = Val(aux2(i))
                        End If

                        If tipalin(i) = "Y" Then
                            Y1 = Val(aux2(i))
                        End If
                        If tipalin(i) = "Z" Then
                            Z = Val(aux2(i))
                        End If
                        If tipalin(i) = frase3 Then
                            codpun = Trim(aux2(i))
                        End If
                    Next i
                    ' Each point starts as type 1 with chainage, azimuth and length set to 0;
                    ' these are filled in after all points are read.
                    elemento.mpunN = numpun
                    elemento.mpunpk = 0
                    elemento.mpunX = X1
                    elemento.mpunY = Y1
                    elemento.mpunZ = Z
                    elemento.mpuncodigo = Trim(codpun)
                    elemento.mpuntipo = 1
                    elemento.mpunAz = 0
                    elemento.mpunlongitud = 0
                    elemento.mpunradio = 0
                    elemento.mpunparam = 0
                    alist.Add(elemento)
Line1:
                Loop Until EOF(numfichorigen)

                FileClose(numfichorigen)

                ' An empty file ends the load with finalizar set, before the progress bar or the
                ' chainage pass run.
                If alist.Count = 0 Then
                    finalizar = True
                    Exit Sub
                End If
                '4 calculamos los PK's
                totpun = alist.Count - 1
                elemento = alist.Item(0)
                elemento.mpunpk = 0
                alist.Item(0) = elemento
                progres2.Minimum = 0
                progres2.Maximum = totpun
                progres2.Value = 0

                ' For each segment from point j-1 to point j, the distance and rounded azimuth are
                ' stored on point j-1, and point j gets chainage pk(j-1)+distance. For points
                ' (0,0), (3,4), (3,10) the chainages are 0, 5, 11 and the lengths 5, 6, while the
                ' last point keeps length and azimuth 0. With a single point the loop does not
                ' run.
                For j = 1 To totpun
                    progres2.Value = j
                    Application.DoEvents()
                    elemento = alist.Item(j - 1)
                    PKactual = elemento.mpunpk
                    x0 = elemento.mpunX
                    ' elevacion holds the previous point's Y here, not a height.
                    elevacion = elemento.mpunY
                    elemento = alist.Item(j)
                    X2 = elemento.mpunX
                    Y2 = elemento.mpunY
                    dista = Math.Sqrt((x0 - X2) ^ 2 + (elevacion - Y2) ^ 2)
                    ' halla_angulo_centesimal returns the direction from the previous point to the
                    ' current one through sen, which is rounded to five decimals below.
                    halla_angulo_centesimal(x0, elevacion, X2, Y2, sen)
                    sen2 = System.Math.Round(sen, 5)
                    elemento = alist.Item(j - 1)
                    elemento.mpunlongitud = dista
                    elemento.mpunAz = sen2
                    alist.Item(j - 1) = elemento
                    elemento = alist.Item(j)
                    elemento.mpunpk = PKactual + dista
                    alist.Item(j) = elemento
                Next j

                elemento = alist.Item(0)

                cadena = Format(elemento.mpunpk, "0.000")
                PKini.Text = cadena

                elemento = alist.Item(totpun)
                cadena = Format(elemento.mpunpk, "0.000")
                PKfin.Text = cadena
                progres2.Value = 0
                totpun = alist.Count - 1
                ' Appends one elevation entry per plan point to alistalza, holding its chainage
                ' and Z with every other profile field zero, as the input for
                ' entra_alzado_POLILINEA.
                For j = 0 To totpun
                    elemento = alist.Item(j)
                    PKactual = elemento.mpunpk
                    X1 = elemento.mpunX
                    Y1 = elemento.mpunY
                    Z = elemento.mpunZ
                    elementoalza.mapk = PKactual
                    elementoalza.macota = Z
                    elementoalza.makv = 0
                    elementoalza.malongi = 0
                    elementoalza.mapenentra = 0
                    elementoalza.mapensale = 0
                    elementoalza.mapkinitram = 0
                    elementoalza.mapkfintram = 0
                    alistalza.Add(elementoalza)
                Next j
                entra_alzado_POLILINEA()

            End If
        End If
    End Sub


End Class
