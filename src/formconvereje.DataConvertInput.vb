' Converts the planta, alzado, seccion and peralte input files, each enabled by its checkbox and a
' non-blank path, into intermediate files under direccionbase. The planta and peralte files are
' copied line by line. The alzado and seccion files are split into numeric fields, stored as
' fixed-length records in random-access files from record 4 onward, and then written out again as
' right-aligned columns. The alzado block runs before the seccion block, which reads the
' totmedioalza count and the intermedio.maz records it leaves to compute a cota for each station.
' The file numbers numfichasc, numfichasc2 and numfichmedio are reused by every block, and each
' block closes them before the next one opens them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form
#Region "Campos"
#End Region
#Region "Componentes"
#End Region
#Region "Funciones"
    ''' <summary>
    ''' The four blocks run in a fixed order. Only the alzado and seccion blocks depend on each
    ''' other. The proceso label and the progreso1 bar report the current phase and are reset when
    ''' each phase finishes.
    ''' </summary>
    Private Sub entra_Data_Convert()

        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            Dim linea As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
            ' The loop reads a line before it tests EOF, so each input file must hold at least one
            ' line. Blank lines after the title line are not copied; the title line is, blank or
            ' not, as the readers skip the first two lines.
            Dim titulo As Boolean = True
            Do
                linea = LineInput(numfichasc)
                If Trim(linea) = "" And Not titulo Then Continue Do
                titulo = False
                PrintLine(numfichasc2, linea)
            Loop While EOF(numfichasc) = False
            ' The view and graphic controls for planta are enabled only after the copy has
            ' finished.
            verplanta2.Enabled = True
            graficplan2.Enabled = True
            FileClose(numfichasc, numfichasc2)
        End If

        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            Dim regi_medioalza As Modul_variables.regismedioalza
            Dim i As Integer
            Dim registro As Integer
            Dim apun_inicial As Integer
            Dim long_linea As Integer
            Dim campo(8) As String
            Dim linea As String
            Dim car_linea As String
            Dim k, acota, kv, along, apenentra, apensale, apkinitram, apkfintram As Double
            'Abre  fichero de entrada sin convertir (alzado sin medio)
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
            ' The length of the structure is the record length of the random file. Every FilePut
            ' and FileGet on intermedio.maz, including the reads in the seccion block, depends on
            ' this structure keeping the same layout.
            Dim apun_alza As Integer = Len(regi_medioalza)
            'Bucle para acceder a fichero intermedio con acceso aleatorio, de los medios alzados, guardamos los datos. Ahora no se utilizan parte de estos datos
            numfichmedio = FreeFile()
            ' Random mode opens the file without truncating it, so records left by an earlier,
            ' longer run may stay beyond registro. Reads are therefore bounded by registro and
            ' totmedioalza.
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , apun_alza)
            'Bucle para acceder al fichero intermedio2 secuencial de salida, se escriben los datos leidos en cada punto
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)
            Dim numcampo As Integer
            With regi_medioalza
                ' Record 1 only gets apk = 9, and records 2 and 3 are never written. registro
                ' starts at 3 and is incremented before each FilePut, so the first data record is
                ' record 4.
                .apk = 9
                FilePut(numfichmedio, regi_medioalza, 1)
                registro = 3
                apun_inicial = 0
                proceso.Text = frase13
                proceso.BackColor = colorfase1
                Do
                    linea = LineInput(numfichasc)
                    ' Trimming lets the first-character test below see the first non-blank
                    ' character.
                    linea = Trim(linea)
                    apun_inicial += 1
                    long_linea = Len(linea)
                    If long_linea = 0 Then
                        GoTo salta0
                    End If
                    ' Only lines that start with a digit or a minus sign are read as data, so text
                    ' lines such as column headings are skipped. A line starting with "+" or "."
                    ' is also skipped.
                    If (Asc(Mid(linea, 1, 1)) < Asc("0") Or Asc(Mid(linea, 1, 1)) > Asc("9")) And (Asc(Mid(linea, 1, 1)) <> Asc("-")) Then
                        GoTo salta0
                    End If
                    Dim i2 As Integer = 1
                    Dim num As Integer = 0
                    Dim car_linea2 As String = ""
                    ' Spaces, commas and any character below code 33, such as a tab, separate
                    ' fields, and a run of separators counts as one. The inner While stores the
                    ' growing token in campo(num) at each character. On a separator, Continue Do
                    ' returns to the outer loop at that same character, which then steps past it.
                    ' For example, "100,50  2" gives campo(1)="100", campo(2)="50" and
                    ' campo(3)="2".
                    Do
                        car_linea = Mid(linea, i2, 1)
                        Dim ascci As Integer = Asc(car_linea)
                        If car_linea = " " Or car_linea = "," Or ascci < 33 Then
                            i2 = i2 + 1
                            If i2 > long_linea Then Exit Do
                        Else
                            num = num + 1
                            While (True)
                                car_linea = Mid(linea, i2, 1)
                                ascci = Asc(car_linea)
                                If car_linea = " " Or car_linea = "," Or ascci < 33 Then
                                    car_linea2 = ""
                                    Continue Do
                                Else
                                    car_linea2 = car_linea2 + car_linea
                                    ' Tokens after the eighth are counted but not stored.
                                    If num <= 8 Then campo(num) = car_linea2
                                End If
                                i2 = i2 + 1
                                If i2 > long_linea Then Exit Do
                            End While
                        End If
                    Loop
                    k = 0
                    acota = 0
                    along = 0
                    apenentra = 0
                    apensale = 0
                    apkinitram = 0
                    apkfintram = 0
                    For numcampo = 1 To 8
                        ' Each field passes through rutpunto before Val. A field missing from the
                        ' line stays "", and Val gives 0 for it.
                        rutpunto(campo(numcampo))
                    Next
                    k = Val(campo(1))
                    acota = Val(campo(2))
                    kv = Val(campo(3))
                    along = Val(campo(4))
                    apenentra = Val(campo(5))
                    apensale = Val(campo(6))
                    apkinitram = Val(campo(7))
                    apkfintram = Val(campo(8))

                    ' The record number is incremented before the write, so the data records are
                    ' 4, 5, 6 and so on.
                    registro += 1
                    .apk = k
                    .acota = acota
                    .akv = kv
                    .alongi = along
                    .apenentra = apenentra
                    .apensale = apensale
                    .apkinitram = apkinitram
                    .apkfintram = apkfintram
                    FilePut(numfichmedio, regi_medioalza, registro)
' Skipped lines also land here. Clearing the fields stops a shorter next line from inheriting
' values from this one.
salta0:
                    For numcampo = 1 To 8
                        campo(numcampo) = ""
                    Next
                Loop While EOF(numfichasc) = False


                ' The column output is written only when there are at least two data records
                ' (registro ≥ 5). With exactly one record, intermedio2.maz gets no lines, but
                ' totmedioalza still becomes 4.
                If registro > 4 Then
                    'Genera Barra de progreso
                    Dim ccc As String
                    ' The bar's range matches the record numbers, so setting Value = i stays
                    ' within it.
                    progreso1.Minimum = 4
                    progreso1.Maximum = registro
                    progreso1.Value = 4
                    'Impresion de linea intermedia para acompañar linea cabecera inicial del fichero de salida
                    ccc = frase17
                    PrintLine(numfichasc2, ccc)
                    proceso.Text = frase18
                    proceso.BackColor = colorfase1
                    For i = 4 To registro
                        'Barra progreso: actualiza progreso
                        progreso1.Value = i
                        'Desglose de la linea 
                        FileGet(numfichmedio, regi_medioalza, i)
                        k = .apk
                        acota = .acota
                        along = .alongi
                        apenentra = .apenentra
                        apensale = .apensale
                        apkinitram = .apkinitram
                        apkfintram = .apkfintram
                        kv = .akv
                        Dim kc, acotac, alongc, kvc, apeninc, apensalc, apkinitc, apfin As String
                        ' Each value is formatted with a fixed number of decimals and then passed
                        ' through rutpunto before it is padded.
                        kc = Format(k, "0.000000")
                        rutpunto(kc)

                        acotac = Format(acota, "0.0000")
                        rutpunto(acotac)
                        kvc = Format(kv, "0.0000")
                        rutpunto(kvc)
                        alongc = Format(along, "0.0000")
                        rutpunto(alongc)
                        apeninc = Format(apenentra, "0.000000")
                        rutpunto(apeninc)
                        apensalc = Format(apensale, "0.000000")
                        rutpunto(apensalc)
                        apkinitc = Format(apkinitram, "0.0000")
                        rutpunto(apkinitc)
                        apfin = Format(apkfintram, "0.0000")
                        rutpunto(apfin)

                        'Alineacio de los componentes del campo anterior =>formación de linea
                        While Len(kc) < 14
                            kc = " " & kc
                        End While
                        While Len(acotac) < 11
                            acotac = " " & acotac
                        End While
                        While Len(kvc) < 11
                            kvc = " " & kvc
                        End While
                        While Len(alongc) < 11
                            alongc = " " & alongc
                        End While
                        While Len(apeninc) < 11
                            apeninc = " " & apeninc
                        End While
                        While Len(apensalc) < 11
                            apensalc = " " & apensalc
                        End While
                        While Len(apkinitc) < 12
                            apkinitc = " " & apkinitc
                        End While
                        While Len(apfin) < 12
                            apfin = " " & apfin
                        End While
                        ' Each field is left-padded with spaces to a fixed width: 14 for k, 11 for
                        ' the next five and 12 for the last two. The fields are joined by single
                        ' spaces, except four spaces before apenentra and two before apensale. For
                        ' example, k = 1234.5 formats to the 11 characters "1234.500000" and gets
                        ' 3 leading spaces. A value already wider than its column is not cut.
                        ccc = kc & " " & acotac & " " & kvc & " " & alongc & "    " & apeninc & "  " & apensalc & " " & apkinitc & " " & apfin
                        PrintLine(numfichasc2, ccc)

                    Next
                End If
                ' totmedioalza is the number of the last data record, or 0 when there are none.
                ' The seccion block uses it both as the upper bound of its search and as its test
                ' for missing alzado data.
                If registro > 3 Then totmedioalza = registro Else totmedioalza = 0
                ' The bar is set back to its default range for the next phase.
                progreso1.Minimum = 0
                progreso1.Maximum = 100
                progreso1.Value = 0
                FileClose(numfichasc, numfichasc2, numfichmedio)
            End With
        End If
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" Then
            Dim regi_mediosecc As Modul_variables.regismediosecc
            Dim regi_mediosecctunel As Modul_variables.regismediosecctunel
            Dim regi_medioalz As Modul_variables.regismedioalza
            Dim i As Integer
            Dim j As Integer
            Dim campor(10) As String
            Dim seple, seangulo, sedia, sedist, sepkbuscar, sepal, sepkmin, sepkmax As Double
            Dim k, acota, along, apenentra, apensale, sepkiniram, sepkfinram, pkp, eje, rcv, cij, cota, k2, acota2, sepkiniram2, pkp2 As Double
            Dim cod As String
            Dim cinti As String
            Dim registro As Integer
            Dim apun_inicial As Integer
            Dim long_linea As Integer
            Dim linea As String
            Dim car_linea As String
            Dim falta_peralte As Boolean
            Dim falta_peralte_alzado As Boolean
            Dim contdcha As Integer
            Dim numfichalza As Integer

            ' The block is chosen by the last three characters of nomsecciontot. "mse" is
            ' converted here, "mtu" is handed to DataConvert_Tunel below, and any other ending
            ' converts nothing.
            If VB.Mid(nomsecciontot, VB.Len(nomsecciontot) - 2, 3) = "mse" Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                Dim apunt As Integer = Len(regi_mediosecc)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , apunt)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)
                Dim apun_alza As Integer = Len(regi_medioalz)
                numfichalza = FreeFile()
                ' Opens the intermedio.maz records left by the alzado block, from this call or an
                ' earlier one. If alzado is unchecked in this call, totmedioalza keeps whatever
                ' value it already held.
                FileOpen(numfichalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , apun_alza)

                With regi_mediosecc
                    ' Uses the same layout as the alzado file: a marker in record 1 and data from
                    ' record 4.
                    .sepk = 9
                    FilePut(numfichmedio, regi_mediosecc, 1)
                    registro = 3
                    apun_inicial = 0
                    contdcha = 0
                    proceso.Text = frase19
                    proceso.BackColor = colorfase1
                    Do
                        linea = LineInput(numfichasc)
                        long_linea = Len(linea)
                        ' In a Do...Loop While, Continue Do jumps to the EOF test, so empty lines
                        ' are skipped. These lines are not trimmed, but the tokenizer steps over
                        ' leading separators.
                        If long_linea = 0 Then Continue Do
                        Dim i2 As Integer = 1
                        Dim num As Integer = 0
                        Dim car_linea2 As String = ""
                        ' Uses the same tokenizer as the alzado block, but stores up to ten fields
                        ' in campor.
                        Do
                            car_linea = Mid(linea, i2, 1)
                            Dim ascci As Integer = Asc(car_linea)
                            If car_linea = " " Or car_linea = "," Or ascci < 33 Then
                                i2 = i2 + 1
                                If i2 > long_linea Then Exit Do
                            Else
                                num = num + 1
                                While (True)
                                    car_linea = Mid(linea, i2, 1)
                                    ascci = Asc(car_linea)
                                    If car_linea = " " Or car_linea = "," Or ascci < 33 Then
                                        car_linea2 = ""
                                        Continue Do
                                    Else
                                        car_linea2 = car_linea2 + car_linea
                                        campor(num) = car_linea2
                                    End If
                                    i2 = i2 + 1
                                    If i2 > long_linea Then Exit Do
                                End While
                            End If
                        Loop
                        For i = 1 To 10
                            rutpunto(campor(i))
                        Next
                        ' contdcha counts the points still expected for the current station. At
                        ' zero, the line is a station header: field 1 is the station, kept in
                        ' seple for its points; field 2 goes into secota and is replaced later;
                        ' field 3 is the point count. Otherwise the line is a point: field 1 is
                        ' the distance, field 2 is the secota, and fields 3 and 4 are joined as
                        ' the code. For example, "120 0 2" followed by "-3.5 1.2 A B" and "4 1.1
                        ' C" stores one header and two points at station 120, with codes "A B" and
                        ' "C ".
                        If contdcha = 0 Then
                            seple = Val(campor(1))
                            seangulo = Val(campor(2))
                            .sepk = seple
                            .secota = seangulo
                            .senumpun = Val(campor(3))
                            .sedista = 0
                            .secodig = ""
                            registro = registro + 1
                            FilePut(numfichmedio, regi_mediosecc, registro)
                            ' A header with a count of 0 leaves contdcha at 0, so the next line is
                            ' also read as a header.
                            contdcha = CInt(Val(campor(3)))
                        ElseIf contdcha <> 0 Then
                            .sepk = seple
                            .secota = Val(campor(2))
                            .senumpun = 0
                            .sedista = Val(campor(1))
                            .secodig = campor(3) & " " & campor(4)
                            registro = registro + 1
                            FilePut(numfichmedio, regi_mediosecc, registro)
                            contdcha = contdcha - 1
                        End If
                        ' Cleared after every line, the header too, so a point line without a
                        ' code does not take the header's point count as its code.
                        campor(1) = ""
                        campor(2) = ""
                        campor(3) = ""
                        campor(4) = ""
                    Loop While EOF(numfichasc) = False
                    ' falta_peralte is local, set True here and not changed afterwards, so a
                    ' station outside the alzado range gets 9999. falta_peralte_alzado records
                    ' whether any station fell outside that range.
                    falta_peralte = True
                    falta_peralte_alzado = False
                    proceso.Text = frase21
                    proceso.BackColor = colorfase1
                    progreso1.Maximum = registro
                    ' The apk values of the first and last alzado records are taken as the range
                    ' of stations that alzado covers.
                    If totmedioalza <> 0 Then
                        FileGet(numfichalza, regi_medioalz, 4)
                        sepkmin = regi_medioalz.apk
                    End If
                    If totmedioalza <> 0 Then
                        FileGet(numfichalza, regi_medioalz, totmedioalza)
                        sepkmax = regi_medioalz.apk

                    End If
                    ' In this second pass, only station headers (senumpun ≠ 0) get a computed
                    ' cota. Point records keep the secota read from their own line.
                    For i = 4 To registro
                        progreso1.Value = i
                        FileGet(numfichmedio, regi_mediosecc, i)
                        seple = .sepk
                        seangulo = .secota
                        sedia = .senumpun
                        sedist = .sedista
                        cod = .secodig
                        sepkbuscar = seple
                        If sedia <> 0 Then
                            ' With no alzado data, 9999 is stored, and the output prints it as
                            ' "????".
                            If totmedioalza = 0 Then
                                sepal = 9999
                            Else
                                ' A station outside the range is flagged, but the search below
                                ' still runs over the alzado records.
                                If sepkbuscar < sepkmin Or sepkbuscar > sepkmax Then
                                    falta_peralte_alzado = True
                                    If falta_peralte = True Then
                                        sepal = 9999
                                    Else
                                        sepal = 8888
                                    End If
                                End If
                                ' The alzado records are scanned in file order. The first record
                                ' whose span or following gap contains the station sets sepal and
                                ' leaves through GoTo salir_hueco.
                                For j = 4 To totmedioalza
                                    FileGet(numfichalza, regi_medioalz, j)
                                    k = regi_medioalz.apk
                                    acota = regi_medioalz.acota
                                    along = regi_medioalz.alongi
                                    apenentra = regi_medioalz.apenentra
                                    apensale = regi_medioalz.apensale
                                    sepkiniram = regi_medioalz.apkinitram
                                    sepkfinram = regi_medioalz.apkfintram
                                    ' pkp is used only to test whether the vertex has a curve; it
                                    ' is zero exactly when along is zero.
                                    If along = 0 Then
                                        pkp = 0
                                    Else
                                        pkp = along / (apensale - apenentra)
                                    End If
                                    ' The station lies within this record's span, from apkinitram
                                    ' to apkfintram.
                                    If sepkiniram <= sepkbuscar And sepkbuscar <= sepkfinram Then
                                        If sepkiniram = sepkbuscar And sepkfinram = sepkbuscar Then sepal = acota
                                        ' With no curve length, the cota follows a straight grade
                                        ' from the vertex: apensale at or after k, apenentra
                                        ' before k. For example, k=100, acota=50, apensale=2 and
                                        ' station 110 give 50 + 10 × 0.02 = 50.2.
                                        If pkp = 0 Then
                                            If sepkbuscar >= k Then
                                                sepal = acota + (sepkbuscar - k) * (apensale / 100)
                                            Else
                                                sepal = acota + (sepkbuscar - k) * (apenentra / 100)
                                            End If
                                        End If
                                        ' Parabolic curve: cota is the level at the curve start,
                                        ' eje is the rise along the entry grade, and cij is the
                                        ' parabolic term. For example, acota=50, apenentra=2,
                                        ' apensale=-2, along=100 and a station 50 past apkinitram
                                        ' give rcv=-2500, cota=49, eje=1, cij=-0.5, so sepal=49.5.
                                        If pkp <> 0 Then
                                            xp = sepkbuscar - sepkiniram
                                            eje = xp * (apenentra / 100)
                                            rcv = along / ((apensale - apenentra) / 100)
                                            cij = (xp * xp) / (2 * rcv)
                                            cota = acota - ((apenentra / 100) * (along / 2))
                                            sepal = cota + eje + cij
                                        End If
                                        GoTo salir_hueco
                                    Else
                                        ' If the station falls between the end of this span and
                                        ' the start of the next record's span, the cota comes from
                                        ' a straight line between the two vertices. For example,
                                        ' (100, 50) and (200, 60) give 55 at station 150.
                                        If j < totmedioalza Then
                                            FileGet(numfichalza, regi_medioalz, j + 1)
                                            k2 = regi_medioalz.apk
                                            acota2 = regi_medioalz.acota
                                            sepkiniram2 = regi_medioalz.apkinitram
                                            If sepkfinram <= sepkbuscar And sepkbuscar <= sepkiniram2 Then
                                                pkp2 = (acota2 - acota) / (k2 - k)
                                                sepal = acota + pkp2 * (sepkbuscar - k)
                                                GoTo salir_hueco
                                            End If
                                        End If
                                    End If
                                Next
                            End If
salir_hueco:
                            ' The computed value replaces field 2 of the header in the record's
                            ' secota.
                            FileGet(numfichmedio, regi_mediosecc, i)
                            .secota = sepal
                            FilePut(numfichmedio, regi_mediosecc, i)
                        End If
                    Next
                    ' The warning is shown once after the pass, not once for each station outside
                    ' the range.
                    If falta_peralte_alzado = True Then
                        mensaje(frase22, "A", frase0, respuesta)
                    End If
                    ' As in the alzado block, the output and the seccion view controls are enabled
                    ' only when there are at least two records.
                    If registro > 4 Then
                        verseccion2.Enabled = True
                        graficsec2.Enabled = True
                        progreso1.Minimum = 4
                        progreso1.Maximum = registro
                        progreso1.Value = 4
                        proceso.Text = frase23
                        proceso.BackColor = colorfase1
                        For i = 4 To registro
                            progreso1.Value = i
                            FileGet(numfichmedio, regi_mediosecc, i)
                            seple = .sepk
                            seangulo = .secota
                            sedia = .senumpun
                            sedist = .sedista
                            cod = .secodig
                            Dim cSepk, cSecota, cSedia, cSedist As String
                            cSepk = Format(seple, "0.000")
                            rutpunto(cSepk)
                            ' Records marked 8888 produce no output line: a station with its
                            ' points, a point also out of its station's count.
                            If seangulo = 8888 Then
                                ' Skips the station's points: i moves past its senumpun point
                                ' records, and Next then steps to the record after them.
                                i = i + sedia
                            Else
                                If seangulo = 9999 Then
                                    cSecota = "????"
                                Else
                                    cSecota = Format(seangulo, "0.0000")
                                    rutpunto(cSecota)
                                End If
                                ' The count printed is senumpun minus the value that puntos_fuera
                                ' returns for this station.
                                cSedia = Format(sedia - puntos_fuera(numfichmedio, i, sedia, registro), "0")
                                rutpunto(cSedia)
                                cSedist = Format(sedist, "0.000")
                                rutpunto(cSedist)

                                While Len(cSepk) < 11
                                    cSepk = " " & cSepk
                                End While
                                While Len(cSecota) < 11
                                    cSecota = " " & cSecota
                                End While
                                While Len(cSedia) < 9
                                    cSedia = " " & cSedia
                                End While
                                While Len(cSedist) < 9
                                    cSedist = " " & cSedist
                                End While

                                ' A header line holds the station, cota and count in widths 11, 11
                                ' and 9. A point line holds three spaces, the distance (9), the
                                ' cota (11) and the code.
                                If sedia <> 0 Then
                                    cinti = cSepk & " " & cSecota & " " & cSedia
                                    PrintLine(numfichasc2, cinti)
                                End If
                                If sedia = 0 Then
                                    cinti = "   " & cSedist & " " & cSecota & " " & cod
                                    PrintLine(numfichasc2, cinti)
                                End If
                            End If
                        Next
                    End If
                    FileClose(numfichasc, numfichasc2, numfichmedio, numfichalza)
                End With
            End If
            ' The label is reset whatever the file ending, even when nothing was converted.
            proceso.Text = ""
            proceso.BackColor = colorfase0
            If VB.Mid(nomsecciontot, VB.Len(nomsecciontot) - 2, 3) = "mtu" Then
                DataConvert_Tunel()
                proceso.Text = ""
                proceso.BackColor = colorfase0
            End If
        End If
        ' Works like the planta copy, but every line, blank ones included, is copied unchanged to
        ' intermedio2.mpr.
        If Checkperalte.Checked = True And Trim(nomperaltetot) <> "" Then
            Dim c1 As String
            'Abrir fichero de entrada sin convertir (peraltes)
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)
            'Abrir fichero de salida maximo nivel de no convertido 
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpr", OpenMode.Output)
            Do
                c1 = LineInput(numfichasc)
                PrintLine(numfichasc2, c1)

            Loop While EOF(numfichasc) = False
            ' The peralte view control is enabled only after the copy has finished.
            verperalte2.Enabled = True
            FileClose(numfichasc, numfichasc2)
        End If
    End Sub
#End Region


End Class
