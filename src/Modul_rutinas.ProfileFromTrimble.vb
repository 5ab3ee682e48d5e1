' Converts the vertical alignment in a Trimble .RXL or .TXL road or tunnel file into fixed-length
' records in a random-access intermediate file. It first checks that the file holds a road or
' tunnel tag, then reads each vertical point and parabola into one record, starting at record 4.
' Later passes over those records fill in the end grades, give each element its start and end pk,
' and set the sign of each curve's akv. The caller receives the last record number and an error
' text, and the shared finalizar flag is set when the conversion cannot go on.
Imports System.IO.File
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Management

Partial Module Modul_rutinas

    ''' <summary>
    ''' fichinterAlza is opened in random mode, so records are written by number; totinterAlza and
    ''' sserror carry the result back to the caller.
    ''' </summary>
    Public Sub converalza_de_TRIMBLE(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        'convierte los alzados de un fichero Trimble (.RXL / .TXL) a registros de alzado en el fichero intermedio

        Dim uu As Integer, ee As Integer  'punteros de ficheros
        Dim i As Integer, x2 As String, x3 As String, longreg As Integer
        Dim errornumero As Integer
        Dim frase0 As String, frase24 As String, frase29 As String, frase56 As String, x11 As String
        Dim kk0 As Double, nn0 As String, v1 As String, sentido1 As String, k1 As String
        Dim vertices As Integer, x5541 As String, cota As Double
        Dim kvant As Double, longitud As Double, longant As Double, longsig As Double
        Dim locali As String, textoextra As String, k3 As String, pk1 As String
        Dim textoextra2 As String, enlace As String
        Dim i2real As Integer
        Dim pkinitram As Double, pkfintram As Double, pkaux1 As Double, pkaux2 As Double
        Dim pkant As Double, pkfinant As Double, pksig As Double, pkinicio As Double
        Dim elem0 As regismedioAlza
        Dim b0 As Boolean, apenavion As Double
        Dim apensal As Double, penentra As Double, pensale As Double
        elem0 = New regismedioAlza
        ' Every runtime error from here on jumps to the handler at 14464, which closes any open
        ' file numbers.
        On Error GoTo 14464
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase24 = leeretiqueta("conver_ejes", "frase24")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        frase56 = leeretiqueta("conver_ejes", "frase56")
        nn0 = Trim(fichAlza)
        ' Mid takes the last three characters and UCase makes the test case-insensitive. Any other
        ' extension skips the conversion and leaves i2real at 0, which the check further down
        ' reports with frase29.
        If UCase(Mid(nn0, Len(nn0) - 2, 3)) = "RXL" Or UCase(Mid(nn0, Len(nn0) - 2, 3)) = "TXL" Then
            'comprueba que el fichero .RXL / .TXL contiene una carretera o un túnel
            uu = FreeFile()
            FileOpen(uu, fichAlza, OpenMode.Input)
            Do While Not EOF(uu)
                x2 = LineInput(uu)
                ' CompareMethod.Text makes InStr ignore case. The first matching line closes the
                ' file and jumps to 1060, which reopens it from the start.
                If InStr(1, x2, "<TrimbleRoad", CompareMethod.Text) <> 0 Or InStr(1, x2, "<TrimbleTunnel", CompareMethod.Text) <> 0 Then
                    FileClose(uu)
                    GoTo 1060
                End If
            Loop
            FileClose(uu)
            ' A file with neither tag shows frase56, sets finalizar and leaves without creating
            ' records.
            mensaje(frase56, "A", frase0, respuesta)
            finalizar = True
            GoTo 4444
1060:
            ' NUEVO PROGRAMA
            uu = FreeFile()
            FileOpen(uu, fichAlza, OpenMode.Input)
            longreg = Len(elem0)
            ee = FreeFile()
            ' The record length equals the size of regismedioAlza, so FileGet and FilePut can
            ' reach any record by number in the later passes.
            FileOpen(ee, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , longreg)
            ' Record 1 holds the marker 9 and records 2 and 3 are not written here. Starting
            ' i2real at 3 puts the first element in record 4, and i2real always holds the last
            ' record written.
            elem0.apk = 9
            FilePut(ee, elem0, 1)
            i2real = 3
            vertices = 0
            kk0 = 0
            Do While Not EOF(uu)
                x2 = LineInput(uu)
                If InStr(1, x2, "<VerticalAlignment>", CompareMethod.Text) <> 0 Then  'encontrado inicio del alzado
                    b0 = True
                End If
                ' This inner loop reads lines until the closing tag or the end of file. A second
                ' VerticalAlignment block would append its elements after the first.
                Do While b0
                    If Not EOF(uu) Then
                        x2 = LineInput(uu)
                    Else
                        b0 = False
                        GoTo 112
                    End If
                    If InStr(1, x2, "<VerticalPoint>", CompareMethod.Text) <> 0 Then  'encontrado vértice del alzado
                        'leer los valores generales del vertice
                        x11 = "" : v1 = "" : sentido1 = "" : enlace = "" : locali = "" : k1 = ""
                        pk1 = "" : x3 = "" : x5541 = "" : textoextra = "" : k3 = "" : textoextra2 = ""
                        ' The helper receives uu and the current line, so it can read the point's
                        ' remaining lines itself. Its outputs become apk, acota, apenentra and
                        ' apensale through Val, which gives 0 for empty or non-numeric text.
                        procesa_verticeRXL(uu, x2, x11, v1, enlace, locali)
                        i2real = i2real + 1
                        elem0.apk = Val(x11)
                        elem0.acota = Val(v1)
                        elem0.akv = 0
                        elem0.alongi = 0
                        elem0.apenentra = Val(enlace)
                        elem0.apensale = Val(locali)
                        elem0.apkinitram = 0
                        elem0.apkfintram = 0
                        elem0.columna1 = ""
                        elem0.columna2 = ""
                        elem0.columna3 = ""
                        elem0.columna6 = ""
                        FilePut(ee, elem0, i2real)
                    End If
                    If InStr(1, x2, "<VerticalParabola>", CompareMethod.Text) <> 0 Then  'encontrado acuerdo parabólico
                        'leer los valores generales del acuerdo
                        x11 = "" : v1 = "" : sentido1 = "" : enlace = "" : locali = "" : k1 = ""
                        pk1 = "" : x3 = "" : x5541 = "" : textoextra = "" : k3 = "" : textoextra2 = ""
                        procesa_acuerdoRXL(uu, x2, x11, v1, sentido1, enlace, locali, k1)
                        i2real = i2real + 1
                        elem0.apk = Val(x11)
                        elem0.acota = Val(v1)
                        ' For example, k1 "25.5" gives akv 2550. A curve's alongi comes from
                        ' sentido1, while points keep alongi 0, which the later passes use to tell
                        ' points from curves.
                        elem0.akv = Val(k1) * 100
                        elem0.alongi = Val(sentido1)
                        elem0.apenentra = Val(enlace)
                        elem0.apensale = Val(locali)
                        elem0.apkinitram = 0
                        elem0.apkfintram = 0
                        elem0.columna1 = ""
                        elem0.columna2 = ""
                        elem0.columna3 = ""
                        elem0.columna6 = ""
                        FilePut(ee, elem0, i2real)
                    End If
                    If InStr(1, x2, "</VerticalAlignment>", CompareMethod.Text) <> 0 Then  'encontrado fin del alzado
                        b0 = False
                    End If
112:
                Loop
            Loop
446:
            'actualizar datos de penultimo 
            FileGet(ee, elem0, 5)
            ' The first element takes record 5's apenentra as its apensale, and the last takes the
            ' previous record's apensale as its apenentra. For example, record 5 with apenentra
            ' 2.5 gives record 4 apensale 2.5.
            apenavion = elem0.apenentra
            FileGet(ee, elem0, 4)
            elem0.apensale = apenavion
            FilePut(ee, elem0, 4)
            FileGet(ee, elem0, i2real - 1)
            apensal = elem0.apensale
            FileGet(ee, elem0, i2real)
            elem0.apenentra = apensal
            FilePut(ee, elem0, i2real)
448:
            ' Each element gets a segment. A curve runs from pk − L/2 to pk + L/2, so pk 1000 with
            ' length 200 gives 900 to 1100. A point starts where the previous curve ends, or at
            ' its own pk, where the previous point's segment ends. It ends where the next curve
            ' starts, or at the next point's pk.
            For i = 4 To i2real - 1
                If i > 4 Then
                    FileGet(ee, elem0, i - 1)
                    pkant = elem0.apk
                    longant = elem0.alongi
                    pkfinant = elem0.apkfintram
                End If
                FileGet(ee, elem0, i + 1)
                pksig = elem0.apk
                longsig = elem0.alongi
                FileGet(ee, elem0, i - 1)
                pkant = elem0.apk
                longant = elem0.alongi
                FileGet(ee, elem0, i)
                pkaux2 = elem0.apk
                cota = elem0.acota
                longitud = elem0.alongi
                ' The first element always starts at its own pk, even when it has a length, and
                ' ends where the next element starts.
                If i = 4 Then
                    pkinitram = pkaux2
                    If longsig = 0 Then pkaux1 = pksig
                    If longsig <> 0 Then pkaux1 = pksig - longsig / 2
                End If
                If i <> 4 Then
                    If longitud = 0 Then
                        If longant = 0 Then pkinitram = pkaux2
                        If longant <> 0 Then pkinitram = pkant + longant / 2
                        If longsig = 0 Then pkaux1 = pksig
                        If longsig <> 0 Then pkaux1 = pksig - longsig / 2
                    End If
                    If longitud <> 0 Then
                        pkinitram = pkaux2 - longitud / 2
                        pkaux1 = pkaux2 + longitud / 2
                    End If
                End If
                FileGet(ee, elem0, i)
                'terminar la generación de los elementos de pk, rasantes, acuerdos y cotas, agregar los pk de inicio y final de tramo
                elem0.apkinitram = pkinitram
                elem0.apkfintram = pkaux1
                FilePut(ee, elem0, i)
            Next i
            ' pkaux1 still holds the end of the penultimate segment, so the last element runs from
            ' there to its own pk. For example, a curve at pk 1000 with length 200 ends at 1100,
            ' and a last point at pk 1500 then spans 1100 to 1500.
            FileGet(ee, elem0, i2real)
            elem0.apkinitram = pkaux1
            elem0.apkfintram = elem0.apk
            FilePut(ee, elem0, i2real)
            For i = 4 To i2real
                FileGet(ee, elem0, i)
                kvant = elem0.akv
                penentra = elem0.apenentra
                pensale = elem0.apensale
                longitud = elem0.alongi
                If longitud <> 0 Then
                    ' And binds tighter than Or, so akv flips when it is negative while the grade
                    ' rises or positive while it falls. For example, akv -2000 with apenentra -1
                    ' and apensale 2 gives a difference of 3 and becomes 2000. A zero difference
                    ' leaves akv as it is.
                    If kvant < 0 And pensale - penentra > 0 Or kvant > 0 And pensale - penentra < 0 Then
                        elem0.akv = -kvant
                        FilePut(ee, elem0, i)
                    End If
                End If
            Next
        End If
        ' i2real must reach at least 5, meaning two elements in records 4 and 5, for the
        ' conversion to count.
        If i2real <= 4 Then
            mensaje(frase29, "A", frase0, respuesta)
            'mostrar mensaje: imposible continuar la transformación 
            finalizar = True
            GoTo 4444
        End If
        ' LISTAR EL NUEVO CONTENIDO ARRAY
        If i2real > 4 Then
            For i = 4 To i2real
                FileGet(ee, elem0, i)
                pkaux2 = elem0.apk
                cota = elem0.acota
                longitud = elem0.alongi
                penentra = elem0.apenentra
                pensale = elem0.apensale
                pkinicio = elem0.apkinitram
                pkfintram = elem0.apkfintram
                kvant = elem0.akv
            Next
        End If
4444:
        If uu <> 0 Then FileClose(uu)
        If ee <> 0 Then FileClose(ee)
        ' The returned value includes the three leading records, so six elements give 9.
        totinterAlza = i2real
        sserror = ""
        Exit Sub
14464:
        ' Only error 9 shows a message. Other errors return their description in sserror.
        errornumero = Err.Number
        ' Error 9 is the runtime's subscript-out-of-range error. In that case totinterAlza and
        ' sserror keep whatever values the caller passed in.
        If errornumero = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            totinterAlza = 0
            sserror = Err.Description
        End If
        If uu <> 0 Then FileClose(uu)
        If ee <> 0 Then FileClose(ee)
    End Sub

End Module
