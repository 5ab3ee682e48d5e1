' Loads a list of survey points into the form's shared arrays from one of two text formats, then
' prepares the plot view. modelo_Google reads a KML file in three passes: it checks for a <kml
' tag, lists folders for the user to pick in FormSelec_4, and reads that folder's placemark
' coordinates through rut_ObtencionConversion_Google. modelo_DC reads lines whose first token
' starts with 69KI and whose second token packs three 16-character numbers. Both fill matnomcod
' and matvalxyz from row 1, with totmedio as the count. They then fill ToolComboNP, widen
' zero-width bounds and set finalizar on failure.
Option Strict Off
Option Explicit On
Partial Public Class formgraficpunto
	Inherits System.Windows.Forms.Form

	
	Private Sub modelo_Google()
		Dim i As Integer
		
		Dim longi As Integer
		Dim tabla() As String
		Dim caux, cz As String
		Dim registro As regismediopuntos
		Dim encontradata, primero As Boolean
		Dim cexiste As String
		
		Dim linea As String
		
		Dim nombrecarp As String
		Dim carpetaelegida As String
		Dim dato As String
		Dim matcoorde(,) As Double
		Dim x, yy, z As Double
		Dim nombrepunto As String
		
		
		ReDim tabla(30)
		ReDim matcadena(100)
		' rut_ObtencionConversion_Google writes into this 11×6 array; only row 1, columns 3 to 5,
		' is read back below.
		ReDim matcoorde(0 To 10, 0 To 5)
		On Error GoTo salerr
		
		If Trim(modelopun) = "Google Earth" Then
			totmedio = 0
			cz = ""
			cexiste = ""
			' The first pass only confirms that some line holds "<kml" (compare mode 1 is
			' case-insensitive); without one, frase9 is shown and the load stops.
			numfichasc = FreeFile
			
			FileOpen(numfichasc, nompuntostot, OpenMode.Input)
			Do While EOF(numfichasc) = False
				linea = LineInput(numfichasc)
				If InStr(1, linea, "<kml", 1) <> 0 Then
					FileClose(numfichasc)
					GoTo grafgoo
				End If
			Loop
			FileClose(numfichasc)
			
			
			mensaje(frase9, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
			
' The second pass builds the folder list in tipodatosal at sumat1, which is not reset here, so
' entries are added after whatever it already holds.
grafgoo:
			numfichasc = FreeFile
			contaplan = 0
			encontradata = False
			Dim auxespa As Integer
			auxespa = 0
			FileOpen(numfichasc, nompuntostot, OpenMode.Input)
			
finccarpeta:
			Do While EOF(numfichasc) = False
				
				linea = LineInput(numfichasc)
				If InStr(1, linea, "<Folder>", 1) <> 0 Then
					Do While EOF(numfichasc) = False
						primero = False
						Do While EOF(numfichasc) = False
							linea = LineInput(numfichasc)
							
							' Text after <name> is copied up to a double quote, a "<" or the line
							' end; e.g. "<name>Bases</name>" gives "Bases".
							auxespa = InStr(1, linea, "<name>", 1)
							If auxespa <> 0 Then
								primero = False
								auxespa = auxespa + 6
								nombrecarp = ""
								Do While auxespa <= Len(linea) And Mid(linea, auxespa, 1) <> """"
									If Mid(linea, auxespa, 1) = "<" Then Exit Do
									nombrecarp = nombrecarp & Mid(linea, auxespa, 1)
									auxespa = auxespa + 1
								Loop
								
								sumat1 = sumat1 + 1
								tipodatosal(sumat1) = nombrecarp
								
								Do While EOF(numfichasc) = False
									linea = LineInput(numfichasc)
									' A nested <Folder> before this folder closes withdraws the
									' entry just added. Scanning then resumes at the nested
									' folder's own name, so only folders without subfolders stay
									' listed.
									If InStr(1, linea, "<Folder>", 1) <> 0 Then
										tipodatosal(sumat1) = ""
										sumat1 = sumat1 - 1
										GoTo siguientecarpeta
									End If
									' A folder that closes without any <Point> line gets frase10
									' appended to its name; choosing such an entry is refused
									' below with frase15.
									If InStr(1, linea, "</Folder>", 1) <> 0 Then
										If Not (primero) Then
											tipodatosal(sumat1) = nombrecarp & frase10
											GoTo finccarpeta
										End If
										GoTo finccarpeta
									End If
									If InStr(1, linea, "<Point>", 1) <> 0 Then
										primero = True
									End If
								Loop
							End If
						Loop
siguientecarpeta:
					Loop
				End If
			Loop
			FileClose(numfichasc)
			
			vcadena1 = "Selección de Carpeta."
			vcadena2 = "Carpetas localizadas."
			vcadena3 = "Seleccionada :"
			vcadena4 = ""
			' FormSelec_4 takes its captions in vcadena1 to vcadena4 and returns the choice in
			' vcadena5; a blank choice ends the load.
			FormSelec_4.ShowDialog()
			carpetaelegida = vcadena5
			
			If Trim(carpetaelegida) = "" Then
				finalizar = True
				Exit Sub
			End If
			If InStr(1, carpetaelegida, Trim(frase10), 1) <> 0 Then
				mensaje(frase15, "A", frase0, respuesta)
				finalizar = True
				Exit Sub
			End If
			
			numfichasc = FreeFile
			FileOpen(numfichasc, nompuntostot, OpenMode.Input)
			totmedio = 0
			caux = ""
			' nombrepunto is a String, but with Option Strict Off "nombrepunto + 1" adds
			' numerically, so points are named "1", "2", "3" in file order.
			nombrepunto = 0
			Dim cespa As String
			cespa = ""
			Do While EOF(numfichasc) = False
				linea = LineInput(numfichasc)
				If InStr(1, linea, "<Folder>", 1) <> 0 Then
					Do While EOF(numfichasc) = False
						linea = LineInput(numfichasc)
						
						auxespa = InStr(1, linea, "<name>", 1)
						If auxespa <> 0 Then
							auxespa = auxespa + 6
							nombrecarp = ""
							Do While auxespa <= Len(linea) And Mid(linea, auxespa, 1) <> """"
								If Mid(linea, auxespa, 1) = "<" Then Exit Do
								nombrecarp = nombrecarp & Mid(linea, auxespa, 1)
								auxespa = auxespa + 1
							Loop
							' Only the folder's own name, the first after <Folder>, is compared, as the
							' list offered above; a placemark's name is not a folder.
							If nombrecarp = carpetaelegida Then
								encontradata = True
								GoTo carpetaencontrada
							Else
								encontradata = False
								Exit Do
							End If
						End If
					Loop
				End If
			Loop
			' If no folder name matches the choice, the sub ends here with no points loaded.
			Exit Sub
carpetaencontrada:
			
			' Reads the chosen folder until its </Folder> or end of file; each <Placemark> yields
			' at most one point.
			Do While encontradata = True
				
				If EOF(numfichasc) = False Then
					linea = LineInput(numfichasc)
				Else
					encontradata = False
					Exit Do
				End If
				If InStr(1, linea, "</Folder>", 1) <> 0 Then
					encontradata = False
					Exit Do
				End If
				caux = ""
				cespa = ""
				If InStr(1, linea, "<Placemark>", 1) <> 0 Then
					Do While EOF(numfichasc) = False
						linea = LineInput(numfichasc)
						If InStr(1, linea, "</Placemark>", 1) <> 0 Then Exit Do
						
						auxespa = InStr(1, linea, "<name>", 1)
						If auxespa <> 0 Then
							auxespa = auxespa + 6
							caux = ""
							Do While auxespa <= Len(linea) And Mid(linea, auxespa, 1) <> """"
								If Mid(linea, auxespa, 1) = "<" Then Exit Do
								caux = caux & Mid(linea, auxespa, 1)
								auxespa = auxespa + 1
							Loop
						End If
						' The line after each name-scan line is read unconditionally and checked
						' for <description>, so a description is only found on the second line
						' after <Placemark>.
						If EOF(numfichasc) = False Then
							linea = LineInput(numfichasc)
						Else
							encontradata = False
							GoTo salidaarch
						End If
						
						auxespa = InStr(1, linea, "<description>", 1)
						If auxespa <> 0 Then
							auxespa = auxespa + 13
							cespa = ""
							Do While auxespa <= Len(linea) And Mid(linea, auxespa, 1) <> """"
								If Mid(linea, auxespa, 1) = "<" Then Exit Do
								cespa = cespa & Mid(linea, auxespa, 1)
								auxespa = auxespa + 1
							Loop
						End If
						
						
						Do While EOF(numfichasc) = False
							If InStr(1, linea, "</Placemark>", 1) <> 0 Then GoTo finpoint
							' The empty Then branch keeps a line that already holds <Point>
							' instead of reading past it.
							If InStr(1, linea, "<Point>", 1) <> 0 Then
							ElseIf EOF(numfichasc) = False Then
								linea = LineInput(numfichasc)
							Else
								encontradata = False
								GoTo salidaarch
							End If
							
							If InStr(1, linea, "<Point>", 1) <> 0 Then
' Inside <Point>, lines before <coordinates> are skipped; the first <coordinates> line gives the
' point, and a </Point> with no coordinates gives none.
laycod:
								Do While EOF(numfichasc) = False
									linea = LineInput(numfichasc)
									If InStr(1, linea, "</Point>", 1) <> 0 Then GoTo finpoint
									
									auxespa = InStr(1, linea, "<coordinates>", 1)
									If auxespa <> 0 Then
										auxespa = auxespa + 13
										dato = ""
										Do While auxespa <= Len(linea) And Mid(linea, auxespa, 1) <> """"
											If Mid(linea, auxespa, 1) = "<" Then Exit Do
											dato = dato & Mid(linea, auxespa, 1)
											auxespa = auxespa + 1
										Loop
										
										' dato is the raw text after <coordinates>, in KML's
										' longitude,latitude[,altitude] form; the converted values
										' are read from row 1 as x = column 4, y = column 5, z =
										' column 3.
										rut_ObtencionConversion_Google(dato, matcoorde, 0)
										nombrepunto = nombrepunto + 1
										
										x = matcoorde(1, 4)
										yy = matcoorde(1, 5)
										z = matcoorde(1, 3)
										
										' Entities such as &amp; are decoded, as the KML writer escapes them.
										caux = System.Net.WebUtility.HtmlDecode(cespa)
										
										' The stored code is the decoded description; the
										' placemark name read into caux earlier is overwritten.
										totmedio = totmedio + 1
										matnomcod(totmedio, 0) = nombrepunto
										matnomcod(totmedio, 1) = caux
										matvalxyz(totmedio, 0) = x
										matvalxyz(totmedio, 1) = yy
										matvalxyz(totmedio, 2) = z
									Else
										GoTo laycod
									End If
									GoTo finpoint
								Loop
							End If
						Loop
					Loop
				End If
finpoint:
			Loop
		End If
salidaarch:
		
		FileClose(numfichasc)
		
		FileClose(numfichmedio)
		
		' No points loaded, including when the chosen folder had none, ends with frase7.
		If totmedio = 0 Then
			mensaje(frase7, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
		End If
		
		' Rows start at 1, so combo index i - 1 matches row i of matnomcod and matvalxyz.
		ToolComboNP.Items.Clear()
		For i = 1 To totmedio
			ToolComboNP.Items.Add(matnomcod(i, 0))
		Next
		
		rut_busquedaMinMaxXY()
		
		' With one point, or with all points sharing an x or y, the extent is widened by 30 so it
		' is never zero; e.g. xmin 500 gives xmax 530.
		If totmedio = 1 Then
			xmax = xmin + 30
			ymax = ymin + 30
		End If
		
		If xmin = xmax Then
			xmax = xmin + 30
		End If
		If ymin = ymax Then
			ymax = ymin + 30
		End If
		
		xminpun = xmin
		xmaxpun = xmax
		yminpun = ymin
		ymaxpun = ymax
		
		primerdibujo = True
		
		' One TrackBar step per point, 0 to totmedio - 1, matching the combo indexes.
		TrackBar1.Minimum = 0
		TrackBar1.Maximum = ToolComboNP.Items.Count - 1
		
		zoom = 0
		accion = 0
		
		
		ToolComboNP.SelectedIndex = 0
		Exit Sub
salerr:
		' Error 9 (subscript out of range) is reported with frase12, e.g. more points than the
		' arrays hold. Other errors are reported with their own description.
		longi = Err.Number
		FileClose(numfichasc)
		If longi = 9 Then
			mensaje(frase12, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
		End If
		mensaje(Err.Description, "A", frase0, respuesta)
		finalizar = True
	End Sub
	
	''' <summary>
	''' Each line is trimmed and split into tokens; only lines whose first token begins with 69KI
	''' become points, and all other lines are skipped.
	''' </summary>
	Private Sub modelo_DC()
		Dim i As Integer
		
		Dim longi As Integer
		Dim tabla() As String
		Dim caux, cx, cy As String
		Dim registro As regismediopuntos
		Dim cexiste As String
		
		Dim linea As String
		Dim longalin As Integer
		Dim finarch As Boolean
		Dim cadena As String
		Dim veces As Integer
		Dim count As Integer
		Dim cont, j, k As Integer
		
		Dim matcoorde(,) As Double
		
		
		Dim xx, yy, zz As Double
		
		Dim org As Formerrores_pun_2
		
		Dim xms_0 As String
		Dim string_auxi As String
		
		
		ReDim tabla(30)
		ReDim matcadena(100)
		ReDim matcoorde(0 To 10, 0 To 5)
		On Error GoTo salerr
		
		
		numfichasc = FreeFile
		FileOpen(numfichasc, nompuntostot, OpenMode.Input)
		
		totmedio = 0
		count = 0
		cont = 0
		' Token slots 1 to 10 start as a single space and are reset the same way after each line
		' at ControlDC.
		For i = 1 To 10
			tabla(i) = " "
		Next
		If EOF(numfichasc) = True Then
			mensaje(frase7, "A", frase0, respuesta)
			FileClose(numfichasc)
			FileClose(numfichmedio)
			finalizar = True
			Exit Sub
		End If
		Do
			linea = LineInput(numfichasc)
			linea = Trim(linea)
			If linea = "" Then
				GoTo ControlDC
			End If
			
			xms_0 = Mid(linea, 1, 1)
			veces = Asc(xms_0)
			If (veces >= 48 And veces <= 57) Or (veces >= 65 And veces <= 90) Or (veces >= 97 And veces <= 122) Then
				finarch = True
			End If
			
			count = count + 1
			longalin = Len(linea)
			
			' Lines of one character after trimming are skipped.
			If longalin = 0 Or longalin = 1 Then GoTo ControlDC
			' j walks the line and skips separators; at a token start, k advances and characters
			' build up in string_auxi, copied into tabla(k) after each one. At the next separator,
			' Continue Do returns to the skipping branch. E.g. "69KIP1,0001.5 x" gives tabla(1)
			' "69KIP1", tabla(2) "0001.5", tabla(3) "x"; more than 30 tokens raise error 9.
			j = 1
			
			k = 0
			string_auxi = ""
			Do
				xms_0 = Mid(linea, j, 1)
				veces = Asc(xms_0)
				
				' Codes below 33 cover NUL, tabs and other control characters, so they separate
				' tokens like spaces and commas.
				If (veces = 0) Or (xms_0 = " ") Or (xms_0 = ",") Or (veces < 33) Then
					j = j + 1
					If j > longalin Then Exit Do
				Else
					k = k + 1
label:
					xms_0 = Mid(linea, j, 1)
					veces = Asc(xms_0)
					If veces <> 0 Then
						If (xms_0 = " ") Or (xms_0 = ",") Or (veces < 33) Then
							string_auxi = ""
							Continue Do
						Else
							string_auxi = string_auxi & xms_0
							tabla(k) = string_auxi
						End If
					End If
					
					j = j + 1
					If j <= longalin Then GoTo label
					Exit Do
				End If
			Loop
			cadena = 0
			xx = 0
			yy = 0
			zz = 0
			caux = ""
			For i = 1 To 5
				rutpunto(tabla(i))
			Next
			
			cx = tabla(1)
			cy = tabla(2)
			
			' E.g. cx "69KIA7" names the point "A7". In cy, characters 1 to 16 are x, 17 to 32 are
			' y and 33 to 48 are z, each read with Val, which gives 0 when no leading number is
			' found; characters from 49 on become the code.
			If Mid(cx, 1, 4) = "69KI" Then
				cadena = Mid(cx, 5, Len(cx) - 4)
				xx = Val(Mid(cy, 1, 16))
				yy = Val(Mid(cy, 17, 16))
				zz = Val(Mid(cy, 17 + 16, 16))
				If Len(cy) > 48 Then
					caux = Mid(cy, 49, Len(cy) - 48)
				Else
					caux = ""
				End If
				totmedio = totmedio + 1
				matnomcod(totmedio, 0) = cadena
				matnomcod(totmedio, 1) = caux
				matvalxyz(totmedio, 0) = xx
				matvalxyz(totmedio, 1) = yy
				matvalxyz(totmedio, 2) = zz
			Else
				GoTo ControlDC
			End If

			cexiste = linea

ControlDC:
			For i = 1 To 10
				tabla(i) = " "
			Next
		Loop While EOF(numfichasc) = False
		
		FileClose(numfichasc)
		' A nonzero cont opens Formerrores_pun_2 with posi set to it; if vcadena1 returns
		' "cancelar", the load is abandoned.
		If cont <> 0 Then
			org = New Formerrores_pun_2
			posi = cont
			org.ShowDialog()
			If vcadena1 = "cancelar" Then
				FileClose(numfichasc)
				FileClose(numfichmedio)
				finalizar = True
				Exit Sub
			End If
		End If
		' matcadena is reallocated to indexes 0 to 1 once reading ends.
		ReDim matcadena(1)
		If totmedio = 0 Then
			mensaje(frase7, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
		End If
		
		ToolComboNP.Items.Clear()
		For i = 1 To totmedio
			ToolComboNP.Items.Add(matnomcod(i, 0))
		Next

		rut_busquedaMinMaxXY()
		
		
		' Same widening as the KML path: a zero extent becomes 30 units wide.
		If totmedio = 1 Then
			xmax = xmin + 30
			ymax = ymin + 30
		End If
		
		If xmin = xmax Then
			xmax = xmin + 30
		End If
		If ymin = ymax Then
			ymax = ymin + 30
		End If
		
		xminpun = xmin
		xmaxpun = xmax
		
		yminpun = ymin
		ymaxpun = ymax
		
		primerdibujo = True
		
		TrackBar1.Minimum = 0
		TrackBar1.Maximum = ToolComboNP.Items.Count - 1
		
		zoom = 0
		accion = 0
		ToolComboNP.SelectedIndex = 0
		Exit Sub
' Error 9 covers a token, point row or array index past its array's bounds and is reported with
' frase12; other errors show their own description.
salerr:
		longi = Err.Number
		FileClose(numfichasc)
		If longi = 9 Then
			mensaje(frase12, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
		Else
			mensaje(Err.Description, "A", frase0, respuesta)
			finalizar = True
		End If
	End Sub
End Class
