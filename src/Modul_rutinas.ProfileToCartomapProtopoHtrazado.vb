' Exports a vertical alignment, held in an already open random-access file of regismedioalza
' records, to three text layouts: CARTOMAP, PROTOPO and HTRAZADO. Each routine opens the output
' path and walks records 4 through totinterAlza. For every record it also reads the previous and
' next record, so it can interpolate elevations at the ends of a vertical curve. Numbers go
' through Format and rutpunto, then are left-padded with spaces into fixed-width columns. Each
' routine ends by closing the output and calling mensaje with labels read at its start.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Modul_rutinas
	
	''' <summary>
	''' Writes a tab-separated title and column header. After that it writes one line for each
	''' vertex whose kv is zero, and two lines (curve start and curve end) for each vertex whose kv
	''' is nonzero. The terrain and grade-line elevation columns always receive the same value, and
	''' the difference column is always 0.000.
	''' </summary>
	Public Sub converalza_a_CARTOMAP(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer _
	, ByRef sserror As String)
		
		Dim nombre_txt As String
		Dim bn As Integer
		Dim cmd As String
		Dim buffer() As String
		Dim j As Integer
		Dim medialza As regismedioalza
		Dim nf As Integer
		Dim t2 As String
		Dim t3 As String
		Dim n2 As Integer
		
		Dim s As String
		Dim S1 As String
		Dim S2 As String
		Dim dkv As Double
		Dim dkvres As Double
		Dim cota_inter As Double
		Dim S3 As String
		Dim dcota As Double
		Dim con As Integer
		Dim tot_con As Integer
		Dim pk_inicio As Double
		Dim pk As Double
		Dim pk_cota_ant As Double
		Dim pk_cota As Double
		Dim pk_cota_p As Double
		Dim cota As Double
		Dim cota_cota As Double
		Dim cota_cota_p As Double
		Dim cota_cota_ant As Double
		Dim pk_entra As Double
		Dim pk_sale As Double
		Dim cota_entra As Double
		Dim cota_sale As Double
		Dim radio As Double
		
		Dim car_aux As String
		Dim S4 As String
		Dim S5 As String
		Dim S6 As String
		
		Dim S7 As String
		Dim s8 As String
		
		Dim S9 As String
		Dim S10 As String
		
		Dim pkinitram As Double
		Dim pkfintram As Double
		
		
		Dim nomficht As String
		
		
		Dim s11 As String
		Dim s12 As String
		
		ReDim buffer(20)
		' Both labels are read before the output file is opened and are used only in the closing
		' mensaje call.
		t2 = leeretiqueta("conver_ejes", "frase0") 'tolerancia alineaciones geometricas"
		'tolerancia tangencia alineaciones geometricas
		t3 = leeretiqueta("conver_ejes", "frase157") 'Tolerancia no cumplida
		
		nf = numfichmedio
		
		Dim lin_pat As Integer
		Dim ubicsps As Integer
		Dim t2pul As Double
		Dim pt2 As Double
		Dim vz As Integer
		Dim vx As Integer
		Dim MediaPat As regismedioalza
		
		' totinterAlza is the number of the last record to export. The loop starts at record 4, so
		' records 1 to 3 are never read here.
		lin_pat = totinterAlza
		
		n2 = FreeFile ' Obtine un número de archivo libre.
		' OpenMode.Output creates the file or overwrites an existing one.
		FileOpen(n2, fichAlza, OpenMode.Output)
		
		nomficht = ""
		halla_solo_nombre(fichAlza, nomficht)
		
		s11 = "Definición del trazado en alzado de: " & nomficht
		PrintLine(n2, s11)
		
		
		
		s11 = "P.K." & Chr(9) & "Cota terreno" & Chr(9) & "Cota rasante" & Chr(9) & "Dif. Cotas" & Chr(9) & "Pendiente" & Chr(9) & "Kv"
		PrintLine(n2, s11)
		For con = 4 To lin_pat
			
			' The first vertex has no previous record, so for con = 4 pk_cota_ant and
			' cota_cota_ant keep their initial zero.
			If (con > 4) Then
				FileGet(nf, MediaPat, con - 1)
				pk_cota_ant = MediaPat.apk
				cota_cota_ant = MediaPat.acota
			End If
			
			FileGet(nf, MediaPat, con)
			pk_cota = MediaPat.apk
			cota_cota = MediaPat.acota
			radio = MediaPat.alongi
			pk_entra = MediaPat.apenentra
			pk_sale = MediaPat.apensale
			dkv = MediaPat.akv
			pkinitram = MediaPat.apkinitram
			pkfintram = MediaPat.apkfintram
			
			' On the last record the next-vertex values are not reread; they keep whatever the
			' previous iteration stored.
			If (con < lin_pat) Then
				
				FileGet(nf, MediaPat, con + 1)
				pk_cota_p = MediaPat.apk
				cota_cota_p = MediaPat.acota
				
			End If
			
			' A zero kv means no vertical curve at this vertex. One line is written with the
			' vertex PK, its elevation twice, a zero difference and the outgoing grade.
			If dkv = 0 Then
				s8 = Format(pk_cota, "0.000")
				rutpunto(s8)
				S9 = ""
				' The PK string is split into its integer digits and its last four characters
				' (separator plus three decimals), then rebuilt as kilometres+metres with the
				' metres padded to three digits. For example, 1234.567 gives 1+234.567, 45.100
				' gives 0+045.100 and 7.000 gives 0+007.000.
				S7 = Mid(s8, 1, Len(s8) - 4)
				S10 = Mid(s8, Len(s8) - 3, 4)
				If (Len(S7) > 3) Then S9 = Mid(S7, 1, Len(S7) - 3) & "+" & Mid(S7, Len(S7) - 2, 3)
				If (Len(S7) = 3) Then S9 = "0" & "+" & S7
				If (Len(S7) = 2) Then S9 = "0" & "+" & "0" & S7
				If (Len(S7) = 1) Then S9 = "0" & "+" & "00" & S7
				s8 = S9 & S10
				S4 = Format(cota_cota, "0.000")
				rutpunto(S4)
				
				s12 = Format(pk_sale, "0.000000")
				rutpunto(s12)
				' Left-padding right-aligns each column; a value already longer than the width is
				' written unchanged and shifts the following columns.
				While (Len(s8) < 11)
					s8 = " " & s8
				End While
				While (Len(S4) < 9)
					S4 = " " & S4
				End While
				
				While (Len(s12) < 11)
					s12 = " " & s12
				End While
				
				s11 = s8 & "  " & S4 & "  " & S4 & "  0.000  " & s12
				PrintLine(n2, s11)
			End If
			
			
			
			' With a vertical curve the vertex itself is not written. Instead the curve start
			' pkinitram and curve end pkfintram are written, each with an elevation interpolated
			' on the straight grade through the neighbouring vertices.
			If (dkv <> 0) Then
				
				' Linear interpolation between the previous vertex and this one. Take a previous
				' vertex at PK 100 with elevation 50, this vertex at PK 200 with elevation 60, and
				' pkinitram 150: cota_entra = 50 + 10 * 50 / 100 = 55.
				cota_entra = cota_cota_ant + (cota_cota - cota_cota_ant) * (pkinitram - pk_cota_ant) / (pk_cota - pk_cota_ant)
				
				S2 = Format(pkinitram, "0.000")
				rutpunto(S2)
				S5 = Format(cota_entra, "0.000")
				rutpunto(S5)
				S3 = Format(pk_entra, "0.000000")
				rutpunto(S3)
				' S1 holds kv and is written on both the curve-start and the curve-end line, so it
				' is formatted once here.
				S1 = Format(dkv, "0.000")
				rutpunto(S1)
				
				S9 = ""
				s8 = S2
				S7 = Mid(s8, 1, Len(s8) - 4)
				S10 = Mid(s8, Len(s8) - 3, 4)
				If (Len(S7) > 3) Then S9 = Mid(S7, 1, Len(S7) - 3) & "+" & Mid(S7, Len(S7) - 2, 3)
				If (Len(S7) = 3) Then S9 = "0" & "+" & S7
				If (Len(S7) = 2) Then S9 = "0" & "+" & "0" & S7
				If (Len(S7) = 1) Then S9 = "0" & "+" & "00" & S7
				s8 = S9 & S10
				S2 = s8
				While (Len(S2) < 11)
					S2 = " " & S2
				End While
				While (Len(S5) < 9)
					S5 = " " & S5
				End While
				
				While (Len(S3) < 11)
					S3 = " " & S3
				End While
				' The kv column is padded to 10 characters, one less than the PK and grade
				' columns.
				While (Len(S1) < 10)
					S1 = " " & S1
				End While
				
				s11 = S2 & "  " & S5 & "  " & S5 & "  0.000  " & S3 & "  " & S1
				PrintLine(n2, s11)
				
				
				' Same interpolation toward the next vertex. It gives the elevation at the end of
				' the curve on the outgoing grade, using pk_cota_p and cota_cota_p read for record
				' con + 1.
				cota_sale = cota_cota + (cota_cota_p - cota_cota) * (pkfintram - pk_cota) / (pk_cota_p - pk_cota)
				
				S6 = Format(pkfintram, "0.000")
				rutpunto(S6)
				s = Format(cota_sale, "0.000")
				rutpunto(s)
				s12 = Format(pk_sale, "0.000000")
				rutpunto(s12)
				
				S9 = ""
				s8 = S6
				S7 = Mid(s8, 1, Len(s8) - 4)
				S10 = Mid(s8, Len(s8) - 3, 4)
				
				If (Len(S7) > 3) Then S9 = Mid(S7, 1, Len(S7) - 3) & "+" & Mid(S7, Len(S7) - 2, 3)
				If (Len(S7) = 3) Then S9 = "0" & "+" & S7
				If (Len(S7) = 2) Then S9 = "0" & "+" & "0" & S7
				If (Len(S7) = 1) Then S9 = "0" & "+" & "00" & S7
				
				s8 = S9 & S10
				S6 = s8
				
				
				While (Len(S6) < 11)
					S6 = " " & S6
				End While
				While (Len(s) < 9)
					s = " " & s
				End While
				
				While (Len(s12) < 11)
					s12 = " " & s12
				End While
				
				' The curve-end line carries the outgoing grade pk_sale, while the curve-start
				' line carried the incoming grade pk_entra.
				s11 = S6 & "  " & s & "  " & s & "  0.000  " & s12 & "  " & S1
				
				PrintLine(n2, s11)
				
			End If
			
		Next 
		
		
		' The output is closed before mensaje is called.
		FileClose(n2)
		cmd = "A"
		' respuesta is stored as a string, so it is converted to an integer for mensaje and back
		' afterwards. CInt raises an exception if it does not hold a number.
		bn = CInt(Modul_variables.respuesta)
		mensaje(t3, cmd, t2, bn)
		Modul_variables.respuesta = CStr(bn)
		
		
	End Sub
	
	''' <summary>
	''' Writes three empty header lines, then exactly one line per record, numbered from 1. Each
	''' line holds the PK, elevation, incoming grade, the alongi value, kv and a value derived from
	''' alongi and kv. No elevation is interpolated and no kilometre+metre PK formatting is applied.
	''' </summary>
	Public Sub converalza_a_PROTOPO(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer _
	, ByRef sserror As String)
		
		Dim nombre_txt As String
		Dim bn As Integer
		Dim cmd As String
		Dim buffer() As String
		Dim j As Integer
		Dim medialza As regismedioalza
		Dim reg As regismedioalza
		Dim nf As Integer
		Dim t2 As String
		Dim t3 As String
		Dim n2 As Integer
		
		Dim verti As Integer
		Dim tang_tan As Double
		Dim s As String
		Dim s1 As String
		Dim dkv As Double
		Dim dkvres As Double
		Dim cota_inter As Double
		Dim s2 As String
		Dim dcota As Double
		Dim con As Integer
		Dim tot_con As Integer
		Dim pk_inicio As Double
		Dim pk As Double
		Dim pk_cota_ant As Double
		Dim pk_cota As Double
		Dim pk_cota_p As Double
		Dim cota As Double
		Dim cota_cota As Double
		Dim cota_cota_p As Double
		Dim cota_cota_ant As Double
		Dim pk_entra As Double
		Dim pk_sale As Double
		Dim cota_entra As Double
		Dim cota_sale As Double
		Dim radio As Double
		
		Dim car_aux As String
		Dim s3 As String
		Dim S4 As String
		Dim S5 As String
		Dim S6 As String
		
		Dim S7 As String
		Dim s8 As String
		
		Dim S9 As String
		Dim S10 As String
		
		Dim pkinitram As Double
		Dim pkfintram As Double
		
		
		Dim nomficht As String
		
		
		Dim s11 As String
		Dim s12 As String
		
		t2 = leeretiqueta("conver_ejes", "frase0") 'tolerancia alineaciones geometricas"
		'tolerancia tangencia alineaciones geometricas
		t3 = leeretiqueta("conver_ejes", "frase157") 'Tolerancia no cumplida
		
		nf = numfichmedio
		
		Dim lin_pat As Integer
		Dim ubicsps As Integer
		Dim t2pul As Double
		Dim pt2 As Double
		Dim vz As Integer
		Dim vx As Integer
		Dim MediaPat As regismedioalza
		
		lin_pat = totinterAlza
		
		n2 = FreeFile ' Obtine un número de archivo libre.
		FileOpen(n2, fichAlza, OpenMode.Output)
		
		s11 = ""
		PrintLine(n2, s11)
		s11 = ""
		PrintLine(n2, s11)
		s11 = ""
		PrintLine(n2, s11)
		' verti counts every exported record, so the first line written is numbered 1 and the last
		' is totinterAlza - 3.
		verti = 0
		For con = 4 To lin_pat
			
			If (con > 4) Then
				FileGet(nf, MediaPat, con - 1)
				pk_cota_ant = MediaPat.apk
				cota_cota_ant = MediaPat.acota
			End If
			
			FileGet(nf, MediaPat, con)
			pk_cota = MediaPat.apk
			cota_cota = MediaPat.acota
			radio = MediaPat.alongi
			pk_entra = MediaPat.apenentra
			pk_sale = MediaPat.apensale
			dkv = MediaPat.akv
			pkinitram = MediaPat.apkinitram
			pkfintram = MediaPat.apkfintram
			
			If (con < lin_pat) Then
				
				FileGet(nf, MediaPat, con + 1)
				pk_cota_p = MediaPat.apk
				cota_cota_p = MediaPat.acota
				
			End If
			
			' alongi is halved and squared, then divided by twice kv. For example, alongi 200 and
			' kv 5000 give 100^2 / 10000 = 1.000000. A zero kv yields 0, which avoids a division
			' by zero.
			If dkv <> 0 Then
				tang_tan = (radio / 2) ^ 2 / (2 * dkv)
			Else
				tang_tan = 0
			End If
			
			verti = verti + 1
			
			'contador con 3 cifras
			S2 = Format(verti, "0")
			
			'segundo parámetro 11 cifras y 4 decimales
			S5 = Format(pk_cota, "0.0000")
			rutpunto(S5)
			'tercer parámetro 9 cifras y 4 decimales
			s1 = Format(cota_cota, "0.0000")
			rutpunto(s1)
			
			'cuarto parámetro 11 cifras y 6 decimales
			S7 = Format(pk_entra, "0.000000")
			rutpunto(S7)
			'quinto parámetro 9 cifras y 4 decimales
			S6 = Format(radio, "0.0000")
			rutpunto(S6)
			
			
			'sexto parámetro 11 cifras y 4 decimales
			S4 = Format(dkv, "0.0000")
			rutpunto(S4)
			
			
			'séptimo parámetro 11 cifras y 6 decimales
			s3 = Format(tang_tan, "0.000000")
			rutpunto(s3)
			
			' A count above 999 is longer than the 3-character column and shifts the rest of the
			' line.
			While (Len(S2) < 3)
				S2 = " " & S2
			End While
			While (Len(S5) < 11)
				S5 = " " & S5
			End While
			While (Len(s1) < 9)
				s1 = " " & s1
			End While
			
			While (Len(S7) < 11)
				S7 = " " & S7
			End While
			While (Len(S6) < 9)
				S6 = " " & S6
			End While
			
			While (Len(S4) < 11)
				S4 = " " & S4
			End While
			While (Len(s3) < 11)
				s3 = " " & s3
			End While
			
			
			' The column separators are fixed runs of spaces, so the column positions depend on
			' every field staying within its padded width.
			s11 = "    " & S2 & "   " & S5 & "    " & s1 & "   " & S7 & "   " & S6 & "   " & S4 & "   " & s3
			
			PrintLine(n2, s11)
			
		Next 
		
		FileClose(n2)
		cmd = "A"
		bn = CInt(Modul_variables.respuesta)
		mensaje(t3, cmd, t2, bn)
		Modul_variables.respuesta = CStr(bn)
		
		
	End Sub
	
	''' <summary>
	''' Writes a header with the file name, an empty title and the current date and time. Then, for
	''' each record, it writes an empty line followed by a block. When kv is zero the block is one
	''' line: P.K. INICIO for record 4, P.K.FINAL for the last record, and a numbered VERTICE
	''' otherwise. When kv is nonzero the block is three lines: curve entry, vertex and curve exit.
	''' </summary>
	Public Sub converalza_a_HTRAZADO(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer _
	, ByRef sserror As String)
		
		Dim nombre_txt As String
		Dim bn As Integer
		Dim cmd As String
		Dim buffer() As String
		Dim j As Integer
		Dim medialza As regismedioalza
		Dim reg As regismedioalza
		Dim nf As Integer
		Dim t2 As String
		Dim t3 As String
		Dim n2 As Integer
		
		Dim verti As Integer
		Dim tang_tan As Double
		Dim s As String
		Dim s1 As String
		Dim dkv As Double
		Dim dkvres As Double
		Dim cota_inter As Double
		Dim s2 As String
		Dim dcota As Double
		Dim con As Integer
		Dim tot_con As Integer
		Dim pk_inicio As Double
		Dim pk As Double
		Dim pk_cota_ant As Double
		Dim pk_cota As Double
		Dim pk_cota_p As Double
		Dim cota As Double
		Dim cota_cota As Double
		Dim cota_cota_p As Double
		Dim cota_cota_ant As Double
		Dim pk_entra As Double
		Dim pk_sale As Double
		Dim cota_entra As Double
		Dim cota_sale As Double
		Dim radio As Double
		
		Dim car_aux As String
		Dim s3 As String
		Dim S4 As String
		Dim S5 As String
		Dim S6 As String
		
		Dim S7 As String
		Dim s8 As String
		
		Dim S9 As String
		Dim S10 As String
		
		Dim pkinitram As Double
		Dim pkfintram As Double
		
		
		Dim nomficht As String
		
		
		Dim s11 As String
		Dim s12 As String
		
		t2 = leeretiqueta("conver_ejes", "frase0") 'tolerancia alineaciones geometricas"
		'tolerancia tangencia alineaciones geometricas
		t3 = leeretiqueta("conver_ejes", "frase157") 'Tolerancia no cumplida
		
		nf = numfichmedio
		
		Dim fech As Date
		
		Dim lin_pat As Integer
		Dim t2pul As Double
		Dim pt2 As Double
		Dim vz As Integer
		
		lin_pat = totinterAlza
		
		n2 = FreeFile ' Obtine un número de archivo libre.
		FileOpen(n2, fichAlza, OpenMode.Output)
		
		
		nomficht = ""
		halla_solo_nombre(fichAlza, nomficht)
		
		'fecha
		fech = Now
		
		s8 = CStr(fech)
		' Keeps the first six characters and eight characters starting at the ninth. The result
		' depends on the current culture's date format: with dd/mm/yyyy hh:mm:ss it drops the
		' first two year digits and the seconds.
		s8 = Mid(s8, 1, 6) & Mid(s8, 9, 8) & " "
		
		
		s11 = "Nombre del fichero alzado: " & nomficht
		PrintLine(n2, s11)
		s11 = "Título:"
		PrintLine(n2, s11)
		s11 = "Fecha: " & s8
		PrintLine(n2, s11)
		s11 = ""
		PrintLine(n2, s11)
		s11 = "  Nº                         P.K.       Cota     Pendiente/Kv"
		PrintLine(n2, s11)
		verti = 0
		For con = 4 To lin_pat
			
			If (con > 4) Then
				FileGet(nf, medialza, con - 1)
				pk_cota_ant = medialza.apk
				cota_cota_ant = medialza.acota
			End If
			
			FileGet(nf, medialza, con)
			pk_cota = medialza.apk
			cota_cota = medialza.acota
			radio = medialza.alongi
			pk_entra = medialza.apenentra
			pk_sale = medialza.apensale
			dkv = medialza.akv
			pkinitram = medialza.apkinitram
			pkfintram = medialza.apkfintram
			
			If (con < lin_pat) Then
				
				FileGet(nf, medialza, con + 1)
				pk_cota_p = medialza.apk
				cota_cota_p = medialza.acota
				
			End If
			
			' Only interior records are numbered, so the first VERTICE is 1 and the start and end
			' records carry no number.
			If (con <> 4) And (con <> lin_pat) Then verti = verti + 1
			
			If dkv = 0 Then
				
				' Four decimals and a plain number, without the kilometre+metre form used by the
				' CARTOMAP export.
				S6 = Format(pk_cota, "0.0000")
				rutpunto(S6)
				
				S4 = Format(cota_cota, "0.0000")
				rutpunto(S4)
				
				
				S10 = Format(pk_entra, "0.0000")
				rutpunto(S10)
				
				S5 = Format(pk_sale, "0.0000")
				rutpunto(S5)
				
				S2 = Format(verti, "0")
				
				While (Len(S6) < 11)
					S6 = " " & S6
				End While
				While (Len(S4) < 9)
					S4 = " " & S4
				End While
				While (Len(S5) < 11)
					S5 = " " & S5
				End While
				
				While (Len(S10) < 11)
					S10 = " " & S10
				End While
				
				While (Len(S2) < 3)
					S2 = " " & S2
				End While
				
				
				s11 = ""
				PrintLine(n2, s11)
				
				' The start and interior lines show the outgoing grade S5, while the final line
				' shows the incoming grade S10.
				If (con = 4) Then
					s11 = "       P.K. INICIO       " & S6 & "  " & S4 & "  " & S5
					PrintLine(n2, s11)
				End If
				If (con > 4) And (con < lin_pat) Then
					s11 = S2 & "    VERTICE           " & S6 & "  " & S4 & "  " & S5
					PrintLine(n2, s11)
				End If
				If (con = lin_pat) Then
					s11 = "       P.K.FINAL         " & S6 & "  " & S4 & "  " & S10
					PrintLine(n2, s11)
				End If
				
			End If
			
			If dkv <> 0 Then
				' Both curve-end elevations are computed from the straight grades, in the same way
				' as in the CARTOMAP export. For record 4 the previous-vertex values are still
				' zero.
				cota_entra = cota_cota_ant + (cota_cota - cota_cota_ant) * (pkinitram - pk_cota_ant) / (pk_cota - pk_cota_ant)
				cota_sale = cota_cota + (cota_cota_p - cota_cota) * (pkfintram - pk_cota) / (pk_cota_p - pk_cota)
				
				S6 = Format(pk_cota, "0.0000")
				rutpunto(S6)
				S4 = Format(cota_cota, "0.0000")
				rutpunto(S4)
				
				
				s1 = Format(pkinitram, "0.0000")
				rutpunto(s1)
				
				s3 = Format(cota_entra, "0.0000")
				rutpunto(s3)
				
				S10 = Format(pk_entra, "0.0000")
				rutpunto(S10)
				
				S7 = Format(dkv, "0.0000")
				rutpunto(S7)
				
				s12 = Format(pkfintram, "0.0000")
				rutpunto(s12)
				
				s = Format(cota_sale, "0.0000")
				rutpunto(s)
				
				S5 = Format(pk_sale, "0.0000")
				rutpunto(S5)
				
				S2 = Format(verti, "0")
				
				While (Len(S6) < 11)
					S6 = " " & S6
				End While
				While (Len(S4) < 9)
					S4 = " " & S4
				End While
				While (Len(s1) < 11)
					s1 = " " & s1
				End While
				
				While (Len(s3) < 9)
					s3 = " " & s3
				End While
				
				While (Len(S10) < 11)
					S10 = " " & S10
				End While
				
				
				While (Len(S7) < 11)
					S7 = " " & S7
				End While
				While (Len(s12) < 11)
					s12 = " " & s12
				End While
				While (Len(s) < 9)
					s = " " & s
				End While
				While (Len(S5) < 11)
					S5 = " " & S5
				End While
				While (Len(S2) < 3)
					S2 = " " & S2
				End While
				
				s11 = ""
				PrintLine(n2, s11)
				s11 = "       TANGENTE ENTRADA  " & s1 & "  " & s3 & "  " & S10
				PrintLine(n2, s11)
				' On a curve vertex the last column holds kv instead of a grade, matching the
				' Pendiente/Kv header.
				s11 = S2 & "    VERTICE           " & S6 & "  " & S4 & "  " & S7
				PrintLine(n2, s11)
				s11 = "       TANGENTE SALIDA   " & s12 & "  " & s & "  " & S5
				
				PrintLine(n2, s11)
				
			End If
			
		Next 
		
		' The output is closed before mensaje runs, and bn is written back to respuesta as a
		' string.
		FileClose(n2)
		cmd = "A"
		bn = CInt(Modul_variables.respuesta)
		mensaje(t3, cmd, t2, bn)
		Modul_variables.respuesta = CStr(bn)
		
		
	End Sub
End Module
