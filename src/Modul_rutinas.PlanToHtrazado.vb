' Turns a road alignment, stored as fixed-length records in an already open random-access file,
' into a formatted text listing. A first pass slides a three-record window over the records and
' stops, closing both files, when the radius and parameter values match any of four rejected
' patterns. A second pass writes a header and then, for each record, reads its neighbours. It
' derives an auxiliary point for circles and clothoids by loading shared module-level variables
' (xtraz, ytraz, aztraz, longitraz, radiotraz and related ones) and calling analiza_circulo or
' analiza_clotoide, which return the point through xsal and ysal.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Module Modul_rutinas

    ''' <summary>
    ''' numfichmedio must already be open for random access with regismedioplanta records, and
    ''' totinterPlan is the number of the last record to process. Records 1 to 3 are never read. On
    ''' the normal path only the output file is closed and numfichmedio stays open; on an early exit
    ''' both are closed.
    ''' </summary>
    Sub converplan_a_HTRAZADO(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, _
                       ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)

        Dim i As Integer
        Dim paramanterior, paramactual, parampos, radioanterior, radioactual, radioposterior As Double
        Dim longitudtotal, longitud, longitudclot, radio, radioant, radioantant, radiopos, param As Double
        Dim clase, clase2, tipoant, tipopos As Integer
        Dim X, Y As Double
        Dim pk As Double
        Dim signo, terminolongi, terminovelocidad, terminoradio, terminoparam, terminoxcoor, terminoycoor, terminoradioanterior As String
        Dim linea As String
        Dim texto, texto1, cabe4, cabe6 As String
        Dim X1, Y1, X2, Y2, x5, y5 As Double
        Dim fichero As Integer
        Dim az, az1, az2, az3 As Double
        Dim total As Integer
        Dim normal As Integer = 0
        Dim lineabis As String
        Dim nombrefich As String = ""
        Dim mensaje1, titulo As String
        Dim fichaux, fichaux2, fichaux3 As String
        Dim diainformebas As DateTime
        Dim fechacorta As String
        ' Message and title texts are read from the conver_ejes label section, so several
        ' variables named like files actually hold message strings.
        titulo = leeretiqueta("conver_ejes", "frase0")
        mensaje1 = leeretiqueta("conver_ejes", "frase89")
        fichaux2 = leeretiqueta("conver_ejes", "frase90")
        fichaux3 = leeretiqueta("conver_ejes", "frase91")
        lineabis = leeretiqueta("conver_ejes", "frase92")
        fichaux = leeretiqueta("conver_ejes", "frase157")

        ' One buffer is reused for every FileGet, so its fields must be copied out right after
        ' each read before the next record overwrites them.
        Dim regisplantaux As regismedioplanta

        total = totinterPlan

        ' OpenMode.Output truncates an existing listing, so an early exit below leaves an empty
        ' file.
        fichero = FreeFile()   ' Obtener el siguiente fichero libre.
        FileOpen(fichero, fichPlan, OpenMode.Output)    ' Abre el fichero para su escritura.

        ' Validation window: for i = 4 it reads records 4, 5 and 6, and the last window is total-3
        ' to total-1. Nothing is written until every window passes.
        For i = 4 To total - 3
            radioanterior = 0
            radioactual = 0
            radioposterior = 0
            paramanterior = 0
            paramactual = 0
            parampos = 0
            'posicionamos en el fichero del medio y leemos las tres alineaciones
            FileGet(numfichmedio, regisplantaux, i)
            radioanterior = regisplantaux.pradio
            paramanterior = regisplantaux.pparam
            FileGet(numfichmedio, regisplantaux, i + 1)
            radioactual = regisplantaux.pradio
            paramactual = regisplantaux.pparam
            FileGet(numfichmedio, regisplantaux, i + 2)
            radioposterior = regisplantaux.pradio
            parampos = regisplantaux.pparam

            ' A nonzero parameter on three consecutive records is rejected.
            If paramanterior <> 0 And paramactual <> 0 And parampos <> 0 Then
                'por los benditos arcos
                mensaje(mensaje1, "A", titulo, respuesta)
                'cerramos y nos vamos
                FileClose(fichero)
                FileClose(numfichmedio)
                Exit Sub
            End If

            ' A record with zero radius and zero parameter, followed by two records with nonzero
            ' parameters, is rejected.
            If paramanterior = 0 And radioanterior = 0 And paramactual <> 0 And parampos <> 0 Then
                'por las benditas perpendiculares y radios cruzados
                mensaje(fichaux2, "A", titulo, respuesta)
                'cerramos y nos vamos
                FileClose(fichero)
                FileClose(numfichmedio)
                Exit Sub
            End If

            ' Two nonzero parameters followed by a record with zero radius and zero parameter are
            ' rejected.
            If paramanterior <> 0 And paramactual <> 0 And (parampos = 0 And radioposterior = 0) Then
                'por las benditas perpendiculares
                mensaje(fichaux3, "A", titulo, respuesta)
                'cerramos y nos vamos
                FileClose(fichero)
                FileClose(numfichmedio)
                Exit Sub
            End If

            ' This pattern mixes the two previous checks: zero radius and parameter on both sides
            ' of a single nonzero parameter.
            If paramanterior = 0 And radioanterior = 0 And paramactual <> 0 And (parampos = 0 And radioposterior = 0) Then
                'por las benditas  no uniones y radios soplaos
                mensaje(lineabis, "A", titulo, respuesta)
                'cerramos y nos vamos
                FileClose(fichero)
                FileClose(numfichmedio)
                Exit Sub
            End If
        Next

        ' Running alignment number printed in the first column, starting at 1.
        normal = 0

        signo = "0"
        halla_solo_nombre(fichPlan, nombrefich)
        'y en el que vamos a escribir

        diainformebas = Now()
        fechacorta = CStr(diainformebas)
        ' Depends on the current culture's date format; with a dd/mm/yyyy hh:mm:ss layout, keeping
        ' characters 1-6 and 9-16 gives dd/mm/yy hh:mm.
        fechacorta = Mid(fechacorta, 1, 6) + Mid(fechacorta, 9, 8) + " "

        linea = "Nombre del fichero planta: " & nombrefich
        PrintLine(fichero, linea)
        linea = " Título: "
        PrintLine(fichero, linea)
        linea = " Fecha: " & fechacorta
        PrintLine(fichero, linea)

        linea = ""
        PrintLine(fichero, linea)
        ' Each alignment is printed as two lines matching these two header lines, plus a blank
        ' line.
        linea = " ALIN   TIPO        P.K.   LONGITUD       X Tang.       Y Tang.    AZIMUT      RADIO" & vbTab
        PrintLine(fichero, linea)
        linea = "                                          XC o I        YC o I             PARAMETRO" & vbTab
        PrintLine(fichero, linea)
        linea = ""
        PrintLine(fichero, linea)

        ' For i = 4 nothing before it is read, and for i = 5 only i-1 is read. tipoant,
        ' radioantant, clase2 and radioant therefore keep their default of 0 until set.
        For i = 4 To total

            If i > 5 Then
                FileGet(numfichmedio, regisplantaux, i - 2)
                tipoant = regisplantaux.ptipo
                radioantant = regisplantaux.pradio
            End If
            If i > 4 Then
                FileGet(numfichmedio, regisplantaux, i - 1)
                clase2 = regisplantaux.ptipo
                radioant = regisplantaux.pradio
            End If
            FileGet(numfichmedio, regisplantaux, i)
            pk = regisplantaux.ppk
            X = regisplantaux.pxx
            Y = regisplantaux.pyy
            az = regisplantaux.paz
            radio = regisplantaux.pradio
            param = regisplantaux.pparam
            longitud = regisplantaux.plongi
            clase = regisplantaux.ptipo
            If i <= total Then
                FileGet(numfichmedio, regisplantaux, i + 1)
                tipopos = regisplantaux.ptipo
                radiopos = regisplantaux.pradio
                az3 = regisplantaux.paz
                x5 = regisplantaux.pxx
                y5 = regisplantaux.pyy
            End If

            If i = total Then clase = 5

            If clase = 1 Then
                radio = 0
                param = 0
            End If


            X1 = 0
            Y1 = 0

            ' Circle: longitudtotal is pi times the radius, i.e. half the circumference (radius
            ' 100 gives 314.159). The midpoint between the start and the point reached along that
            ' arc is printed as the auxiliary point.
            If clase = 2 Then
                longitudtotal = 2 * pi * radio / 2
                pktraz = 0
                xtraz = X
                ytraz = Y
                aztraz = az
                longitraz = longitudtotal
                radiotraz = radio
                analiza_circulo()

                X2 = xsal
                Y2 = ysal

                X1 = (X + X2) / 2
                Y1 = (Y + Y2) / 2
            End If

            ' Clothoid: the auxiliary point defaults to its start or end point, and is replaced by
            ' a computed point when it joins two circles turning the same way.
            If clase = 3 Then
                ' For the second-to-last record the next type is inferred: after a straight a
                ' circle of the same radius is assumed, and after a circle a straight is assumed.
                If i = total - 1 Then
                    If clase2 = 1 Then
                        tipopos = 2
                        radiopos = radio
                        parampostraz = 0
                    End If
                    If clase2 = 2 Then
                        tipopos = 1
                        radiopos = 0
                        parampostraz = 0
                    End If
                End If

                ' When the next alignment is a straight, its start point (the clothoid's end) is
                ' used.
                If tipopos = 1 Then
                    X1 = x5
                    Y1 = y5
                End If

                If tipopos = 2 And (radio > 0 And radiopos > 0 Or radio < 0 And radiopos < 0) Then
                    X1 = X
                    Y1 = Y
                End If

                If tipopos = 2 And (radio > 0 And radiopos < 0 Or radio < 0 And radiopos > 0) Then
                    X1 = x5
                    Y1 = y5
                End If

                ' Curve going from a smaller to a larger radius. The length is A²/R, so A = 100
                ' and R = 200 give 50. The clothoid is traced forward from this start with the
                ' previous radius, and its end point replaces X1 and Y1.
                If clase2 = 2 And tipopos = 2 And Math.Abs(radioant) < Math.Abs(radiopos) And (radio > 0 And radiopos > 0 Or radio < 0 And radiopos < 0) Then
                    longitudclot = Math.Abs((param ^ 2) / radio)

                    trazoant = "arco"
                    radioanttraz = radioant
                    paramanttraz = 0
                    trazopos = "recta"
                    radiopostraz = 0
                    parampostraz = 0

                    pktraz = 0
                    xtraz = X
                    ytraz = Y
                    aztraz = az

                    longitraz = longitudclot
                    radiotraz = radioant
                    paramtraz = Math.Abs(param)
                    analiza_clotoide()

                    X1 = xsal
                    Y1 = ysal

                End If

                ' Curve going from a larger to a smaller radius: the clothoid is traced backwards
                ' from the next record's start point.
                If clase2 = 2 And tipopos = 2 And Math.Abs(radioant) > Math.Abs(radiopos) And (radio > 0 And radiopos > 0 Or radio < 0 And radiopos < 0) Then
                    longitudclot = Math.Abs((param ^ 2) / radio)

                    ' The azimuth is reversed by 200 gon on a 400-gon circle; for example, 350
                    ' becomes 550 and is wrapped to 150.
                    az2 = az3 + 200

                    If az2 > 400 Then az2 = az2 - 400

                    ' The next radius is negated because the clothoid is traversed in the opposite
                    ' direction.
                    az1 = -radiopos

                    trazoant = "arco"
                    radioanttraz = az1
                    paramanttraz = 0
                    trazopos = "recta"
                    radiopostraz = 0
                    parampostraz = 0

                    pktraz = 0
                    xtraz = x5
                    ytraz = y5
                    aztraz = az2

                    longitraz = longitudclot
                    radiotraz = az1
                    paramtraz = Math.Abs(param)
                    analiza_clotoide()

                    X1 = xsal
                    Y1 = ysal
                End If

            End If

            texto = ""
            If i = total Then clase = clase2
            If clase = 1 Then texto = "RECTA "
            If clase = 2 Then texto = "CIRC. "
            If clase = 3 Then texto = "CLOT. "

            normal = normal + 1

            ' The parameter's sign is flipped in these transition cases so that the printed sign
            ' encodes the turning direction that A alone cannot show.
            If clase2 = 1 And clase = 3 And tipopos = 2 And radiopos > 0 Then param = -param
            If clase2 = 2 And clase = 3 And tipopos = 1 And radioant < 0 Then param = -param
            If clase2 = 2 And clase = 3 And tipopos = 2 And radioant > 0 And radiopos > 0 And radioant > radiopos Then param = -param
            If clase2 = 2 And clase = 3 And tipopos = 2 And radioant < 0 And radiopos > 0 And Math.Abs(radioant) < Math.Abs(radiopos) Then param = -param
            If clase2 = 2 And clase = 3 And tipopos = 2 And radioant < 0 And radiopos < 0 And Math.Abs(radioant) < Math.Abs(radiopos) Then param = -param

            ' On the last row, if record i-2 was a straight and the previous record a clothoid,
            ' the previous radius is printed instead.
            If i = total Then
                If tipoant = 1 And clase2 = 3 Then radio = radioant
            End If

            ' Variable names do not match their contents: terminovelocidad holds the P.K.,
            ' terminolongi the azimuth (4 decimals), terminoparam the length, and
            ' terminoradioanterior the parameter.
            texto1 = Str(normal)
            terminovelocidad = Format(pk, "0.000")
            rutpunto(terminovelocidad)
            terminoxcoor = Format(X, "0.000")
            rutpunto(terminoxcoor)
            terminoycoor = Format(Y, "0.000")
            rutpunto(terminoycoor)
            terminolongi = Format(az, "0.0000")
            rutpunto(terminolongi)
            terminoparam = Format(longitud, "0.000")
            rutpunto(terminoparam)
            terminoradio = Format(radio, "0.000")
            rutpunto(terminoradio)
            terminoradioanterior = Format(param, "0.000")
            rutpunto(terminoradioanterior)
            cabe4 = Format(X1, "0.000")
            rutpunto(cabe4)
            cabe6 = Format(Y1, "0.000")
            rutpunto(cabe6)

            ' Values are left-padded to fixed widths to line up under the header; longer values
            ' are not cut, so they shift the columns that follow.
            While Len(texto1) < 3
                texto1 = " " & texto1
            End While

            While Len(terminovelocidad) < 10
                terminovelocidad = " " & terminovelocidad
            End While

            While Len(terminoxcoor) < 12
                terminoxcoor = " " & terminoxcoor
            End While

            While Len(terminoycoor) < 12
                terminoycoor = " " & terminoycoor
            End While

            While Len(terminolongi) < 8
                terminolongi = " " & terminolongi
            End While

            While Len(terminoradio) < 10
                terminoradio = " " & terminoradio
            End While

            While Len(terminoradioanterior) < 10
                terminoradioanterior = " " & terminoradioanterior
            End While

            While Len(terminoparam) < 8
                terminoparam = " " & terminoparam
            End While

            While Len(cabe4) < 12
                cabe4 = " " & cabe4
            End While

            While Len(cabe6) < 12
                cabe6 = " " & cabe6
            End While


            If clase = 1 Or clase = 2 Then signo = terminoradio
            If clase = 1 Or clase = 3 Then signo = terminoradioanterior
            If clase = 3 And i = total Then signo = terminoradio


            linea = "  " & texto1 & "   " & texto & " " & terminovelocidad & "  " & terminoparam & "  " & terminoxcoor & "  " & terminoycoor & "  " & terminolongi & " " & signo
            PrintLine(fichero, linea)
            ' The second line places the auxiliary point under the "XC o I / YC o I" header
            ' columns.
            linea = "                                     " & cabe4 & "  " & cabe6
            PrintLine(fichero, linea)
            linea = ""  ''para espaciar entre lineas
            PrintLine(fichero, linea)

        Next

        ' Only the output file is closed here; numfichmedio is left open.
        FileClose(fichero)  ' Cerrar el archivo

        mensaje(fichaux, "A", titulo, respuesta)

    End Sub

End Module
