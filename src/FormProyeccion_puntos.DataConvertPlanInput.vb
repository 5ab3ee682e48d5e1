Partial Public Class FormProyeccion_puntos
    Inherits Form


    Private Sub entra_planta_DATACONVERT()
        Dim registro As New regismedioplanta, i As Integer, rest As Double
        Dim extraer(20) As String, caracter As String
        Dim cadena As String, lencad As Integer, dig As Integer
        Dim xl As Double, yl As Double, longil As Double, angel As Double, longi As Double
        Dim jdt As Integer
        Dim proparam22 As Double
        Dim cadena1 As String, tipodt As Integer, filein As Integer
        Dim filep2 As Integer, dtae As Integer, numdt() As Integer
        Dim lenreg As Integer, dt As Integer, caract As Integer

        ' An empty or blank plant file name shows a message, sets finalizar and leaves before any
        ' file is opened, so callers can check finalizar to stop further work.
        If Trim(nomplantatot) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        filein = FreeFile()
        FileOpen(filein, nomplantatot, OpenMode.Input)
        lenreg = Len(registro)
        filep2 = FreeFile()
        ' The random-access file uses Len(registro) as its record length, so each FilePut and
        ' FileGet slot holds exactly one regismedioplanta record.
        FileOpen(filep2, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lenreg)
        ' Record 1 is written with ppk 9. Data records start at slot 4 because dtae begins at 3
        ' and is raised before each write, so slots 2 and 3 are never filled here.
        registro.ppk = 9
        FilePut(filep2, registro, 1)    ' pone caracteristica mal para guardar plano inicio
        dtae = 3
        dt = 0
        alist.Clear()
        Do
            cadena = LineInput(filein)
            dt = dt + 1
            ' The first two lines of the input file are read and skipped as a header.
            If dt = 1 Or dt = 2 Then Continue Do
            lencad = Len(cadena)
            i = 1
            dig = 0
            cadena1 = ""
            Do
                caracter = Mid(cadena, i, 1)    'aislar digitos
                caract = Asc(caracter)
                ' Spaces, commas and any character with code below 33 separate words. They only
                ' advance i, and the loop ends once i passes the line length.
                If caracter = " " Or caracter = "," Or caract < 33 Then
                    i = i + 1
                    If i <= lencad Then Continue Do
                Else
                    dig = dig + 1
' This label collects one word character by character into extraer(dig). On a separator it clears
' cadena1 and restarts the outer loop without moving i, so the separator branch then steps over
' it.
Ihg1:                       'rutina para obtener las palabras de cada linea
                    caracter = Mid(cadena, i, 1)
                    caract = Asc(caracter)
                    If caracter = " " Or caracter = "," Or caract < 33 Then
                        cadena1 = ""
                        Continue Do
                    End If
                    cadena1 = cadena1 & caracter
                    extraer(dig) = cadena1
                    i = i + 1
                    If i <= lencad Then GoTo Ihg1
                End If

                Exit Do

            Loop


            rest = 0
            xl = 0
            yl = 0
            longi = 0
            angel = 0
            proparam22 = 0


            ' Words 1 to 6 each pass through rutina_punto by way of the shared palabra variable.
            ' Words 7 and 8 go to Val as read.
            For jdt = 1 To 6
                palabra = extraer(jdt)
                rutina_punto()
                extraer(jdt) = palabra     ' pasar a decimal los numeros del archivo original
            Next jdt

            ' Any keyword other than rec, cir or clo gives type 5. For example, "cir" is first set
            ' to 5 by this line and then to 2 by the next.
            If Trim(extraer(1)) = "rec" Then tipodt = 1 Else tipodt = 5
            If Trim(extraer(1)) = "cir" Then tipodt = 2
            If Trim(extraer(1)) = "clo" Then tipodt = 3


            rest = Val(extraer(2))
            xl = Val(extraer(3))
            yl = Val(extraer(4))
            longi = Val(extraer(5))           'carga el azimuth del elemento
            longil = Val(extraer(6))   'carga la longitud del medio
            angel = Val(extraer(7))
            proparam22 = Val(extraer(8))
            ' A line with negative ppk is dropped unless its keyword is "p.f". Nothing is written
            ' and dtae keeps its value.
            If Trim(extraer(1)) <> "p.f" And rest < 0 Then Continue Do 'no cargar si no es pozo-filtro y ppk es menor que cero

            dtae = dtae + 1

            registro.ppk = rest      'ordena el registro del elemento
            registro.pxx = xl
            registro.pyy = yl
            registro.paz = longi  ' azimuth
            registro.pradio = angel
            registro.pparam = proparam22
            registro.plongi = longil
            registro.ptipo = tipodt

            FilePut(filep2, registro, dtae)     ' pone dato en el archivo binario

        Loop While Not EOF(filein)

        ' Projection needs at least two data records, that is dtae of 5 or more.
        If dtae > 4 Then       ' proyectar al plano
            toteje = 0
            For jdt = 4 To dtae      ' inicia en el cuarto registro para que el plano
                'inicial sea reportado

                FileGet(filep2, registro, jdt)   ' lee el registro del archivo binario

                rest = registro.ppk   ' extrae del programa el registro
                xl = registro.pxx
                yl = registro.pyy
                longi = registro.paz
                angel = registro.pradio
                proparam22 = registro.pparam
                longil = registro.plongi
                tipodt = registro.ptipo

                ' Records with zero length are skipped unless they are the last one.
                If jdt <> dtae And longil = 0 Then Continue For 'solo el plano final puede llevar
                'longitud cero

                If jdt = dtae Then      ' plano de fin de datos
                    longil = 0
                    tipodt = 0
                End If

                ' toteje counts the elements added to alist.
                toteje = toteje + 1

                elemento.protipo = tipodt
                elemento.propk = rest
                elemento.proX = xl
                elemento.proY = yl
                elemento.proZ = 0
                elemento.proAz = longi   '  azimuth
                elemento.prolongitud = longil
                elemento.proradio = angel
                elemento.proparam = proparam22
                elemento.proX2 = 0
                elemento.proY2 = 0
                elemento.proxcentro = 0
                elemento.proycentro = 0
                elemento.proM = 0
                elemento.proN = 0
                elemento.proAzperpen1 = 0
                elemento.proAzperpen2 = 0


                alist.Add(elemento)
            Next jdt
        End If

        ' FileClose takes an array of file numbers, so each handle is wrapped in a one-element
        ' array.
        ReDim numdt(0)
        numdt(0) = filein
        FileClose(numdt)
        ReDim numdt(0)
        numdt(0) = filep2
        FileClose(numdt)
    End Sub


End Class
