Imports System.Math
Imports System.Double

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form


    'procedente de la lectura del archivo planta.dip tras los datos de cabecera 
    Private Sub entra_planta_PROTOPO()

        Dim i, k, kk, kko, c As Integer
        Dim bail1, bail2, bail3, bail4, bail5, bail6 As Double
        Dim radioant, paramant, radiosig, paramsig As Double
        Dim l1, l2 As Double
        Dim frase, dato As String
        Dim letra1 As String
        Dim nomplanta As String
        Dim asci, ee As Integer
        Dim longi, posi, p0 As Double
        Dim primera, longreg As Integer
        Dim fichero1, fichero2 As Integer
        Dim regplanta As regismedioplanta

        'entrada del archivo inicial de planta
        If Checkplanta.Checked And Trim(nomplantatot) <> "" Then
            Dim vector(30) As String
            Try
            'identificacion del formato
            nomplanta = Trim(nomplantatot)
            ' The format is chosen by the last three characters of the name, in any case. A name
            ' ending in neither ASC nor PLT writes no records and loads nothing.
            If UCase(Mid(nomplanta, Len(nomplanta) - 2, 3)) = "ASC" Then
                'entrada del archivo inicial de planta en formato asc
                fichero1 = FreeFile()
                FileOpen(fichero1, nomplantatot, OpenMode.Input)
                ' Every record in the random working file has this length, so records can be read
                ' and rewritten by number.
                longreg = Len(regplanta)
                'procedimiento provocado por la necesidad de que el archivo de trabajo de planta sea random
                'se genera el archivo intermedio
                fichero2 = FreeFile()
                FileOpen(fichero2, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
                regplanta.ppk = 9 ' esto lo identificaremos como el el asc 
                ' Record 1 holds only the header. primera starts at 3 and goes up before each
                ' write, so elements start at record 4.
                FilePut(fichero2, regplanta, 1)
                primera = 3
                While True
                    For c = 1 To 7
                        vector(c) = ""
                    Next c
                    c = 0
                    Do While Not EOF(fichero1)
                        'entrada a intermedio
                        frase = LineInput(fichero1)
                        ' Only lines that start with "A(" carry data. Seven of them in a row make
                        ' one element: pk, X, Y, azimuth, radius, parameter and type.
                        If Mid(frase, 1, 2) = "A(" Then
                            c = c + 1
                            cadenatext = Trim(frase)
                            halla_dato()
                            vector(c) = Trim(cadenatext)
                            If c = 1 Then
                                p0 = Val(vector(1))
                                ' ee stays 1 while a group of seven has started but is not
                                ' complete. p0 keeps the first value of that group.
                                ee = 1 ' marca para el primer elemento; k de tipo x inicial;para el caso que sea en la espiral de 2 o mas elementos no computa el este punto en el archivo intermedio

                            End If

                            If c = 7 Then  'esto indica que se ha llenado el vector para el elemento completo
                                bail1 = Val(vector(1))
                                bail2 = Val(vector(2))
                                bail3 = Val(vector(3))
                                bail4 = Val(vector(4))
                                bail5 = Val(vector(5))
                                bail6 = Val(vector(6))
                                posi = Val(vector(7))
                                ' Types 3 and 4 are both stored as 3, so later steps handle only
                                ' one kind of transition curve.
                                If posi = 3 Or posi = 4 Then posi = 3
                                primera = primera + 1
                                regplanta.ppk = bail1
                                regplanta.pxx = bail2
                                regplanta.pyy = bail3
                                regplanta.paz = bail4
                                regplanta.pradio = bail5
                                regplanta.pparam = bail6
                                regplanta.plongi = longi
                                regplanta.ptipo = CInt(posi)
                                FilePut(fichero2, regplanta, primera)
                                ee = 0
                                ' This goes back to the outer loop, which clears vector and c for
                                ' the next group of seven. Reading goes on from the next line of
                                ' the file.
                                Continue While
                            End If
                        End If
                    Loop
                    ' This is reached only at end of file.
                    Exit While
                End While
                ' The file ended inside a group, so that group's first value is taken as the pk
                ' where the alignment ends. It is written as one more record with every other
                ' field zero.
                If ee = 1 Then
                    'hay que retocar el primer punto para que se escriba la k poniendo a  cero los ejes y para que se escriba el punto
                    regplanta.ppk = p0
                    regplanta.pxx = 0
                    regplanta.pyy = 0
                    regplanta.paz = 0
                    regplanta.pradio = 0
                    regplanta.pparam = 0
                    regplanta.ptipo = 0
                    regplanta.plongi = 0
                    primera = primera + 1
                    FilePut(fichero2, regplanta, primera)
                End If
                'calcula longitud
                For c = 4 To primera - 1
                    ' Each element's length is the next record's pk minus its own, e.g. 1250.5 -
                    ' 1100 = 150.5. The last record is not given a length here.
                    FileGet(fichero2, regplanta, c + 1)
                    p0 = regplanta.ppk
                    FileGet(fichero2, regplanta, c)
                    bail1 = regplanta.ppk
                    longi = p0 - bail1
                    regplanta.plongi = longi
                    FilePut(fichero2, regplanta, c)
                Next c
                If ee = 1 Then
                    ' primera - 1 is the last complete element. Its start point and length go to
                    ' the routine for its type, and the end coordinates it returns in xsal, ysal
                    ' and azsal are written to the closing record.
                    FileGet(fichero2, regplanta, primera - 1)
                    bail1 = regplanta.ppk
                    bail2 = regplanta.pxx
                    bail3 = regplanta.pyy
                    bail4 = regplanta.paz
                    bail5 = regplanta.pradio
                    bail6 = regplanta.pparam
                    longi = regplanta.plongi
                    posi = regplanta.ptipo

                    'aqui en posi se fija el tipo de trazo y se determinan su puntos
                    '********************************************************** estos son los datos para invocar a los planteamientos
                    If posi = 1 Then
                        ' el tipo de trazo anterior era una recta y se conoce el punto final de recta que es el intermedio
                        pktraz = bail1
                        xtraz = bail2
                        ytraz = bail3
                        aztraz = bail4
                        longitraz = longi

                        analiza_recta()
                        'se guardan las coordenadas finales de la planteacion
                        FileGet(fichero2, regplanta, primera)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(fichero2, regplanta, primera)
                    End If
                    If posi = 2 Then
                        ' el tipo de trazo anterior era un arco se conoce el punto final de curva 
                        pktraz = bail1
                        xtraz = bail2
                        ytraz = bail3
                        aztraz = bail4
                        longitraz = longi
                        radiotraz = bail5

                        analiza_circulo()

                        'se guardan las coordenadas finales de la planteacion
                        FileGet(fichero2, regplanta, primera)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(fichero2, regplanta, primera)
                    End If
                    If posi = 3 Then
                        ' el tipo de trazo anterior era una clotoide se conoce el punto final de curva 
                        pktraz = bail1
                        xtraz = bail2
                        ytraz = bail3
                        aztraz = bail4
                        longitraz = longi
                        radiotraz = bail5
                        paramtraz = bail6

                        If c > 1 Then
                            'se guardan los parametros  del tipo de trazo anterior
                            FileGet(fichero2, regplanta, primera - 2)
                            radioanttraz = regplanta.pradio
                            paramanttraz = regplanta.pparam
                            If regplanta.ptipo = 1 Then
                                trazoant = "recta"
                            End If
                            If regplanta.ptipo = 2 Then
                                trazoant = "arco"
                            End If
                            If regplanta.ptipo = 3 Then
                                trazoant = "clotoide"
                            End If
                        Else
                        radioanttraz = radiotraz
                        paramanttraz = 0
                        End If

                        analiza_clotoide()

                        'se guardan las coordenadas finales de la planteacion
                        FileGet(fichero2, regplanta, primera)
                        regplanta.pxx = xsal
                        regplanta.pyy = ysal
                        regplanta.paz = azsal
                        FilePut(fichero2, regplanta, primera)
                    End If
                End If
            End If
            'identificacion del formato ********************************************************************************
            '***********************************************************************************************
            '  en las variables planta se mantine el proceso para el archivo asc y se modifica para el plt
            nomplanta = Trim(nomplantatot)
            If UCase(Mid(nomplanta, Len(nomplanta) - 2, 3)) = "PLT" Then
                'entrada del archivo inicial de planta en formato plt
                fichero1 = FreeFile()
                FileOpen(fichero1, nomplantatot, OpenMode.Input)
                longreg = Len(regplanta)
                'se genera el archivo intermedio
                fichero2 = FreeFile()
                FileOpen(fichero2, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
                regplanta.ppk = 9
                FilePut(fichero2, regplanta, 1)
                primera = 3
                Do
                    'entrada a intermedio
                    frase = LineInput(fichero1)
                    k = k + 1
                    'cargar la cadena frase en las variables bail1 bail2 bail3 bail4 bail5 bail6

                    ' se lee la cadena
                    '  se identifica con el bucle en formato que el separador puede ser coma(,)o blanco(" ")
                    kko = Len(frase)
                    ' A PLT file must start with "*PLT". Otherwise a message is shown, both files
                    ' are closed and nothing is loaded.
                    If k = 1 And Mid(frase, 1, 4) <> "*PLT" Then
                        mensaje(frase9, "A", frase0, respuesta)
                        FileClose(fichero1)
                        FileClose(fichero2)
                        Exit Sub
                    End If
                    If k = 1 And Mid(frase, 1, 4) = "*PLT" Then GoTo salto
                    ' A second line shorter than 41 characters is taken as a header and skipped. A
                    ' longer one is read as data.
                    If k = 2 And kko < 41 Then GoTo salto
                    ' An empty line ends reading, and any lines after it are ignored.
                    If kko = 0 Then Exit Do
                    i = 1 'posic 
                    kk = 0
                    dato = ""
                    For c = 1 To 6
                        vector(c) = ""
                    Next c
                    Do  ' bucle para separar las unidades
                        letra1 = Mid(frase, i, 1) 'letra en consideracion de la posicion i

                        asci = Asc(letra1) ' codigo ascii de la letra1
                        ' A space, a comma or any character with code below 33 separates fields. A
                        ' run of them counts as one separator.
                        If letra1 = " " Or letra1 = "," Or asci < 33 Then ' selecciono un caracter blanco de separación
                            i = i + 1
                            If i <= kko Then
                                GoTo proxbucle
                            End If
                        Else ' selecciono el inicio del dato
                            kk = kk + 1 ' kk ordinal del numero dato
                            Do
                                letra1 = Mid(frase, i, 1) 'letra en consideracion de la posicion i
                                asci = Asc(letra1) ' codigo ascii de la letra1
                                If letra1 = " " Or letra1 = "," Or asci < 33 Then ' fin del dato
                                    dato = ""
                                    GoTo proxbucle
                                End If
                                dato = dato + letra1
                                ' vector(kk) is rewritten after each character, so it always holds
                                ' the field read so far. Only the first six fields are used.
                                vector(kk) = dato
                                i = i + 1
                            Loop While i <= kko
                        End If
                        Exit Do
proxbucle:
                    Loop
                    bail1 = 0
                    bail2 = 0
                    bail3 = 0
                    bail4 = 0
                    bail5 = 0
                    bail6 = 0
                    posi = 0
                    For c = 1 To 6
                        rutpunto(vector(c))
                    Next c
                    bail1 = Val(vector(1))
                    bail2 = Val(vector(2))
                    bail3 = Val(vector(3))
                    bail4 = Val(vector(4))
                    bail5 = Val(vector(5))
                    bail6 = Val(vector(6))

                    ' The type and length are not known yet. The passes below fill them in.
                    primera = primera + 1
                    regplanta.ppk = bail1
                    regplanta.pxx = bail2
                    regplanta.pyy = bail3
                    regplanta.paz = bail4
                    regplanta.pradio = bail5
                    regplanta.pparam = bail6
                    FilePut(fichero2, regplanta, primera)
salto:
                Loop While Not EOF(fichero1)
                'calculos para el trazado de planta 
                'calcula longitud
                For c = 4 To primera
                    FileGet(fichero2, regplanta, c)
                    bail1 = regplanta.ppk
                    bail2 = regplanta.pxx
                    bail3 = regplanta.pyy
                    bail4 = regplanta.paz
                    bail5 = regplanta.pradio
                    bail6 = regplanta.pparam
                    posi = regplanta.ptipo
                    ' The last element has no following pk, so its length is set to 0.
                    If c <> primera Then
                        FileGet(fichero2, regplanta, c + 1)
                        p0 = regplanta.ppk
                        longi = p0 - bail1
                        ' para dar longitud desconocida de la clotoide en los casos que se necesite calcularla
                    End If
                    If c = primera Then
                        longi = 0
                    End If
                    FileGet(fichero2, regplanta, c)
                    regplanta.plongi = longi
                    FilePut(fichero2, regplanta, c)
                Next c

                ' Each element except the last takes the radius and parameter of the record after
                ' it, so a line's values end up on the element before it.
                For c = 4 To primera - 1
                    FileGet(fichero2, regplanta, c - 1)
                    radioant = regplanta.pradio
                    paramant = regplanta.pparam
                    FileGet(fichero2, regplanta, c + 1)
                    radiosig = regplanta.pradio
                    paramsig = regplanta.pparam
                    FileGet(fichero2, regplanta, c)
                    bail5 = regplanta.pradio
                    bail6 = regplanta.pparam
                    bail5 = radiosig    'nota en la proxima instruccion se exigen dos clotoides (una de saluda y otra de entrada ) iguales

                    bail6 = paramsig
                    regplanta.pradio = bail5
                    regplanta.pparam = bail6
                    FilePut(fichero2, regplanta, c)
                Next c
                For c = 4 To primera - 1
                    FileGet(fichero2, regplanta, c - 1)
                    radioant = regplanta.pradio
                    paramant = regplanta.pparam
                    FileGet(fichero2, regplanta, c + 1)
                    radiosig = regplanta.pradio
                    paramsig = regplanta.pparam
                    ' From its own values, an element is a straight (1) when radius and parameter
                    ' are both 0, an arc (2) when only the radius is set, and a transition curve
                    ' (3) whenever the parameter is set.
                    FileGet(fichero2, regplanta, c)
                    bail5 = regplanta.pradio
                    bail6 = regplanta.pparam
                    longi = regplanta.plongi
                    'fijar el trazo 

                    If bail5 = 0 And bail6 = 0 Then posi = 1
                    If bail5 <> 0 And bail6 = 0 Then posi = 2
                    If bail6 <> 0 Then posi = 3
                    ' A transition curve between a straight and an arc takes the radius of the arc
                    ' that follows. The next line covers the opposite order.
                    If paramant = 0 And radioant = 0 And bail6 <> 0 And paramsig = 0 And radiosig <> 0 Then bail5 = radiosig
                    If paramant = 0 And radioant <> 0 And bail6 <> 0 And paramsig = 0 And radiosig = 0 Then bail5 = radioant

                    ' For a transition curve between two arcs, the two radii decide which one it
                    ' takes.
                    If bail6 <> 0 And paramant = 0 And radioant <> 0 And paramsig = 0 And radiosig <> 0 Then
                        ' When both arcs turn the same way, it takes the smaller absolute radius,
                        ' that of the sharper arc.
                        If radioant > 0 And radiosig > 0 Or radioant < 0 And radiosig < 0 Then
                            If Abs(radioant) < Abs(radiosig) Then bail5 = radioant Else bail5 = radiosig
                        End If
                        If radioant > 0 And radiosig < 0 Or radioant < 0 And radiosig > 0 Then
                            ' When the arcs turn opposite ways, the arc whose A²/R lies within
                            ' 0.01 of longi is chosen. For example, A = 60 and R = 120 give 30.
                            l1 = Abs(bail6 ^ 2 / radioant)
                            l2 = Abs(bail6 ^ 2 / radiosig)
                            If l1 - 0.01 < longi And longi < l1 + 0.01 Then bail5 = radioant
                            If l2 - 0.01 < longi And longi < l2 + 0.01 Then bail5 = radiosig

                        End If
                    End If
                    ' Next to another transition curve, it takes the radius of the arc on its
                    ' other side. These two rules run last, so they override the ones above.
                    If paramant = 0 And radioant <> 0 And bail6 <> 0 And paramsig <> 0 Then bail5 = radioant
                    If paramant <> 0 And bail6 <> 0 And paramsig = 0 And radiosig <> 0 Then bail5 = radiosig

                    regplanta.pradio = bail5
                    regplanta.ptipo = CInt(posi)
                    FilePut(fichero2, regplanta, c)
                Next c
            End If
            'elementos de planta**************************************************************************************
            '******************************************************************************************
            'se organiza la generación de puntoa(elementoz) para la planta segun el formato para  todos el resto de tipos
            '*las coordenadas y karm(longitud) 
            '**************************************************************************************es interesante mantener este mecanismo para todas los elementos de planta
            If primera > 4 Then
                ' toteje counts the elements loaded into alist.
                toteje = 0
                For c = 4 To primera
                    ' fileget llena las variables de cada registro
                    FileGet(fichero2, regplanta, c)
                    bail1 = regplanta.ppk
                    bail2 = regplanta.pxx
                    bail3 = regplanta.pyy
                    bail4 = regplanta.paz
                    bail5 = regplanta.pradio
                    bail6 = regplanta.pparam
                    longi = regplanta.plongi
                    posi = regplanta.ptipo
                    ' A length still zero is worked out again from the next pk. The last element
                    ' always gets 0.
                    If c <> primera And longi = 0 Then
                        FileGet(fichero2, regplanta, c + 1)
                        p0 = regplanta.ppk
                        longi = p0 - bail1
                    End If
                    If c = primera Then
                        longi = 0
                    End If
                    'se usa mantine el nombre de toteje, porque su uso en el script de extracción de datos es este.
                    'es mucho mas razonable llamarle toteje que totpk que los coige el reporter.

                    toteje = toteje + 1
                    'se ajustan las variables de salida de tramo en las estructuras de datos espe y de archivo planta, para que control del programa
                    'pueda llegar hasta el datagrid.
                    elemento.protipo = CInt(posi)
                    elemento.propk = bail1
                    elemento.proX = bail2
                    elemento.proY = bail3
                    ' The file has no elevation or arc centre, so these are set to 0.
                    elemento.proZ = 0
                    elemento.proAz = bail4
                    elemento.prolongitud = longi
                    elemento.proradio = bail5
                    elemento.proparam = bail6
                    elemento.proxcentro = 0
                    elemento.proycentro = 0
                    alist.Add(elemento)

                Next c
            End If
            ' se cierra archivos 
            FileClose(fichero1)
            FileClose(fichero2)
            Catch
                If fichero1 <> 0 Then FileClose(fichero1)
                If fichero2 <> 0 Then FileClose(fichero2)
                Throw
            End Try
        End If
        '***************************************************************************************************************
    End Sub

End Class
