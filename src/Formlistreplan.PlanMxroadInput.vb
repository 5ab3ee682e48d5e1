Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    'DECLARACIONES VARIABLES LOCALES

#Region "METODOS DE LOS BOTONES"

    Private Sub entra_planta_MXROAD()
        'RUTINA PARA ENTRAR LEER TOPO
        Dim regismedio As regismedioplanta
        Dim dirorigentot As String
        Dim i, filesCSV, jausencias, fileinter, longitudlineacsv As Integer
        Dim elemento(11), linea, palabra As String
        Dim pk, xx, yy, az, interlong As Double
        Dim jini, adi, longilinea, contaprimerpunto As Integer
        Dim indic As Integer
        Dim pktope As Integer
        Dim zmed, radioval, interm As Double
        Dim tipo As Double
        Dim pksol, pkpunto As Double
        Dim pp, qq As Double
        Dim tipoele As String
        Dim letrani As String
        Dim pktexto As String
        Dim rad1, rad2, type2, dist, mm, rmenor, dist1rect As Double
        Dim type1 As Integer

        'RUTINA PARA ENTRAR venta y leer el top
        If Trim(nomorigentot) = "" Then
            ' An empty source name stops the routine before any file is opened.
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            dirorigentot = nomorigentot
        End If
        filesCSV = FreeFile()
        FileOpen(filesCSV, dirorigentot, OpenMode.Input)

        longitudlineacsv = Len(regismedio)
        fileinter = FreeFile()
        ' Random-access file with a fixed record length of Len(regismedio), so each record number
        ' addresses exactly one point and records can be reread and rewritten in place.
        FileOpen(fileinter, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longitudlineacsv)
        regismedio.ppk = 9
        FilePut(fileinter, regismedio, 1)

        ' Records 1 to 3 are kept out of the point data. The first point goes to record 4, so
        ' contaprimerpunto ends as the record number of the last point and every later loop starts
        ' at 4.
        contaprimerpunto = 3
        jausencias = 0
        linea = ""
        'DO PARA TRABAJAR CON EL FICHERO CSV
        Do
            For i = 1 To 11
                elemento(i) = ""
            Next
            'DOS DO PARA ASIGNAR LAS PALABRAS DE LA LINEA DE TOPO
            linea = LineInput(filesCSV)
            'ESTA PRIMERA LINEA ES PARA QUE NO DE ERROR CONVIERTE PK=NINGUNA PALABRA A 0 (PARA FUTUROS USOS)
            If Val(Mid(linea, 1, 5)) = 0 Then
                'ESTO NO SE HACE NADA ES PARA QUE CONVIERTA AL CONVERSOR DE CADENA EL VALOR 0
                'SI NO LO HACE DA ERROR YA QUE POR DEFECTO MET LA BINARIA Y SI ESTA A 0 NO LA
                'METE

            ElseIf Val(Mid(linea, 1, 5)) = 999 Then
                Exit Do
            Else
                'SINO ES EL FINAL DIM ASIGNAR PALABRAS salen pk,xx,yy,z,hv,az,speed,tipo
                jausencias = jausencias + 1
                longilinea = Len(linea)
                If longilinea = 0 Then Exit Do
                jini = 1
                adi = 0
                palabra = ""
                Do
                    letrani = Mid(linea, jini, 1)
                    indic = Asc(letrani)
                    ' Space, comma and any character below code 33 all separate words. Runs of
                    ' separators produce no empty words.
                    If letrani = " " Or letrani = "," Or indic < 33 Then
                        jini = jini + 1
                        If jini <= longilinea Then
                            GoTo labelsalecuadraletra
                        Else
                            Exit Do
                        End If
                    Else
                        ' adi counts words, so elemento(1..11) receive them in order. Missing
                        ' trailing words stay "" and convert to 0.
                        adi = adi + 1
                    End If
Label_Descoje_Palabra:
                    letrani = Mid(linea, jini, 1)
                    indic = Asc(letrani)
                    If letrani = " " Or letrani = "," Or indic < 33 Then
                        palabra = ""
                        GoTo labelsalecuadraletra
                    Else
                        palabra = palabra + letrani
                        elemento(adi) = palabra
                    End If
                    jini = jini + 1
                    If jini <= longilinea Then GoTo Label_Descoje_Palabra Else Exit Do
labelsalecuadraletra:
                Loop

                'ahora hacemos el do loop para cargar el punto
                pk = 0 : xx = 0 : yy = 0 : az = 0
                radioval = 0 : interm = 0
                tipoele = "" : interlong = 0

                For i = 1 To 11
                    ' Each word is handed to rutina_punto through the shared
                    ' Modul_variables.palabra and read back before conversion. The shared value is
                    ' overwritten on every call.
                    Modul_variables.palabra = elemento(i)
                    Call rutina_punto()
                    elemento(i) = Modul_variables.palabra
                Next
                pktope = Val(elemento(1))
                xx = Val(elemento(2))
                yy = Val(elemento(3))
                zmed = Val(elemento(4))
                pk = Val(elemento(5))
                az = Val(elemento(6))
                radioval = Val(elemento(7))
                pksol = Val(elemento(8))
                pp = Val(elemento(9))
                tipoele = elemento(10)
                qq = Val(elemento(11))
                ' A row with X, Y, Z, chainage and azimuth all zero is neither stored nor counted.
                If xx = 0 And yy = 0 And zmed = 0 And pk = 0 And az = 0 Then
                    jausencias = jausencias - 1
                Else
                    ' Element codes are matched by prefix and an unknown code leaves tipo 0. Later
                    ' tests override earlier ones, so a code matching two groups takes the later
                    ' type.
                    tipo = 0
                    'primero asignar tipo = 1 para todo lo de ST Y PT (alineacion horizontl)
                    '(tambien la alinea pbt recta y uve)
                    If Mid(tipoele, 1, 3) = "PBT" Or Mid(tipoele, 1, 2) = "ST" Or Mid(tipoele, 1, 2) = "PT" Then tipo = 1
                    'devemos hacer condiciones multiples para tipo  PBT, SC, PRC, PC y PCC tipo = 2
                    If Mid(tipoele, 1, 3) = "PBC" Or Mid(tipoele, 1, 2) = "SC" Or Mid(tipoele, 1, 2) = "PC" Or Mid(tipoele, 1, 3) = "PRC" Or Mid(tipoele, 1, 3) = "PCC" Then tipo = 2
                    'ahora devemos hacer condiciones multiples para tipo 3 (saca tambien posible caso 1,5)
                    If Mid(tipoele, 1, 2) = "TS" Or Mid(tipoele, 1, 2) = "CS" Or Mid(tipoele, 1, 2) = "SS" Then tipo = 3

                    contaprimerpunto = contaprimerpunto + 1

                    regismedio.ppk = pk
                    regismedio.pxx = xx
                    regismedio.pyy = yy
                    regismedio.paz = az
                    regismedio.pradio = radioval
                    regismedio.pparam = interm
                    regismedio.ptipo = tipo
                    FilePut(fileinter, regismedio, contaprimerpunto)
                End If
            End If

        Loop Until EOF(filesCSV)
        'NOW DOING CLOTHOID AND CURVATURES
        'FIRST WE PUT LONGITUDS
        For i = 4 To contaprimerpunto
            FileGet(fileinter, regismedio, i)
            pk = regismedio.ppk
            xx = regismedio.pxx
            yy = regismedio.pyy
            az = regismedio.paz
            radioval = regismedio.pradio
            interm = regismedio.pparam
            tipo = regismedio.ptipo
            If i <> contaprimerpunto Then
                FileGet(fileinter, regismedio, i + 1)
                pkpunto = regismedio.ppk
                ' Segment length is the next point's chainage minus this one's, e.g. 150.000 -
                ' 100.000 = 50.000. The last point gets 0.
                interlong = pkpunto - pk
            End If
            If i = contaprimerpunto Then
                interlong = 0
            End If
            FileGet(fileinter, regismedio, i)
            regismedio.plongi = interlong
            FilePut(fileinter, regismedio, i)
        Next
        'NOW DOING CURVATURA Y PARAMETROS
        'SWITCH TYPE -ST -PBC   WITH    -TS
        '             -SC
        'PARA COGER ST-TS-SC HACEMOS EL SIGTE: OPERAR TODO EL PUNTO PERO SWITCHEANDO POR EL NUMERO DE PUNTO:
        'EN EL PRIMERO SE HACE FORMULA DEL ULTIMO PUNTO, EN EL SEGUNDO SE TRATA EL ULTIMO PERO CON LOS DATOS
        'DEL SEGUNDO PUNTO-CONTINUAMOS HASTA EL PENULTIMO QUE ES AL REVES.
        For i = 5 To contaprimerpunto - 1
            FileGet(fileinter, regismedio, i - 1)
            rad1 = regismedio.pradio
            type1 = regismedio.ptipo
            FileGet(fileinter, regismedio, i + 1)
            rad2 = regismedio.pradio
            type2 = regismedio.ptipo
            'para poner ahora el parametro de clotoides
            FileGet(fileinter, regismedio, i)
            radioval = regismedio.pradio
            interm = regismedio.pparam
            tipo = regismedio.ptipo
            interlong = regismedio.plongi
            'se pone radio el de la curva en miles
            'hay que estudiar las 6 soluciones rad,miles
            'miles puede ser:
            'a) 3(ninguno )(todo)   r*longit
            'para ese caso es todo el radio que sera
            'siempre positivo
            'el radio se pasa al medio
            '4(T.S)solo el de las rectas
            'para esos casos sera si es positivo el radio,
            'si hay un cambio sera la distancia en miles
            'del radio de 200 y la clotoide..
            'b) el de la curva grados es el mismo signo y hay
            'cambio de signo en los otros radios, siendo los
            'dos radios >>200 y
            'b2)los dos radios // y los dos >>200
            'hay cambios de signo en los radios r1 y rf
            If type1 = 1 And tipo = 3 And type2 = 2 Then
                ' A spiral between a tangent and a curve gets A = sqrt(|R * L|) using the curve's
                ' radius. R 200 and L 50 give A 100. The sign is dropped so negative radii still
                ' give a real root.
                dist = rad2 * interlong
                If dist < 0 Then
                    dist = dist * -1
                End If
                interm = Math.Sqrt(dist)
                regismedio.pradio = rad2
            End If
            If type1 = 2 And tipo = 3 And type2 = 1 Then
                dist = rad1 * interlong
                If dist < 0 Then
                    dist = dist * -1
                End If
                interm = Math.Sqrt(dist)
                regismedio.pradio = rad1
            End If
            If type1 = 2 And tipo = 3 And type2 = 2 Then
                ' Between two curves, the radius with the smaller absolute value is stored on the
                ' spiral point.
                If Math.Abs(rad1) < Math.Abs(rad2) Then
                    radioval = rad1
                Else
                    radioval = rad2
                End If
                regismedio.pradio = radioval
                'miro si hay o no cambios de signo(1)
                If rad1 < 0 And rad2 < 0 Or rad1 > 0 And rad2 > 0 Then
                    'comprobamos si hay uno con radio menor que r200
                    'con los valores minimos de la curva(con el r200)
                    If Math.Abs(radioval) < Math.Abs(rad2) Then
                        mm = Math.Abs(rad2)
                        rmenor = Math.Abs(radioval)
                        ' Between two curves with radii of the same sign, the spiral runs from the
                        ' smaller radius to the larger: A = sqrt(L * Rmin / (Rmax - Rmin) * Rmax).
                        ' For Rmin 200, Rmax 400 and L 50 this gives sqrt(50 * 400) ≈ 141.42. The
                        ' test above makes Rmax strictly larger, so the divisor is not zero.
                        dist1rect = interlong * rmenor / (mm - rmenor)
                        interm = Math.Sqrt(dist1rect * mm)
                    End If
                    'miramos si hay alguno tipo (3,4) con grados negativos
                    If Math.Abs(radioval) < Math.Abs(rad1) Then
                        mm = Math.Abs(rad1)
                        rmenor = Math.Abs(radioval)
                        ' Same formula taken against the previous curve's radius. When both tests
                        ' hold, this result wins because it is computed last.
                        dist1rect = interlong * rmenor / (mm - rmenor)
                        interm = Math.Sqrt(dist1rect * mm)
                    End If
                End If
                'miro si hay cambio de signo(2)
                If rad1 < 0 And rad2 > 0 Or rad1 > 0 And rad2 < 0 Then
                    'con los valores minimos de la curva(con el r200)
                    dist = interlong * radioval
                    If dist < 0 Then
                        dist = dist * -1
                    End If
                    ' When the two radii differ in sign, A = sqrt(|L * Rmin|) using the smaller
                    ' radius.
                    interm = Math.Sqrt(dist)
                End If
            End If
            If type1 = 2 And tipo = 3 And type2 = 3 Then
                dist = rad1 * interlong
                If dist < 0 Then
                    dist = dist * -1
                End If
                interm = Math.Sqrt(dist)
                regismedio.pradio = rad1
            End If
            If type1 = 3 And tipo = 3 And type2 = 2 Then
                dist = rad2 * interlong
                If dist < 0 Then
                    dist = dist * -1
                End If
                interm = Math.Sqrt(dist)
                regismedio.pradio = rad2
            End If
            regismedio.pparam = interm
            FilePut(fileinter, regismedio, i)
        Next

        ' Four or less means at most one point was stored, too few for an alignment. The user is
        ' warned and finalizar is set.
        If contaprimerpunto <= 4 Then
            mensaje(frase27 & nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            FileClose(filesCSV)
            FileClose(fileinter)
        Else
            If contaprimerpunto > 4 Then
                For i = 4 To contaprimerpunto
                    FileGet(fileinter, regismedio, i)
                    pk = regismedio.ppk
                    xx = regismedio.pxx
                    yy = regismedio.pyy
                    az = regismedio.paz
                    radioval = regismedio.pradio
                    interm = regismedio.pparam
                    interlong = regismedio.plongi
                    tipo = regismedio.ptipo

                    ' A stored zero length is recomputed from the next point's chainage.
                    If i <> contaprimerpunto And interlong = 0 Then
                        FileGet(fileinter, regismedio, i + 1)
                        pkpunto = regismedio.ppk
                        interlong = pkpunto - pk
                    End If
                    ' The end point starts no segment, so its length, type, radius and parameter
                    ' are cleared in the list.
                    If i = contaprimerpunto Then
                        interlong = 0
                        tipo = 0
                        radioval = 0
                        interm = 0
                    End If
                    ' Every list entry gets point number 1, elevation 0 and a blank code.
                    Me.elemento.mpunN = 1
                    Me.elemento.mpunpk = pk
                    Me.elemento.mpunX = xx
                    Me.elemento.mpunY = yy
                    Me.elemento.mpunZ = 0
                    Me.elemento.mpuncodigo = " "
                    Me.elemento.mpuntipo = tipo
                    Me.elemento.mpunAz = az
                    Me.elemento.mpunlongitud = interlong
                    Me.elemento.mpunradio = radioval
                    Me.elemento.mpunparam = interm
                    alist.Add(Me.elemento)

                Next
            End If
            ' Start and end chainage come from the first and last stored records and are shown
            ' with three decimals.
            FileGet(fileinter, regismedio, 4)
            pk = regismedio.ppk
            pktexto = Format(pk, "0.000")
            PKini.Text = pktexto
            FileGet(fileinter, regismedio, contaprimerpunto)
            pk = regismedio.ppk
            pktexto = Format(pk, "0.000")
            PKfin.Text = pktexto

            FileClose(filesCSV)
            FileClose(fileinter)

        End If
    End Sub
#End Region

End Class
