' Six loaders, one per source format, turn a profile file into the shared intermediate
' random-access file and prepare the profile view from it. Each passes a source name to its
' converalza_de_ converter, which writes records to direccionbase\intermedio.maz. The code then
' reads bb as the last record number written. The loader opens that file by numfichmedio, lists
' each data record's PK in ToolComboPK, and scans records from 4 on for the PK and elevation
' extents. It stores those extents in xminalza to ymaxalza, calls rut_cargafichero_al_Array, sizes
' TrackBar1 and finally selects the first PK. The converter must run before the file is opened,
' and the extents must be stored before the array is loaded.
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the profile named by nomalzado2tot through converalza_de_CARTOMAP, then fills the PK
    ''' list, extents, slider and array from the intermediate file.
    ''' </summary>
    Private Sub modelo_CARTOMAP()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        nomalzado2 = nomalzado2tot
        ' Every loader in this class writes and then reads this same path.
        nombre = direccionbase & "\intermedio.maz"

        Dim longitud As Integer ' LONGITUD DE LA ESTRUCTURA
        Dim pkalza As Double
        Dim mensaj As String
        bb = 0
        mensaj = ""

        ' The rest of the method uses bb as the last record number in the file; a finalizar flag
        ' set during conversion triggers the message and exit below.
        converalza_de_CARTOMAP(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO


        If finalizar = True Then
            ' The flag is cleared before reacting, so a later load starts with it false.
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            ' PerformClick runs the exit item's handler and then returns here, and the method
            ' carries on with the lines below.
            SalirToolStripMenuItem.PerformClick()



        End If




        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        ' Random mode with record length Len(regmedioalza) makes each FileGet record number
        ' address one fixed-size slot, so the structure layout must match the layout the file was
        ' written with. The file is not closed here; numfichmedio keeps its number for later
        ' reads.
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        ' totmedio is the highest record number the loops below read.
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        ' Clearing first keeps combo index k aligned with record k + 4, which the slider range
        ' relies on.
        Me.ToolComboPK.Items.Clear()
        ' Records 1 to 3 are skipped and data starts at record 4; with totmedio = 10 the combo
        ' gets 7 entries, indices 0 to 6.
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pkalza = Val(regmedioalza.apk)
            ' PKs are listed to three decimals, so 1234.56789 becomes 1234.568.
            pkalza = Math.Round(pkalza, 3)
            ToolComboPK.Items.Add(pkalza)
        Next i
        ' The extents are seeded from the first data record, so they always hold values that occur
        ' in the file.
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            ' A second pass over the same records: apk sets the horizontal extent and acota the
            ' vertical one. Record 4 is compared with itself, which changes nothing.
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acot As Double

            valor = regmedioalza.apk
            acot = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acot < ymin Then
                ymin = acot
            End If

            If acot > ymax Then
                ymax = acot
            End If


        Next i
        ' A flat profile would give zero height. Widening by one unit each side keeps the vertical
        ' range nonzero, so elevations all at 100 give 99 to 101.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        ' The extents are copied into the alza fields before rut_cargafichero_al_Array runs.
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        ' The status text shown during both scans is cleared once loading ends.
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' The slider has one position per data record, matching the combo indices; with totmedio =
        ' 10 the maximum is 6.
        Me.TrackBar1.Maximum = totmedio - 4
        ' zoom goes back to 0 for the newly loaded profile.
        zoom = 0


        ' Items was just cleared, so the index moves from -1 to 0 and SelectedIndexChanged fires
        ' after the extents, array and slider are set. With fewer than four records the combo is
        ' empty and this assignment throws ArgumentOutOfRangeException.
        Me.ToolComboPK.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Same sequence as modelo_CARTOMAP, with converalza_de_GEODIMETER3D as the converter and
    ''' nomalzado2tot as the source.
    ''' </summary>
    Private Sub modelo_GEODIMETER_3D()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        Dim longitud As Integer
        Dim pk As Double
        Dim mensaj As String
        Dim dato(2000, 1) As Double

        nomalzado2 = nomalzado2tot

        nombre = direccionbase & "\intermedio.maz"

        bb = 0
        mensaj = ""


        ' The intermediate path and bb follow the same contract as in the other loaders.
        converalza_de_GEODIMETER3D(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO

        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        End If

        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        ' Here too, record numbers 4 to totmedio are the data records.
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        Me.ToolComboPK.Items.Clear()
        ' Combo index k again corresponds to record k + 4.
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pk = Val(regmedioalza.apk)
            pk = Math.Round(pk, 3)
            ToolComboPK.Items.Add(pk)
        Next i

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acota As Double

            valor = regmedioalza.apk
            acota = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acota < ymin Then
                ymin = acota
            End If

            If acota > ymax Then
                ymax = acota
            End If


        Next i
        ' Same flat-profile widening as in modelo_CARTOMAP.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' The slider range must stay totmedio - 4 to match the combo list built above.
        Me.TrackBar1.Maximum = totmedio - 4
        zoom = 0


        ' Selecting index 0 last lets the change handler see fully loaded data.
        Me.ToolComboPK.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same sequence as modelo_CARTOMAP with converalza_de_HTRAZADO. It reads records into a local
    ''' variable rather than the shared one.
    ''' </summary>
    Private Sub modelo_HTRAZADO()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        Dim regmedioalza As Data_Convert.Modul_variables.regismedioalza, longitud As Integer
        Dim pk As Double

        Dim mensaj As String

        nomalzado2 = nomalzado2tot

        nombre = direccionbase & "\intermedio.maz"

        bb = 0
        mensaj = ""

        ' The source name again comes from nomalzado2tot.
        converalza_de_HTRAZADO(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO

        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        End If


        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        Me.ToolComboPK.Items.Clear()
        ' Reads into the local record, one combo entry per data record from 4 on.
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pk = Val(regmedioalza.apk)
            pk = Math.Round(pk, 3)
            ToolComboPK.Items.Add(pk)
        Next i

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acot As Double

            valor = regmedioalza.apk
            acot = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acot < ymin Then
                ymin = acot
            End If

            If acot > ymax Then
                ymax = acot
            End If


        Next i
        ' Same flat-profile widening as in modelo_CARTOMAP.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' Slider positions 0 to totmedio - 4 map to records 4 to totmedio.
        Me.TrackBar1.Maximum = totmedio - 4
        zoom = 0


        Me.ToolComboPK.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same sequence as modelo_HTRAZADO with converalza_de_PROTOPO, also with a local record
    ''' variable.
    ''' </summary>
    Private Sub modelo_PROTOPO()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        Dim regmedioalza As Data_Convert.Modul_variables.regismedioalza, longitud As Integer
        Dim pk As Double

        Dim mensaj As String

        nomalzado2 = nomalzado2tot

        nombre = direccionbase & "\intermedio.maz"

        bb = 0
        mensaj = ""

        ' The source name comes from nomalzado2tot.
        converalza_de_PROTOPO(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO

        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        End If


        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        Me.ToolComboPK.Items.Clear()
        ' Data records start at 4, as in the other loaders.
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pk = Val(regmedioalza.apk)
            pk = Math.Round(pk, 3)
            ToolComboPK.Items.Add(pk)
        Next i

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acot As Double

            valor = regmedioalza.apk
            acot = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acot < ymin Then
                ymin = acot
            End If

            If acot > ymax Then
                ymax = acot
            End If


        Next i
        ' Keeps the vertical range nonzero for a flat profile.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' Must match the combo list length minus one.
        Me.TrackBar1.Maximum = totmedio - 4
        zoom = 0


        Me.ToolComboPK.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same sequence as modelo_CARTOMAP with converalza_de_LANDXML. It differs in its source name,
    ''' its message and an extra exit when no records were written.
    ''' </summary>
    Private Sub modelo_LANDXML()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        Dim longitud As Integer
        Dim pk As Double

        Dim mensaj As String

        ' This format takes its source from nomjobtot, not nomalzado2tot.
        nomalzado2 = nomjobtot

        nombre = direccionbase & "\intermedio.maz"

        bb = 0
        mensaj = ""

        converalza_de_LANDXML(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO


        If finalizar = True Then
            finalizar = False
            ' This loader shows frase19 where the others show frase18.
            mensaje(frase19, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        End If

        ' bb = 0 means the converter reported no records. The exit item is clicked, and as with
        ' the flag above, the method continues afterwards.
        If bb = 0 Then
            SalirToolStripMenuItem.PerformClick()
        End If


        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        ' From here on the flow matches the other loaders.
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        Me.ToolComboPK.Items.Clear()
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pk = Val(regmedioalza.apk)
            pk = Math.Round(pk, 3)
            ToolComboPK.Items.Add(pk)
        Next i

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acot As Double

            valor = regmedioalza.apk
            acot = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acot < ymin Then
                ymin = acot
            End If

            If acot > ymax Then
                ymax = acot
            End If


        Next i
        ' Same flat-profile widening as in modelo_CARTOMAP.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' One slider step per data record.
        Me.TrackBar1.Maximum = totmedio - 4
        zoom = 0


        Me.ToolComboPK.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same sequence as modelo_CARTOMAP with converalza_de_TRIMBLE, taking its source from
    ''' nomjobtot like modelo_LANDXML but without the empty-result exit.
    ''' </summary>
    Private Sub modelo_trimble_RXL_TXL()
        'FUNCION trabajo_con_ALZADO
        Dim nomalzado2, nombre As String
        Dim bb As Integer

        Dim longitud As Integer
        Dim pk As Double

        Dim mensaj As String

        ' Same source variable as modelo_LANDXML.
        nomalzado2 = nomjobtot

        nombre = direccionbase & "\intermedio.maz"

        bb = 0
        mensaj = ""

        converalza_de_TRIMBLE(nomalzado2, nombre, bb, mensaj)

        'HASTA AQUI CARGAMOS EN EL FICHERO RANDOM TODAS LAS CARACTERISTICAS DEL FICHERO SELECCIONADO


        If finalizar = True Then
            finalizar = False
            ' Uses frase18, as the other non-LandXML loaders do.
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        End If


        'DECLARAMOS LA VARIABLE ACCESO AL MEDIO
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nombre, OpenMode.Random,
          OpenAccess.ReadWrite, , longitud)
        totmedio = bb
        '****************************************
        'ponemos la cabecera con la pk el acota y la desvest
        formconvereje.proceso.Text = frase15
        formrepregraf.proceso.Text = frase15
        Me.ToolComboPK.Items.Clear()
        ' Builds the PK list from record 4 to totmedio.
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            pk = Val(regmedioalza.apk)
            pk = Math.Round(pk, 3)
            ToolComboPK.Items.Add(pk)
        Next i

        FileGet(numfichmedio, regmedioalza, 4)
        xmin = CDbl(regmedioalza.apk)
        ymin = CDbl(regmedioalza.acota)
        xmax = xmin
        ymax = ymin

        'aqui definimos los valores máximos y mínimos del area
        For i As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, i)
            Dim valor, acot As Double

            valor = regmedioalza.apk
            acot = regmedioalza.acota

            If valor < xmin Then
                xmin = valor
            End If
            If valor > xmax Then
                xmax = valor
            End If
            If acot < ymin Then
                ymin = acot
            End If

            If acot > ymax Then
                ymax = acot
            End If


        Next i
        ' Keeps the vertical range nonzero for a flat profile.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        Me.TrackBar1.Minimum = 0
        ' Slider maximum matches the last combo index.
        Me.TrackBar1.Maximum = totmedio - 4
        zoom = 0


        ' Selected last, so any change handler sees the loaded profile.
        Me.ToolComboPK.SelectedIndex = 0

    End Sub

End Class
