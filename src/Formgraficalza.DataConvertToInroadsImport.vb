Imports System.Math
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    Dim frase0,
        frase14,
        frase15,
        frase16,
        frase17,
        frase18 As String

    ''' <summary>
    ''' Imports a delimited text profile into intermedio.maz. The first line is a header. Each later
    ''' line becomes one record, and data records start at record 4.
    ''' </summary>
    Private Sub modelo_Data_Convert()
        Dim i, j, k As Integer
        Dim fi, pkasig, kv, l As Double, cad1, cad2(10), car As String

        'LECTURA DE FICHERO SECUNDARIO CON LOS DATOS A RACIONALIZAR
        Dim numfich2 As Integer
        Dim acot, pk, pkini, pkfin, pent, psal, kv1, long1, dt As Double
        Dim reg As String
        Dim numreg, longreg, cad As Integer

        numfich2 = FreeFile()
        FileOpen(numfich2, nomalzado2tot, OpenMode.Input)

        'APERTURA INTERMEDIO
        longreg = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random,
                 OpenAccess.ReadWrite, , longreg)


        'REGISTRO 0
        regmedioalza.apk = 9
        FilePut(numfichmedio, regmedioalza, 1)
        ' Starting the counter at 3 makes the first data line land in record 4. Every reader in
        ' this form starts there, so records 2 and 3 are never written here.
        totmedio = 3


        'LECTURA DE DATOS
        k = 0
        i = 0
        Dim contreg As Integer = 0
        numreg = 0
        formconvereje.proceso.Text = frase14
        formrepregraf.proceso.Text = frase14
        Do
            reg = LineInput(numfich2)

            numreg += 1
            If numreg < 2 Then
                Continue Do 'Quita cabecera
            End If
            longreg = Len(reg)
            If longreg = 0 Then
                Continue Do
            End If

            'SEPARACION EN PALABRAS
            'SEPARADAS POR " "

            i = 1
            k = 0
            cad1 = ""
            Do
                car = Mid(reg, i, 1)
                cad = Asc(car)
                ' Any code below 33 counts as a separator, so tabs, line feeds and other control
                ' characters split words like spaces and commas.
                If (car = " ") Or (car = ",") Or cad < 33 Then
                    i += 1
                    If i <= longreg Then
                        Continue Do
                    Else
                        Exit Do
                    End If
                Else
                    ' k counts the words on the line. Only indices 1 to 10 of cad2 are cleared and
                    ' read, so a line is expected to carry at most 10 fields.
                    k += 1
                    Do
                        car = Mid(reg, i, 1)
                        cad = Asc(car)
                        If (car = " ") Or (car = ",") Or cad < 33 Then
                            ' At a separator the word is complete in cad2(k). Emptying cad1 starts
                            ' the next word from nothing.
                            cad1 = ""
                            Exit Do
                        Else
                            cad1 = cad1 & car
                            ' cad2(k) is rewritten on every character, so it always holds the word
                            ' read so far.
                            cad2(k) = cad1
                        End If
                        i += 1
                    Loop Until i > longreg
                    If i <= longreg Then
                        Continue Do
                    Else
                        Exit Do
                    End If
                End If
            Loop Until i > longreg

            'TRATAMIENTO DE DATOS
            '--------------------
            'TRATAMIENTO DE DATOS PARA COLOCAR FORMATO
            'AMERICANO DE DECIMAL, ES DECIR ", -> .",
            'DEBIDO AL VAL CONVIERTE LAS "," EN PUNTOS Y
            'PROVOCA QUE LOS PUNTOS DECIMALES DE SEGUNDOS
            'SE CONVIERTEN EN  DOS PUNTOS SEGUIDOS O MAL UBICADOS
            'PARA ESTA RUTINA SE NECESITA CAD2() DE SOLO 10 ELEMENTOS
            For j = 1 To 10
                palabra = cad2(j)
                rutina_punto()
                cad2(j) = palabra
            Next j
            ' The field order on each line is pk, elevation, kv, length, entering grade, exiting
            ' grade, section start pk and section end pk.
            regmedioalza.apk = Val(cad2(1))
            regmedioalza.acota = Val(cad2(2))
            regmedioalza.akv = Val(cad2(3))
            regmedioalza.alongi = Val(cad2(4)) 'longitud

            regmedioalza.apenentra = Val(cad2(5)) 'pr
            regmedioalza.apensale = Val(cad2(6)) 'pv

            regmedioalza.apkinitram = Val(cad2(7))
            regmedioalza.apkfintram = Val(cad2(8))
            totmedio += 1
            FilePut(numfichmedio, regmedioalza, totmedio)
            'Vacia reg2
            For j = 1 To 10
                ' Clearing cad2 stops a shorter next line from inheriting fields of this one.
                ' Missing fields read as 0 through Val("").
                cad2(j) = ""
            Next j
        Loop Until EOF(numfich2)

        FileClose(numfich2)

        'LECTURA DEL PRIMER REGISTRO
        FileGet(numfichmedio, regmedioalza, 4)
        pk = regmedioalza.apk
        acot = regmedioalza.acota
        long1 = regmedioalza.alongi
        pent = regmedioalza.apenentra
        psal = regmedioalza.apensale

        'SI EL PRIMER REGISTRO TIENE LONGITUD SE DESPLAZAN LOS REGISTROS
        'Y SE INSERTA UN PUNTO INICIAL EN EL REGISTRO 4
        If long1 > 0 Then
            ' A first record with a length is a curve centred on its pk. Its start lies half a
            ' length back, with the elevation carried back along the entering grade in percent.
            ' Example: pk 1000, length 200, elevation 50, grade 2 give pkasig 900 and fi 50 + 100
            ' * (-0.02) = 48.
            pkasig = pk - long1 / 2
            fi = acot + long1 / 2 * (-pent / 100)
            kv = pent
            ' The copy runs from the last record down to record 4 so each record moves up one slot
            ' before it is overwritten. Record 4 is then free for the new point.
            For j = totmedio To 4 Step -1
                FileGet(numfichmedio, regmedioalza, j)
                pk = regmedioalza.apk
                acot = regmedioalza.acota
                long1 = regmedioalza.alongi
                pent = regmedioalza.apenentra
                psal = regmedioalza.apensale
                pkini = regmedioalza.apkinitram
                pkfin = regmedioalza.apkfintram
                kv1 = regmedioalza.akv
                ' Loading record j+1 first means any field of the record not copied below keeps
                ' the value record j+1 already held.
                FileGet(numfichmedio, regmedioalza, j + 1)
                regmedioalza.apk = pk
                regmedioalza.acota = acot
                regmedioalza.alongi = long1
                regmedioalza.apenentra = pent
                regmedioalza.apensale = psal
                regmedioalza.apkinitram = pkini
                regmedioalza.apkfintram = pkfin
                regmedioalza.akv = kv1
                FilePut(numfichmedio, regmedioalza, j + 1)
                ' After the last pass (j = 4), l holds the section start pk of the original first
                ' record. That value becomes the end pk of the inserted point.
                l = pkini
            Next j
            totmedio += 1
            FileGet(numfichmedio, regmedioalza, 4)
            regmedioalza.apk = pkasig
            regmedioalza.acota = fi
            regmedioalza.alongi = 0
            regmedioalza.apenentra = 0
            ' The new point leaves with the entering grade of the shifted curve, so the profile
            ' reaches the curve start at that grade.
            regmedioalza.apensale = kv
            regmedioalza.apkinitram = pkasig
            regmedioalza.apkfintram = l
            regmedioalza.akv = 0
            FilePut(numfichmedio, regmedioalza, 4)
        End If

        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15

        'SE INCLUYEN EN EL COMBO LAS PK DEL FICHERO
        ToolComboPK.Items.Clear()
        ' Combo item n corresponds to record n + 4. The trackbar uses the same offset through
        ' Maximum = totmedio - 4.
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            dt = Val(regmedioalza.apk)
            ' Values are rounded to 3 decimals only for the list. The records keep full precision.
            dt = Math.Round(dt, 3)
            ToolComboPK.Items.Add(dt)
        Next j

        'LECTURA DEL PRIMER REGISTRO Y ULTIMO
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin

        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            pkasig = regmedioalza.apk
            acot = regmedioalza.acota
            If pkasig < xmin Then xmin = pkasig
            If pkasig > xmax Then xmax = pkasig
            If acot < ymin Then ymin = acot
            If acot > ymax Then ymax = acot
        Next j

        'Cuando el perfil es de una única cota
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If

        'CALCULO DE LIMITES DEL PERFIL ORIGINAL
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

        'SE CARGA UN FICHERO DE FORMA SECUENCIAL PARA PODER REPRESENTARLO
        'LA LECTURA SE HACE YENDO IGUALANDO PROGRESIVAMENTE LA FECHA 2 CON LA 1
        'utilizando rut_cargafichero_al_Array ya existente

        rut_cargafichero_al_Array()

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0

        ' This needs at least one data record. Setting SelectedIndex to 0 on an empty combo raises
        ' an exception.
        ToolComboPK.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Converts an MDT file into intermedio.maz, then lists the pk values and computes the extents
    ''' the same way as the text import.
    ''' </summary>
    Private Sub modelo_MDT()
        Dim x, y, j As Integer, dt As Double, pk, acot As Double
        Dim nomorigen, nommedio, mensconv As String, totreg As Integer
        'LECTURA DEL REGISTRO

        nomorigen = nomalzado2tot
        nommedio = direccionbase & "\intermedio.maz"
        totreg = 0
        mensconv = ""
        ' totreg starts at 0. After the call its value is used as the last record number of the
        ' intermediate file.
        converalza_de_MDT(nomorigen, nommedio, totreg, mensconv)
        ' finalizar set during conversion means it failed. The user is told, and the form is
        ' closed through the Exit menu item's click.
        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If
        'APERTURA INTERMEDIO
        x = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nommedio, OpenMode.Random,
                 OpenAccess.ReadWrite, , x)
        ' Data records run from 4 to totreg, matching the layout written by the text import.
        totmedio = totreg

        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15

        'SE INCLUYEN EN EL COMBO LAS PK DEL FICHERO
        'EXISTENTES HASTA EL PRIMER ENCONTRADO CON FINFICH
        'QUE ES EL ULTIMO REGISTRO DE FORMA SECUENCIAL
        ToolComboPK.Items.Clear()
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            dt = Val(regmedioalza.apk)
            dt = Math.Round(dt, 3)
            ToolComboPK.Items.Add(dt)
        Next j

        'Lee el primer registro del intermedio correspondiente al perfil
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            pk = regmedioalza.apk
            acot = regmedioalza.acota

            If pk < xmin Then xmin = pk
            If pk > xmax Then xmax = pk
            If acot < ymin Then ymin = acot
            If acot > ymax Then ymax = acot
        Next j
        'Cuando el perfil es de una única cota
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If
        'ALMACENA LOS LÍMITES DEL PERFIL ORIGINAL EN xminalza, ...
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

        'SE CARGA UN FICHERO DE FORMA SECUENCIAL PARA PODER REPRESENTARLO
        'LA LECTURA SE HACE YENDO IGUALANDO PROGRESIVAMENTE LA FECHA 2 CON LA 1
        'utilizando rut_cargafichero_al_Array ya existente

        rut_cargafichero_al_Array()

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0

        ToolComboPK.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Converts a CLIP file into intermedio.maz. Apart from the converter and the failure message,
    ''' this is the same as modelo_MDT.
    ''' </summary>
    Private Sub modelo_CLIP()
        Dim x, y, j As Integer, dt As Double, pk, acot As Double
        Dim nomorigen, nommedio, mensconv As String, totreg As Integer
        'LECTURA DEL REGISTRO

        nomorigen = nomalzado2tot
        nommedio = direccionbase & "\intermedio.maz"
        totreg = 0
        mensconv = ""
        converalza_de_CLIP(nomorigen, nommedio, totreg, mensconv)
        If finalizar = True Then
            finalizar = False
            mensaje(frase16, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If
        'APERTURA INTERMEDIO
        x = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nommedio, OpenMode.Random,
                 OpenAccess.ReadWrite, , x)
        totmedio = totreg

        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15

        'SE INCLUYEN EN EL COMBO LAS PK DEL FICHERO
        'EXISTENTES HASTA EL PRIMER ENCONTRADO CON FINFICH
        'QUE ES EL ULTIMO REGISTRO DE FORMA SECUENCIAL
        ToolComboPK.Items.Clear()
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            dt = Val(regmedioalza.apk)
            dt = Math.Round(dt, 3)
            ToolComboPK.Items.Add(dt)
        Next j

        'Lee el primer registro del intermedio correspondiente al perfil
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            pk = regmedioalza.apk
            acot = regmedioalza.acota

            If pk < xmin Then xmin = pk
            If pk > xmax Then xmax = pk
            If acot < ymin Then ymin = acot
            If acot > ymax Then ymax = acot
        Next j
        'Cuando el perfil es de una única cota
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If
        'ALMACENA LOS LÍMITES DEL PERFIL ORIGINAL EN xminalza, ...
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

        'SE CARGA UN FICHERO DE FORMA SECUENCIAL PARA PODER REPRESENTARLO
        'LA LECTURA SE HACE YENDO IGUALANDO PROGRESIVAMENTE LA FECHA 2 CON LA 1
        'utilizando rut_cargafichero_al_Array ya existente

        rut_cargafichero_al_Array()

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0

        ToolComboPK.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Converts an ISPOL file into intermedio.maz. It reads through the local regmedioalza1, so the
    ''' form field regmedioalza is left unchanged by this method.
    ''' </summary>
    Private Sub modelo_ISPOL()
        Dim x, y, j As Integer, dt As Double, pk, acot As Double, regmedioalza1 As regismedioalza
        Dim nomorigen, nommedio, mensconv As String, totreg As Integer
        regmedioalza1 = New regismedioalza
        'LECTURA DEL REGISTRO

        nomorigen = nomalzado2tot
        nommedio = direccionbase & "\intermedio.maz"
        totreg = 0
        mensconv = ""
        converalza_de_ISPOL(nomorigen, nommedio, totreg, mensconv)
        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If
        'APERTURA INTERMEDIO
        x = Len(regmedioalza1)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nommedio, OpenMode.Random,
                 OpenAccess.ReadWrite, , x)
        totmedio = totreg

        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15

        'SE INCLUYEN EN EL COMBO LAS PK DEL FICHERO
        'EXISTENTES HASTA EL PRIMER ENCONTRADO CON FINFICH
        'QUE ES EL ULTIMO REGISTRO DE FORMA SECUENCIAL
        ToolComboPK.Items.Clear()
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza1, j)
            dt = Val(regmedioalza1.apk)
            dt = Math.Round(dt, 3)
            ToolComboPK.Items.Add(dt)
        Next j

        'Lee el primer registro del intermedio correspondiente al perfil
        FileGet(numfichmedio, regmedioalza1, 4)
        xmin = regmedioalza1.apk
        ymin = regmedioalza1.acota
        xmax = xmin
        ymax = ymin
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza1, j)
            pk = regmedioalza1.apk
            acot = regmedioalza1.acota

            If pk < xmin Then xmin = pk
            If pk > xmax Then xmax = pk
            If acot < ymin Then ymin = acot
            If acot > ymax Then ymax = acot
        Next j
        'Cuando el perfil es de una única cota
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If
        'ALMACENA LOS LÍMITES DEL PERFIL ORIGINAL EN xminalza, ...
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

        'SE CARGA UN FICHERO DE FORMA SECUENCIAL PARA PODER REPRESENTARLO
        'LA LECTURA SE HACE YENDO IGUALANDO PROGRESIVAMENTE LA FECHA 2 CON LA 1
        'utilizando rut_cargafichero_al_Array ya existente

        rut_cargafichero_al_Array()

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0

        ToolComboPK.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Converts an InRoads file into intermedio.maz. Unlike the other importers, it reads from
    ''' nomjobtot.
    ''' </summary>
    Private Sub modelo_INROADS()
        'FORMATO intermedio.maz
        '+-------------------+------------------+-------------------+---------------------+--------------------+--------------------+---------------------+-------------------+----------------+
        '|      pK           |   Cota Rasante   |  Peralte(%/100)   |  Peralte total (%)  |   L Interseccion   |    Long Transic    |     Kini+ª2        |   R1+(R2-R1)/2    |  no existe (*) |
        '+-------------------+------------------+-------------------+---------------------+--------------------+--------------------+---------------------+-------------------+----------------+
        '(*) anteriormente contenía la velocidad del vial en linea recta
        Dim x, y, j As Integer, dt As Double, pk, acot As Double
        Dim nomorigen, nommedio, mensconv As String, totreg As Integer
        'LECTURA DEL REGISTRO

        'JOBTOT REGBASICO:
        '+-------------------+------------------+-------------------+------------------+------------+
        '|       m           |         m        |      0 ó 1/0 ó 2  | ó media perzona  |   IRI Valor|
        '+-------------------+------------------+-------------------+----------------+------------+

        nomorigen = nomjobtot
        nommedio = direccionbase & "\intermedio.maz"
        totreg = 0
        mensconv = ""
        converalza_de_INROADS(nomorigen, nommedio, totreg, mensconv)
        If finalizar = True Then
            finalizar = False
            mensaje(frase17, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If
        'APERTURA INTERMEDIO
        x = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nommedio, OpenMode.Random,
                 OpenAccess.ReadWrite, , x)
        totmedio = totreg

        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15

        'SE INCLUYEN EN EL COMBO LAS PK DEL FICHERO
        'EXISTENTES HASTA EL PRIMER ENCONTRADO CON FINFICH
        'QUE ES EL ULTIMO REGISTRO DE FORMA SECUENCIAL
        ToolComboPK.Items.Clear()
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            dt = Val(regmedioalza.apk)
            dt = Math.Round(dt, 3)
            ToolComboPK.Items.Add(dt)
        Next j

        'Lee el primer registro del intermedio correspondiente al perfil
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin
        For j = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, j)
            pk = regmedioalza.apk
            acot = regmedioalza.acota

            If pk < xmin Then xmin = pk
            If pk > xmax Then xmax = pk
            If acot < ymin Then ymin = acot
            If acot > ymax Then ymax = acot
        Next j
        'Cuando el perfil es de una única cota
        If ymin = ymax Then
            ymin -= 1
            ymax += 1
        End If
        'ALMACENA LOS LÍMITES DEL PERFIL ORIGINAL EN xminalza, ...
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

        'SE CARGA UN FICHERO DE FORMA SECUENCIAL PARA PODER REPRESENTARLO
        'LA LECTURA SE HACE YENDO IGUALANDO PROGRESIVAMENTE LA FECHA 2 CON LA 1
        'utilizando rut_cargafichero_al_Array ya existente

        rut_cargafichero_al_Array()

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0

        ToolComboPK.SelectedIndex = 0
    End Sub

End Class
