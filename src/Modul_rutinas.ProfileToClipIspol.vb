' Two vertical-profile exporters that read records 4 through totinterAlza from a random-access
' file already open on numfichmedio, and write them as text to fichAlza. Each record is read with
' FileGet into one reused regismedioalza. Its numbers are formatted, passed through rutpunto and
' left-padded with spaces into columns. The caller must open numfichmedio beforehand. Each routine
' opens, writes and closes its own output file, then shows the message read by leeretiqueta.
Option Strict Off
Option Explicit On

Imports haspnetvb
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Math
Imports System.Windows.Forms
Imports System


Partial Module Modul_rutinas

	''' <summary>
	''' Writes the short format: two header lines, then one line per record with chainage, elevation
	''' and the record's akv value, tagged "C" and "R".
	''' </summary>
	Sub converalza_a_CLIP(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
		Dim regalz As regismedioalza
		Dim i As Integer
		Dim pk As Double
		Dim numfich As Integer
		Dim linea, m, l, textocab, textorep As String
		Dim cota As Double
		Dim anu As Double
		Dim textoinfo As String
		Dim longi As Double
		Dim TGEsa, TGSal As Double
		regalz = New regismedioalza
		'abrimos ficheros
		textocab = leeretiqueta("conver_ejes", "frase0") 'Conversor clasico
		textoinfo = leeretiqueta("conver_ejes", "frase157") 'Conversion completada

		numfich = FreeFile()
		FileOpen(numfich, fichAlza, OpenMode.Output) 'abre fichero de salida

		'escribimos primera linea cabecera
		linea = "*ALZ1"
		PrintLine(numfich, linea)
		linea = "EJE ALZADO"  'nombre del eje
		PrintLine(numfich, linea)


		' Reading starts at record 4, so if totinterAlza is below 4 the loop does not run and the
		' file holds only the two header lines.
		For i = 4 To totinterAlza

			FileGet(numfichmedio, regalz, i)

			pk = regalz.apk 'pk
			cota = regalz.acota 'cota
			longi = regalz.alongi
			TGEsa = regalz.apenentra
			TGSal = regalz.apensale
			anu = regalz.akv
			l = Format(pk, "####0.0000")
			rutpunto(l)

			m = Format(cota, "####0.000")
			rutpunto(m)

			textorep = Format(anu, "####0.000")
			rutpunto(textorep)

			' Padding only adds spaces on the left and never truncates. For example, pk 12.5 gives
			' "12.5000" (7 characters), which becomes "  12.5000". A value of 100000 or more stays
			' longer than 9 characters.
			Do While Len(l) < 9
				l = " " & l
			Loop

			Do While Len(m) < 9
				m = " " & m
			Loop

			Do While Len(textorep) < 11
				textorep = " " & textorep
			Loop

			' The fields are separated by a comma and a tab. The "C" and "R" letters are glued
			' directly to the padded elevation and akv fields.
			linea = l + ",	" + m + "C,	" + textorep + "R"
			PrintLine(numfich, linea)
		Next i
		FileClose(numfich) 'cierra fichero de salida

		' The completion message is shown only after the file is closed.
		mensaje(textoinfo, "A", textocab, respuesta)

	End Sub

	''' <summary>
	''' Writes the fixed-width format with a commented header and footer. Each record gives the
	''' vertex, its two tangent points with their computed elevations, the slope and the absolute
	''' akv.
	''' </summary>
	Sub converalza_a_ISPOL(ByVal fichAlza As String, ByVal fichinterAlza As String, ByVal numfichmedio As Integer, ByRef totinterAlza As Integer, ByRef sserror As String)
		Dim regalz As regismedioalza
		Dim i As Integer
		Dim pk As Double
		Dim numfich As Integer
		Dim linea, linesup, lineinf, textocab, textorep As String
		Dim tange, tangs As Double
		Dim textoinfo As String
		Dim longi As Double
		Dim fech As Date
		Dim TGEsa, TGSal, Cotaci, cotaent, cotasal, kv As Double
		Dim texto1, texto2, texto4, texto5, texto7, texto8 As String
		regalz = New regismedioalza
		'abrimos ficheros
		textocab = leeretiqueta("conver_ejes", "frase0") 'Conversor clasico
		textoinfo = leeretiqueta("conver_ejes", "frase157") 'Conversion completada

		numfich = FreeFile()
		FileOpen(numfich, fichAlza, OpenMode.Output) 'abre fichero de salida

		' halla_solo_nombre fills solonom, which is used in the "FIchero" header line.
		halla_solo_nombre(fichAlza, solonom)
		fech = Now
		texto1 = CStr(fech)
		'**** fecha  *****   
		texto1 = Mid(texto1, 1, 6) + Mid(texto1, 9, 8) + " "
		'**** fin fecha  *****   
		'escribimos cabecera

		linea = "#----------------------------------------------------"
		PrintLine(numfich, linea)
		linea = "# FIchero   : " & solonom & ".RAS"
		PrintLine(numfich, linea)
		linea = "# FOrmato   : Istram x.xx " + texto1
		PrintLine(numfich, linea)
		linea = "# PRoyecto  : ------------------------------: "
		PrintLine(numfich, linea)
		linea = "# EJe       : ---------"
		PrintLine(numfich, linea)
		linea = "# COmentario: "
		PrintLine(numfich, linea)
		linea = "# COmentario: "
		PrintLine(numfich, linea)
		linea = "#--------------------------------------------------"
		PrintLine(numfich, linea)
		linea = "#      V E R T I C E      |   TG.  E N T R A D A    |   TG.  S A L I D A      |"
		PrintLine(numfich, linea)
		linea = "#    Pk           Cota    |     Pk         Cota     |     Pk         Cota     | Pendiente (%)     K.V."
		PrintLine(numfich, linea)
		linea = "#------------ ------------ ------------ ------------ ------------ ------------ --------------- ------------"
		PrintLine(numfich, linea)

		For i = 4 To totinterAlza

			FileGet(numfichmedio, regalz, i)

			pk = regalz.apk 'pk
			Cotaci = regalz.acota 'cota
			longi = regalz.alongi
			cotaent = regalz.apenentra
			cotasal = regalz.apensale
			TGSal = regalz.apkinitram
			TGEsa = regalz.apkfintram
			kv = regalz.akv

			If kv < 0 Then
				kv = -kv
			End If

			' The slopes are in percent. For example, with a vertex at pk 1000 and elevation 50,
			' an apkinitram of 950 and apenentra 2 give 50 - 50*0.02 = 49. An apkfintram of 1050
			' and apensale -1 give 50 + 50*(-0.01) = 49.5.
			tangs = Cotaci - (pk - TGSal) * (cotaent / 100)
			tange = Cotaci + (TGEsa - pk) * (cotasal / 100)

			' The first record has no tangents, so its tangent chainages, tangent elevations and
			' entry slope are written as zero.
			If i = 4 Then
				TGSal = 0
				tangs = 0
				TGEsa = 0
				tange = 0
				cotaent = 0
			End If

			' The last record also has its tangents zeroed, but it keeps its slope. When
			' totinterAlza is 4, both blocks apply to the same record.
			If i = totinterAlza Then
				TGSal = 0
				tangs = 0
				TGEsa = 0
				tange = 0
			End If

			texto7 = Format(pk, "####0.0000")
			rutpunto(texto7)

			texto2 = Format(Cotaci, "####0.0000")
			rutpunto(texto2)

			texto8 = Format(TGSal, "####0.0000")
			rutpunto(texto8)

			linesup = Format(tangs, "####0.0000")
			rutpunto(linesup)


			lineinf = Format(TGEsa, "####0.0000")
			rutpunto(lineinf)


			textorep = Format(tange, "####0.0000")
			rutpunto(textorep)


			texto5 = Format(cotaent, "####0.000000")
			rutpunto(texto5)


			texto4 = Format(kv, "####0.0000")
			rutpunto(texto4)

			' Column widths are 13, 12, 12, 12, 12, 12, 15 and 12, joined by single spaces. These
			' widths line up the values under the header rules.
			Do While Len(texto7) < 13
				texto7 = " " & texto7
			Loop

			Do While Len(texto2) < 12
				texto2 = " " & texto2
			Loop

			Do While Len(texto8) < 12
				texto8 = " " & texto8
			Loop

			Do While Len(linesup) < 12
				linesup = " " & linesup
			Loop

			Do While Len(lineinf) < 12
				lineinf = " " & lineinf
			Loop

			Do While Len(textorep) < 12
				textorep = " " & textorep
			Loop

			Do While Len(texto5) < 15
				texto5 = " " & texto5
			Loop

			Do While Len(texto4) < 12
				texto4 = " " & texto4
			Loop


			linea = texto7 + " " + texto2 + " " + texto8 + " " + linesup + " " + lineinf + " " + textorep + " " + texto5 + " " + texto4
			PrintLine(numfich, linea)
		Next i
		' The footer is written even when no records were output.
		linea = "# fin de fichero ----------------------------------"
		PrintLine(numfich, linea)
		FileClose(numfich) 'cierra fichero de salida

		mensaje(textoinfo, "A", textocab, respuesta)

	End Sub

End Module
