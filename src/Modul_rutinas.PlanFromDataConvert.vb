' Converts a comma- or space-separated plan text file into fixed-length records in a random-access
' file. Each data line is split into up to ten tokens and normalised through rutina_punto. The
' first token selects the type code, and the next seven fill numeric fields. Record 1 is a header,
' and data records are written from record 4 onward. On failure, both files are closed and the
' error text is returned in sserror.
Option Strict Off
Option Explicit On
Partial Module Modul_rutinas
	'***************************************************************************
	Public Sub converplan_de_DATACONVERT(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)
		Dim registro As regismedioplanta
		Dim tipoplan As Integer
		Dim clavef As New Crypt_nuevo
		Dim ycod, linea, coma As Integer
		Dim ccc(10) As String
		Dim mensaje1 As String
		Dim simb As String
		Dim acumula As String
		Dim i, n, k As Integer
		Dim frase0, frase24, frase29 As String
        Dim errores, col, fild, xk, boton, colic As Integer
        Dim variable7 As String
        Dim j, longi, col1, fune As Integer
		Dim pi As Double
		Dim x As Double
		pi = 3.1415926535
		On Error GoTo error1
		frase0 = leeretiqueta("conver_ejes", "frase0")
		frase24 = leeretiqueta("conver_ejes", "frase24")
		frase29 = leeretiqueta("conver_ejes", "frase29")
		fune = FreeFile
		FileOpen(fune, fichPlan, OpenMode.Input)
		xk = Len(registro)
		col1 = FreeFile
		' The record length is taken from registro's size before xk is reused for character codes.
		FileOpen(col1, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , xk)
		registro.ppk = 9
		FilePut(col1, registro, 1)
		' linea is incremented before each write, so the first data record lands at record 4.
		linea = 3
		k = 0
        j = 0
        fild = 0
        colic = 0
		Do While Not EOF(fune)
			variable7 = LineInput(fune)
			colic = colic + 1
			' The first two input lines are always skipped.
			If colic < 3 Then
				GoTo sigue
			End If
			longi = Len(variable7)
			If longi = 0 Then
				GoTo sigue
			End If
			col = 1
			coma = 0
            acumula = ""
recorre_todos: 
            simb = Mid(variable7, col, 1)
            xk = Asc(simb)
            ' Spaces, commas and any character below code 33 separate tokens, and a run of them
            ' counts as one separator.
            If simb = " " Or simb = "," Or xk < 33 Then
                col = col + 1
            Else
                coma = coma + 1
recorre_palab: 
                simb = Mid(variable7, col, 1)
                xk = Asc(simb)
                If simb = " " Or simb = "," Or xk < 33 Then
                    acumula = ""
                    GoTo recorre_todos
                End If
                acumula = acumula & simb
                ' An eleventh token indexes past ccc(10) and raises error 9, which the handler
                ' reports.
                ccc(coma) = acumula
                col = col + 1
                If col <= longi Then
                    GoTo recorre_palab
                End If
            End If
            If col <= longi Then
                GoTo recorre_todos
            End If
			For i = 1 To 10
				palabra = ccc(i)
				' rutina_punto reads and rewrites the shared palabra variable, so each token
				' passes through it.
				rutina_punto()
				ccc(i) = palabra
			Next 
			tipoplan = 0
			' For example, "rec,5 10 20" gives type 1, ppk 5, pxx 10, pyy 20, and zero for the
			' rest.
			If Trim(ccc(1)) = "rec" Then
				tipoplan = 1
			End If
			If Trim(ccc(1)) = "cir" Then
				tipoplan = 2
			End If
			If Trim(ccc(1)) = "clo" Then
				tipoplan = 3
			End If
			registro.ptipo = tipoplan
			registro.ppk = Val(ccc(2))
			registro.pxx = Val(ccc(3))
			registro.pyy = Val(ccc(4))
			registro.paz = Val(ccc(5))
			registro.plongi = Val(ccc(6))
			registro.pradio = Val(ccc(7))
			registro.pparam = Val(ccc(8))
			linea = linea + 1
			FilePut(col1, registro, linea)
			For i = 1 To 10
				' Clearing the tokens keeps a short line from inheriting values from the previous
				' line.
				ccc(i) = ""
			Next 
sigue: 
		Loop 
		FileClose(fune)
		FileClose(col1)
		' This is the last record number, not the count of lines read.
		totinterPlan = linea
		sserror = ""
		Exit Sub
error1: 
		errores = Err.Number
		sserror = Err.Description
		totinterPlan = 0
		If fune <> 0 Then
			FileClose(fune)
		End If
		If col1 <> 0 Then
			FileClose(col1)
		End If
		If errores = 9 Then
			mensaje(frase24, "A", frase0, respuesta)
		End If
	End Sub
End Module
