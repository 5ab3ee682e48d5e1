Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form


    Private Sub sale_PROTOPO()

        'PLANTA:

        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplanta2.Text) <> "" Then 'está puesto el check del proyecto de planta.
            Dim frase(12) As String 'dimensionamos el vector de trabajo de la 1ª tabla.
            Dim punter As String 'carácter del fichero ascii.
            Dim posiesp As Integer 'código ascii del carácter.
            Dim register As regismedioplanta 'Registro de datos.
            Dim lonfile As String 'Línea del fichero.
            Dim x As Integer
            Dim c As Integer
            Dim panduu As Double
            Dim ocup As Integer
            Dim n As Integer 'Variable contador.
            Dim rutzeta As Double
            Dim tradio As String
            Dim tparam As String
            Dim tpk As String 'pk convertido a carácter.
            Dim tz As String
            Dim xx As Double
            Dim yy As Double
            Dim tx As String
            Dim ty As String 'yy convertido a carácter.
            Dim ttipo As String 'tipo convertido a carácter.
            Dim vtipo As Integer
            Dim rtipo As Double
            Dim pparam As Double
            Dim pradio As Double
            Dim porden As Integer
            Dim pradioanterior As Double
            Dim pradioposterior As Double
            Dim pparamanterior As Double
            Dim pparamposterior As Double
            Dim ptipo As Integer

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mpl", OpenMode.Input)

            Dim lonregismedioplanta As Integer
            ' Random records need a fixed length, taken here from the size of the structure.
            lonregismedioplanta = Len(register)
            numfichmedio = FreeFile()
            ' The random file is not emptied first. Records past c from an earlier run stay in it
            ' but are never read, since every loop stops at c.
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonregismedioplanta)

            numfichasc2 = FreeFile()
            ' Opening for Output creates or empties the file, even if a later check stops the
            ' conversion.
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output) 'fichero ascii de salida.


            register.ppk = 9
            ' Record 1 holds only the marker 9. c starts at 3 and grows before each FilePut, so
            ' data records run from 4 to c and records 2 and 3 are not written.
            FilePut(numfichmedio, register, 1) 'Comienza a grabar desde el nº de registro 2 inclusive.
            c = 3
            n = 0
            ' LineInput runs before the EOF test, so an empty input file raises an end-of-file
            ' error.
            Do
                lonfile = LineInput(numfichasc) 'lee la primera línea del fichero ascii y se la asigna a la variable lonfile.

                n = n + 1
                ' The first two lines of the alignment file are headers.
                If n = 1 Or n = 2 Or Trim(lonfile) = "" Then
                    'No procesamos esa línea.
                Else

                    Dim longitud As Integer
                    longitud = Len(lonfile)

                    Dim inni As Integer

                    inni = 1

                    Dim contu As Integer
                    contu = 0
                    Dim caradd As String
                    caradd = ""
                    ' Splits the line into fields at spaces, commas and control characters. The
                    ' first field goes to frase(1) and index 0 is never used. Blank lines are
                    ' skipped above, as Asc raises an error on the empty string Mid returns for
                    ' them. More than 12 fields overflow frase.
                    While 1
                        punter = Mid(lonfile, inni, 1) 'carácter.
                        posiesp = Asc(punter)
                        If punter = " " Or punter = "," Or posiesp < 33 Then
                            'retorno de carro/espacio/coma.
                            inni = inni + 1


                        Else
                            contu = contu + 1
                            GoTo 10
                        End If

                        If inni <= longitud Then GoTo 20 Else Exit While
10:
                        punter = Mid(lonfile, inni, 1) 'carácter.
                        posiesp = Asc(punter)
                        If punter = " " Or punter = "," Or posiesp < 33 Then
                            'retorno de carro/espacio/coma.
                            caradd = ""
                            GoTo 20

                        Else
                            caradd = caradd + punter
                            frase(contu) = caradd
                            inni = inni + 1
                        End If
                        If inni <= longitud Then GoTo 10 Else Exit While
20:
                    End While

                    ' frase is not cleared between lines, so a field that a line lacks keeps the
                    ' value from the line before.
                    xx = 0
                    yy = 0
                    rtipo = 0
                    rutzeta = 0
                    pradio = 0
                    pparam = 0

                    ' Only fields 1 to 6 pass through rutpunto; fields 7 and 8 go to Val as read.
                    ' Val always takes a point as the decimal separator, whatever the regional
                    ' settings.
                    For x = 1 To 6 'rutina de punto.
                        Call rutpunto(frase(x))
                    Next

                    ' Any text other than rec, cir or clo gives type 5, which never gets a type
                    ' code on output.
                    If Trim(frase(1)) = "rec" Then

                        vtipo = 1
                    Else
                        vtipo = 5

                    End If

                    If Trim(frase(1)) = "cir" Then

                        vtipo = 2
                    End If


                    If Trim(frase(1)) = "clo" Then

                        vtipo = 3
                    End If

                    ' Field 2 goes to ppk, 3 to pxx, 4 to pyy, 5 to paz, 6 to plongi, 7 to pradio
                    ' and 8 to pparam. Field 1 only sets the type.
                    xx = Val(frase(2))
                    yy = Val(frase(3))
                    rtipo = Val(frase(4))
                    rutzeta = Val(frase(5))
                    panduu = Val(frase(6))
                    pradio = Val(frase(7))
                    pparam = Val(frase(8))

                    c = c + 1
                    register.ppk = xx
                    register.pxx = yy
                    register.pyy = rtipo
                    register.paz = rutzeta
                    register.pradio = pradio
                    register.pparam = pparam
                    register.plongi = panduu
                    register.ptipo = vtipo
                    FilePut(numfichmedio, register, c)
                End If

            Loop Until EOF(numfichasc)

            FileClose(numfichasc)

            ' Each step checks three consecutive records, x to x+2, so the last step ends at
            ' record c. With fewer than three data records no check runs.
            For x = 4 To c - 2
                pradioanterior = 0
                pradio = 0
                pradioposterior = 0
                pparamanterior = 0
                pparam = 0
                pparamposterior = 0
                FileGet(numfichmedio, register, x)
                pradioanterior = register.pradio
                pparamanterior = register.pparam
                FileGet(numfichmedio, register, x + 1)
                pradio = register.pradio
                pparam = register.pparam
                FileGet(numfichmedio, register, x + 2)
                pradioposterior = register.pradio
                pparamposterior = register.pparam
                ' Three elements in a row with a nonzero parameter.
                If pparamanterior <> 0 And pparam <> 0 And pparamposterior <> 0 Then
                    ' Any failed check warns and leaves the sub before anything is written, so the
                    ' output file is left empty.
                    Call mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' An element with neither radius nor parameter, followed by two with a parameter.
                If pparamanterior = 0 And pradioanterior = 0 And pparam <> 0 And pparamposterior <> 0 Then
                    'antes no estará puesto, luego falta esa introducción.
                    Call mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' Two elements with a parameter, followed by one with neither radius nor
                ' parameter.
                If pparamanterior <> 0 And pparam <> 0 And (pparamposterior = 0 And pradioposterior = 0) Then
                    Call mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                ' A single element with a parameter between two with neither radius nor parameter.
                If pparamanterior = 0 And pradioanterior = 0 And pparam <> 0 And (pparamposterior = 0 And pradioposterior = 0) Then
                    'antes no estará puesto, luego falta esa introducción.
                    Call mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If

            Next

            ocup = 0
            ' With no data record c stays 3, so Maximum is kept at no less than 4 and Value can
            ' still be set to 4.
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(c, 4)
            progreso1.Value = 4
            lonfile = Trim$(nomplanta2.Text) & ":"
            PrintLine(numfichasc2, lonfile)

            For x = 4 To c 'leemos el fichero intermedio.
                progreso1.Value = x
                ' For the first record ptipo is still 0 and pradioanterior keeps an older value,
                ' so the first element can only get code 1, 2 or none.
                If x > 4 Then
                    FileGet(numfichmedio, register, x - 1)
                    ptipo = register.ptipo
                    pradioanterior = register.pradio
                End If

                FileGet(numfichmedio, register, x)


                xx = register.ppk
                yy = register.pxx
                rtipo = register.pyy
                rutzeta = register.paz
                pradio = register.pradio
                pparam = register.pparam
                panduu = register.plongi
                vtipo = register.ptipo
                ' For the last record porden and pradioposterior keep older values. That record
                ' writes only its first value, so they are never used.
                If x < c Then
                    FileGet(numfichmedio, register, x + 1)
                    porden = register.ptipo
                    pradioposterior = register.pradio
                End If
                ' A straight is always written with radius and parameter 0, whatever the input
                ' held.
                If vtipo = 1 Then 'como el elemento es de tipo infinito, no tendrá parámetro.
                    pradio = 0
                    pparam = 0
                End If

                ' Values go out in record order ppk, pxx, pyy, paz (5 decimals), pradio, pparam,
                ' then the type code. tparam holds pradio and tradio holds pparam.
                tpk = Format(xx, "0.0000") 'a 4 decimales.
                Call rutpunto(tpk)
                ty = Format(yy, "0.0000") 'a 4 decimales.
                Call rutpunto(ty)
                tz = Format(rtipo, "0.0000") 'a 4 decimales.
                Call rutpunto(tz)
                tx = Format(rutzeta, "0.00000") 'a 5 decimales.
                Call rutpunto(tx)
                tparam = Format(pradio, "0.0000") 'a 4 decimales.
                Call rutpunto(tparam)
                tradio = Format(pparam, "0.0000") 'a 4 decimales.
                Call rutpunto(tradio)
                ttipo = ""
                If vtipo = 1 Then
                    ttipo = "1" 'rectangular libre.
                End If
                If vtipo = 2 Then
                    ttipo = "2" 'circular libre.
                End If
                ' A clothoid gets code 3 after a straight and before a circle, or between two
                ' circles when the previous radius is larger in magnitude than the next. It gets
                ' code 4 after a circle and before a straight, or between circles when the
                ' previous radius is smaller. Equal radii, or any other neighbours, leave the code
                ' empty.
                If ptipo = 1 And vtipo = 3 And porden = 2 Then
                    ttipo = "3"
                End If
                If ptipo = 2 And vtipo = 3 And porden = 1 Then
                    ttipo = "4"
                End If
                If ptipo = 2 And vtipo = 3 And porden = 2 And Math.Abs(pradioanterior) > Math.Abs(pradioposterior) Then
                    ttipo = "3"
                End If
                If ptipo = 2 And vtipo = 3 And porden = 2 And Math.Abs(pradioanterior) < Math.Abs(pradioposterior) Then
                    ttipo = "4"
                End If

                ' Every record but the last writes seven numbered values and the last writes one,
                ' with the numbering running on without a break. With three records the file holds
                ' A(1) to A(15): 7 + 7 + 1.
                If x < c Then

                    ocup = ocup + 1
                    ' Str puts a leading space before a positive number; Trim drops it so the line
                    ' reads A(1)= and not A( 1)=.
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tpk
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & ty
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tz
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tx
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tparam
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tradio
                    PrintLine(numfichasc2, lonfile)
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & ttipo
                    PrintLine(numfichasc2, lonfile)
                Else
                    ocup = ocup + 1
                    lonfile = "A(" & Trim(Str(ocup)) & ")=" & tpk
                    PrintLine(numfichasc2, lonfile)
                End If

            Next x

            FileClose(numfichasc2)

            FileClose(numfichmedio)
        End If 'está puesto el check del proyecto de planta.


        If Checkalzado.Checked = True Or alzadocheck = True Then 'está puesto el check del proyecto de alzado.
            Dim frase(20) As String 'dimensionamos el vector de trabajo de la 1ª tabla.
            Dim punter As String 'carácter del fichero ascii.
            Dim posiesp As Integer 'código ascii del carácter.
            Dim registeralza As regismedioalza 'Registro de datos.
            Dim lonfile As String 'Línea del fichero.
            Dim longitud As Integer 'Longitud de la línea.
            Dim x As Integer
            Dim c As Integer
            Dim n As Integer 'Variable contador.
            Dim tpk As String 'pk convertido a carácter.
            Dim punterini As Integer
            Dim contu As Integer
            Dim caradd As String
            Dim rutcota As Double
            Dim rpk As Double
            Dim r As Integer
            Dim rutpkanterior As Double
            Dim rutpkposterior As Double
            Dim palarg As Double
            Dim rutcotaanterior As Double
            Dim rutcotaposterior As Double
            Dim ctadd As Integer 'contador.
            Dim rzeta As Double
            Dim rzeta2 As Double
            Dim rutpar1 As Double
            Dim rutpar2 As Double
            Dim rutpar3 As Double
            Dim rutpar4 As Double
            Dim tvalable As String
            Dim tcota As String
            Dim tpar1 As String
            Dim tpar2 As String
            Dim tpar3 As String
            Dim tpar4 As String


            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.maz", OpenMode.Input)

            Dim lonregismedioalzado As Integer
            lonregismedioalzado = Len(registeralza)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , lonregismedioalzado)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output) 'fichero ascii de salida.


            registeralza.apk = 9
            FilePut(numfichmedioalza, registeralza, 1) 'Comienza a grabar desde el nº de registro 2 inclusive.
            c = 3
            n = 0
            Do
                lonfile = LineInput(numfichasc) 'lee la primera línea del fichero ascii y se la asigna a la variable lonfile.
                n = n + 1
                ' Only the first line of the profile file is a header.
                If n = 1 Then
                    'No procesamos esa línea.
                Else
                    longitud = Len(lonfile)
                    punterini = 1
                    contu = 0
                    caradd = ""
                    While 1
                        punter = Mid(lonfile, punterini, 1) 'carácter.
                        posiesp = Asc(punter)
                        If punter = " " Or punter = "," Or posiesp < 33 Then
                            'retorno de carro/espacio/coma.
                            punterini = punterini + 1
                        Else
                            contu = contu + 1
                            GoTo 30
                        End If

                        If punterini <= longitud Then GoTo 40    ' Seguimos leyendo.

                        Exit While

30:
                        punter = Mid(lonfile, punterini, 1) 'carácter.
                        posiesp = Asc(punter)
                        If punter = " " Or punter = "," Or posiesp < 33 Then
                            'retorno de carro/espacio/coma.
                            caradd = ""
                            GoTo 40
                        Else
                            caradd = caradd + punter
                            frase(contu) = caradd
                            punterini = punterini + 1
                        End If
                        If punterini <= longitud Then GoTo 30 'Seguimos leyendo

                        Exit While
40:
                    End While


                    rpk = 0

                    For x = 1 To 10 'rutina de punto.
                        Call rutpunto(frase(x))
                    Next

                    ' Field 7 goes to apkinitram and field 8 to apkfintram.
                    rpk = Val(frase(1))
                    rutcota = Val(frase(2))
                    rzeta2 = Val(frase(3))

                    palarg = Val(frase(4))
                    rutpar1 = Val(frase(5))
                    rutpar2 = Val(frase(6))
                    rutpar4 = Val(frase(7))
                    rutpar3 = Val(frase(8))

                    c = c + 1

                    registeralza.apk = rpk
                    registeralza.acota = rutcota
                    registeralza.akv = rzeta2
                    registeralza.alongi = palarg
                    registeralza.apenentra = rutpar1
                    registeralza.apensale = rutpar2
                    registeralza.apkinitram = rutpar4
                    registeralza.apkfintram = rutpar3
                    FilePut(numfichmedioalza, registeralza, c)
                End If
            Loop Until EOF(numfichasc)
            FileClose(numfichasc)
            ' The profile output starts with three empty lines.
            lonfile = ""
            PrintLine(numfichasc2, lonfile)
            lonfile = ""
            PrintLine(numfichasc2, lonfile)
            lonfile = ""
            PrintLine(numfichasc2, lonfile)

            ctadd = 0

            For r = 4 To c 'leemos el fichero intermedio.

                If r > 4 Then
                    FileGet(numfichmedioalza, registeralza, r - 1)
                    rutpkanterior = registeralza.apk
                    rutcotaanterior = registeralza.acota
                End If
                FileGet(numfichmedioalza, registeralza, r)
                rpk = registeralza.apk
                rutcota = registeralza.acota
                palarg = registeralza.alongi
                rutpar1 = registeralza.apenentra
                rutpar2 = registeralza.apensale
                rzeta2 = registeralza.akv
                rutpar4 = registeralza.apkinitram
                rutpar3 = registeralza.apkfintram
                If r < c Then
                    FileGet(numfichmedioalza, registeralza, r + 1)
                    rutpkposterior = registeralza.apk
                    rutcotaposterior = registeralza.acota
                End If

                ' rzeta = (L/2)^2 / (2 Kv), with L in alongi and Kv in akv. L = 100 and Kv = 2000
                ' give 50^2 / 4000 = 0.625. Kv = 0 gives 0 rather than the infinity a Double
                ' division would give.
                If rzeta2 <> 0 Then
                    rzeta = ((palarg / 2) ^ 2) / (2 * rzeta2)
                Else
                    rzeta = 0
                End If

                ctadd = ctadd + 1

                ' ctadd numbers the output lines from 1, one per record.
                tvalable = Format(ctadd, "0") 'la variable se pone en cadena de carácter.
                tpk = Format(rpk, "0.0000") 'a 4 decimales.
                Call rutpunto(tpk)
                tcota = Format(rutcota, "0.0000") 'a 4 decimales.
                Call rutpunto(tcota)
                tpar1 = Format(rutpar1, "0.000000") 'a 6 decimales.
                Call rutpunto(tpar1)
                tpar2 = Format(palarg, "0.0000") 'a 4 decimales.
                Call rutpunto(tpar2)
                tpar3 = Format(rzeta2, "0.0000") 'a 4 decimales.
                Call rutpunto(tpar3)
                tpar4 = Format(rzeta, "0.000000") 'a 6 decimales.
                Call rutpunto(tpar4)
                'Añadir espacios delante hasta la longitud fijada.
                Do While Len(tvalable) < 3
                    tvalable = " " & tvalable 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tpk) < 11
                    tpk = " " & tpk 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tcota) < 9
                    tcota = " " & tcota 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tpar1) < 11
                    tpar1 = " " & tpar1 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tpar2) < 9
                    tpar2 = " " & tpar2 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tpar3) < 11
                    tpar3 = " " & tpar3 'delante del carácter se pone un espacio en blanco.
                Loop
                Do While Len(tpar4) < 11
                    tpar4 = " " & tpar4 'delante del carácter se pone un espacio en blanco.
                Loop
                ' Column order is counter, apk, acota, apenentra, alongi, akv, rzeta.
                lonfile = "    " & tvalable & "   " & tpk & "    " & tcota & "   " & tpar1 & "   " & tpar2 & "   " & tpar3 & "   " & tpar4

                PrintLine(numfichasc2, lonfile)
            Next
            progreso1.Minimum = 0
            progreso1.Maximum = 100
            progreso1.Value = 0

            FileClose(numfichasc2)
            FileClose(numfichmedioalza)
        End If 'está puesto el check del proyecto de alzado.

        If Checkseccion.Checked = True Or seccioncheck = True Then 'está puesto el check del proyecto de sección.
            Dim resecc As regismediosecc 'Registro de datos.
            Dim frase(20) As String 'dimensionamos el vector de trabajo de la 1ª tabla.
            Dim lonregsec As Integer
            Dim lonfile As String 'Línea del fichero.
            Dim x As Integer
            Dim c As Integer
            Dim pk As Double 'pk de la sección.
            Dim pii As Integer 'código ascii del carácter.
            Dim nt As Double 'i del total.
            Dim tpk As String 'pk convertido a carácter.
            Dim tcot As String 'cota convertida a carácter.
            Dim infor As Integer

            Dim ninter As Integer
            Dim linter As Integer
            Dim longitu As Integer
            Dim tcodipk As String
            Dim cotal As Double 'cota esquina.
            Dim tdist As String
            Dim sinter As String
            Dim codipk As String

            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase & "\intermedio2.mse", OpenMode.Input)

            lonregsec = Len(resecc) 'longitud del registro.
            numfichmediosecc = FreeFile()
            FileOpen(numfichmediosecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , lonregsec)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output) 'fichero ascii de salida.

            resecc.sepk = 9
            FilePut(numfichmediosecc, resecc, 1) 'Comienza a grabar desde el nº de registro 2 inclusive.
            c = 3
            infor = 0
            ' No header lines are skipped in the section file.
            Do
                lonfile = LineInput(numfichasc) 'lee la primera línea del fichero ascii y se la asigna a la variable lonfile.
                ninter = Len(lonfile) 'longitud del ascii.
                linter = 1
                longitu = 0
                sinter = ""
                While 1
                    tcodipk = Mid(lonfile, linter, 1) 'cutamos el carácter del valor del código.
                    pii = Asc(tcodipk)
                    If tcodipk = " " Or tcodipk = "," Or pii < 33 Then '13=Intro 10=Avance línea 32=espacio.
                        linter = linter + 1
                    Else
                        longitu = longitu + 1
                        GoTo 50
                    End If
                    If linter <= ninter Then GoTo 60 Else Exit While
50:
                    tcodipk = Mid(lonfile, linter, 1) 'cutamos el carácter del valor del código.
                    pii = Asc(tcodipk)
                    If tcodipk = " " Or tcodipk = "," Or pii < 33 Then 'a la comprobación del código ascii.
                        '13=Intro 10=Avance línea 32=espacio.
                        sinter = ""
                        GoTo 60
                    Else
                        sinter = sinter + tcodipk
                        frase(longitu) = sinter
                        linter = linter + 1
                    End If

                    If linter <= ninter Then

                        GoTo 50

                    Else
                        Exit While

                    End If
60:
                End While


                For x = 1 To 10 'rutina de punto.
                    Call rutpunto(frase(x))
                Next
                ' infor counts the point lines still owed to the current section. While it is 0,
                ' the line opens a new section with pk, cota and point count. The lines that
                ' follow give distance, cota and two code words.
                If infor = 0 Then
                    pk = Val(frase(1))
                    cotal = Val(frase(2))

                    resecc.sepk = pk
                    resecc.secota = cotal
                    resecc.senumpun = Val(frase(3))
                    resecc.sedista = 0
                    resecc.secodig = ""
                    c = c + 1
                    FilePut(numfichmediosecc, resecc, c)
                    ' A count of 0 makes the next line open another section. That section is
                    ' stored but writes nothing, since only records with a nonzero count start
                    ' output.
                    infor = Val(frase(3))
                ElseIf infor <> 0 Then

                    ' Point records repeat the section pk and carry a count of 0, so the output
                    ' loop skips them when it reaches them on its own.
                    resecc.sepk = pk
                    resecc.secota = Val(frase(2))
                    resecc.senumpun = 0
                    resecc.sedista = Val(frase(1))
                    resecc.secodig = frase(3) & " " & frase(4)
                    c = c + 1
                    FilePut(numfichmediosecc, resecc, c)
                    infor = infor - 1

                    ' Clearing fields 1 to 4 keeps a point's values from being read again if the
                    ' next line has fewer fields.
                    frase(1) = ""
                    frase(2) = ""
                    frase(3) = ""
                    frase(4) = ""
                End If

            Loop Until EOF(numfichasc)
            FileClose(numfichasc)

            For x = 4 To c 'leemos el fichero intermedio.
                FileGet(numfichmediosecc, resecc, x)
                pk = resecc.sepk
                cotal = resecc.secota
                dista = resecc.sedista
                nt = resecc.senumpun
                codipk = resecc.secodig
                If nt <> 0 Then 'se encuentra en la línea de información.

                    tpk = Format(pk, "0.000") 'a 3 decimales.
                    Call rutpunto(tpk)
                    ' Each section starts with "PK",pk, quotes included. One distance,cota line
                    ' per point follows, all to 3 decimals.
                    lonfile = Chr(34) & "PK" & Chr(34) & "," & tpk
                    PrintLine(numfichasc2, lonfile)

                    ' The nt records right after the section header are its points.
                    For linter = x + 1 To x + nt
                        FileGet(numfichmediosecc, resecc, linter)

                        cotal = resecc.secota
                        dista = resecc.sedista


                        tcot = Format(cotal, "0.000") 'a 3 decimales.
                        Call rutpunto(tcot)
                        tdist = Format(dista, "0.000") 'a 3 decimales.
                        Call rutpunto(tdist)
                        lonfile = tdist & "," & tcot
                        PrintLine(numfichasc2, lonfile)
                    Next
                End If
            Next
            ' A closing "PK" line ends the file; the PROTOPO reader counts the last section's points there.
            PrintLine(numfichasc2, Chr(34) & "PK" & Chr(34))

            FileClose(numfichasc2)
            FileClose(numfichmediosecc)
            FileClose(numfichmedio)
        End If 'está puesto el check del proyecto de sección.
    End Sub
End Class
