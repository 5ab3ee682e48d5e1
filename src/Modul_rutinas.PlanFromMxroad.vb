' Converts an alignment listing in text form into a random-access file of fixed-size plan records,
' and links its transition segments to the curves around them. One sub reads the text line by line
' and splits each point line into up to eleven tokens. It classifies each point by its type code
' and stores station, coordinates, azimuth, radius and type from record 4 on, with record 1
' holding a header. Later passes re-read the same records by index to fill segment lengths from
' consecutive stations, derive clothoid parameters for transition points and settle the last
' record. The caller gets the last record number in totinterPlan, or zero with the error text in
' sserror when an unexpected error is caught.
Option Strict Off
Option Explicit On

Partial Module Modul_rutinas
	Public Sub converplan_de_MXROAD(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)
		Dim pi As Double
		Dim xx, yy, az As Double
		Dim ppk As Double
		Dim param As Double
        Dim ptipo As String
        Dim cota As Double
        Dim dato8, dato9, dato11 As Double

        Dim tptipo, radio, longi, pkactual As Double
        Dim tipoini As Integer
        Dim tipofin As Double
		Dim radioplantaold As regismedioplanta
		Dim indice As Integer
		Dim cadpalabras(11) As String
		Dim car, resp As String
        Dim nn As String
        Dim ii, codigoasc As Integer
        Dim kepselect As Integer
        Dim ktot, nfichero, contrec, i As Integer
        Dim frase0, frase24, frase29 As String
		Dim k, longimedia, longicadena, limitvialidadinf As Integer
		Dim rradio, rparam, rlongi, radioini, radiofin As Double
		Dim cadenaxx As String

		On Error GoTo error_handler

		pi = 3.1415926535

		' Message texts are read once up front, so both the short-alignment exit and the error
		' handler can pass them to mensaje.
		frase0 = leeretiqueta("conver_ejes", "frase0")
		frase24 = leeretiqueta("conver_ejes", "frase24")
		frase29 = leeretiqueta("conver_ejes", "frase29")

		nfichero = FreeFile
		FileOpen(nfichero, fichPlan, OpenMode.Input)

        'abrimos  fichero intermedio
        k = Len(radioplantaold)
        ' The record length equals the size of regismedioplanta, so every FilePut and FileGet
        ' index below addresses one whole point record, counted from 1.
        contrec = FreeFile
        FileOpen(contrec, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , k)

        'escribimos la estructura para informe de errores
        radioplantaold.ppk = 9
        FilePut(contrec, radioplantaold, 1)


		' ktot holds the last record written. Starting at 3 puts the first point in record 4, so
		' ktot - 3 is the number of stored points.
		ktot = 3
		limitvialidadinf = 0
		cadenaxx = ""
		Do
			For k = 1 To 11
				cadpalabras(k) = ""
			Next k

			nn = LineInput(nfichero)
			' Lines whose first five characters do not read as a nonzero number, such as blank or
			' heading lines, are skipped. A code of 999 ends the listing before end of file.
			If Val(Mid(nn, 1, 5)) = 0 Then
				GoTo L1
			End If
			If Val(Mid(nn, 1, 5)) = 999 Then
				Exit Do
			End If

			'solo si es un eje
			limitvialidadinf = limitvialidadinf + 1
			longimedia = Len(nn)
			If longimedia = 0 Then
				Exit Do
			End If
			ii = 1
			longicadena = 0
			resp = ""
' Spaces, commas and any character below code 33 separate tokens, and a run of them counts as one
' separator. For "12, 500.5  4300.2" the words are 12, 500.5 and 4300.2. A twelfth token would
' index past cadpalabras(11) and raise error 9, which the handler reports with frase24.
RepetirMXROAD:
			car = Mid(nn, ii, 1)
			codigoasc = Asc(car)
			If car = " " Or car = "," Or codigoasc < 33 Then
				ii = ii + 1
				If ii <= longimedia Then GoTo RepetirMXROAD
			Else
				longicadena = longicadena + 1
' Characters are appended to the current token, and its slot is rewritten each time. On a
' separator the token is closed and control returns to the skip loop, which re-reads that
' separator.
L5:
				car = Mid(nn, ii, 1)
				codigoasc = Asc(car)
				If car = " " Or car = "," Or codigoasc < 33 Then
					resp = ""
					GoTo RepetirMXROAD
				End If
				resp = resp & car
				cadpalabras(longicadena) = resp
				ii = ii + 1
				If ii <= longimedia Then GoTo L5
			End If
L2:
            ppk = 0
			xx = 0
			yy = 0
			az = 0
            radio = 0
			param = 0
			ptipo = ""
            longi = 0
			' Each token is passed to rutpunto before conversion. Slots the line did not fill stay
			' empty, and Val gives 0 for them.
			For k = 1 To 11
				rutpunto(cadpalabras(k))
			Next k

			' Expected column order is index, X, Y, elevation, station, azimuth, radius, two
			' unnamed values, point type code and one more value.
			indice = Val(cadpalabras(1))
			xx = Val(cadpalabras(2))
			yy = Val(cadpalabras(3))
            'cota
            cota = Val(cadpalabras(4))
            'pk
			ppk = Val(cadpalabras(5))
            az = Val(cadpalabras(6))
			'radio
            radio = Val(cadpalabras(7))
            dato8 = Val(cadpalabras(8))
            dato9 = Val(cadpalabras(9))
			'tipo punto
			ptipo = cadpalabras(10)
            dato11 = Val(cadpalabras(11))

			' A row whose X, Y, elevation, station and azimuth are all zero is dropped and not
			' counted.
			If xx = 0 And yy = 0 And cota = 0 And ppk = 0 And az = 0 Then
				limitvialidadinf = limitvialidadinf - 1
				GoTo L1
            End If

            '******************************
            '            INFO TIPO PUNTO
            '******************************
            '************************************
            '1 inicio / 2 punto intermedio
            tptipo = 0
            ' Codes are matched by prefix. PBT, ST or PT give type 1; PBC, SC, PC, PRC or PCC give
            ' 2; TS, CS or SS give 3; anything else stays 0. The linking pass below acts only on
            ' these values.
            If Mid(ptipo, 1, 3) = "PBT" Or Mid(ptipo, 1, 2) = "ST" Or Mid(ptipo, 1, 2) = "PT" Then
                tptipo = 1
            End If
            '************************************
            '2 clotoide o punto circular en curva
            If Mid(ptipo, 1, 3) = "PBC" Or Mid(ptipo, 1, 2) = "SC" Or Mid(ptipo, 1, 2) = "PC" Or Mid(ptipo, 1, 3) = "PRC" Or Mid(ptipo, 1, 3) = "PCC" Then
                tptipo = 2
            End If
            '************************************
            '3 transicion spirals
            If Mid(ptipo, 1, 2) = "TS" Or Mid(ptipo, 1, 2) = "CS" Or Mid(ptipo, 1, 2) = "SS" Then
                tptipo = 3
            End If

            'grabamos estas son las 4 primera series
            ktot = ktot + 1
            radioplantaold.ppk = ppk
            radioplantaold.pxx = xx
            radioplantaold.pyy = yy
            radioplantaold.paz = az
            radioplantaold.pradio = radio
            ' param is still 0 here; a clothoid parameter is only computed in the linking pass.
            radioplantaold.pparam = param
            radioplantaold.ptipo = tptipo
            FilePut(contrec, radioplantaold, ktot)

L1:
        Loop Until EOF(nfichero)

        ' Each segment length is the next point's station minus its own, so stations 100 and 150
        ' give 50, and the last point gets 0. The record is read again before writing so that only
        ' plongi changes.
        For i = 4 To ktot
            FileGet(contrec, radioplantaold, i)
            ppk = radioplantaold.ppk
            xx = radioplantaold.pxx
            yy = radioplantaold.pyy
            az = radioplantaold.paz
            radio = radioplantaold.pradio
            param = radioplantaold.pparam
            tptipo = radioplantaold.ptipo
            If i <> ktot Then
                FileGet(contrec, radioplantaold, i + 1)
                pkactual = radioplantaold.ppk
                longi = pkactual - ppk
            End If
            If i = ktot Then
                longi = 0
            End If
            FileGet(contrec, radioplantaold, i)
            radioplantaold.plongi = longi
            FilePut(contrec, radioplantaold, i)
        Next

        'segunda fase enlazar
        For i = 5 To ktot - 1
            FileGet(contrec, radioplantaold, i - 1)
            radioini = radioplantaold.pradio
            tipoini = radioplantaold.ptipo

            FileGet(contrec, radioplantaold, i + 1)
            radiofin = radioplantaold.pradio
            tipofin = radioplantaold.ptipo

            FileGet(contrec, radioplantaold, i)
            radio = radioplantaold.pradio
            param = radioplantaold.pparam
            tptipo = radioplantaold.ptipo
            longi = radioplantaold.plongi

            ' Tangent, transition, curve: the point takes the curve's radius and A = sqrt(|R·L|),
            ' the clothoid relation A² = R·L. With radiofin 200 and longi 50, A = 100.
            If tipoini = 1 And tptipo = 3 And tipofin = 2 Then
                radio = radiofin * longi
                If radio < 0 Then radio = radio * (-1)
                param = Math.Sqrt(radio)
                radioplantaold.pradio = radiofin

            End If
            ' Curve, transition, tangent is the mirror case and uses the previous curve's radius.
            If tipoini = 2 And tptipo = 3 And tipofin = 1 Then
                radio = radioini * longi
                If radio < 0 Then radio = radio * (-1)
                param = Math.Sqrt(radio)
                radioplantaold.pradio = radioini

            End If

            ' For a transition between two curves, the radius of smaller magnitude, sign kept,
            ' becomes the point's radius.
            If tipoini = 2 And tptipo = 3 And tipofin = 2 Then

                If Math.Abs(radioini) < Math.Abs(radiofin) Then
                    radio = radioini
                Else
                    radio = radiofin
                End If

                radioplantaold.pradio = radio

                'radio derecho y radio izdo iguales
                If radioini < 0 And radiofin < 0 Or radioini > 0 And radiofin > 0 Then
                    If Math.Abs(radio) < Math.Abs(radiofin) Then
                        rradio = Math.Abs(radiofin)
                        rparam = Math.Abs(radio)
                        rlongi = longi * rparam / (rradio - rparam)
                        param = Math.Sqrt(rlongi * rradio)
                    End If
                    If (Math.Abs(radio) < Math.Abs(radioini)) Then
                        rradio = Math.Abs(radioini)
                        rparam = Math.Abs(radio)
                        rlongi = longi * rparam / (rradio - rparam)
                        param = Math.Sqrt(rlongi * rradio)
                    End If
                End If

                'radio derecho y radio izdo distintos curva y contracurva
                'considerar longitud salvante
                If radioini < 0 And radiofin > 0 Or radioini > 0 And radiofin < 0 Then
                    radio = longi * radio
                    If radio < 0 Then radio = radio * (-1)
                    param = Math.Sqrt(radio)
                End If
            End If

            ' A transition followed by another transition point takes the previous curve's radius.
            ' In the case below, a transition preceded by one takes the next curve's radius.
            If tipoini = 2 And tptipo = 3 And tipofin = 3 Then
                radio = radioini * longi
                If radio < 0 Then radio = radio * (-1)
                param = Math.Sqrt(radio)
                radioplantaold.pradio = radioini
            End If

            If tipoini = 3 And tptipo = 3 And tipofin = 2 Then
                radio = radiofin * longi
                If radio < 0 Then radio = radio * (-1)
                param = Math.Sqrt(radio)
                radioplantaold.pradio = radiofin
            End If

            ' param is written back in every case. When no rule matched, it is the value read from
            ' the record.
            radioplantaold.pparam = param
            FilePut(contrec, radioplantaold, i)

        Next


        ' With fewer than two points (ktot 3 or 4) there is no segment. The user is warned with
        ' frase29, finalizar is set, and the sub returns without setting totinterPlan or sserror.
        If ktot <= 4 Then
            car = "A"
            resp = respuesta
            mensaje(frase29, car, frase0, resp)
            respuesta = resp
            finalizar = True
            FileClose(nfichero)
            FileClose(contrec)
            Exit Sub
        End If

        'tercera fase clotoide
        '********************************************************************
        'si hay excepciones como tramiformes de transicion
        If ktot > 4 Then
            ' In the final pass, any segment length still zero is recomputed from the next
            ' station, and the last point's stored length is set to 0. Only plongi is written
            ' back, so type, radius and param of the last record stay as stored.
            For i = 4 To ktot
                FileGet(contrec, radioplantaold, i)
                ppk = radioplantaold.ppk
                xx = radioplantaold.pxx
                yy = radioplantaold.pyy
                az = radioplantaold.paz
                radio = radioplantaold.pradio
                param = radioplantaold.pparam
                longi = radioplantaold.plongi
                tptipo = radioplantaold.ptipo

                If i <> ktot And longi = 0 Then
                    FileGet(contrec, radioplantaold, i + 1)
                    pkactual = radioplantaold.ppk
                    longi = pkactual - ppk
                    FileGet(contrec, radioplantaold, i)
                    radioplantaold.plongi = longi
                    FilePut(contrec, radioplantaold, i)
                Else
                    If i = ktot Then
                        longi = 0
                        tptipo = 0
                        radio = 0
                        param = 0
                        FileGet(contrec, radioplantaold, i)
                        radioplantaold.plongi = longi
                        FilePut(contrec, radioplantaold, i)
                    End If

                End If
            Next
        End If

        'limpiamos fichero intermedio
        FileClose(nfichero)
        FileClose(contrec)

		' On success totinterPlan is the last point record, so point records run from 4 to
		' totinterPlan.
		totinterPlan = ktot
		sserror = ""
		Exit Sub

error_handler: 
		kepselect = Err.Number
		' A handle of 0 means its FreeFile call was not reached, so that file is not closed.
		If nfichero <> 0 Then FileClose(nfichero)
		If contrec <> 0 Then FileClose(contrec)
		Select Case kepselect
			' Error 9 (subscript out of range) shows frase24. Any other error is returned in
			' sserror with totinterPlan at 0, shown, and sets finalizar.
			Case 9
				car = "A"
				resp = respuesta
				mensaje(frase24, car, frase0, resp)
				respuesta = resp
			Case Else
				sserror = Err.Description
				totinterPlan = 0
				mensaje(sserror, "A", frase0, respuesta)
				finalizar = True
		End Select

	End Sub

End Module
