' Reads a point file in the format named by the formatoini box and fills the shared tables
' matnomcod (name and code per point) and matvalxyz (three coordinates per point), with totmedio
' counting rows from 1 upward. ASCII files are split into fields on spaces or commas. GPS exports
' are split on tabs, filtered by the choices returned from Formpuntos_GPS, and projected through
' the geodetic transformation routines. LandXML files are scanned for CgPoint elements, and KML
' files are walked Placemark by Placemark inside one folder the user picks. Control moves through
' labelled GoTo loops, and every failure path shows a message and sets finalizar so the caller
' stops.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Partial Public Class formconverpuntos
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Depends on the shared fields nomasctot (input path), tipoformatoASC and lineascabezal, and
	''' reports failure to its caller only through finalizar.
	''' </summary>
	Private Sub conver_primera_fase()
		Dim numplan As Integer
		Dim norte1, gradilat11, minilat11, segunlat11, gradilong11, minilong11, segunlong11 As Double
		Dim numlincha, esta, faltan As Integer
		Dim continfo As Boolean
		Dim pasado As Integer
		Dim este1, altitort1, factescala1, Ngeogus1, xfin, Egeogus1, yfin, Zgeodesic1, zfin, zonmerid1 As Double
		Dim N As Integer
		Dim huso As String
		Dim M As Integer
		Dim campoini() As String
		Dim carac As String
		Dim K As Integer
		Dim codextras As String
		Dim punt8 As Boolean
		Dim conta As Integer
		Dim descriptpunt, ClassCotaSelec, extremo As String
		Dim zs As Double
		Dim hemidestino As String
		Dim husdestino, pasoini As Integer
		Dim frasedat As String
		Dim longitud As Integer
		Dim longitudgra As Double
		Dim dispomasnomcod, title, plank, normcodhead As String
		Dim soident, contreg, j, pass, pasofin As Integer
		Dim hemis1, hemis11 As Double
		Dim minsats11 As Integer
		Dim code1g, extrx, ez, contenterror, nsatintervg, precisvert, precishoriz, nompuntog, ex, ey, campo, code2g As String
		Dim asci As Integer
		Dim latitmin, latitdec, latitgra, pressistechvert, pressistechoriz, xini, valorx, yini, valory, Hortog, zini, valorz As Double
		Dim regmedio As regismediopuntos
		
		' Fields are stored from index 1 to 30 and index 0 stays unused; a line with more than 30
		' fields raises error 9, which Control_Err reports with frase12.
		campoini = (New String(30) {})
		Modul_variables.matcadena = (New String(100) {})
		' Receives the converted Google coordinates; only row 1, columns 3 to 5, is read back
		' below.
		Dim matcoditeorig(,) As Double = New Double(10,5) {}
		
		
		' WGS84 semi-major and semi-minor axes in metres, set before any projection call so the
		' global transformations use them.
		facElipAGlobal = 6378137
		facElipBGlobal = 6356752.314245
		
		
		On Error GoTo Control_Err
		
		
		If Trim(Me.formatoini.Text) = "ASCII" Then
			
			If tipoformatoASC = "asc" Then
				' FreeFile returns an unused file number, kept in the shared numfichasc so the
				' error handler can close it.
				numfichasc = FreeFile
				FileOpen(numfichasc, nomasctot, OpenMode.Input)
				totmedio = 0
				contreg = 0
				Me.procesopun.Text = frase9
				
				For N = 1 To 10
					campoini(N) = " "
				Next N
				' An empty file is reported with frase10 and aborts the conversion.
				If EOF(numfichasc) Then
					mensaje(frase10, "A", frase0, respuesta)
					FileClose(numfichasc)
					FileClose(numfichmedio)
					finalizar = True
					Exit Sub
				End If
				
				Do 
					frasedat = LineInput(numfichasc)
					' Lines up to lineascabezal are counted but not parsed; with lineascabezal = 2
					' the third line is the first one read as a point.
					contreg = contreg + 1
					If contreg > lineascabezal Then
						'En esta versión supondremos que hay cabecera
						frasedat = Trim(frasedat)
						If frasedat = "" Then GoTo GoControl_1
						carac = Mid(frasedat, 1, 1)
						asci = Asc(carac)
						If asci >= 48 And asci <= 57 Or asci >= 65 And asci <= 90 Or asci >= 97 And asci <= 122 Then
							punt8 = True
						End If
						longitud = Len(frasedat)
						' A one-character line cannot hold a name and coordinates, so it is
						' skipped along with empty ones.
						If longitud = 0 Or longitud = 1 Then GoTo GoControl_1
						
						' Label 10 skips separators (space, comma, NUL, control characters), and
						' label 20 appends characters to field conta until the next separator.
						' Runs of separators count as one, so no empty fields arise: "P1, 10.5 20"
						' gives P1, 10.5 and 20 in campoini 1 to 3.
						j = 1
						conta = 0
						campo = ""
10:						carac = Mid(frasedat, j, 1)
						asci = Asc(carac)
						If asci = 0 Or carac = " " Or carac = "," Or asci < 33 Then
							j = j + 1
							If j <= longitud Then GoTo 10
						Else
							conta = conta + 1
20:							carac = Mid(frasedat, j, 1)
							asci = Asc(carac)
							' A NUL character is dropped without ending the current field.
							If asci = 0 Then
								GoTo 30
							ElseIf carac = " " Or carac = "," Or asci < 33 Then 
								campo = ""
								GoTo 10
							Else
								campo = campo & carac
								campoini(conta) = campo
							End If
30: 
							j = j + 1
							If j <= longitud Then GoTo 20
						End If
						
						
						' Defaults for a line whose columns match none of the labels: name "0",
						' empty code, zero coordinates.
						normcodhead = CStr(0)
						valorx = 0
						valory = 0
						valorz = 0
						codextras = ""
						For N = 1 To 5
							rutpunto(campoini(N))
						Next N
						' A line whose fields 2 to 4 all evaluate to zero, as text such as a
						' header does under Val, is kept in matcadena for review, yet it is still
						' stored as a point below.
						If Val(campoini(2)) = 0 And Val(campoini(3)) = 0 And Val(campoini(4)) = 0 Then
							numlincha = numlincha + 1
							matcadena(numlincha) = frasedat
						End If
						' campoIN gives each of the five column positions its meaning; when two
						' columns carry the same label, the later one wins.
						For M = 1 To 5
							If campoIN(M) = frase38 Then normcodhead = campoini(M)
							If campoIN(M) = "X" Then valorx = Val(campoini(M))
							If campoIN(M) = "Y" Then valory = Val(campoini(M))
							If campoIN(M) = "Z" Then valorz = Val(campoini(M))
							If campoIN(M) = frase1 Or campoIN(M) = "extraCodic" Then codextras = Trim(campoini(M))
						Next M
						' totmedio is reset to 0 before the loop and raised before each write, so
						' the first point lands in row 1.
						totmedio = totmedio + 1
						matnomcod(totmedio, 0) = normcodhead
						matnomcod(totmedio, 1) = codextras
						
						matvalxyz(totmedio, 0) = valorx
						matvalxyz(totmedio, 1) = valory
						matvalxyz(totmedio, 2) = valorz
					End If
GoControl_1: 
					' Fields are reset to a single space so a shorter next line does not inherit
					' values from this one.
					For N = 1 To 10
						campoini(N) = " "
					Next N
				Loop Until EOF(numfichasc)
				' The lines kept in matcadena are shown for review, as the points graphic does; cancelling
				' there stops the conversion.
				If numlincha <> 0 Then
					' posi tells Formerrores_pun_2 how many entries of matcadena to list; the
					' dialog's answer comes back in vcadena1.
					posi = numlincha
					Dim formerrores As New Formerrores_pun_2
					formerrores.ShowDialog()
					If vcadena1 = "cancelar" Then
						FileClose(numfichasc)
						finalizar = True
						Exit Sub
					End If
				End If
			End If
			If tipoformatoASC = "gps" Then
				' The paths go to Formpuntos_GPS through the shared vcadena fields. On return
				' those fields carry the filter choices, and hemis1, hemis11 and minsats11 hold
				' the vertical precision limit, horizontal precision limit and minimum satellite
				' count used by the filter below.
				vcadena1 = nomasctot
				vcadena2 = nomgentot
				Formpuntos_GPS.ShowDialog()
				If finalizar = True Then Exit Sub
				hemis1 = Val(vcadena44)
				hemis11 = Val(vcadena444)
				minsats11 = Val(vcadena55)
				If Me.formatoini.Text <> "Google Earth" Or Me.formatoini.Text <> "DiNI (format M5)" Then
					' The target country, projection, datum, geoid, height class, ellipsoid axes
					' and hemisphere come back in vcadena11 to vcadena88.
					FormSelec_PaisProyecDatumGeoide.ShowDialog()
					If finalizar = True Then Exit Sub
					PaisSelec = Trim(vcadena11)
					proyecselec = Trim(vcadena22)
					DatumSelec = Trim(vcadena33)
					tipoGeoide = Trim(vcadena44)
					ClassCotaSelec = Trim(vcadena55)
					facElipALocal = Val(vcadena66)
					facElipBLocal = Val(vcadena77)
					Hemi11 = Trim(vcadena88)
				End If
				' The file is opened only after both dialogs, so an early exit through finalizar
				' leaves nothing open.
				numfichasc = FreeFile
				FileOpen(numfichasc, nomasctot, OpenMode.Input)
				totmedio = 0
				contreg = 0
				Me.procesopun.Text = frase9
				For N = 1 To 10
					campoini(N) = " "
				Next N
				If EOF(numfichasc) Then
					mensaje(frase10, "A", frase0, respuesta)
					FileClose(numfichasc)
					FileClose(numfichmedio)
					finalizar = True
					Exit Sub
				End If
				
680:			If EOF(numfichasc) Then
					GoTo 1680
				End If
				' Each pass reads one line; label 834 clears the fields and loops back, and end of
				' file leaves through label 1680.
				frasedat = LineInput(numfichasc)
				frasedat = Trim(frasedat)
				If frasedat = "" Then GoTo 834
				carac = Mid(frasedat, 1, 1)
				' Lines beginning with # are skipped, as are empty and one-character lines.
				If carac = "#" Then	GoTo 834
				longitud = Len(frasedat)
				If longitud = 0 Or longitud = 1 Then GoTo 834
				j = 1
				conta = 0
				campo = ""
15500:			carac = Mid(frasedat, j, 1)
				asci = Asc(carac)
				' Tabs delimit fields, and pasado remembers that the previous character was a tab.
				' Two tabs in a row therefore store a single space in the skipped column, keeping
				' column numbers fixed: "A<tab><tab>B" puts A in field 1, a space in field 2 and B
				' in field 3.
				If asci = 9 Then
					conta = conta + 1
				ElseIf asci = 0 Or carac = " " Or carac = "," Or asci < 33 Then
					j = j + 1
					If j <= longitud Then
						GoTo 15500
					Else
						GoTo 15600
					End If
				Else
					conta = conta + 1
					
				End If
15540:			carac = Mid(frasedat, j, 1)
				asci = Asc(carac)
				If asci = 0 Then
				ElseIf asci = 9 Then
					If pasado = 9 Then
						campoini(conta) = " "
						campo = ""
						j = j + 1
						If j <= longitud Then
							GoTo 15500
						Else
							GoTo 15600
						End If
					Else
						pasado = 9
						campo = ""
						j = j + 1
						If j <= longitud Then
							GoTo 15500
						Else
							GoTo 15600
						End If
					End If
				Else
					' Once a field has started, spaces are appended to it, so a value like RTK
					' Flot. stays whole; only blanks before a field are skipped.
					pasado = asci
					campo = campo & carac
					campoini(conta) = campo
				End If
15600: 
				j = j + 1
				If j <= longitud Then GoTo 15540
				
				normcodhead = CStr(0)
				valorx = 0
				valory = 0
				valorz = 0
				codextras = ""
				For N = 1 To 5
					rutpunto(campoini(N))
				Next N
				' Fixed columns: 6 is the name, field 8 is split into the longitude and field 7
				' into the latitude, 9 is the height, 12 the satellite count, 14 and 15 the
				' precisions, 16 the quality code and 18 the solution type.
				nompuntog = Trim(campoini(6))
				latitgra = Val(Trim(campoini(8)))
				latitdec = Val(Trim(campoini(7)))
				latitmin = Val(Trim(campoini(9)))
				code1g = Trim(campoini(16)) 'calidad
				code2g = Trim(campoini(18))
				nsatintervg = Trim(campoini(12))
				precisvert = Trim(campoini(14))
				' Precisions are compared as absolute values.
				pressistechvert = Math.Abs(Val(precisvert))
				precishoriz = Trim(campoini(15))
				pressistechoriz = Math.Abs(Val(precishoriz))
				' The empty branches drop a point whose solution type, precision or satellite
				' count matches an exclusion chosen in Formpuntos_GPS. With vcadena5 = minsat and
				' minsats11 = 5, a line reporting 4 satellites is skipped; only points passing
				' every test reach the Else branch.
				If vcadena1 = "flotante" And code2g = "RTK Flot." Then
				ElseIf vcadena2 = "DGPS" And code2g = "DGPS" Then
				ElseIf vcadena3 = "autonomo" And code2g = "Autónomo" Then
				ElseIf vcadena4 = "precision" And (hemis1 < pressistechvert Or hemis11 < pressistechoriz) Then 
				ElseIf vcadena5 = "minsat" And Val(nsatintervg) < minsats11 Then 
					
				Else
					huso = "global"
					
					' rut_desglosar_NMEA splits each angle into degrees, minutes and seconds for
					' the projection call.
					Call rut_desglosar_NMEA(latitgra, gradilong11, minilong11, segunlong11)
					Call rut_desglosar_NMEA(latitdec, gradilat11, minilat11, segunlat11)
					
					zs = latitmin
					Hortog = 0
					
					' The point is projected with huso set to global; the results in Ngeogus1,
					' Egeogus1 and Zgeodesic1 feed the local transformation.
					Call FFtrans_Geodesicas_ProyectadasUTM(huso, gradilong11, minilong11, segunlong11, gradilat11, minilat11, segunlat11, zs, Hortog, Ngeogus1, Egeogus1, Zgeodesic1, zonmerid1, norte1, este1, altitort1, factescala1)
					
					
					If Me.formatoini.Text <> "Google Earth" Or Me.formatoini.Text <> "DiNI (format M5)" Then
						
						' Decimal longitude from degrees, minutes and seconds, then the 6-degree
						' zone number: 2° 30' 0" gives 2.5, and (180 + 2.5) / 6 = 30.42 truncates
						' to 30, plus 1 gives zone 31.
						longitudgra = (segunlong11 / 60 + minilong11) / 60 + gradilong11
						Huso11 = System.Math.Truncate((180 + longitudgra) / 6) + 1
						usocen = Huso11
						
						xini = Ngeogus1
						yini = Egeogus1
						zini = Zgeodesic1
						husdestino = Huso11
						hemidestino = Hemi11
						' Converts the globally projected point into the local system chosen in
						' the second dialog, using the computed zone and the hemisphere Hemi11.
						Call ruttransformar_ProyectadasGlo_ProyectadosLoc(tipoGeoide, xini, yini, zini, husdestino, hemidestino, xfin, yfin, zfin)
						Ngeogus1 = xfin
						Egeogus1 = yfin
						' Unless tipoGeoide equals frase40, the height is taken from the shared
						' Zortogeneral rather than from zfin.
						If Trim(tipoGeoide) <> frase40 Then
							zs = Zortogeneral
						Else
							zs = zfin
						End If
					End If
					
					totmedio = totmedio + 1
					matnomcod(totmedio, 0) = nompuntog
					matnomcod(totmedio, 1) = code1g
					
					matvalxyz(totmedio, 0) = Ngeogus1
					matvalxyz(totmedio, 1) = Egeogus1
					matvalxyz(totmedio, 2) = zs
				End If
				
834: 
				' Fields 1 to 20 are reset here, covering every column read above up to 18.
				For N = 1 To 20
					campoini(N) = " "
				Next N
				GoTo 680
1680:
				
				
			End If
		End If
		
		If Trim(Me.formatoini.Text) = "LandXML" Then
			totmedio = 0
			normcodhead = ""
			codextras = ""
			' A first pass only checks that some line contains <LandXML; if none does, frase33 is
			' shown and the conversion ends.
			numfichasc = FreeFile
			FileOpen(numfichasc, nomasctot, OpenMode.Input)
2600:		If EOF(numfichasc) Then
				GoTo 1151
			End If
			frasedat = LineInput(numfichasc)
			If InStr(1, frasedat, "<LandXML", CompareMethod.Text) = 0 Then
				GoTo 2600
			Else
				FileClose(numfichasc)
				GoTo 1050
			End If
1151: 
			FileClose(numfichasc)
			mensaje(frase33, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
1050:
			' The file is reopened from the start; points are read only between <CgPoints> and
			' </CgPoints>, one CgPoint per line.
			numfichasc = FreeFile
			FileOpen(numfichasc, nomasctot, OpenMode.Input)
			
1166:		If EOF(numfichasc) Then
				GoTo 7260
			End If
			frasedat = LineInput(numfichasc)
			If InStr(1, frasedat, "<CgPoints>", CompareMethod.Text) = 0 Then
				GoTo 1166
			Else
1990:			If EOF(numfichasc) Then
					GoTo 7260
				End If
				frasedat = LineInput(numfichasc)
				If InStr(1, frasedat, "</CgPoints>", CompareMethod.Text) <> 0 Then
					GoTo 7260
				ElseIf InStr(1, frasedat, "<CgPoint ", CompareMethod.Text) <> 0 Then
					normcodhead = ""
					' The value starts six characters past "name", just after name=", and the
					' character before it is taken as the quote in use, so either quote style ends
					' the value. For name="P12" the loop collects P12.
					pass = InStr(1, frasedat, "name", CompareMethod.Text)
					If pass <> 0 Then
						pass = pass + 6
						carac = Mid(frasedat, pass - 1, 1)
2040:					If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = carac Then
						Else
							normcodhead = normcodhead & Mid(frasedat, pass, 1)
							pass = pass + 1
							GoTo 2040
						End If
					End If
					codextras = ""
					pass = InStr(1, frasedat, "code", CompareMethod.Text)
					If pass <> 0 Then
						pass = pass + 6
						carac = Mid(frasedat, pass - 1, 1)
3000:					If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = carac Then
						Else
							codextras = codextras & Mid(frasedat, pass, 1)
							pass = pass + 1
							GoTo 3000
						End If
					End If
					
					' The coordinate text is whatever lies between the first > and </CgPoint> on
					' the same line; when either is absent on that line, no point is stored.
					pasoini = 0
					pass = InStr(1, frasedat, ">", CompareMethod.Text)
					If pass <> 0 Then pasoini = pass + 1
					
					pasofin = 0
					pass = InStr(1, frasedat, "</CgPoint>", CompareMethod.Text)
					If pass <> 0 Then pasofin = pass
					
					If pasoini <> 0 And pasofin <> 0 Then
						ex = ""
						ey = ""
						ez = ""
						
						' The first space-separated number goes to ey and the second to ex, while
						' ez takes the rest of the text. "4500.1 300.2 12.5" therefore stores X =
						' 300.2, Y = 4500.1 and Z = 12.5.
						extremo = Mid(frasedat, pasoini, pasofin - pasoini)
						
						ey = ""
						pasoini = 1
3333:					If Mid(extremo, pasoini, 1) = " " Then
							pasoini = pasoini + 1
							GoTo 3333
						End If
						pasofin = Len(extremo)
						For N = pasoini To pasofin
							carac = Mid(extremo, N, 1)
							If carac = " " Then
								GoTo 4013
							End If
							ey = ey & carac
						Next N
4013: 					ex = ""
						pasoini = N + 1
4033:					If Mid(extremo, pasoini, 1) = " " Then
							pasoini = pasoini + 1
							GoTo 4033
						End If
						pasofin = Len(extremo)
						For M = pasoini To pasofin
							carac = Mid(extremo, M, 1)
							If carac = " " Then
								GoTo 4063
							End If
							ex = ex & carac
						Next M
4063: 					ez = ""
						pasoini = M + 1
4083:					If Mid(extremo, pasoini, 1) = " " Then
							pasoini = pasoini + 1
							GoTo 4083
						End If
						pasofin = Len(extremo)
						For K = M + 1 To pasofin
							carac = Mid(extremo, K, 1)
							ez = ez & carac
						Next K
						valorx = Val(Trim(ex))
						valory = Val(Trim(ey))
						valorz = Val(Trim(ez))
						totmedio = totmedio + 1
						' Entities such as &amp; in the attributes are decoded, as the LandXML writer escapes them.
						matnomcod(totmedio, 0) = System.Net.WebUtility.HtmlDecode(normcodhead)
						matnomcod(totmedio, 1) = System.Net.WebUtility.HtmlDecode(codextras)
						
						matvalxyz(totmedio, 0) = valorx
						matvalxyz(totmedio, 1) = valory
						matvalxyz(totmedio, 2) = valorz
					End If
				End If
				GoTo 1990
			End If
		End If
		
		If Trim(Me.formatoini.Text) = "Google Earth" Then
			totmedio = 0
			normcodhead = ""
			codextras = ""
			' A first pass requires a line containing <kml; otherwise frase36 ends the conversion.
			numfichasc = FreeFile
			FileOpen(numfichasc, nomasctot, OpenMode.Input)
5033:		If EOF(numfichasc) Then
				GoTo 5060
			End If
			frasedat = LineInput(numfichasc)
			If InStr(1, frasedat, "<kml", CompareMethod.Text) = 0 Then
				GoTo 5033
			Else
				FileClose(numfichasc)
				GoTo 2050
			End If
5060:  
			FileClose(numfichasc)
			mensaje(frase36, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
2050:
			numfichasc = FreeFile
			contaplan = 0
			pass = 0
			' A second pass lists folders: for each <Folder>, the next line holding <name> gives
			' its title, which is appended to tipodatosal and counted in sumat1. A title ends at a
			' quote, a < or the end of the line.
			FileOpen(numfichasc, nomasctot, OpenMode.Input)
5333:		If EOF(numfichasc) Then
				GoTo 5666
			End If
			frasedat = LineInput(numfichasc)
			If InStr(1, frasedat, "<Folder>", CompareMethod.Text) = 0 Then
				GoTo 5333
			Else
6000:			If EOF(numfichasc) Then
					GoTo 5666
				End If
				frasedat = LineInput(numfichasc)
				pass = InStr(1, frasedat, "<name>", CompareMethod.Text)
				If pass <> 0 Then
					pass = pass + 6
					title = ""
6044:					If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = """" Or Mid(frasedat, pass, 1) = "<" Then
					Else
						title = title & Mid(frasedat, pass, 1)
						pass = pass + 1
						GoTo 6044
					End If
					numplan = numplan + 1
					tipodatosal(numplan) = title
					sumat1 = numplan
					GoTo 5333
				Else
					GoTo 6000
				End If
			End If
			
5666: 
			FileClose(numfichasc)
			' The captions and folder list go to FormSelec_4, which returns the chosen title in
			' vcadena5; an empty choice ends the sub without setting finalizar.
			vcadena1 = "Selección de Carpeta."
			vcadena2 = "Carpetas localizadas."
			vcadena3 = "Seleccionada :"
			vcadena4 = ""
			FormSelec_4.ShowDialog()
			plank = vcadena5
			
			If Trim(plank) = "" Then Exit Sub
7000:		numfichasc = FreeFile
			' A third pass looks for the folder whose title equals the choice exactly, and points
			' are numbered from normcodhead, which starts at "0".
			FileOpen(numfichasc, nomasctot, OpenMode.Input)
			dispomasnomcod = ""
			normcodhead = CStr(0)
			descriptpunt = ""
7045: 		If EOF(numfichasc) Then
				GoTo 7300
			End If
			frasedat = LineInput(numfichasc)
			If InStr(1, frasedat, "<Folder>", CompareMethod.Text) = 0 Then
				GoTo 7045
			Else
7400:			
				If EOF(numfichasc) Then
					GoTo 7300
				End If
				frasedat = LineInput(numfichasc)
				pass = InStr(1, frasedat, "<name>", CompareMethod.Text)
				If pass <> 0 Then
					pass = pass + 6
					title = ""
7444:					If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = """" Or Mid(frasedat, pass, 1) = "<" Then
					Else
						title = title & Mid(frasedat, pass, 1)
						pass = pass + 1
						GoTo 7444
					End If
					' continfo marks that reading is inside the chosen folder, and esta counts
					' folders opened within it.
					If title = plank Then
						continfo = True
						esta = 0
						GoTo 7666
					Else
						continfo = False
						GoTo 7045
					End If
				Else
					GoTo 7400
				End If
				
			End If
7300:		Stop
7666: 		If continfo = True Then
7777:			If EOF(numfichasc) = False Then
					frasedat = LineInput(numfichasc)
				Else
					continfo = False
					GoTo 7260
				End If
				' Each inner <Folder> raises esta and each </Folder> lowers it; the scan ends at a
				' </Folder> met while esta is 0. With one subfolder, its opening sets esta to 1
				' and its close returns it to 0, so its points are included and the next close
				' ends the scan.
				If InStr(1, frasedat, "<Folder>", CompareMethod.Text) <> 0 Then esta = esta + 1
				If InStr(1, frasedat, "</Folder>", CompareMethod.Text) <> 0 And esta = 0 Then 
					continfo = False
					GoTo 7260
				End If
				If InStr(1, frasedat, "</Folder>", CompareMethod.Text) <> 0 And esta > 0 Then 
					esta = esta - 1
					GoTo 7666
				End If
				' descriptpunt is cleared at each <Placemark>, so a placemark without a
				' description gets an empty code.
				If InStr(1, frasedat, "<Placemark>", CompareMethod.Text) <> 0 Then
					descriptpunt = ""
7900:				
					If EOF(numfichasc) = False Then
						frasedat = LineInput(numfichasc)
					Else
						GoTo 8666
					End If
					If InStr(1, frasedat, "</Placemark>", CompareMethod.Text) <> 0 Then
						GoTo 7666
					End If
					If InStr(1, frasedat, "<name>", CompareMethod.Text) <> 0 Then
						pass = InStr(1, frasedat, "<name>", CompareMethod.Text)
						pass = pass + 6
						dispomasnomcod = ""
8022:					If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = """" Or Mid(frasedat, pass, 1) = "<" Then
						Else
							dispomasnomcod = dispomasnomcod & Mid(frasedat, pass, 1)
							pass = pass + 1
							GoTo 8022
						End If
						GoTo 7900
					End If
					
					' Description text runs to a quote, a < or the end of the line, so only the
					' part on the <description> line is kept.
					If InStr(1, frasedat, "<description>", CompareMethod.Text) <> 0 Then
						pass = InStr(1, frasedat, "<description>", CompareMethod.Text)
						pass = pass + 13
						descriptpunt = ""
8033:					If Mid(frasedat, pass, 1) = """" Or Mid(frasedat, pass, 1) = "<" Then
						Else
							descriptpunt = descriptpunt & Mid(frasedat, pass, 1)
							pass = pass + 1
							If pass > Len(frasedat) Then GoTo 8044
							GoTo 8033
						End If
						GoTo 7900
8044:  						
					End If
					If InStr(1, frasedat, "<Point>", CompareMethod.Text) <> 0 Then
8011:						
						If EOF(numfichasc) = False Then
							frasedat = LineInput(numfichasc)
						Else
							GoTo 8666
						End If
						If InStr(1, frasedat, "</Point>", CompareMethod.Text) <> 0 Then
							GoTo 7666
						End If
						
						If InStr(1, frasedat, "<coordinates>", CompareMethod.Text) <> 0 Then
							pass = InStr(1, frasedat, "<coordinates>", CompareMethod.Text)
							pass = pass + 13
							extrx = ""
8055:						
							If pass > Len(frasedat) Or Mid(frasedat, pass, 1) = """" Or Mid(frasedat, pass, 1) = "<" Then
							Else
								extrx = extrx & Mid(frasedat, pass, 1)
								pass = pass + 1
								GoTo 8055
							End If
							' rut_ObtencionConversion_Google turns the coordinate text into
							' matcoditeorig; column 4 of row 1 is stored as X, column 5 as Y and
							' column 3 as Z.
							rut_ObtencionConversion_Google(extrx, matcoditeorig, faltan)
							
							' The running number is kept as text: "0" becomes 1, then 2, so points
							' are named 1, 2, 3 in file order.
							normcodhead = CDbl(normcodhead) + 1
							valorx = matcoditeorig(1, 4)
							valory = matcoditeorig(1, 5)
							valorz = matcoditeorig(1, 3)
							codextras = System.Net.WebUtility.HtmlDecode(descriptpunt)
							totmedio = totmedio + 1
							matnomcod(totmedio, 0) = normcodhead
							matnomcod(totmedio, 1) = codextras
							
							matvalxyz(totmedio, 0) = valorx
							matvalxyz(totmedio, 1) = valory
							matvalxyz(totmedio, 2) = valorz
						End If
						' Reading continues inside <Point> until </Point>, which returns to the
						' folder scan.
						GoTo 8011
					End If
					If EOF(numfichasc) = False Then
						GoTo 7900
					Else
						continfo = False
						GoTo 7260
					End If
				End If
8666:			
				' End of file inside a Placemark or Point returns to the folder loop, which then
				' finds end of file and leaves through label 7260.
				GoTo 7666
			End If
			
		End If
		
7260: 
		
		
		' Every format meets here; if no point was stored, frase10 is shown and finalizar stops
		' the caller.
		If totmedio = 0 Then
			mensaje(frase10, "A", frase0, respuesta)
			FileClose(numfichasc)
			FileClose(numfichmedio)
			finalizar = True
			Exit Sub
		Else
			Me.procesopun.Text = frase11
		End If
		FileClose(numfichasc)
		FileClose(numfichmedio)
		Exit Sub
Control_Err: 
		soident = Err.Number
		FileClose(numfichasc)
		contenterror = Err.Description
		' Error 9 (subscript out of range, as when a line has more fields than campoini holds)
		' gets its own message, frase12; any other error shows the runtime description. Both set
		' finalizar.
		If soident = 9 Then
			mensaje(frase12, "A", frase0, respuesta)
			finalizar = True
			Exit Sub
		ElseIf soident <> 9 Then 
			mensaje(contenterror, "A", frase0, respuesta)
			finalizar = True
		End If
	End Sub
End Class
