' Reads a fixed-format vertical alignment text file into a random-access work file of
' regismedioalza records, reworks those records in several passes, and appends the result to
' alistalza. The data records run from number 4 up to fin, which tracks the last live record. Each
' pass reads a record together with its neighbours, and a removal shifts every later record down
' one slot and lowers fin. The first pass drops points on an unchanged grade, the second merges
' transition pairs and scales grades to percent, and the third sets the pk range each record
' governs. Both files are closed in the Finally block, including on the early exit when too few
' records remain.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Formlistreplan
	Inherits System.Windows.Forms.Form

	Private Sub entra_alzado_MXROAD()
		
		Dim d As Integer
		'''Cargamos fichero MXROAD en array y fichero nuevo maz
		If CheckAlzado.Checked = True Then
			Dim medioalzadovmxroad As regismedioalza
			Dim legvmxroad(20) As String
			Dim linealzado, arraylinea, columna1vmxroad As String
			Dim fich_vmxroad As Integer
			fich_vmxroad = FreeFile()
			FileOpen(fich_vmxroad, nomorigentotalza, OpenMode.Input)
			Try
			Dim longitud_alzvmxroad As Integer
			Dim pk As Double
			longitud_alzvmxroad = Len(medioalzadovmxroad)
			numfichmedioalza = FreeFile()
			' The record length comes from Len of the structure, so every FilePut and FileGet
			' below addresses whole records by number.
			FileOpen(numfichmedioalza, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longitud_alzvmxroad)
			'carga elemento inicial
			medioalzadovmxroad.apk = 9
			' Record 1 only holds a marker apk of 9, and records 2 and 3 are never written; fin
			' starting at 3 puts the first data record at number 4, which every later pass uses as
			' its lower bound.
			FilePut(numfichmedioalza, medioalzadovmxroad, 1)
			Dim pk_inicialacotado As Double
			Dim kv As Double
			Dim pk_final As Double
			Dim pk_acumulado As Double
			Dim fin As Integer
			Dim leng As Integer
			Dim numpasovmxroad As Integer
			Dim leng_vmxroad As Integer
			fin = 3
			'''Hasta llegar carga primera columna con km leidos en array fichero MXROAD de entrada en palabra
			Do
				linealzado = Trim(LineInput(fich_vmxroad))
				leng_vmxroad = Len(linealzado)
				If Trim(linealzado) = "" Or Len(linealzado) = 0 Then
					Continue Do
				End If
				'Condiciones para que sea una linea con geometria
				If Len(linealzado) < 96 Then
					Continue Do
				End If
				If Asc(Mid(Trim(linealzado), 1, 1)) < 48 Or Asc(Mid(Trim(linealzado), 1, 1)) > 57 Then
					Continue Do
				End If
				If Val(Mid(linealzado, 1, 5)) = 999 Then
					Exit Do
				End If
				Dim acu_dif, acu_cota As Double
				Dim pasovmxroad As Integer
				Dim pasoalz_vmxroad As Integer
				Dim pal_vmxroad As String
				Dim columna2 As String
				Dim columna3 As String
				pasovmxroad = 1
				pasoalz_vmxroad = 0
				pal_vmxroad = ""
				ReDim legvmxroad(20)
				'INICIO carga array con km y cotas 
				While True
					columna1vmxroad = Mid(linealzado, pasovmxroad, 1)
					Dim valcar_vmxroad As Integer
					valcar_vmxroad = Asc(columna1vmxroad)
					If columna1vmxroad = " " Or columna1vmxroad = "," Or valcar_vmxroad < 33 Then
						pasovmxroad = pasovmxroad + 1
						If pasovmxroad <= leng_vmxroad Then
							Continue While
						End If
					Else
						''' Carga palabra hasta espacio incluido pasovmxroad+1
						pasoalz_vmxroad = pasoalz_vmxroad + 1
						Do
							columna1vmxroad = Mid(linealzado, pasovmxroad, 1)
							valcar_vmxroad = Asc(columna1vmxroad)
							If columna1vmxroad = " " Or columna1vmxroad = "," Or valcar_vmxroad < 33 Then
								pal_vmxroad = ""
								Continue While
							End If
							pal_vmxroad = pal_vmxroad + columna1vmxroad
							legvmxroad(pasoalz_vmxroad) = pal_vmxroad
							pasovmxroad = pasovmxroad + 1
						Loop While pasovmxroad <= leng_vmxroad
						'FIN carga palabra
					End If
					Exit While
				End While
				'FIN carga array km y cotas
				For d = 1 To 10
					palabra = legvmxroad(d)
					rutina_punto()
					legvmxroad(d) = palabra
				Next
				'Seguir cargando fich_salida intermedio con mismos datos.
				fin += 1
				' Fields are taken by token position: token 5 is apk, 4 acota, 7 akv, 6 apensale
				' and 9 the code in columna1; the other fields start at zero and are filled by the
				' later passes.
				medioalzadovmxroad.apk = Val(legvmxroad(5))
				medioalzadovmxroad.acota = Val(legvmxroad(4))
				medioalzadovmxroad.akv = Val(legvmxroad(7))
				medioalzadovmxroad.alongi = 0
				medioalzadovmxroad.apenentra = 0
				medioalzadovmxroad.apensale = Val(legvmxroad(6))
				medioalzadovmxroad.apkinitram = 0
				medioalzadovmxroad.apkfintram = 0
				medioalzadovmxroad.columna1 = legvmxroad(9)
				medioalzadovmxroad.columna2 = ""
				medioalzadovmxroad.columna3 = ""
				FilePut(numfichmedioalza, medioalzadovmxroad, fin)
			Loop While Not EOF(fich_vmxroad)
			'linea_km menor de 999
			'''Fin carga primera columna con pk del array de entrada
			FileClose(fich_vmxroad)
			Dim pk1vmxroad, pk2vmxroad, pk3vmxroad As Double
			Dim cota1vmxroad, cota2vmxroad, cota3vmxroad As Double
			Dim crvv, crvhh As Double
			' First pass: the slope in percent to the previous record and to the next record is
			' compared at two decimals, and the record is removed only when both match and akv is
			' zero. Example: pk 100, 120, 140 with cota 10, 11, 12 gives 5 and 5, so the middle
			' record goes.
			For numpasovmxroad = 5 To fin - 1
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad - 1)
				pk1vmxroad = medioalzadovmxroad.apk
				cota1vmxroad = medioalzadovmxroad.acota
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
				pk2vmxroad = medioalzadovmxroad.apk
				cota2vmxroad = medioalzadovmxroad.acota
				crvhh = medioalzadovmxroad.akv
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad + 1)
				pk3vmxroad = medioalzadovmxroad.apk
				cota3vmxroad = medioalzadovmxroad.acota
				crvv = (cota2vmxroad - cota1vmxroad) / (pk2vmxroad - pk1vmxroad) * 100
				Dim crvv_post As Double
				crvv_post = (cota3vmxroad - cota2vmxroad) / (pk3vmxroad - pk2vmxroad) * 100
				If Math.Round(crvv, 2) = Math.Round(crvv_post, 2) And crvhh = 0 Then
					'Salta a la siguiente fila en que hay radio hh
					For d = numpasovmxroad + 1 To fin
						FileGet(numfichmedioalza, medioalzadovmxroad, d)
						FilePut(numfichmedioalza, medioalzadovmxroad, d - 1)
					Next
					fin = fin - 1
					numpasovmxroad = numpasovmxroad - 1
				Else
					Continue For
				End If
			Next
			Dim longencuentralzvcxr As Double
			Dim longencuentraalzact As Double
			Dim longencuentraalzpost As Double
			Dim longencuentraalzant As Double
			Dim pasoencuentralz1vcxr As Integer
			Dim columnammxroadact, columnammxroadpost As String
			Dim rvv, rvc, lruedavm As Double
			Dim apxr As Double
			' Second pass: rvv, rvc and lruedavm are the apensale values of the previous, current
			' and next records, and the codes in columna1 of the current and next records decide
			' the case.
			For numpasovmxroad = 4 To fin - 1
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad - 1)
				pk1vmxroad = medioalzadovmxroad.apk
				cota1vmxroad = medioalzadovmxroad.acota
				rvv = medioalzadovmxroad.apensale
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
				pk2vmxroad = medioalzadovmxroad.apk
				cota2vmxroad = medioalzadovmxroad.acota
				rvc = medioalzadovmxroad.apensale
				columnammxroadact = Trim(medioalzadovmxroad.columna1)
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad + 1)
				pk3vmxroad = medioalzadovmxroad.apk
				cota3vmxroad = medioalzadovmxroad.acota
				lruedavm = medioalzadovmxroad.apensale
				columnammxroadpost = Trim(medioalzadovmxroad.columna1)
				'''Revisando la columna3 para saber si hay curva circular en este pk para dar anchura
				If numpasovmxroad = 4 Then
					FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
					medioalzadovmxroad.apk = pk2vmxroad
					medioalzadovmxroad.acota = cota2vmxroad
					medioalzadovmxroad.alongi = 0
					medioalzadovmxroad.apenentra = 0
					medioalzadovmxroad.apensale = rvc * 100
					medioalzadovmxroad.apkinitram = 0
					medioalzadovmxroad.apkfintram = 0
					FilePut(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
				End If
				If numpasovmxroad <> 4 Then
					If columnammxroadact = "PC" Or columnammxroadact = "VX" Or columnammxroadact = "VM" Or columnammxroadact = "PCC" Or columnammxroadact = "PRC" Or columnammxroadact = "VMX" Or columnammxroadact = "PBC" Then
						If columnammxroadpost = "PT" Or columnammxroadpost = "PAC" Or _
						columnammxroadpost = "VX" Or columnammxroadpost = "VM" Or columnammxroadpost = "PCC" Or columnammxroadpost = "PRC" Then
							''''dif_pk 
							longencuentralzvcxr = pk3vmxroad - pk2vmxroad
							' When a starting code is followed by an ending code, the current
							' record moves to the middle of the span up to the next record, with
							' its level raised along grade rvc, and stores the span length and
							' both grades in percent. Example: pk 200 to 260, cota 50, rvc 0.02
							' gives pk 230, cota 50.6, alongi 60, apenentra 2.
							pk2vmxroad = pk2vmxroad + longencuentralzvcxr / 2
							cota2vmxroad = cota2vmxroad + (longencuentralzvcxr / 2) * rvc
							FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
							medioalzadovmxroad.apk = pk2vmxroad
							medioalzadovmxroad.acota = cota2vmxroad
							medioalzadovmxroad.alongi = longencuentralzvcxr
							medioalzadovmxroad.apenentra = (rvc) * 100
							medioalzadovmxroad.apensale = (lruedavm) * 100
							medioalzadovmxroad.apkinitram = 0
							medioalzadovmxroad.apkfintram = 0
							FilePut(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
							apxr = (lruedavm) * 100
							' Shifting from two slots ahead removes the next record, whose
							' position is now carried by the midpoint and alongi of the merged
							' record.
							For pasoencuentralz1vcxr = numpasovmxroad + 2 To fin
								FileGet(numfichmedioalza, medioalzadovmxroad, pasoencuentralz1vcxr)
								FilePut(numfichmedioalza, medioalzadovmxroad, pasoencuentralz1vcxr - 1)
							Next
							fin = fin - 1
						End If
					End If
					''''''tt
					If columnammxroadact = "TT" Then
						longencuentralzvcxr = 0
						longencuentraalzact = rvv
						longencuentraalzpost = rvc
						FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
						medioalzadovmxroad.apk = pk2vmxroad
						medioalzadovmxroad.acota = cota2vmxroad
						medioalzadovmxroad.alongi = longencuentralzvcxr
						medioalzadovmxroad.apenentra = longencuentraalzact
						medioalzadovmxroad.apensale = longencuentraalzpost * 100
						medioalzadovmxroad.apkinitram = 0
						medioalzadovmxroad.apkfintram = 0
						FilePut(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
						apxr = rvc * 100
					End If
				End If
				' The For bound was fixed when the loop started, while fin may have shrunk through
				' merges, so the pass stops at the record before the current last one and writes
				' the last record's grades, with apxr as its incoming grade.
				If numpasovmxroad = fin - 1 Then
					FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad + 1)
					medioalzadovmxroad.alongi = 0
					medioalzadovmxroad.apenentra = apxr
					medioalzadovmxroad.apensale = (lruedavm) * 100
					medioalzadovmxroad.apkinitram = 0
					medioalzadovmxroad.apkfintram = 0
					FilePut(numfichmedioalza, medioalzadovmxroad, numpasovmxroad + 1)
					Exit For
				End If
			Next
			' With only records 4 and 5 left, the last record's grades are set again, with rvc in
			' percent as incoming grade and zero as outgoing grade.
			If fin = 5 Then 'no existe ninguna recta de longitud camion menor de 15 m 
				FileGet(numfichmedioalza, medioalzadovmxroad, fin)
				medioalzadovmxroad.alongi = 0
				medioalzadovmxroad.apenentra = (rvc) * 100
				medioalzadovmxroad.apensale = (0) * 100
				medioalzadovmxroad.apkinitram = 0
				medioalzadovmxroad.apkfintram = 0
				FilePut(numfichmedioalza, medioalzadovmxroad, fin)
			End If
			''''''Establecimiento pk_init_acotado y pk_final_acotado en primera tabla y tabla intermedia diferentes del primer 
			'''''registro lin=4
			For numpasovmxroad = 4 To fin - 1
				If numpasovmxroad > 4 Then
					FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad - 1)
					pk1vmxroad = medioalzadovmxroad.apk
					longencuentraalzant = medioalzadovmxroad.alongi
					pk_acumulado = medioalzadovmxroad.apkfintram
				End If
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad + 1)
				pk3vmxroad = medioalzadovmxroad.apk
				lruedavm = medioalzadovmxroad.alongi
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad - 1)
				pk1vmxroad = medioalzadovmxroad.apk
				longencuentraalzant = medioalzadovmxroad.alongi
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
				pk2vmxroad = medioalzadovmxroad.apk
				cota2vmxroad = medioalzadovmxroad.acota
				longencuentralzvcxr = medioalzadovmxroad.alongi
				If numpasovmxroad = 4 Then
					pk_inicialacotado = pk2vmxroad
					If lruedavm = 0 Then
						pk_final = pk3vmxroad
					End If
					If lruedavm <> 0 Then
						pk_final = pk3vmxroad - lruedavm / 2
					End If
				End If
				If numpasovmxroad <> 4 Then
					If longencuentralzvcxr = 0 Then 'Caso ascenso afrontado
						If longencuentraalzant = 0 Then
							pk_inicialacotado = pk2vmxroad
						End If
						If longencuentraalzant <> 0 Then
							' Example: after a merged record at pk 230 with length 60, this start
							' is 230 + 60/2 = 260, which is where that record's span ends.
							pk_inicialacotado = pk1vmxroad + longencuentraalzant / 2
						End If
						If lruedavm = 0 Then
							pk_final = pk3vmxroad
						End If
						If lruedavm <> 0 Then
							pk_final = pk3vmxroad - lruedavm / 2
						End If
					End If
					If longencuentralzvcxr <> 0 Then
						' A merged record at pk 230 with length 60 spans 200 to 260.
						pk_inicialacotado = pk2vmxroad - longencuentralzvcxr / 2
						pk_final = pk2vmxroad + longencuentralzvcxr / 2
					End If
				End If
				FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
				medioalzadovmxroad.apkinitram = pk_inicialacotado
				medioalzadovmxroad.apkfintram = pk_final
				FilePut(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
			Next
			' The last record has no successor, so its range runs from the end computed for the
			' record before it up to its own pk.
			FileGet(numfichmedioalza, medioalzadovmxroad, fin)
			medioalzadovmxroad.apkinitram = pk_final
			medioalzadovmxroad.apkfintram = medioalzadovmxroad.apk
			FilePut(numfichmedioalza, medioalzadovmxroad, fin)
			' With no data record past number 4, the method shows frase27 with the name in
			' nomalzado, sets finalizar and returns; the Finally block still closes both files.
			If fin <= 4 Then
				mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
				finalizar = True
				Exit Sub
			ElseIf fin > 4 Then
				' Copies records 4 to fin field by field into elementoalza and appends each to
				' alistalza in file order.
				For numpasovmxroad = 4 To fin
					FileGet(numfichmedioalza, medioalzadovmxroad, numpasovmxroad)
					elementoalza.mapk = medioalzadovmxroad.apk
					elementoalza.macota = medioalzadovmxroad.acota
					elementoalza.makv = medioalzadovmxroad.akv
					elementoalza.malongi = medioalzadovmxroad.alongi
					elementoalza.mapenentra = medioalzadovmxroad.apenentra
					elementoalza.mapensale = medioalzadovmxroad.apensale
					elementoalza.mapkinitram = medioalzadovmxroad.apkinitram
					elementoalza.mapkfintram = medioalzadovmxroad.apkfintram
					alistalza.Add(elementoalza)
				Next
			End If
			Finally
			' Runs on every path out of the Try, including the early return, so the work file is
			' released.
			FileClose(numfichmedioalza)
			FileClose(fich_vmxroad)
			End Try
		End If
		
	End Sub
End Class
