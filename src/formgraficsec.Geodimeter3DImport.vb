' Builds the intermediate profile and cross-section files for a three-part section import, then
' fills the chainage selector. When a profile file is named, its code=value lines become point and
' platform records in intermedio.maz, and each record is given entering and leaving gradients and
' a span. That file stays open until the section pass has looked up a grade elevation for every
' chainage through calcula_cota_rasante. The #3, #4 and #5 files are then read, the chainages from
' #4 and #5 are merged, sorted and matched to code-88 blocks in #3, and each block's triples
' become point records in intermedio.sem. The header records of that file then fill ToolComboPK,
' localpk and TrackBar1 before the first profile is shown.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on module-level state: it reads nomalzado2tot and nomseccion2tot, sets totmedioalza,
    ''' matalzalim, localpk and posimat, and leaves the section file open as numfichmedio.
    ''' </summary>
    Private Sub modelo_GEODIMETER_3D()
        Dim cotarasanteplataf As Double
        Dim cotarasanteplataini As Double
        Dim pkplataf As Double
        Dim pkplatainicial As Double
        Dim pendienteplatant As Double
        Dim pendienteplat, pendienteplat2 As Double
        Dim regalzadolimp As regismedioalza
        Dim cont, cont1 As Integer
        Dim sinmodif As Boolean
        Dim cadena As String
        Dim alzado2 As Double
        Dim alzado1 As Double
        Dim decimales1 As Integer
        Dim puntgeodimeter, puntgeodimeter1, puntgeodimeter2 As Integer
        Dim pk1eje As Integer
        Dim pk2eje As Integer
        Dim pkmed, pknew As Integer
        ' Column 0 holds the chainage and columns 1 and 2 the keys read from the #4 and #5 files.
        ' Column 3 holds the grade elevation, columns 4 and 5 the first and last line of the block
        ' matched by key 1, and columns 6 and 7 those for key 2.
        Dim pkpk(2000, 7) As Double
        ' Holds the code and value text of the profile file first and is then overwritten by the
        ' #3 file; rows are filled from 1, and row 0 is never filled.
        Dim graficsec(40000, 1) As String
        Dim matgeodimet0(4000, 1) As Double
        Dim matgeodimet1(4000, 1) As Double
        Dim codi, codi1, codi2 As String
        Dim numfichgeodimet1, numfichgeodimet2 As Integer
        Dim ficheroseccgeodimet1, ficheroseccgeodimet2 As String
        Dim totpunoalza, totpunoalza1, totpunoalza2 As Integer
        Dim limp As regismedioalza
        Dim lejado, lejadoant, lejadotram, punsalmed, punsalmedant As Double
        Dim pkalza2, pkinitramo2, pkfintramo2 As Double
        Dim cotapl1, cotapl2, cotapl3 As Double
        Dim pkfintramo, pkinitramo, pkfintramoant As Double
        Dim pkinialzado, pkfinalzado As Double
        Dim cotarasantesecc As Double
        Dim lng As Double
        Dim descripto1 As String
        Dim hay1 As Boolean
        Dim maxpkpk, maxpkpk1 As Integer
        Dim desplim As Integer
        Dim limpal As Integer
        Dim contpendplat, diststacfin As Integer

        Dim descripto As String
        Dim codsup1 As String

        ' An empty or blank profile name skips the whole profile pass, and every chainage later
        ' gets 9999 as its elevation.
        If Trim(nomalzado2tot) <> ("") Then
            hay1 = True
        Else
            hay1 = False
        End If

        If hay1 = True Then

            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzado2tot, OpenMode.Input)

            formconvereje.proceso.Text = frase14
            formrepregraf.proceso.Text = frase14

            'LEE ALZADO________________________________________________________

            maxpkpk = 0
            ' A line without "=", such as a blank one, is skipped, as Mid would get a length of
            ' -1. The file must hold at least one line, because EOF is tested only after
            ' LineInput.
            Do
                cadena = LineInput(numfichasc) 'lee una linea (nombre=dato) del fichero
                cadena = Trim(cadena)
                posicio = InStr(1, cadena, "=", CompareMethod.Text)
                If posicio = 0 Then Continue Do
                codi = Mid(cadena, 1, posicio - 1)
                codi1 = Mid(cadena, posicio + 1, Len(cadena) - posicio)
                rutpunto(codi1)
                maxpkpk = maxpkpk + 1
                graficsec(maxpkpk, 0) = Val(codi)
                graficsec(maxpkpk, 1) = Val(codi1)
            Loop Until EOF(numfichasc)

            FileClose(numfichasc)

            totpunoalza = maxpkpk
            ' The record length of the random-access file is the byte length of the regismedioalza
            ' structure, so every FilePut and FileGet on it moves whole records.
            desplim = Len(limp) 'determina longitud del codigo (en carac. ascii)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , desplim) 'abre el fichero

            'lee un codigo ficticio para que no haya ningun codigo con numero 0
            limp.apk = 9
            ' Record 1 holds a dummy with apk 9, and records 2 and 3 are never written here. Real
            ' records start at 4, because limpal begins at 3 and is raised before each write.
            FilePut(numfichmedio, limp, 1)
            limpal = 3
            contpendplat = 0
            puntgeodimeter = 0
            puntgeodimeter1 = 0
            diststacfin = 0
            'Esta parte pasa las cotas de los vectores ABS a entidad grafica ALZADO
            cont = 1
            ' The scan looks for a code-80 line followed by a code-39 line and reads the chainage
            ' from the first and the elevation from the second. It stops at the first pattern it
            ' cannot place.
            Do While cont + 1 <= totpunoalza
                ' A pair is handled only when the current line is code 80 and the next line is
                ' code 39. Otherwise the scan moves one line on.
                If graficsec(cont, 0) <> 80 Or graficsec(cont + 1, 0) <> 39 Then
                    If cont + 2 <= totpunoalza Then
                        cont = cont + 1
                        Continue Do
                    Else
                        Exit Do 'final lectura del fichero ASC
                    End If
                End If
                If graficsec(cont, 0) = 80 Then
                    pk = graficsec(cont, 1)
                End If

                If graficsec(cont + 1, 0) = 39 Then
                    alzado1 = graficsec(cont + 1, 1)
                End If

                ' When the 80/39 pair ends the data, it is written as a plain point record and the
                ' scan stops.
                If cont + 1 = totpunoalza Then 'siendo este el tramo final

                    limpal = limpal + 1
                    limp.apk = pk
                    limp.acota = alzado1
                    limp.akv = 0
                    limp.alongi = 0
                    limp.apenentra = 0
                    limp.apensale = 0
                    limp.apkinitram = 0
                    limp.apkfintram = 0
                    limp.columna1 = ""
                    limp.columna2 = ""
                    limp.columna3 = ""
                    FilePut(numfichmedio, limp, limpal) 'grabacion de la primera lejania =0
                    Exit Do
                Else

                    ' An 80/39 pair followed by another code-80 line is a plain point, stored with
                    ' akv 0, the chainage in apk and the elevation in acota; the scan then jumps
                    ' past the pair.
                    If cont + 3 <= totpunoalza And graficsec(cont + 2, 0) = 80 Then
                        limpal = limpal + 1
                        limp.apk = pk
                        limp.acota = alzado1
                        limp.akv = 0
                        limp.alongi = 0
                        limp.apenentra = 0
                        limp.apensale = 0
                        limp.apkinitram = 0
                        limp.apkfintram = 0
                        limp.columna1 = ""
                        limp.columna2 = ""
                        limp.columna3 = ""
                        FilePut(numfichmedio, limp, limpal) 'grabacion de la primera lejania =0
                        cont = cont + 2
                    ElseIf cont + 4 < totpunoalza And graficsec(cont + 2, 0) = 84 And graficsec(cont + 3, 0) = 80 And graficsec(cont + 4, 0) = 39 Then

                        ' A pair followed by 84, 80 and 39, with at least one line after them,
                        ' becomes one platform record spanning from this chainage to the next
                        ' code-80 chainage. akv is half the reciprocal of the 84 value, e.g. 25
                        ' gives 1/25/2 = 0.02, and the start and end elevations go to columna1 and
                        ' columna2 as text.
                        pendienteplatant = 1 / graficsec(cont + 2, 1) / 2
                        pkplataf = graficsec(cont + 3, 1)
                        cotarasanteplataf = graficsec(cont + 4, 1)
                        limpal = limpal + 1
                        limp.apk = 0
                        limp.acota = 0
                        limp.akv = pendienteplatant
                        limp.alongi = 0
                        limp.apenentra = 0
                        limp.apensale = 0
                        limp.apkinitram = pk
                        limp.apkfintram = pkplataf
                        limp.columna1 = Str(alzado1)
                        limp.columna2 = Str(cotarasanteplataf)
                        limp.columna3 = ""
                        FilePut(numfichmedio, limp, limpal) 'grabacion de la primera lejania =0
                        ' Skips the pair and the three platform lines, so the end point is kept
                        ' only in apkfintram and columna2, not as a record of its own.
                        cont = cont + 5
                    Else
                        Exit Do 'no se sigue por no cumplirse la condicion de plataforma
                    End If

                End If

            Loop

            pkinitramo2 = 0
            cotapl3 = 0

            ' The second pass gives each record gradients taken from its neighbours. Records are
            ' rewritten in order, so the previous record read here already holds its updated
            ' values.
            For cont = 4 To limpal 'calculo lejanias del eje

                If cont <> 4 Then
                    ' The previous record's apensale becomes this record's entering gradient, and
                    ' its apkfintram becomes this record's start.
                    FileGet(numfichmedio, regalzadolimp, cont - 1) 'para obtener cotas de referencia para la plataforma
                    pkplatainicial = regalzadolimp.apk
                    cotarasanteplataini = regalzadolimp.acota
                    pendienteplatant = regalzadolimp.akv
                    lejadoant = regalzadolimp.apenentra
                    pkfintramoant = regalzadolimp.apkfintram
                    punsalmedant = regalzadolimp.apensale
                End If

                FileGet(numfichmedio, regalzadolimp, cont) 'obtencion de posicionamiento del vector para calculo pendiente(actual),cota(actual),cota(siguiente)
                pk = regalzadolimp.apk
                alzado1 = regalzadolimp.acota
                pendienteplat = regalzadolimp.akv
                lejado = regalzadolimp.apenentra
                punsalmed = regalzadolimp.apensale
                pkinitramo = regalzadolimp.apkinitram
                pkfintramo = regalzadolimp.apkfintram
                cotapl1 = Val(regalzadolimp.columna1)
                cotapl2 = Val(regalzadolimp.columna2)
                ' On the last record no next record is read, so pkalza2, alzado2, pendienteplat2,
                ' pkinitramo2 and cotapl3 keep their values from the previous iteration; the
                ' last-record block does not use them.
                If cont + 1 <= limpal Then
                    FileGet(numfichmedio, regalzadolimp, cont + 1) 'obtencion de posicionamiento del vector para calculo pendiente(actual),cota(actual),cota(siguiente)
                    pkalza2 = regalzadolimp.apk
                    alzado2 = regalzadolimp.acota
                    pendienteplat2 = regalzadolimp.akv
                    pkinitramo2 = regalzadolimp.apkinitram
                    pkfintramo2 = regalzadolimp.apkfintram
                    cotapl3 = Val(regalzadolimp.columna1)
                End If

                ' The first record gets an entering gradient of 0 and a leaving gradient in
                ' percent toward the next record. That gradient runs to the next record's point
                ' when it has akv 0, else to its platform start. Example: elevation 100 at
                ' chainage 0 and a next point of 101 at 200 give (101-100)/200*100 = 0.5.
                If cont = 4 Then 'el primero
                    lejado = 0
                    If pendienteplat2 = 0 Then
                        punsalmed = (alzado2 - alzado1) / (pkalza2 - pk) * 100
                    Else
                        punsalmed = (cotapl3 - alzado1) / (pkinitramo2 - pk) * 100
                    End If
                    pkinitramo = pk
                    If pendienteplat2 = 0 Then
                        pkfintramo = pkalza2
                    Else
                        pkfintramo = pkinitramo2
                    End If

                    FileGet(numfichmedio, regalzadolimp, cont)
                    regalzadolimp.apenentra = lejado
                    regalzadolimp.apensale = punsalmed
                    regalzadolimp.apkinitram = pkinitramo
                    regalzadolimp.apkfintram = pkfintramo
                    FilePut(numfichmedio, regalzadolimp, cont)

                End If

                If cont <> 4 And cont <> limpal Then
                    ' A point record between others spans from the previous record's end chainage
                    ' to the next point or the next platform start. It enters with the previous
                    ' leaving gradient and leaves with the gradient to that next target.
                    If pendienteplat = 0 Then
                        pkinitramo = pkfintramoant
                        If pendienteplat2 = 0 Then
                            pkfintramo = pkalza2
                        Else
                            pkfintramo = pkinitramo2
                        End If
                        lejado = punsalmedant 'para formato balasto en punto medio
                        If pendienteplat2 = 0 Then
                            punsalmed = (alzado2 - alzado1) / (pkalza2 - pk) * 100
                        Else
                            punsalmed = (cotapl3 - alzado1) / (pkinitramo2 - pk) * 100
                        End If
                        FileGet(numfichmedio, regalzadolimp, cont)
                        regalzadolimp.apenentra = lejado
                        regalzadolimp.apensale = punsalmed
                        regalzadolimp.apkinitram = pkinitramo
                        regalzadolimp.apkfintram = pkfintramo
                        FilePut(numfichmedio, regalzadolimp, cont)
                    End If

                    If pendienteplat <> 0 Then

                        lejado = punsalmedant 'para formato balasto en punto medio
                        If pendienteplat2 = 0 Then
                            ' For a platform, the leaving gradient is measured from its end, which
                            ' is chainage apkfintram at the elevation in columna2.
                            punsalmed = (alzado2 - cotapl2) / (pkalza2 - pkfintramo) * 100
                        Else
                            punsalmed = (cotapl3 - cotapl2) / (pkinitramo2 - pkfintramo) * 100
                        End If
                        lejadotram = pkfintramo - pkinitramo
                        ' The platform record gets the midpoint chainage and an elevation extended
                        ' from its start elevation along the entering gradient. For example, a
                        ' start at 1000 with elevation 100, an end at 1200 and an entering
                        ' gradient of 0.5 give pk 1100 and 100 + 0.5/100*100 = 100.5; akv is left
                        ' as it was.
                        pk = pkinitramo + (lejadotram / 2)
                        alzado1 = cotapl1 + (lejado / 100 * (pk - pkinitramo))
                        FileGet(numfichmedio, regalzadolimp, cont)
                        regalzadolimp.apk = pk
                        regalzadolimp.acota = alzado1
                        regalzadolimp.alongi = lejadotram
                        regalzadolimp.apenentra = lejado
                        regalzadolimp.apensale = punsalmed
                        regalzadolimp.apkinitram = pkinitramo
                        regalzadolimp.apkfintram = pkfintramo
                        FilePut(numfichmedio, regalzadolimp, cont) 'grabacion
                    End If

                End If

                ' The last record enters with the previous leaving gradient, leaves with 0, and
                ' spans from the previous end chainage to its own apk. With a single record
                ' (limpal 4), both this block and the first-record block run, and this one writes
                ' last.
                If cont = limpal Then 'el ultimo

                    lejado = punsalmedant
                    punsalmed = 0
                    pkinitramo = pkfintramoant
                    pkfintramo = pk
                    FileGet(numfichmedio, regalzadolimp, cont)
                    regalzadolimp.apenentra = lejado
                    regalzadolimp.apensale = punsalmed
                    regalzadolimp.apkinitram = pkinitramo
                    regalzadolimp.apkfintram = pkfintramo
                    FilePut(numfichmedio, regalzadolimp, cont)

                End If

            Next

            ' The profile file stays open under numfichmedioalza; it is read again below and
            ' closed only after the elevation lookups.
            totmedioalza = limpal
            numfichmedioalza = numfichmedio

        End If

        ' All three companion files must exist; each is named by replacing the last two characters
        ' of nomseccion2tot with #3, #4 or #5. For each missing one, a message naming it is shown
        ' and rutina_salir is called.
        codsup1 = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2)
        codsup1 = codsup1 & "#3"
        If Dir(codsup1, FileAttribute.Normal) = "" Then
            descripto1 = frase41 & codsup1
            descripto = "A"
            Call mensaje(descripto1, descripto, frase0, respuesta)
            Call rutina_salir()
        End If

        codsup1 = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2)
        codsup1 = codsup1 & "#4"
        If Dir(codsup1, FileAttribute.Normal) = "" Then
            descripto = frase41 & codsup1
            descripto1 = "A"
            Call mensaje(descripto, descripto1, frase0, respuesta)
            Call rutina_salir()
        End If

        codsup1 = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2)
        codsup1 = codsup1 & "#5"
        If Dir(codsup1, FileAttribute.Normal) = "" Then
            descripto = frase41 & codsup1
            descripto1 = "A"
            Call mensaje(descripto, descripto1, frase0, respuesta)
            Call rutina_salir()
        End If

        ' Whether the #3, #4 or #5 file was selected, reading starts from the #3 file.
        If Mid(nomseccion2tot, Len(nomseccion2tot) - 1, 2) = "#4" Then

            nomseccion2tot = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) & "#3"

        End If

        If Mid(nomseccion2tot, Len(nomseccion2tot) - 1, 2) = "#5" Then

            nomseccion2tot = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) & "#3"

        End If

        'LEE SECCION 3____________________________________________________

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input)
        formconvereje.proceso.Text = frase17
        formrepregraf.proceso.Text = frase17
        maxpkpk = 0
        ' Unlike the other reads, this loop tests EOF first, so an empty #3 file gives zero lines.
        ' Code and value are kept as trimmed text, not passed through Val.
        Do While Not EOF(numfichasc)
            cadena = LineInput(numfichasc) 'lee una linea (nombre=dato) del fichero
            cadena = Trim(cadena)
            posicio = InStr(1, cadena, "=", CompareMethod.Text)
            If posicio = 0 Then Continue Do
            codi = Mid(cadena, 1, posicio - 1)
            codi1 = Mid(cadena, posicio + 1, Len(cadena) - posicio)
            rutpunto(codi1)
            maxpkpk = maxpkpk + 1
            graficsec(maxpkpk, 0) = Trim(codi)
            graficsec(maxpkpk, 1) = Trim(codi1)
        Loop
        FileClose(numfichasc)
        totpunoalza = maxpkpk 'esta variable guarda el total de puntos digitalizados del alzado

        'Esta rutina guarda los valores x del geodimeter_____________________________________________________________
        ficheroseccgeodimet1 = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) & "#4"
        numfichgeodimet1 = FreeFile()
        ' The #4 and #5 files are read the same way into their own arrays, with Val applied to
        ' both code and value.
        FileOpen(numfichgeodimet1, ficheroseccgeodimet1, OpenMode.Input)
        maxpkpk = 0
        Do
            cadena = LineInput(numfichgeodimet1) 'lee una linea (nombre=dato) del fichero
            cadena = Trim(cadena)
            posicio = InStr(1, cadena, "=", CompareMethod.Text)
            If posicio = 0 Then Continue Do
            codi = Mid(cadena, 1, posicio - 1)
            codi1 = Mid(cadena, posicio + 1, Len(cadena) - posicio)
            rutpunto(codi1)
            maxpkpk = maxpkpk + 1
            matgeodimet0(maxpkpk, 0) = Val(codi)
            matgeodimet0(maxpkpk, 1) = Val(codi1)
        Loop Until EOF(numfichgeodimet1)
        FileClose(numfichgeodimet1)
        totpunoalza1 = maxpkpk 'esta variable guarda el total de puntos digitalizados del alzado

        'Esta rutina guarda los valores Z del geodimeter_____________________________________________________________
        ficheroseccgeodimet2 = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) & "#5"
        numfichgeodimet2 = FreeFile()
        FileOpen(numfichgeodimet2, ficheroseccgeodimet2, OpenMode.Input)
        maxpkpk = 0
        Do
            cadena = LineInput(numfichgeodimet2) 'lee una linea (nombre=dato) del fichero
            cadena = Trim(cadena)
            posicio = InStr(1, cadena, "=", CompareMethod.Text)
            If posicio = 0 Then Continue Do
            codi = Mid(cadena, 1, posicio - 1)
            codi1 = Mid(cadena, posicio + 1, Len(cadena) - posicio)
            rutpunto(codi1)
            maxpkpk = maxpkpk + 1
            matgeodimet1(maxpkpk, 0) = Val(codi)
            matgeodimet1(maxpkpk, 1) = Val(codi1)
        Loop Until EOF(numfichgeodimet2)

        FileClose(numfichgeodimet2)
        totpunoalza2 = maxpkpk 'esta variable guarda el total de puntos digitalizados del alzado

        maxpkpk = 0 'numero de datos (pk) totales
        For cont = 1 To totpunoalza1

            ' Every code-80 line gives one chainage. The value of the line just before it becomes
            ' that chainage's key, rounded to Integer, and is later matched against the value of a
            ' code-88 line in the #3 data. A code-80 first line takes row 0, which is never filled
            ' and reads 0.
            If matgeodimet0(cont, 0) = 80 Then 'vector ABS?
                pk = matgeodimet0(cont, 1) 'recupera pk del punto geodimeter
                decimales1 = matgeodimet0(cont - 1, 1) 'recupera distancia al eje del punto geodimeter
                maxpkpk = maxpkpk + 1
                pkpk(maxpkpk, 0) = pk
                pkpk(maxpkpk, 1) = decimales1
            End If

        Next

        maxpkpk1 = maxpkpk

        For cont = 1 To totpunoalza2 'modifica los valores pk obtenidos anteriormente

            If matgeodimet1(cont, 0) = 80 Then 'vector ABS?

                pk = matgeodimet1(cont, 1) 'recupera pk del punto geodimeter
                decimales1 = matgeodimet1(cont - 1, 1) 'recupera cota del punto geodimeter
                ' Chainages from #5 are matched by exact equality against all rows so far,
                ' including rows this loop has appended, since the bound is read each time the
                ' inner loop starts. A match only sets key 2, and a new chainage is appended with
                ' key 1 set to 0; rows found only in #4 keep key 2 at 0.
                For cont1 = 1 To maxpkpk1
                    If pkpk(cont1, 0) = pk Then
                        pkpk(cont1, 2) = decimales1
                        GoTo siguipk
                    End If
                Next
                maxpkpk1 = maxpkpk1 + 1
                pkpk(maxpkpk1, 0) = pk
                pkpk(maxpkpk1, 1) = 0
                pkpk(maxpkpk1, 2) = decimales1
            End If
siguipk:
        Next

        'ordena la matriz por los numeros de pk de menor a mayor________________________________________________
desordenado:
        ' This is a bubble sort on chainage. sinmodif turns True whenever a pass swaps a pair,
        ' which forces another pass; only columns 0 to 2 are moved, and equal chainages keep their
        ' order.
        sinmodif = False 'si no se modifica ninguno no se sale del bucle
        For cont = 1 To maxpkpk1 - 1

            alzado1 = pkpk(cont, 0)
            pk1eje = pkpk(cont, 1)
            pk2eje = pkpk(cont, 2)
            alzado2 = pkpk(cont + 1, 0)
            pkmed = pkpk(cont + 1, 1)
            pknew = pkpk(cont + 1, 2)
            If alzado2 < alzado1 Then
                'guarda para poder modificarla
                pkpk(cont, 0) = alzado2
                pkpk(cont, 1) = pkmed
                pkpk(cont, 2) = pknew
                pkpk(cont + 1, 0) = alzado1
                pkpk(cont + 1, 1) = pk1eje
                pkpk(cont + 1, 2) = pk2eje
                sinmodif = True
            End If

        Next
        If sinmodif = True Then GoTo desordenado

        'separa pks de los 3 geodimeter_______________________________________________________________
        puntgeodimeter = 1
        ' For each sorted chainage, the #3 lines are searched from puntgeodimeter onward for a
        ' code-88 line whose value equals the key. The block runs from that line to the line
        ' before the next code-88 line, or to the last line. The search start then moves to the
        ' block end, so blocks are found only in the order of the sorted chainages, and a key that
        ' is not found leaves its columns at 0.
        For cont = 1 To maxpkpk1

            decimales1 = pkpk(cont, 1)

            For cont1 = puntgeodimeter To totpunoalza
                If (Val(graficsec(cont1, 0)) = 88 And Val(graficsec(cont1, 1)) = decimales1) Then
                    pk1eje = cont1 'recupera pk sigte al buscado pk
                    Do While cont1 + 1 < totpunoalza '-----
                        cont1 = cont1 + 1
                        If (Val(graficsec(cont1, 0)) = 88) Then
                            pk2eje = cont1 - 1 'recupera pk anterior al buscado pk
                            pkpk(cont, 4) = pk1eje
                            pkpk(cont, 5) = pk2eje
                            puntgeodimeter = pk2eje
                            Exit For 'salimos del bucle del sigte pk
                        End If
                    Loop '-----
                    If cont1 + 1 = totpunoalza Then
                        pk2eje = cont1 + 1
                        pkpk(cont, 4) = pk1eje
                        pkpk(cont, 5) = pk2eje
                        puntgeodimeter = pk2eje
                        Exit For 'salimos del bucle del sigte pk
                    End If
                End If
            Next

            decimales1 = pkpk(cont, 2)

            ' The key-2 search starts where the key-1 block ended, so in #3 each chainage's key-2
            ' block must follow its key-1 block.
            For cont1 = puntgeodimeter To totpunoalza
                If (Val(graficsec(cont1, 0)) = 88 And Val(graficsec(cont1, 1)) = decimales1) Then
                    pk1eje = cont1 'recupera pk sigte al buscado pk
                    Do While cont1 + 1 < totpunoalza '-----
                        cont1 = cont1 + 1
                        If (Val(graficsec(cont1, 0)) = 88) Then
                            pk2eje = cont1 - 1 'recupera pk anterior al buscado pk
                            pkpk(cont, 6) = pk1eje
                            pkpk(cont, 7) = pk2eje
                            puntgeodimeter = pk2eje
                            Exit For 'salimos del bucle del sigte pk
                        End If
                    Loop '-----
                    If cont1 + 1 = totpunoalza Then
                        pk2eje = cont1 + 1
                        pkpk(cont, 6) = pk1eje
                        pkpk(cont, 7) = pk2eje
                        puntgeodimeter = pk2eje
                        Exit For 'salimos del bucle del sigte pk
                    End If
                End If
            Next
        Next

        If hay1 = True Then

            ' Copies each profile record's span into matalzalim from row 4, so rows match record
            ' numbers. calcula_cota_rasante is then called with pkbus set, and its result is read
            ' from cotaseccion.
            For cont1 = 4 To totmedioalza
                FileGet(numfichmedioalza, regalzadolimp, cont1)
                pkinialzado = regalzadolimp.apkinitram
                pkfinalzado = regalzadolimp.apkfintram
                matalzalim(cont1, 0) = pkinialzado
                matalzalim(cont1, 1) = pkfinalzado
            Next

        End If

        For cont = 1 To maxpkpk1 ' busqueda de cota rasante
            pkbus = pkpk(cont, 0)

            If hay1 = True Then
                calcula_cota_rasante()
                pkpk(cont, 3) = cotaseccion
            Else
                ' Without a profile, the elevation column is set to the fixed value 9999.
                pkpk(cont, 3) = 9999
            End If

        Next

        If hay1 = True Then FileClose((numfichmedioalza))

        'Guarda los datos de la seccion_________________________________________________________________________________
        lng = Len(regmediosecc)
        numfichmediosecc = FreeFile()
        ' Section records also start at 4. For each chainage, one header record is followed by one
        ' record per point triple.
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , lng)
        limpal = 3
        For cont = 1 To maxpkpk1

            pk = pkpk(cont, 0)
            cotarasantesecc = pkpk(cont, 3)
            puntgeodimeter1 = (pkpk(cont, 5) - pkpk(cont, 4)) / 3 + (pkpk(cont, 7) - pkpk(cont, 6)) / 3
            limpal = limpal + 1
            regmediosecc.sepk = pk
            regmediosecc.secota = cotarasantesecc
            regmediosecc.senumpun = puntgeodimeter1
            regmediosecc.sedista = 0
            regmediosecc.secodig = ""
            FilePut(numfichmediosecc, regmediosecc, limpal)
            For cont1 = pkpk(cont, 7) To pkpk(cont, 6) + 1 Step -3  'vector izquierda (parte los codigos en 3 puntos díficiles paras el interphase)
                codi2 = graficsec(cont1 - 2, 1)
                dista = Val(graficsec(cont1 - 1, 1))
                dista = -dista
                alzado1 = Val(graficsec(cont1, 1))
                limpal = limpal + 1
                regmediosecc.sepk = pk
                regmediosecc.secota = cotarasantesecc - alzado1
                regmediosecc.senumpun = 0
                regmediosecc.sedista = dista
                regmediosecc.secodig = codi2
                FilePut(numfichmediosecc, regmediosecc, limpal)
            Next
            For cont1 = pkpk(cont, 4) + 1 To pkpk(cont, 5) - 2 Step 3 'vector derecha (parte los codigos en 3 puntos díficiles paras el interphase)
                codi2 = graficsec(cont1, 1)
                dista = Val(graficsec(cont1 + 1, 1))
                alzado1 = Val(graficsec(cont1 + 2, 1))
                limpal = limpal + 1
                regmediosecc.sepk = pk
                regmediosecc.secota = cotarasantesecc + alzado1
                regmediosecc.senumpun = 0
                regmediosecc.sedista = dista
                regmediosecc.secodig = codi2
                FilePut(numfichmediosecc, regmediosecc, limpal)
            Next
        Next

        ' The section file stays open and is handed on through numfichmedio.
        numfichmedio = numfichmediosecc

        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18

        ToolComboPK.Items.Clear()

        posimat = 0
        For cont = 4 To limpal
            FileGet(numfichmediosecc, regmediosecc, cont)
            pk = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            puntgeodimeter2 = regmediosecc.senumpun
            ' Only header records can have a non-zero senumpun. Each such record becomes one entry
            ' in ToolComboPK and one localpk row holding its record number, chainage, elevation
            ' and point count. A header whose blocks hold no points has senumpun 0 and is not
            ' listed.
            If puntgeodimeter2 <> 0 Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                localpk(posimat, 0) = cont
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = puntgeodimeter2
            End If
        Next

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        ' Gives one track-bar position per listed chainage, counted from 0.
        TrackBar1.Maximum = posimat - 1

        ' Runs the ToolPrimerPerfil click as if the button had been pressed, once the lists and
        ' track bar are ready.
        ToolPrimerPerfil.PerformClick()

    End Sub

End Class
