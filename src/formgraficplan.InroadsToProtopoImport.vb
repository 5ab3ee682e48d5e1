' Imports an alignment from one of several external formats into the form's plan view. Each
' routine runs a format-specific converter that writes a random-access intermediate file, opens
' that file with a record length equal to Len(regmedioplan), and keeps the handle and record total
' in the shared fields numfichmedio and totmedio. The order is fixed: convert, open, load
' parameters, list the distinct stations in ToolComboPK, read the extents, widen any zero-width
' axis, copy the extents to the plan fields, and size TrackBar1 to the station list. The three
' routines whose converter takes nomjobtot test totmedio against 6 and look at records 4 and 5;
' the other four test against 5 and look at record 4 only.
Imports System.Math
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads an alignment through converplan_de_INROADS. Unlike the other routines, it writes its
    ''' status text to formconvereje and formrepregraf rather than to convereje and repregraf.
    ''' </summary>
    Private Sub modelo_INROADS()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Integer
        Dim con, ptipo2 As Integer
        Dim plong As Double
        Dim pxx, pyy As Double
        Dim tot2 As Integer
        Dim nomarcjob, nombredOK As String
        tot2 = 0
        '-------------------proceso de conversion de archivo INROADS-----------
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = ""
        ' tot2 comes back from the converter and becomes totmedio; nombredOK is passed in empty.
        Call converplan_de_INROADS(nomjobtot, nomarcjob, tot2, nombredOK)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        ' The record length must equal Len(regmedioplan) so that each FileGet by record number
        ' lands on a record boundary. FreeFile picks an unused file number, and the file is not
        ' closed in this method, so numfichmedio keeps the open handle.
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        formconvereje.proceso.Text = frase14
        formrepregraf.proceso.Text = frase14
        ' These two calls run only once numfichmedio and totmedio hold the new file and its total.
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ' Start value for the previous station, so that the first record's station differs from it
        ' and is added.
        ppkacu = -9999999
        ToolComboPK.Items.Clear()


        ' Only records 4 through totmedio - 1 are read, so a totmedio below 5 adds no station at
        ' all.
        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ' Val takes the leading number of the ppk text, or 0 if there is none. Rounding to 6
            ' decimals then makes values that differ only beyond that point compare equal.
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            ' Only consecutive repeats are dropped: stations 0, 0, 50, 0 give the items 0, 50, 0.
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual
        Next
        ' The xmin, xmax, ymin and ymax values are used right after this call; when min equals max
        ' on an axis, the branches below widen that axis.
        Call rut_busquedaMinMaxXY()
        ' With totmedio = 6 the loop saw exactly records 4 and 5. Radius widening applies only
        ' when record 4 has plongi 0 and ptipo 1 and record 5 has ptipo 2. Otherwise, including
        ' ptipo 3, the extents are left as found, because the 30-unit fallback lives only in the
        ' Else branch.
        If totmedio = 6 Then

            FileGet(numfichmedio, regmedioplan, 4)
            ptipo2 = regmedioplan.ptipo
            plong = regmedioplan.plongi

            FileGet(numfichmedio, regmedioplan, 5)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            ' radio is the class field, not a local, so it still holds record 5's radius after
            ' this method returns.
            radio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If plong = 0 And ptipo2 = 1 And (ptipo = 2 Or ptipo = 3) Then
                If ptipo = 2 Then
                    ' Widening is one radius below and two radii above the value: xmin = xmax =
                    ' 100 with radio = -40 gives 60 to 180.
                    If xmin = xmax Then xmin = xmin - Math.Abs(radio) : xmax = xmax + Math.Abs(2 * radio)
                    If ymin = ymax Then ymin = ymin - Math.Abs(radio) : ymax = ymax + Math.Abs(2 * radio)
                End If
            End If
        Else
            ' Any other total pads a zero-width axis on the max side only: xmin = xmax = 250 gives
            ' 250 to 280.
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' A totmedio below 6 means at most record 4 was read, so the combo holds one item or none.
        ' Forcing 0 keeps Maximum from being set to Count - 1 = -1 when the combo is empty.
        ' Otherwise the trackbar gets one position per listed station.
        If (totmedio - 5 - 1) < 0 Then
            TrackBar1.Maximum = 0
        Else
            TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        End If
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ' Selecting index 0 needs at least one item in the combo, which the loop only provides
        ' when totmedio is 5 or more.
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Same sequence as modelo_INROADS, but the file comes from converplan_de_LANDXML and the
    ''' status text goes to convereje and repregraf.
    ''' </summary>
    Private Sub modelo_LANDXML()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Integer
        Dim con, ptipo2 As Integer
        Dim plong As Double
        Dim nomarcjob, nombredOK As String
        Dim tot2 As Integer
        Dim pxx, pyy As Double
        '-------------------proceso de conversion de archivo LANDXML-----------
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = ""
        ' tot2 is never assigned before this call, so the total used below is entirely what the
        ' converter hands back.
        Call converplan_de_LANDXML(nomjobtot, nomarcjob, tot2, nombredOK)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ppkacu = -9999999
        ToolComboPK.Items.Clear()


        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ' For example, 100.0000004 and 100.0000001 both round to 100 and, if adjacent, produce
            ' a single combo item.
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual
        Next
        Call rut_busquedaMinMaxXY()
        ' Same two-record test as in modelo_INROADS; here too the radius is written to the shared
        ' radio field.
        If totmedio = 6 Then

            FileGet(numfichmedio, regmedioplan, 4)
            ptipo2 = regmedioplan.ptipo
            plong = regmedioplan.plongi

            FileGet(numfichmedio, regmedioplan, 5)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            radio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If plong = 0 And ptipo2 = 1 And (ptipo = 2 Or ptipo = 3) Then
                If ptipo = 2 Then
                    If xmin = xmax Then xmin = xmin - Math.Abs(radio) : xmax = xmax + Math.Abs(2 * radio)
                    If ymin = ymax Then ymin = ymin - Math.Abs(radio) : ymax = ymax + Math.Abs(2 * radio)
                End If
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' Same guard as the InRoads routine: totmedio = 5 gives one item, so both branches give 0,
        ' and totmedio below 5 leaves the combo empty.
        If (totmedio - 5 - 1) < 0 Then
            TrackBar1.Maximum = 0
        Else
            TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        End If
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Trimble variant of the same flow, using converplan_de_TRIMBLE with nomjobtot as input and
    ''' the two-record (totmedio = 6) rule.
    ''' </summary>
    Private Sub modelo_trimble_RXL_TXL()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Integer
        Dim con, ptipo2 As Integer
        Dim plong As Double
        Dim nomarcjob, nombredOK As String
        Dim tot2 As Integer
        Dim pxx, pyy As Double
        Dim cadena2(10) As String
        'convertir el archivo de la aplicación 
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = ""
        Call converplan_de_TRIMBLE(nomjobtot, nomarcjob, tot2, nombredOK)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ppkacu = -9999999
        ToolComboPK.Items.Clear()


        ' Each FileGet overwrites regmedioplan, so the record read last is the one left in it
        ' after the loop.
        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual
        Next
        Call rut_busquedaMinMaxXY()
        If totmedio = 6 Then

            FileGet(numfichmedio, regmedioplan, 4)
            ptipo2 = regmedioplan.ptipo
            plong = regmedioplan.plongi

            FileGet(numfichmedio, regmedioplan, 5)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            radio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            ' plong and ptipo2 come from record 4, while ptipo and radio come from record 5; all
            ' three conditions must hold together.
            If plong = 0 And ptipo2 = 1 And (ptipo = 2 Or ptipo = 3) Then
                If ptipo = 2 Then
                    If xmin = xmax Then xmin = xmin - Math.Abs(radio) : xmax = xmax + Math.Abs(2 * radio)
                    If ymin = ymax Then ymin = ymin - Math.Abs(radio) : ymax = ymax + Math.Abs(2 * radio)
                End If
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' totmedio - 5 - 1 is simply totmedio - 6, the same threshold as the special-case test
        ' above.
        If (totmedio - 5 - 1) < 0 Then
            TrackBar1.Maximum = 0
        Else
            TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        End If
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Converts from nomplanta2tot with converplan_de_CARTOMAP. Unlike the three nomjobtot
    ''' routines, it treats a total of 5, meaning only record 4 was read, as the special case.
    ''' </summary>
    Private Sub modelo_CARTOMAP()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Integer
        Dim con As Integer
        Dim pxx, pyy As Double
        Dim cadena2(10) As String
        Dim nomarcjob, nombredOK As String
        Dim tot2 As Integer
        '-------------------proceso de conversion de archivo CARTOMAP-----------
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = ""
        Call converplan_de_CARTOMAP(nomplanta2tot, nomarcjob, tot2, nombredOK)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ' The first station is listed only if it differs from this start value of -99999.
        ppkacu = -99999
        ToolComboPK.Items.Clear()


        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual

        Next
        Call rut_busquedaMinMaxXY()
        ' When only record 4 exists and it has ptipo 2, its radius widens any zero-width axis:
        ' ymin = ymax = 10 with radius 5 gives 5 to 20. Other types leave the extents as found.
        If totmedio = 5 Then

            FileGet(numfichmedio, regmedioplan, 4)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            ' As in the nomjobtot routines, this writes the class field radio rather than a local.
            radio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If ptipo = 2 Then
                If xmin = xmax Then xmin = xmin - Math.Abs(radio) : xmax = xmax + Math.Abs(2 * radio)
                If ymin = ymax Then ymin = ymin - Math.Abs(radio) : ymax = ymax + Math.Abs(2 * radio)
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' No totmedio guard here: the maximum always follows Count - 1, so a single station gives
        ' the single position 0.
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Passes nomplanta2tot in as the source name and an empty nombresalida as the last argument.
    ''' It then follows the same single-record (totmedio = 5) rule as modelo_CARTOMAP, but keeps the
    ''' radius in the local pradio, so this method does not change the class field radio.
    ''' </summary>
    Private Sub modelo_GEODIMETER_3D()
        Dim tot2 As Integer
        Dim con As Integer
        Dim cadena2(10) As String
        Dim nomarcjob, nombredOK As String
        Dim incre As Integer
        Dim vector(2000, 1) As Double
        Dim ppkactual, ppkacu As Double
        Dim pradio As Double
        Dim nombresalida As String
        Dim ptipo As Integer
        Dim pxx, pyy As Double
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = nomplanta2tot
        nombresalida = ""
        Call converplan_de_GEODIMETER3D(nombredOK, nomarcjob, tot2, nombresalida)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ppkacu = -99999
        ToolComboPK.Items.Clear()


        ' Builds the station list exactly as the other routines do, starting from record 4.
        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual

        Next
        Call rut_busquedaMinMaxXY()
        ' Record 4 is read again here because the loop's last read may have come from a later
        ' record.
        If totmedio = 5 Then

            FileGet(numfichmedio, regmedioplan, 4)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            pradio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If ptipo = 2 Then
                If xmin = xmax Then xmin = xmin - Math.Abs(pradio) : xmax = xmax + Math.Abs(2 * pradio)
                If ymin = ymax Then ymin = ymin - Math.Abs(pradio) : ymax = ymax + Math.Abs(2 * pradio)
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' One trackbar position per distinct consecutive station; ToolComboPK.SelectedIndex = 0
        ' below requires at least one.
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Same as modelo_GEODIMETER_3D, with converplan_de_HTRAZADO as the converter and the local
    ''' pradio for the radius.
    ''' </summary>
    Private Sub modelo_HTRAZADO()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Integer
        Dim con As Integer
        Dim pxx, pyy As Double
        Dim cadena2(12) As String
        Dim nomarcjob, nombredOK As String
        Dim nombresalida As String
        Dim tot2 As Integer
        Dim pradio As Double
        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = nomplanta2tot
        nombresalida = ""
        Call converplan_de_HTRAZADO(nombredOK, nomarcjob, tot2, nombresalida)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ppkacu = -99999
        ToolComboPK.Items.Clear()

        ' The station list depends on the order of the records the converter wrote, since only
        ' adjacent repeats are merged.
        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual

        Next
        Call rut_busquedaMinMaxXY()
        ' Single-record special case: a lone type-2 record widens a zero-width axis by one radius
        ' below and two above; any other total uses the 30-unit padding.
        If totmedio = 5 Then

            FileGet(numfichmedio, regmedioplan, 4)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            pradio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If ptipo = 2 Then
                If xmin = xmax Then xmin = xmin - Math.Abs(pradio) : xmax = xmax + Math.Abs(2 * pradio)
                If ymin = ymax Then ymin = ymin - Math.Abs(pradio) : ymax = ymax + Math.Abs(2 * pradio)
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' Unguarded maximum, as in the other nomplanta2tot routines.
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Same flow through converplan_de_PROTOPO. Here ptipo is declared Double, so the type test
    ''' below compares it with 2 as a Double.
    ''' </summary>
    Private Sub modelo_PROTOPO()
        Dim incre As Integer
        Dim ppkactual, ppkacu As Double
        Dim ptipo As Double
        Dim con As Integer
        Dim pradio As Double
        Dim pxx, pyy As Double
        Dim cadena2(30) As String
        Dim nomarcjob, nombredOK As String
        Dim nombresalida As String
        Dim tot2 As Integer

        nomarcjob = direccionbase + "\intermedio.mpl"
        nombredOK = nomplanta2tot
        nombresalida = ""
        Call converplan_de_PROTOPO(nombredOK, nomarcjob, tot2, nombresalida)
        incre = Len(regmedioplan)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomarcjob, OpenMode.Random, OpenAccess.ReadWrite, , incre)
        totmedio = tot2
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14
        Call rutpasa_fich_array_parametros()
        Call rut_calcula_parametros()

        ppkacu = -99999
        ToolComboPK.Items.Clear()


        ' Record numbers start at 4 here as well, matching the totmedio = 5 single-record test
        ' below.
        For con = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, con)
            ppkactual = Val(regmedioplan.ppk)
            ppkactual = Math.Round(ppkactual, 6)
            If ppkacu <> ppkactual Then
                ToolComboPK.Items.Add(ppkactual)
            End If
            ppkacu = ppkactual

        Next
        Call rut_busquedaMinMaxXY()
        If totmedio = 5 Then

            FileGet(numfichmedio, regmedioplan, 4)
            pxx = regmedioplan.pxx
            pyy = regmedioplan.pyy
            pradio = regmedioplan.pradio
            ptipo = regmedioplan.ptipo
            If ptipo = 2 Then
                ' Example: xmin = xmax = 0 with pradio = 20 gives -20 to 40; a negative pradio
                ' gives the same result because of Math.Abs.
                If xmin = xmax Then xmin = xmin - Math.Abs(pradio) : xmax = xmax + Math.Abs(2 * pradio)
                If ymin = ymax Then ymin = ymin - Math.Abs(pradio) : ymax = ymax + Math.Abs(2 * pradio)
            End If
        Else
            If xmin = xmax Then xmax = xmin + 30.0#
            If ymin = ymax Then ymax = ymin + 30.0#
        End If
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' With one station the trackbar has only position 0, and selecting index 0 below needs
        ' that station to exist.
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1
        zoom = 0        'como se empieza de información de eje del proyecto no hay que hacer zoom con la barra tb
        ToolComboPK.SelectedIndex = 0
    End Sub
End Class
