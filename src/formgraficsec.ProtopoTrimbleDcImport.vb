' Loads cross-section survey data into the random-access file intermedio.mse and builds the form's
' list of profiles from it. modelo_PROTOPO reads a text file of PK header lines, each followed by
' point lines, and writes one record per line starting at record 4, with record 1 holding the
' value 9. It then back-fills each header with its point count and overwrites each header's
' elevation with the grade-line value computed from the alignment records 4 to totmedioalza in
' intermedio.maz. modelo_trimble_DC reads a Trimble DC job file, taking fields from fixed columns
' by record type, and then runs the same listing step over the intermediate records. Both fill
' ToolComboPK, the localpk table and TrackBar1, click ToolPrimerPerfil, and leave the section file
' open under numfichmedio.
Imports System.Math
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in two passes over intermedio.mse: a text parse that writes header and point records,
    ''' then an elevation pass that replaces each header's secota with the grade-line elevation at
    ''' its PK, followed by the profile listing.
    ''' </summary>
    Private Sub modelo_PROTOPO()

        Dim numerodelineas As Integer
        Dim car As String
        Dim cadena As String
        Dim cadenapal As String
        Dim posicion As Integer
        Dim asc_car As Integer
        Dim numpalabras As Integer
        Dim palabra() As String
        Dim posipalabra As Integer
        Dim tipodato As String
        Dim repasa As Boolean
        Dim punpk As Double
        Dim dista As Double
        Dim codigo As String
        Dim cota As Double
        Dim contlinsecc As Integer
        Dim seccanterior As Integer
        Dim longitudlinea As Integer
        Dim buscatramo As Integer
        Dim i As Integer
        Dim k As Integer
        Dim longi As Double
        Dim cotaini As Double
        Dim bien As Boolean
        Dim pkant As Double
        Dim distant As Double
        Dim cotaant As Double
        Dim total As Double
        Dim pkinitram As Double
        Dim pkfintram As Double
        Dim i1 As Integer
        Dim xparcial As Double
        Dim longiarcan As Integer
        Dim longiaralza As Integer
        Dim numfichalza As Integer
        Dim pent7 As Double
        Dim pent1 As Double
        Dim pent2 As Double
        Dim psal8 As Double
        Dim psal2 As Double
        Dim m As Double
        Dim b As Double
        Dim pkcota As Double
        Dim xp1 As Double
        Dim xp2 As Double
        Dim corres1 As Double
        Dim pk1 As Double
        Dim pk2 As Double
        Dim pkfin As Double
        Dim pksig As Double
        Dim pkinisig As Double
        Dim dista1 As Double
        Dim cota1 As Double
        Dim cota2 As Double
        Dim codig1 As String
        Dim aux1 As Double
        Dim aux2 As Double
        Dim pendiente As Double
        Dim pendiente2 As Double
        Dim pendienteporc As Double
        Dim ypara As Double
        Dim yparcial As Double
        Dim regmedio As Modul_variables.regismedioalza
        Dim regmediosecc As Modul_variables.regismediosecc

        Dim pkanterior As Double
        Dim cotaanterior As Double

        regmediosecc = New Modul_variables.regismediosecc

        regmedio = New Modul_variables.regismedioalza

        ' Index 0 is unused; words are stored one-based in palabra(1) to palabra(8).
        ReDim palabra(8)

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input)

        ' Random mode uses the structure size as the record length, so both files are read and
        ' written with FileGet and FilePut by record number.
        longiarcan = Len(regmediosecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiarcan)

        longiaralza = Len(regmedio)
        numfichalza = FreeFile()
        FileOpen(numfichalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiaralza)

        ' Record 1 gets the value 9 in sepk. Records 2 and 3 are skipped because numerodelineas
        ' starts at 3 and is incremented before each write, so the first data line lands in record
        ' 4.
        regmediosecc.sepk = 9
        FilePut(numfichmediosecc, regmediosecc, 1)

        numerodelineas = 3
        seccanterior = 0
        contlinsecc = 0
        Do
            For i = 1 To 8
                palabra(i) = ""
            Next
            cadena = LineInput(numfichasc)
            ' contlinsecc counts the lines read since the last PK header. It is reset to 0 on a
            ' header, so the header itself is recognised further down by contlinsecc = 0.
            contlinsecc = contlinsecc + 1
            longitudlinea = Len(RTrim(cadena))

            ' A header has PK in columns 2 and 3. Before the new section starts, the previous
            ' header is reopened and its senumpun set to contlinsecc - 1. For example, after a
            ' header and 5 point lines contlinsecc is 6 here, so 5 is stored. The last section's
            ' count is therefore written only when another PK line follows it.
            If Mid(cadena, 2, 2) = "PK" Then
                If Not seccanterior = 0 Then
                    FileGet(numfichmediosecc, regmediosecc, seccanterior)
                    regmediosecc.senumpun = contlinsecc - 1
                    FilePut(numfichmediosecc, regmediosecc, seccanterior)
                End If
                ' para el siguiente perfil **********************************************************************************
                If longitudlinea = 4 Then GoTo 1
                contlinsecc = 0
            End If
            ' A blank line also leaves the read loop at label 1.
            If longitudlinea = 0 Then GoTo 1
            posicion = 1
            numpalabras = 0
            cadenapal = ""
            ' Splits the line into words separated by spaces, commas or control characters (codes
            ' below 33). Label 1000 skips separators, and label 2000 appends characters to the
            ' current word, storing it in palabra(numpalabras) after each character.
            Do
                car = Mid(cadena, posicion, 1)
                asc_car = Asc(car)
                If car = " " Or car = "," Or asc_car < 33 Then
                    posicion = posicion + 1
                    If posicion <= longitudlinea Then GoTo 1000
                Else
                    numpalabras = numpalabras + 1

2000:               car = Mid(cadena, posicion, 1)
                    asc_car = Asc(car)
                    If car = " " Or car = "," Or asc_car < 33 Then
                        cadenapal = ""
                        GoTo 1000
                    Else
                        cadenapal = cadenapal + car
                        palabra(numpalabras) = cadenapal
                        posicion = posicion + 1
                        If posicion <= longitudlinea Then GoTo 2000
                    End If
                End If
                ' Reached at the end of the line, whether the line ends inside a word or after
                ' separators.
                Exit Do
1000:       Loop

            pkanterior = 0
            pkant = 0
            distant = 0
            pkcota = 0
            aux1 = 0
            cotaant = 0
            total = 0

            ' Each word passes through rutina_punto by way of the shared Modul_variables.palabra,
            ' which must be set before the call and read back after it.
            For i = 1 To 8                         ' castellanizo las alfanumericas *********************************************************************
                Modul_variables.palabra = palabra(i)
                Call rutina_punto()
                palabra(i) = Modul_variables.palabra
            Next

            numerodelineas = numerodelineas + 1

            ' Header record: sepk takes the station from the second word, so a line " PK 120.5"
            ' gives 120.5. The other fields are zeroed, and the record number is kept in
            ' seccanterior for the later point-count update.
            If contlinsecc = 0 Then
                regmediosecc.sepk = Val(palabra(2))
                regmediosecc.secota = 0
                regmediosecc.senumpun = 0
                regmediosecc.sedista = 0
                regmediosecc.secodig = ""
                FilePut(numfichmediosecc, regmediosecc, numerodelineas)
                seccanterior = numerodelineas
            End If

            ' Point record: the first word goes into sedista, the second into secota and the third
            ' into secodig. senumpun stays 0, and later passes treat only records with a nonzero
            ' senumpun as sections.
            If Not contlinsecc = 0 Then
                regmediosecc.sepk = 0
                regmediosecc.secota = Val(palabra(2))
                regmediosecc.senumpun = 0
                regmediosecc.sedista = Val(palabra(1))
                regmediosecc.secodig = palabra(3)
                FilePut(numfichmediosecc, regmediosecc, numerodelineas)
            End If

        Loop Until EOF(numfichasc)
1:
        FileClose(numfichasc)


        repasa = True
        bien = False
        ' pk1 and pkfin are the stations of the first and last alignment records and bound the
        ' range where a grade-line elevation can be computed.
        If totmedioalza <> 0 Then
            FileGet(numfichalza, regmedio, 4)
            pk1 = regmedio.apk
        End If
        If totmedioalza <> 0 Then
            FileGet(numfichalza, regmedio, totmedioalza)
            pkfin = regmedio.apk
        End If

        For k = 4 To numerodelineas
            FileGet(numfichmediosecc, regmediosecc, k)
            pkcota = regmediosecc.sepk
            aux1 = regmediosecc.secota
            punpk = regmediosecc.senumpun
            dista1 = regmediosecc.sedista
            codig1 = regmediosecc.secodig

            aux2 = pkcota
            ' Only header records with at least one point get an elevation.
            If Not punpk = 0 Then
                ' Si no hay ninguna alzada
                If totmedioalza = 0 Then
                    ' 9999 is written when there are no alignment records.
                    corres1 = 9999
                Else
                    ' A station outside pk1 to pkfin sets bien, so a warning is shown after the
                    ' pass. repasa is True here, so 9999 is used.
                    If aux2 < pk1 Or aux2 > pkfin Then
                        bien = True
                        If repasa = True Then
                            corres1 = 9999
                        Else
                            corres1 = 8888    ' PK REPETIDO EN SECCION
                        End If
                    End If
                End If

                ' Scans the alignment records in order and stops at the first one whose curve
                ' range, or the straight after it, contains the station.
                For i = 4 To totmedioalza
                    FileGet(numfichalza, regmedio, i)
                    pk2 = regmedio.apk
                    cota1 = regmedio.acota
                    longi = regmedio.alongi
                    pent1 = regmedio.apenentra
                    psal2 = regmedio.apensale
                    pkinitram = regmedio.apkinitram
                    pkfintram = regmedio.apkfintram

                    ' pendiente is only tested for zero: a record with length 0 is treated as a
                    ' vertex without a curve.
                    If longi = 0 Then
                        pendiente = 0
                    Else
                        pendiente = longi / (psal2 - pent1)
                    End If

                    If aux2 >= pkinitram And aux2 <= pkfintram Then
                        If pkinitram = aux2 And pkfintram = aux2 Then
                            corres1 = cota1
                        End If
                        ' Calculo de la cota en la seccion
                        If pendiente = 0 Then
                            ' On a vertex without a curve, the elevation follows the exit grade
                            ' after the vertex and the entry grade before it, with grades in
                            ' percent. For example, a vertex at 100.00 at PK 1000 with an exit
                            ' grade of -2 gives 99.60 at PK 1020.
                            If aux2 > pk2 Then
                                corres1 = cota1 + (aux2 - pk2) * (psal2 / 100)
                            Else
                                corres1 = cota1 + (aux2 - pk2) * (pent1 / 100)
                            End If
                        Else

                            ' Parabolic curve from pkinitram: the elevation is the curve-start
                            ' elevation (vertex elevation minus entry grade times half the
                            ' length), plus the entry-grade rise over xp, plus xp squared over
                            ' twice the length per unit of grade change. Example: vertex 100 at PK
                            ' 1000, grades +2 and -2, length 200, start at 900; at PK 1000, xp is
                            ' 100, giving 98 + 2 - 1 = 99.
                            xp = aux2 - pkinitram
                            xparcial = xp * (pent1 / 100)
                            pendienteporc = longi / ((psal2 - pent1) / 100)
                            ypara = (xp * xp) / (2 * pendienteporc)
                            yparcial = cota1 - ((pent1 / 100) * (longi / 2))
                            corres1 = yparcial + xparcial + ypara

                        End If

                        GoTo 5
                    End If

                    ' Between the end of this curve and the start of the next one, the station
                    ' lies on the straight joining the two vertices and is interpolated linearly.
                    ' For example, vertices at PK 1000 (100) and PK 1500 (110) give 104 at PK
                    ' 1200.
                    If i < totmedioalza Then
                        FileGet(numfichalza, regmedio, i + 1)
                        ' punto inicio de la linea siguiente para calcular pendiente
                        pksig = regmedio.apk
                        cota2 = regmedio.acota
                        pkinisig = regmedio.apkinitram
                        If aux2 >= pkfintram And aux2 <= pkinisig Then

                            pendiente2 = (cota2 - cota1) / (pksig - pk2)
                            corres1 = cota1 + (pendiente2 * (aux2 - pk2))
                            GoTo 5
                        End If
                    End If

                Next
5:
                ' Label 5 is reached on a match or when the scan ends, and only the header's
                ' secota is changed, to corres1.
                FileGet(numfichmediosecc, regmediosecc, k)
                regmediosecc.secota = corres1
                FilePut(numfichmediosecc, regmediosecc, k)
            End If

        Next
        If bien = True Then
            mensaje(frase22, "A", frase0, respuesta)
        End If

        FileClose(numfichalza)

        ' The section file stays open and is passed on through numfichmedio.
        numfichmedio = numfichmediosecc

        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18

        ToolComboPK.Items.Clear()
        posimat = 0

        ' Lists every header with a nonzero point count. The localpk columns hold the record
        ' number, station, grade-line elevation and point count, and the combo entries follow the
        ' order of localpk rows 1 to posimat.
        For k = 4 To numerodelineas
            FileGet(numfichmediosecc, regmediosecc, k)
            pkcota = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            punpk = regmediosecc.senumpun
            If Not punpk = 0 Then
                ToolComboPK.Items.Add(pkcota)
                posimat = posimat + 1
                localpk(posimat, 0) = k
                localpk(posimat, 1) = pkcota
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = punpk
            End If
        Next

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        ' TrackBar positions are zero-based, with one position per listed section.
        TrackBar1.Maximum = posimat - 1
        ' Runs the ToolPrimerPerfil handler only after the combo and localpk are filled.
        ToolPrimerPerfil.PerformClick()


    End Sub

    ''' <summary>
    ''' Reads a Trimble DC job file line by line, taking fields from fixed columns according to the
    ''' four-character record code, then lists sections from intermedio.mse the same way
    ''' modelo_PROTOPO does.
    ''' </summary>
    Private Sub modelo_trimble_DC()



        ' ****************** para arreglar el fichero asc del DC de trimble ****************

        Dim linea As String
        Dim forme As Boolean
        Dim numasc As Integer
        Dim x(2000) As Double
        Dim puntofin As Integer
        Dim seccanterior As Integer
        Dim longiarcan As Integer
        Dim puntoini As Boolean
        Dim puntofin1 As Boolean
        Dim numerolinea As Integer
        Dim numerodelineas As Integer
        Dim numpunto As Integer
        Dim k As Integer

        Dim dista As Double
        Dim cota As Double

        Dim punpk As Integer

        Dim tipobj As String
        Dim pk1 As Double
        Dim dente As Integer
        Dim pasa As Integer

        numasc = FreeFile()
        FileOpen(numasc, nomjobtot, OpenMode.Input)

        ' declara el fichero de mis medios de la seccion
        longiarcan = Len(regmediosecc)
        ' Same record layout as modelo_PROTOPO: record 1 holds 9 in sepk, and section data is
        ' expected from record 4 onward.
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longiarcan)

        ' comienza a rellenar el fichero de medios de seccion
        regmediosecc.sepk = 9
        FilePut(numfichmedio, regmediosecc, 1)

        numerodelineas = 3

        seccanterior = 0

        puntofin = 0

        Dim cota1 As Double

        Dim cotaant As Double
        Dim total As Double
        Dim distant As Double
        Dim pkant As Double
        Dim contacurvas As Integer
        Dim distantant As Double


        Dim pkinicilon As Double
        Dim pkfinilon1 As Double

        Dim radiocurva As Double
        Dim aux1 As Double

        contacurvas = 0

        Do

            linea = LineInput(numasc)

            ' The whole line passes through rutina_punto by way of the shared palabra before its
            ' columns are read.
            palabra = linea
            Call rutina_punto()
            linea = palabra

            ' 34NM records: the station is in columns 5 to 20 and the offset in columns 21 to 36;
            ' they are copied to pk1 and aux1.
            If Mid(linea, 1, 4) = "34NM" Then
                pk = Val(Mid(linea, 5, 16))
                dista = Val(Mid(linea, 21, 16))
                pk1 = pk : aux1 = dista
            End If

            ' B9KI records: the station is in columns 5 to 20 and the point number in columns 26
            ' to 36. The station is stored in x at that point number, so numbers must stay within
            ' 0 to 2000.
            If Mid(linea, 1, 4) = "B9KI" Then
                pk = Val(Mid(linea, 5, 16))
                punpk = Val(Mid(linea, 26, 11))
                x(punpk) = pk
                numpunto = punpk
            End If

            If Mid(linea, 1, 4) = "39KI" And dente = 1 And pasa = 1 Then Stop

            ' 39KI records: the line number comes from columns 9 to 19 and the object type from
            ' column 20.
            If Mid(linea, 1, 4) = "39KI" Then
                numerolinea = Val(Mid(linea, 9, 11))
                tipobj = Mid(linea, 20, 1)
            End If

            If Mid(linea, 1, 4) = "46KI" Then
                If Mid(linea, 5, 1) = 0 Then

                End If
                If Mid(linea, 5, 1) = 1 Then

                End If
                If Mid(linea, 5, 1) = 2 Then

                End If
                If Mid(linea, 5, 1) = 3 Then

                End If
            End If

        Loop Until EOF(numasc)

        ToolComboPK.Items.Clear()
        posimat = 0

        ' Same listing as modelo_PROTOPO over records 4 to numerodelineas, keeping only records
        ' with a nonzero senumpun.
        For k = 4 To numerodelineas

            FileGet(numfichmedio, regmediosecc, k)
            pk = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            punpk = regmediosecc.senumpun
            If Not punpk = 0 Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                localpk(posimat, 0) = k
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = punpk
            End If

        Next

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = posimat - 1
        ToolPrimerPerfil.PerformClick()

    End Sub


End Class
