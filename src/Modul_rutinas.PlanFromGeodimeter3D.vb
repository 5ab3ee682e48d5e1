Imports System
Imports Microsoft.VisualBasic
Imports System.Array
Imports Microsoft.Win32
Imports System.diagnostics
Imports System.Security.Permissions
Imports OpenNETCF.DeviceCommunication
Imports OpenNETCF.IO.Ports
Imports System.Data.OleDb
Imports Utilities.StreamPipe
Imports Utilities.Serialization

Partial Module Modul_rutinas


    ''' <summary>
    ''' Reads "code=value" lines from fichPlan and writes fichinterPlan as a random-access file.
    ''' Record 1 is a header, records 2 and 3 are not written here, and element records start at 4.
    ''' totinterPlan receives the last record number written.
    ''' </summary>
    Sub converplan_de_GEODIMETER3D(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)

        '*  PROCEDIMIENTO PARA CONVERTIR UN FICHERO DE PLANTA DEL PROGRAMA GEODIMETER 3D 
        '*  9/11/2010



        On Error GoTo fallo
        Dim j, i, q, k, nk, x, totplan, mode As Integer
        Dim longi, prad, pparam, parpos, parant, rtraz, rantraz, pxx, pyy, paz, n, patraz As Double
        Dim pk, nm, pxx1, pyy1, pazant As Double
        Dim respue, Caption, errr As String
        Dim fichpla, longfich As Integer
        Dim regipla, datopla As String
        Dim regist As Integer
        Dim cont As Integer = 0
        ' Row 0 is never filled, because i is incremented before each store. A plan with more than
        ' 2000 lines raises error 9, which the handler reports with the conversion-format message.
        Dim xxx(2000, 1) As Double
        Dim dato As String
        Dim tipo As Integer
        Dim pi As Double = 3.1415926535
        Dim pantraz, ppostraz As Double
        Dim parampla As regismedioplanta


        respue = leeretiqueta("conver_ejes", "frase0")   ''incompatibilidad fichero
        Caption = leeretiqueta("conver_ejes", "frase24") '' conversion formato plano
        errr = leeretiqueta("conver_ejes", "frase29")    '' No se puede crear el fichero
        '' abrir el fichero destino

        fichpla = FreeFile() ''ENTRADA DATOS
        FileOpen(fichpla, fichPlan, OpenMode.Input)


        longfich = Len(parampla)  '' longitud del registro

        regist = FreeFile() ''SALIDA DATOS
        ' The record length comes from the structure, so every FileGet and FilePut below addresses
        ' whole records by number.
        FileOpen(regist, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , longfich)

        i = 0
        Do

nueva1:
3055:

            datopla = LineInput(fichpla) ''LECTURA REGISTRO
            datopla = Trim(datopla)

            ' Each line must contain "="; the text before it is the numeric code and the text
            ' after it is the value.
            x = InStr(1, datopla, "=", CompareMethod.Text)
            regipla = Mid(datopla, 1, x - 1)
            dato = Mid(datopla, x + 1, Len(datopla) - x)

            Call rutpunto(dato)

            i = i + 1
            ' Val turns a non-numeric code or value into 0, so such lines never match codes 80,
            ' 37, 38, 64 or 81.
            xxx(i, 0) = Val(regipla)
            xxx(i, 1) = Val(dato)
3044:

        Loop Until EOF(fichpla) = True

        Dim arrayClose(0) As Integer
        arrayClose(0) = fichpla
        FileClose(arrayClose)

        totplan = i

        '' CREACION DEL REGISTRO INICIAL DEL FICHERO INTERMEDIO
        '' El registro inicial contiene información general sobre el trazado

        parampla.ppk = 9
        FilePut(regist, parampla, 1)


        ''ANALISIS Y LOCALIZACION DE CLOTOIDES
        ''Creación definitiva de los distintos registros del fichero intermedio

        cont = 3
        ' cont starts at 3 and is incremented before each write, so the first element lands in
        ' record 4.
        j = 0
        tipo = 0
        nk = 0
        k = 0

        '' VALIDACION DE QUE LO QUE SE IMPORTA ES REALMENTE UN PLANO DEL PROGRAMA GEODIMETER 3D 

        If totplan < 6 Then GoTo INICIO
        q = 1
        Do
100:

            If xxx(q, 0) <> 80 Or xxx(q + 1, 0) <> 37 Or xxx(q + 2, 0) <> 38 Then
                If q + 3 > totplan Then GoTo final ''no existe el inicio de un trazado con los pts 80,37,38
                q += 1

            Else

                Exit Do

            End If

        Loop


        ''ESTAMOS EN EL PRIMER RECUADRO <<PPK37 38  RA38...>>
        If q + 5 > totplan Then GoTo INICIO ''RECUADRO Y PTO SIGUIENTE NO EXISTE  80,37,38 EN EL ULTIMO TRAMO DEL PLANO DEL GEODIMETER
        If xxx(q, 0) = 80 And xxx(q + 1, 0) = 37 And xxx(q + 2, 0) = 38 And xxx(q + 3, 0) = 80 Then
            If xxx(q, 0) = 80 Then pk = xxx(q, 1)
            If xxx(q + 3, 0) = 80 Then nm = xxx(q + 3, 1)
            ' Point numbers are compared to the centimetre by truncation. For example, 1234.567
            ' and 1234.561 both give 123456, so the first box counts as repeated by the following
            ' code-80 line and is skipped.
            If Fix(pk * 100) = Fix(nm * 100) Then
                If q + 5 = totplan Then GoTo final
                If q + 3 < totplan Then q = q + 3
            End If
        End If

        'AQUI YA TENEMOS EL PRIMER RECUADRO Y SABEMOS QUE EL SIGUIENTE TIPO PPK, PXX, PYY VIENE EN EL PUNTERO " Q+3"
INICIO:
200:

        If q + 2 > totplan Then GoTo final1 ''NO EXISTE UN RECUADRO COMPLETO PPK, PXX, PYY
        If xxx(q, 0) <> 80 Or xxx(q + 1, 0) <> 37 Or xxx(q + 2, 0) <> 38 Then
            If q + 3 > totplan Then GoTo final ''ESTAMOS EN LA ULTIMA LINEA DEL TRAMO, NO PUEDE SER DEL GEODIMETER
            q = q + 1
            GoTo INICIO

        Else
            ' In each box, code 80 is the point number, code 37 goes to pyy and code 38 goes to
            ' pxx, so 37 is not X.
            If xxx(q, 0) = 80 Then pk = xxx(q, 1)
            If xxx(q + 1, 0) = 37 Then pyy = xxx(q + 1, 1)
            If xxx(q + 2, 0) = 38 Then pxx = xxx(q + 2, 1)

            'AQUI TENEMOS UN RECUADRO COMPLETO PPK. PXX,PYY
            'NOS VAMOS AL PUNTERO Q+3 (RELLENANDO PARAMETROS RECUADRO):

            'ESTAMOS EN LA ULTIMA LINEA DEL TRAMO, ACABAMOS AQUI Y CREAMOS EL REGISTRO INTERMEDIO:
            If q + 2 = totplan Then
                cont = cont + 1
                parampla.ppk = pk
                parampla.pxx = pxx
                parampla.pyy = pyy
                parampla.paz = 0
                parampla.pradio = 0
                parampla.pparam = 0
                parampla.plongi = 0
                parampla.ptipo = 0
                FilePut(regist, parampla, cont)
                GoTo final
            End If

            ''NO ES EL ULTIMO PUNTO :   EL PUNTERO "Q+3" NOS DIRIGE A LA COORD DEL PPK SIGUIENTE???

            'ANALISIS PUNTERO Q+3

            If q + 3 > totplan Then GoTo final2 ''NO EXISTE UN RECUADRO COMPLETO PP, PXX,PYX
            ' EL PUNTERO Q+3 NOTIENE UN RECUADRO!!!!!!
            If xxx(q + 3, 0) = 80 Then ''PUNTO LOCALIZACION

                cont = cont + 1
                parampla.ppk = pk
                parampla.pxx = pxx
                parampla.pyy = pyy
                ' 999 marks an azimuth not yet computed; the arc branch of the azimuth pass tests
                ' for it.
                parampla.paz = 999
                parampla.pradio = 0
                parampla.pparam = 0
                parampla.plongi = 0
                parampla.ptipo = 1
                FilePut(regist, parampla, cont)
                If q + 3 > totplan Then GoTo final
                q = q + 3 ' HAY RECUADRO, LE ASIGNAMOS EL PUNTERO AL RECUADRO SIGUIENTE
                GoTo INICIO

            ElseIf xxx(q + 3, 0) = 64 Then

                rtraz = xxx(q + 3, 1) ''RADIO EN ORIGEN
                cont = cont + 1
                parampla.ppk = pk
                parampla.pxx = pxx
                parampla.pyy = pyy
                parampla.paz = 999
                parampla.pradio = rtraz
                parampla.pparam = 0
                parampla.plongi = 0
                parampla.ptipo = 2
                FilePut(regist, parampla, cont)
                If q + 4 > totplan Then GoTo final ''ESTAMOS EN LA ULTIMA LINEA
                q = q + 4
                GoTo INICIO

            ElseIf xxx(q + 3, 0) = 81 Then

                parpos = xxx(q + 3, 1) ''PARAMETRO EN ORIGEN
                cont = cont + 1
                parampla.ppk = pk
                parampla.pxx = pxx
                parampla.pyy = pyy
                parampla.paz = 999
                parampla.pradio = 0
                parampla.pparam = parpos
                parampla.plongi = 0
                parampla.ptipo = 3
                FilePut(regist, parampla, cont)
                If q + 4 > totplan Then GoTo final
                q = q + 4
                GoTo INICIO

            Else

                GoTo final3

            End If

        End If

final1:
final2:
final3:
final:  ''AQUI ACABA EL ANALISIS Y LECTURA. NOS VAMOS AL CALCULO Y CONTRUCCION DEFINITIVO DE LOS REGISTROS INTERMEDIOS
300:
        ''EMPEZAMOS EN EL PRIMER REGISTRO DE LEITURA Y COMPLETAMOS LOS REGISTROS DEL FICHERO INTERMEDDIO


        '' AQUI EMPEZAMOS EL ANALISIS DEFINITIVO DE LOS REGISTROS INTERMEDIOS, PARA COMPLETAR LA LONGITUD, RADIO Y PARAMETRO DE CLOTOIDE 
        'LOS CALCULOS SE HACEN REFERIDOS AL PK TOPOGRAFICO DEL ULTIMO PUNTO DE LOCALIZACION

        Dim ppkant, ppk, difer As Double
        Dim ir As Integer
        '' LOOP PARA LOCALIZAR EN CADA REGISTRO EL PK DEL PUNTO ANTERIOR Y CALCULAR LA LONGITUD

        For ir = 4 To cont
            FileGet(regist, parampla, ir)
            ppk = parampla.ppk
            If ir <> cont Then
                FileGet(regist, parampla, ir + 1)
                ppkant = parampla.ppk
                difer = ppkant - ppk
            End If

            If ir = cont Then difer = 0

            FileGet(regist, parampla, ir)
            parampla.plongi = difer
            FilePut(regist, parampla, ir)   ''AÑADIMOS LA LONGITUD EN CADA REGISTRO
        Next

        '' CALCULO DEL RADIO DE LA CLOTOIDE EN CADA LOCALIZACION DE CLOTOIDE

        For ir = 4 To cont - 1
            ' pk and patraz are reused here to hold the types of the neighbouring records, not
            ' point numbers.
            FileGet(regist, parampla, ir - 1)
            rantraz = parampla.pradio
            pk = parampla.ptipo '' tipo del arco del trazado anterior
            FileGet(regist, parampla, ir + 1)
            rtraz = parampla.pradio
            patraz = parampla.ptipo '' tipo del arco del trazado posterior
            FileGet(regist, parampla, ir)

            longi = parampla.plongi
            prad = parampla.pradio
            pparam = parampla.pparam
            mode = parampla.ptipo


            If ir = cont - 1 And mode = 3 Then
                ' Spiral radius R = A²/L. For example, A = 100 and L = 50 give R = 200. A negative
                ' parameter yields a negative radius, which keeps the turning sense.
                prad = (pparam ^ 2) / longi
                If pparam < 0 Then prad = -prad
            End If

            ' A spiral between a straight and an arc takes the arc's radius.
            If pk = 1 And mode = 3 And patraz = 2 Then prad = rtraz
            If pk = 2 And mode = 3 And patraz = 1 Then prad = rantraz
            If pk = 2 And mode = 3 And patraz = 2 Then   ''hay que dilucidar cual de los radios es el promediado
                If prad = 0 Then
                    ' With two arcs of the same sign, the smaller magnitude is taken. With
                    ' opposite signs, rtraz is the default until one of the tests below matches.
                    If ((rantraz > 0 And rtraz > 0) Or (rantraz < 0 And rtraz < 0)) And Math.Abs(rantraz) < Math.Abs(rtraz) Then prad = rantraz Else prad = rtraz

                    If (rantraz > 0 And rtraz < 0) Or (rantraz < 0 And rtraz > 0) Then
                        ' The radius whose A²/|R| lies within 0.01 of the spiral length wins. For
                        ' example, A = 60 and R = -120 give 30, which matches a length of 30.005.
                        pantraz = Math.Abs((pparam ^ 2) / rantraz) ''valor absoluto del radio promediado anterior
                        ppostraz = Math.Abs((pparam ^ 2) / rtraz)  ''valor absoluto del radio promediado posterior
                        If (pantraz - 0.01) < longi And longi < (pantraz + 0.01) Then prad = rantraz
                        If (ppostraz - 0.01) < longi And longi < (ppostraz + 0.01) Then prad = rtraz
                    End If


                End If

            End If

            If pk = 2 And mode = 3 And patraz = 3 Then prad = rantraz
            If pk = 3 And mode = 3 And patraz = 2 Then prad = rtraz

            parampla.pradio = prad
            FilePut(regist, parampla, ir)

        Next


        ''calculo de la tangente en cada planta y el acimut en cada clotoide

        Dim az1, az2, az3, xclo, yclo As Double

        ' Runs from the first element to the one before last, because each pass reads both
        ' neighbours.
        For ir = 4 To cont - 1
            FileGet(regist, parampla, ir - 1)
            pxx = parampla.pxx
            pyy = parampla.pyy
            n = parampla.plongi
            pazant = parampla.paz
            rantraz = parampla.pradio
            parant = parampla.pparam
            pk = parampla.ptipo

            FileGet(regist, parampla, ir + 1)
            xclo = parampla.pxx
            yclo = parampla.pyy
            rtraz = parampla.pradio
            patraz = parampla.ptipo

            FileGet(regist, parampla, ir)
            pxx1 = parampla.pxx
            pyy1 = parampla.pyy
            longi = parampla.plongi

            paz = parampla.paz
            prad = parampla.pradio
            pparam = parampla.pparam
            mode = parampla.ptipo

            If mode = 1 Then

                'aquí calculo el acimut
                If (pxx1 <> xclo) Or (pyy1 <> yclo) Then
                    ''prueba de calculo de acimut desde xxx
                    Call halla_angulo_centesimal(pxx1, pyy1, xclo, yclo, az1)

                Else
                    If pk = 2 Then
                        pktraz = 0
                        xtraz = pxx
                        ytraz = pyy
                        aztraz = pazant
                        longitraz = n
                        radiotraz = rantraz
                        Call analiza_circulo()
                        az1 = azsal
                    End If

                    If pk = 3 Then
                        pktraz = 0
                        xtraz = pxx
                        ytraz = pyy
                        aztraz = pazant
                        longitraz = n
                        radiotraz = rantraz
                        paramtraz = parant
                        ' Record ir-2 is an element only from record 6 on, because records below 4
                        ' are not elements.
                        If ir > 5 Then
                            FileGet(regist, parampla, ir - 2)
                            radioanttraz = parampla.pradio
                            paramanttraz = parampla.pparam
                            If parampla.ptipo = 1 Then trazoant = "recta"
                            If parampla.ptipo = 2 Then trazoant = "arco"
                            If parampla.ptipo = 3 Then trazoant = "clotoide"
                        End If

                        FileGet(regist, parampla, ir)
                        radiopostraz = parampla.pradio
                        parampostraz = parampla.pparam
                        If parampla.ptipo = 1 Then trazopos = "recta"
                        If parampla.ptipo = 2 Then trazopos = "arco"
                        If parampla.ptipo = 3 Then trazopos = "clotoide"

                        ' Next to a straight, the spiral's other end is treated as an arc with the
                        ' spiral's radius and zero parameter.
                        If trazoant = "recta" And trazopos = "clotoide" Then trazopos = "arco" : radiopostraz = radiotraz : parampostraz = 0
                        If trazoant = "clotoide" And trazopos = "recta" Then trazoant = "arco" : radioanttraz = radiotraz : paramanttraz = 0

                        Call analiza_clotoide()
                        az1 = azsal

                    End If

                End If


                FileGet(regist, parampla, ir)
                parampla.paz = az1
                FilePut(regist, parampla, ir)
                FileGet(regist, parampla, ir + 1)
                parampla.paz = az1
                ' The straight's azimuth is also stored as the start azimuth of the next element.
                FilePut(regist, parampla, ir + 1)

            End If

            If mode = 2 Then

                If paz = 999 Then

                    ' An arc without an azimuth gets its start azimuth from its chord end points,
                    ' length and radius.
                    Call halla_acimut_arco(pxx1, pyy1, xclo, yclo, longi, prad, paz)
                    FileGet(regist, parampla, ir)
                    parampla.paz = paz
                    FilePut(regist, parampla, ir)
                End If

                pktraz = 0
                xtraz = pxx1
                ytraz = pyy1
                aztraz = paz
                longitraz = longi
                radiotraz = prad
                Call analiza_circulo()
                az2 = azsal
                ' An arc followed by a spiral gives the spiral its exit azimuth as the start
                ' azimuth.
                If patraz = 3 Then
                    FileGet(regist, parampla, ir + 1)
                    parampla.paz = az2
                    FilePut(regist, parampla, ir + 1)

                End If
            End If

            If mode = 3 Then

                ' Only the last spiral computes an exit azimuth here. It writes that azimuth into
                ' the final record, which no later pass would fill.
                If ir = cont - 1 Then
                    pktraz = 0
                    xtraz = pxx1
                    ytraz = pyy1
                    aztraz = paz
                    longitraz = longi
                    radiotraz = prad
                    paramtraz = pparam
                    ' The spiral routine receives the parameter without sign; the turning sense is
                    ' carried by the radius.
                    If paramtraz < 0 Then paramtraz = -paramtraz
                    If ir > 5 Then
                        FileGet(regist, parampla, ir - 1)
                        radioanttraz = parampla.pradio
                        paramanttraz = parampla.pparam
                        If parampla.ptipo = 1 Then trazoant = "recta"
                        If parampla.ptipo = 2 Then trazoant = "arco"
                        If parampla.ptipo = 3 Then trazoant = "clotoide"
                    End If

                    FileGet(regist, parampla, ir + 1)
                    radiopostraz = parampla.pradio
                    parampostraz = parampla.pparam

                    ' Same formula as above, R = A²/L with the sign of the parameter.
                    prad = (pparam ^ 2) / longi

                    If pparam < 0 Then prad = -prad
                    If trazoant = "recta" Then trazopos = "arco" : radiopostraz = prad : parampostraz = 0
                    If trazoant = "arco" Then trazopos = "recta" : radiopostraz = 0 : parampostraz = 0
                    If trazoant = "recta" And trazopos = "clotoide" Then trazopos = "arco" : radiopostraz = radiotraz : parampostraz = 0
                    If trazoant = "clotoide" And trazopos = "recta" Then trazoant = "arco" : radioanttraz = radiotraz : paramanttraz = 0
                    Call analiza_clotoide()
                    az3 = azsal
                    FileGet(regist, parampla, ir + 1)
                    parampla.paz = az3
                    FilePut(regist, parampla, ir + 1)

                End If

            End If

        Next


        '' FINAL DE NUEVA ORDENACION DEL FICHERO INTERMEDIO

1010:

        ' cont of 4 or less means at most one element record, which is reported as an incompatible
        ' file.
        If cont <= 4 Then ''caso no hay ni clotoides ni curvas
            mensaje(errr, "A", respue, respuesta)
            finalizar = True
            FileClose(regist)
            totinterPlan = cont
            sserror = errr
            Exit Sub

        ElseIf cont > 4 Then

            For ir = 4 To cont
                FileGet(regist, parampla, ir)
                pk = parampla.ppk
                pxx = parampla.pxx
                pyy = parampla.pyy
                paz = parampla.paz
                prad = parampla.pradio
                pparam = parampla.pparam
                longi = parampla.plongi
                mode = parampla.ptipo

                ' After this pass, every stored parameter is non-negative.
                If pparam < 0 Then    ''AQUI HAY QUE CORREGIR EL SENTIDO DE GIRO
                    pparam = -pparam
                    FileGet(regist, parampla, ir)
                    parampla.pparam = pparam
                    FilePut(regist, parampla, ir)
                End If
                ' Any element whose length is still zero gets the next record's point number minus
                ' its own.
                If ir <> cont And longi = 0 Then
                    FileGet(regist, parampla, ir + 1)
                    ppk = parampla.ppk
                    longi = ppk - pk
                    FileGet(regist, parampla, ir)
                    parampla.plongi = longi
                    FilePut(regist, parampla, ir)

                End If

                ' The final record always closes with zero length.
                If ir = cont Then
                    longi = 0
                    FileGet(regist, parampla, ir)
                    parampla.plongi = longi
                    FilePut(regist, parampla, ir)
                End If


            Next

        End If

        ReDim arrayClose(0)
        arrayClose(0) = regist
        FileClose(arrayClose)
        totinterPlan = cont
        sserror = ""

        Exit Sub

fallo:
14464:

        Dim esperror As Integer = Err.Number

        ' Error 9 comes from an index beyond the bounds of xxx, so it is reported as an
        ' incompatible format. Any other error is returned in sserror with totinterPlan at 0,
        ' shown, and sets finalizar.
        If esperror = 9 Then
            mensaje(Caption, "A", respue, respuesta)

        Else
            sserror = Err.Description
            totinterPlan = 0
            mensaje(sserror, "A", respue, respuesta)
            finalizar = True
        End If
        If fichpla <> 0 Then FileClose(fichpla)
        If regist <> 0 Then FileClose(regist)
    End Sub

End Module
