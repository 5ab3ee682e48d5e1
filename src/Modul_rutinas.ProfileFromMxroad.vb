' Reads a fixed-layout text listing into a random-access file of regismedioalza records, then
' rewrites that file in place in several passes. Qualifying lines become records from index 4
' upward. Passes then drop vertices whose grades in and out match with zero akv, merge labelled
' start/end pairs into single vertices with a length, fill each vertex's apkinitram/apkfintram
' span, and flip akv where its sign opposes the grade change. Every pass shares the open file and
' the running last index j, so the passes depend on running in this order.
Imports System
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Drawing.Printing



Partial Module Modul_rutinas

	''' <summary>
	''' On success totinterAlza is the last record index written and sserror is empty.
	''' </summary>
	Public Sub converalza_de_MXROAD(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
		Dim medioalza As New regismedioalza
		Dim i As Integer, j As Integer, j2 As Integer, n As Integer, caden As String, car As String, palabra As String
		Dim nomelinea As Integer, ltcar As Integer, tlong As Integer
		Dim nombrecapa() As String
		Dim dhor01 As String, dhorf As String, tipo As String
		Dim ascicarac As Integer, j1 As Integer
		Dim respuest As String, tittabla As String, frasetitu As String
		Dim j22 As Integer, pkini As Double, pkfin As Double, despqmedio As Double
		Dim longi As Double, entra As Double, sale As Double, entra1 As Double
		Dim longitram As Double, longi01 As Double, sumaenta As Double
		Dim pkinicurva As Double, pkfincurva As Double
		Dim pk0, pk01, pkf, cota0, cota01, cotaf, kva, entra0, entraf, sale01, Pendiente01, PendienteF As Double

		ReDim nombrecapa(20)
		' Any runtime error jumps to closefichalza, which closes whichever of the two files were
		' opened.
		On Error GoTo closefichalza

		tittabla = leeretiqueta("conver_ejes", "frase0")
		frasetitu = leeretiqueta("conver_ejes", "frase24")
		respuest = leeretiqueta("conver_ejes", "frase29")

		'abre fichero ALZA de entrada
		j22 = FreeFile()
		FileOpen(j22, fichAlza, OpenMode.Input)

		tlong = Len(medioalza)
		'abre fichero ALZA intermedio de salida
		j1 = FreeFile()
		' Record length is the size of one regismedioalza, so record n sits at offset (n-1)*tlong.
		FileOpen(j1, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , tlong)

		'parámetros singularidades
		medioalza.apk = 9.0 : FilePut(j1, medioalza, 1)
		j = 3 : n = 0
		Do
			caden = Trim(LineInput(j22))

			n = n + 1
			ltcar = Len(caden)
			If Trim(caden) = "" Or Len(caden) = 0 Then
				GoTo nextt
			End If

			' Only lines of at least 96 characters whose first character is a digit are parsed; a
			' line whose first five characters evaluate to 999 ends reading.
			If Len(caden) < 96 Then
				GoTo nextt
			ElseIf CInt(Asc(Mid(Trim(caden), 1, 1))) < 48 Or CInt(Asc(Mid(Trim(caden), 1, 1))) > 57 Then
				GoTo nextt
			End If
			If Val(Mid(caden, 1, 5)) = 999 Then Exit Do


			' Splits the line into words at spaces, commas and any character below code 33,
			' storing them from index 1 of nombrecapa; more than 20 words raise error 9.
			i = 1 : nomelinea = 0 : palabra = "" : ReDim nombrecapa(20)
			Do
				car = Mid(caden, i, 1) : ascicarac = Asc(car)
				If car = " " Or car = "," Or ascicarac < 33 Then
					i = i + 1
					If i > ltcar Then Exit Do
				Else : nomelinea = nomelinea + 1
					Do
						car = Mid(caden, i, 1) : ascicarac = Asc(car)
						If car = " " Or car = "," Or ascicarac < 33 Then palabra = "" : Exit Do
						palabra = palabra + car
						nombrecapa(nomelinea) = palabra
						i = i + 1
						If i > ltcar Then Exit Do
					Loop
					If i > ltcar Then Exit Do
				End If
			Loop

			' Asignación de parámetros del bloque
			pk0 = 0.0 : cota0 = 0.0 : longi = 0.0
			entra = 0.0 : sale = 0.0
			pkini = 0.0 : pkfin = 0.0

			For i = 1 To 10
				rutpunto(nombrecapa(i))
			Next
			j = j + 1
			' Word 5 goes to apk, word 4 to acota, word 7 to akv, word 6 to apensale and word 9 to
			' columna1; lengths and spans are filled by later passes.
			medioalza.apk = Val(nombrecapa(5))
			medioalza.acota = Val(nombrecapa(4))
			medioalza.akv = Val(nombrecapa(7))
			medioalza.alongi = 0.0
			medioalza.apenentra = 0.0
			medioalza.apensale = Val(nombrecapa(6))
			medioalza.apkinitram = 0.0
			medioalza.apkfintram = 0.0
			medioalza.columna1 = nombrecapa(9)
			medioalza.columna2 = ""
			medioalza.columna3 = ""
			FilePut(j1, medioalza, j)

nextt:
		Loop Until EOF(j22)

		' Se suprimen tramos rectos encadenados
		For i = 5 To j - 1
			FileGet(j1, medioalza, i - 1) : pk01 = medioalza.apk : cota01 = medioalza.acota
			FileGet(j1, medioalza, i) : pk0 = medioalza.apk : cota0 = medioalza.acota
			kva = medioalza.akv
			FileGet(j1, medioalza, i + 1) : pkf = medioalza.apk : cotaf = medioalza.acota

			Pendiente01 = (cota0 - cota01) / (pk0 - pk01) * 100
			PendienteF = (cotaf - cota0) / (pkf - pk0) * 100

			If Math.Round(Pendiente01, 2) = Math.Round(PendienteF, 2) And kva = 0 Then

				For j2 = i + 1 To j
					FileGet(j1, medioalza, j2) : FilePut(j1, medioalza, j2 - 1)
				Next
				j = j - 1 : i = i - 1
			End If
		Next

		' Inicio proceso de homogeneización de  longitud de tramos curvo-rectos
		For i = 4 To j - 1
			FileGet(j1, medioalza, i - 1) : pk01 = medioalza.apk : cota01 = medioalza.acota : sale01 = medioalza.apensale
			FileGet(j1, medioalza, i) : pk0 = medioalza.apk : cota0 = medioalza.acota : entra0 = medioalza.apensale
			dhor01 = Trim(medioalza.columna1)
			FileGet(j1, medioalza, i + 1) : pkf = medioalza.apk : cotaf = medioalza.acota : entraf = medioalza.apensale
			dhorf = Trim(medioalza.columna1)

			' The first vertex keeps its position with zero length and entry grade; only its exit
			' grade is scaled by 100.
			If i = 4 Then
				FileGet(j1, medioalza, i) : medioalza.apk = pk0 : medioalza.acota = cota0
				medioalza.alongi = 0.0 : medioalza.apenentra = 0.0 : medioalza.apensale = entra0 * 100
				medioalza.apkinitram = 0.0 : medioalza.apkfintram = 0.0
				FilePut(j1, medioalza, i)
			End If
			If i <> 4 Then

				If dhor01 = "PC" Or dhor01 = "VX" Or dhor01 = "VM" Or dhor01 = "PCC" Or dhor01 = "PRC" Or dhor01 = "VMX" Or dhor01 = "PBC" Then
					If dhorf = "PT" Or dhorf = "PAC" Or dhorf = "VX" Or dhorf = "VM" Or dhorf = "PCC" Or dhorf = "PRC" Then

						'identificar el tramo curvo y generar el tramo antes y despues del PC
						longi = pkf - pk0 : pk0 = pk0 + longi / 2 : cota0 = cota0 + longi / 2 * entra0
						FileGet(j1, medioalza, i)
						medioalza.apk = pk0 : medioalza.acota = cota0 : medioalza.alongi = longi
						medioalza.apenentra = entra0 * 100 : medioalza.apensale = entraf * 100
						medioalza.apkinitram = 0.0 : medioalza.apkfintram = 0.0
						FilePut(j1, medioalza, i)
						despqmedio = entraf * 100

						' Shifting from i+2 overwrites record i+1, so the pair becomes one vertex
						' and j drops by one.
						For j2 = i + 2 To j
							FileGet(j1, medioalza, j2)
							FilePut(j1, medioalza, j2 - 1)
						Next
						j = j - 1
					End If
				End If
				' A TT vertex gets zero length and takes its entry grade from the previous
				' record's apensale as stored, which this pass may already have scaled by 100.
				If dhor01 = "TT" Then
					longi = 0
					entra1 = sale01
					FileGet(j1, medioalza, i)
					medioalza.apk = pk0 : medioalza.acota = cota0 : medioalza.alongi = longi
					medioalza.apenentra = entra1 : medioalza.apensale = entra0 * 100
					medioalza.apkinitram = 0.0 : medioalza.apkfintram = 0.0
					FilePut(j1, medioalza, i)
					despqmedio = entra0 * 100
				End If

			End If

			' The last record takes the exit grade of the latest merged or TT vertex as its entry
			' grade. despqmedio keeps its earlier value, or zero, if neither case ran. The loop
			' ends here because its bound was fixed before merges shrank j.
			If i = j - 1 Then
				FileGet(j1, medioalza, i + 1) 'identifica el Pt
				medioalza.alongi = 0.0 : medioalza.apenentra = despqmedio : medioalza.apensale = entraf * 100
				medioalza.apkinitram = 0.0 : medioalza.apkfintram = 0.0
				FilePut(j1, medioalza, i + 1)

				Exit For
			End If

		Next


		' With two records left, the final one gets entra0 (as last read above) scaled by 100 as
		' entry grade and zero as exit grade.
		If j = 5 Then
			FileGet(j1, medioalza, j) 'identifica el Pt
			medioalza.alongi = 0.0 : medioalza.apenentra = entra0 * 100 : medioalza.apensale = 0.0
			medioalza.apkinitram = 0.0 : medioalza.apkfintram = 0.0
			FilePut(j1, medioalza, j)
		End If

		' Inicio calculo de longitud de arcos
		For i = 4 To j - 1
			If i > 4 Then
				FileGet(j1, medioalza, i - 1)
				pk01 = medioalza.apk : longi01 = medioalza.alongi : sumaenta = medioalza.apkfintram
			End If
			FileGet(j1, medioalza, i + 1) : pkf = medioalza.apk : longitram = medioalza.alongi
			FileGet(j1, medioalza, i - 1) : pk01 = medioalza.apk : longi01 = medioalza.alongi
			FileGet(j1, medioalza, i) : pk0 = medioalza.apk : cota0 = medioalza.acota : longi = medioalza.alongi

			If i = 4 Then
				pkinicurva = pk0
				If longitram = 0 Then
					pkfincurva = pkf
				End If
				If longitram <> 0 Then pkfincurva = pkf - longitram / 2
			End If

			If i <> 4 Then
				If longi = 0 Then
					If longi01 = 0 Then
						pkinicurva = pk0
					End If
					If longi01 <> 0 Then
						pkinicurva = pk01 + longi01 / 2
					End If
					If longitram = 0 Then
						pkfincurva = pkf
					End If
					If longitram <> 0 Then
						pkfincurva = pkf - longitram / 2
					End If
				End If

				If longi <> 0 Then
					pkinicurva = pk0 - longi / 2
					pkfincurva = pk0 + longi / 2
				End If
			End If

			FileGet(j1, medioalza, i)
			medioalza.apkinitram = pkinicurva : medioalza.apkfintram = pkfincurva
			FilePut(j1, medioalza, i)
		Next


		' The last record spans from the end of the previous span to its own pk.
		FileGet(j1, medioalza, j) : medioalza.apkinitram = pkfincurva : medioalza.apkfintram = medioalza.apk : FilePut(j1, medioalza, j)

		' Eliminación de singularidades de giro (vuelta atrás)
		For i = 4 To j
			FileGet(j1, medioalza, i)
			kva = medioalza.akv : entra = medioalza.apenentra : sale = medioalza.apensale : longi = medioalza.alongi
			If longi <> 0 Then
				If kva < 0 And sale - entra > 0 Or kva > 0 And sale - entra < 0 Then
					medioalza.akv = -kva : FilePut(j1, medioalza, i)
				End If

			End If
		Next


		' When no record beyond index 4 remains, a message is shown and finalizar is set, but the
		' files are still closed and totinterAlza still receives j.
		If j <= 4 Then
			tipo = "A"
			mensaje(respuest, tipo, tittabla, respuesta)
			finalizar = True
		ElseIf j > 4 Then
			For i = 4 To j
				FileGet(j1, medioalza, i)
				pk0 = medioalza.apk : cota0 = medioalza.acota : longi = medioalza.alongi
				entra = medioalza.apenentra : sale = medioalza.apensale
				pkini = medioalza.apkinitram : pkfin = medioalza.apkfintram
				kva = medioalza.akv
			Next

		End If

		'Cierra todos los ficheros y graba resultados.
		FileClose(j22) : FileClose(j1)
		totinterAlza = j : sserror = ""

		Exit Sub


' n now holds the error number. Error 9 (subscript out of range) shows frasetitu and leaves
' sserror, totinterAlza and finalizar untouched. Any other error stores its description, zeroes
' totinterAlza and sets finalizar.
closefichalza:
		n = Err.Number
		If n <> 9 Then sserror = Err.Description : totinterAlza = 0
		If j22 <> 0 Then FileClose(j22)
		If j1 <> 0 Then FileClose(j1)

		If n = 9 Then
			tipo = "A"
			mensaje(frasetitu, tipo, tittabla, respuesta)
		Else
			mensaje(sserror, "A", tittabla, respuesta)
			finalizar = True
		End If
	End Sub

End Module
