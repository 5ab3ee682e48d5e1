' Shows a filtered table of GPS points read from a tab-separated text file and writes the accepted
' rows to a .gpe file named after it. On load the form restores its filter settings from records
' 19 and 42 of dataconvert.cfg and takes the input path from vcadena1. rut_cargatabla then parses
' and filters every line into matGPS, and rut_llenargrid copies matGPS into Datagrid1. Once
' iniciado is set, any change to a filter checkbox or threshold repeats that parse-and-fill pair
' from disk. Accept saves the settings back to the config file, calls rut_generar to write the
' grid rows out and publishes the chosen filters in the vcadena variables; cancel sets finalizar.
Imports Data_Convert.Modul_rutinas
Imports Data_Convert.Modul_variables

Public Class Formpuntos_GPS

    Dim matGPS(10000, 14) As String
    ''' <summary>
    ''' Localized texts filled in Load from leeretiqueta; frase0 is passed as the third argument to
    ''' every mensaje call in this form.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7 As String
    Dim frase8, frase9, frase10, frase11, frase12 As String
    ''' <summary>
    ''' Number of accepted points held in matGPS; it is reset on every reload and sets both the grid
    ''' row count and how many rows rut_generar writes.
    ''' </summary>
    Dim totmedio As Integer
    ''' <summary>
    ''' Stays False until Load has set the checkboxes and numeric controls and filled the table; the
    ''' change handlers test it so those initial assignments don't start a reload before nomasctot
    ''' holds the input path.
    ''' </summary>
    Dim iniciado As Boolean
    Dim AAboton As String
    Dim AAcarpeta As String

    Dim nomfichgentot As String
    ''' <summary>
    ''' Path text from field cs3 of config record 42; it is read on load and written back unchanged
    ''' on accept.
    ''' </summary>
    Dim caminopun As String
    Dim numfichconfig As Integer
    Dim lonregconfig As Integer
    ''' <summary>
    ''' Buffer for one fixed-length record of dataconvert.cfg; its Len is used as the record length
    ''' when the file is opened.
    ''' </summary>
    Dim regconfig As regisconfig = Nothing

    ''' <summary>
    ''' Input points file path, copied from vcadena1 in Load; rut_generar derives the output name
    ''' from it, so later changes to vcadena1 don't affect it.
    ''' </summary>
    Dim nomasctot As String


    ''' <summary>
    ''' Routes form closing to the cancel button through PerformClick; that handler sets finalizar
    ''' and closes the form.
    ''' </summary>
    Private Sub Formpuntos_GPS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cancelar.PerformClick()
    End Sub

    Private Sub Formpuntos_GPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only formatover values 1 and 2 choose the button and folder resource names; the
        ' MouseLeave handlers restore the same AAboton image.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If

        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        ' Every caption, grid header and message text comes from leeretiqueta under the puntos_GPS
        ' section.
        Me.Text = leeretiqueta("puntos_GPS", "me")
        Me.GroupBox1.Text = leeretiqueta("puntos_GPS", "GroupBox1")
        Me.CheckFlot.Text = leeretiqueta("puntos_GPS", "CheckFlot")
        Me.CheckDGPS.Text = leeretiqueta("puntos_GPS", "CheckDGPS")
        Me.CheckAutonomo.Text = leeretiqueta("puntos_GPS", "CheckAutonomo")
        Me.CheckPrecision.Text = leeretiqueta("puntos_GPS", "CheckPrecision")
        Me.Checkminsat.Text = leeretiqueta("puntos_GPS", "Checkminsat")
        Me.Datagrid1.Columns.Item(0).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_0")
        Me.Datagrid1.Columns.Item(1).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_1")
        Me.Datagrid1.Columns.Item(2).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_2")
        Me.Datagrid1.Columns.Item(3).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_3")
        Me.Datagrid1.Columns.Item(4).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_4")
        Me.Datagrid1.Columns.Item(5).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_5")
        Me.Datagrid1.Columns.Item(6).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_6")
        Me.Datagrid1.Columns.Item(7).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_7")
        Me.Datagrid1.Columns.Item(8).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_8")
        Me.Datagrid1.Columns.Item(9).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_9")
        Me.Datagrid1.Columns.Item(10).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_10")
        Me.Datagrid1.Columns.Item(11).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_11")
        Me.Datagrid1.Columns.Item(12).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_12")
        Me.Datagrid1.Columns.Item(13).HeaderText = leeretiqueta("puntos_GPS", "Datagrid1_13")
        Me.aceptar.Text = leeretiqueta("puntos_GPS", "aceptar")
        Me.cancelar.Text = leeretiqueta("puntos_GPS", "cancelar")
        frase0 = leeretiqueta("puntos_GPS", "frase0")
        frase1 = leeretiqueta("puntos_GPS", "frase1")
        frase2 = leeretiqueta("puntos_GPS", "frase2")
        frase3 = leeretiqueta("puntos_GPS", "frase3")
        frase4 = leeretiqueta("puntos_GPS", "frase4")
        frase5 = leeretiqueta("puntos_GPS", "frase5")
        frase6 = leeretiqueta("puntos_GPS", "frase6")
        frase7 = leeretiqueta("puntos_GPS", "frase7")
        frase8 = leeretiqueta("puntos_GPS", "frase8")
        frase9 = leeretiqueta("puntos_GPS", "frase9")
        frase10 = leeretiqueta("puntos_GPS", "frase10")
        frase11 = leeretiqueta("puntos_GPS", "frase11")
        frase12 = leeretiqueta("puntos_GPS", "frase12")

        ' The config file is opened in random mode with the record length of regconfig; record 42
        ' holds the path in cs3 and record 19 holds the filter settings, each flag stored as 1 for
        ' checked.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        FileGet(numfichconfig, regconfig, 42)
        caminopun = Trim(regconfig.cs3)
        FileGet(numfichconfig, regconfig, 19)
        If regconfig.ci1 = 1 Then
            Me.CheckFlot.Checked = True
        Else
            Me.CheckFlot.Checked = False
        End If
        If regconfig.ci2 = 1 Then
            Me.CheckDGPS.Checked = True
        Else
            Me.CheckDGPS.Checked = False
        End If
        If regconfig.ci3 = 1 Then
            Me.CheckAutonomo.Checked = True
        Else
            Me.CheckAutonomo.Checked = False
        End If
        If regconfig.ci4 = 1 Then
            Me.CheckPrecision.Checked = True
        Else
            Me.CheckPrecision.Checked = False
        End If
        If regconfig.ci5 = 1 Then
            Me.Checkminsat.Checked = True
        Else
            Me.Checkminsat.Checked = False
        End If
        ' Stored thresholds outside their ranges are replaced: the precision limits must lie in
        ' 0.01 to 0.2 and fall back to 0.2, and the satellite minimum must lie in 4 to 20 and
        ' falls back to 8, so a stored cd3 of 0 shows 8.
        If regconfig.cd1 >= 0.01 And regconfig.cd1 <= 0.2 Then
            Me.NumericH.Value = regconfig.cd1
        Else : Me.NumericH.Value = 0.2
        End If
        If regconfig.cd2 >= 0.01 And regconfig.cd2 <= 0.2 Then
            Me.NumericV.Value = regconfig.cd2
        Else : Me.NumericV.Value = 0.2
        End If
        If regconfig.cd3 >= 4 And regconfig.cd3 <= 20 Then
            Me.Numeric1.Value = regconfig.cd3
        Else : Me.Numeric1.Value = 8
        End If
        FileClose(numfichconfig)

        ' The input path must be in nomasctot before the first rut_cargatabla; iniciado is set
        ' last so that none of the control assignments above started a reload.
        nomasctot = vcadena1
        rut_cargatabla()
        rut_llenargrid()
        iniciado = True
    End Sub
#Region "rutinas 2"
    ''' <summary>
    ''' Re-reads the whole input file, splits each line into numbered fields in codemp, drops points
    ''' rejected by the active filters, turns the two packed coordinates into degree-minute-second
    ''' text and stores accepted points in matGPS. It also writes the accepted and discarded counts
    ''' to two labels. A failure anywhere jumps to label 1.
    ''' </summary>
    Private Sub rut_cargatabla()
        Dim grados, minutos, segundos As Double
        Dim grados1, minutos1, segundos1 As Double
        Dim codemp() As String
        Dim i, k, u As Integer
        Dim punto As Integer
        Dim texto As String
        Dim longi As Integer
        Dim Latitud, Longitud As Double
        Dim ultcar As String
        Dim letra As String
        Dim NSEO As String
        Dim NOSE As String
        Dim nombre As String
        Dim fecha As String
        Dim cotaelip, altantena As String
        Dim codigo, baseref, tipopos, satelites As String
        Dim Precisionh, precisionv, PDOP As String
        Dim nombrecorto As String
        Dim regismedio As regismediopuntos = Nothing
        Dim numfichmedio As Integer
        Dim aceptados As Integer
        Dim sh, sv, sb, sc, sv1, sh1 As Double
        Dim sv2, sb1 As Double
        Dim espacio1, espacio0 As Integer

        ReDim codemp(30)
        ReDim matcadena(100)
        Dim mathelptexto(10, 5) As Double

        On Error GoTo 1
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, nomasctot, OpenMode.Input)
        ' Each reload rebuilds matGPS from row 1; rows left over from a longer earlier load are
        ' never read, because only rows up to totmedio are used.
        totmedio = 0
        i = 0
        aceptados = 0
        espacio0 = 0
        espacio1 = 0
        For k = 1 To 14
            codemp(k) = " "
        Next
        ' An empty file shows frase1, sets finalizar and leaves totmedio at 0, so the grid ends up
        ' with no rows.
        If EOF(numfichmedio) Then
            mensaje(frase1, "A", frase0, respuesta)
            FileClose(numfichmedio)
            finalizar = True
            Exit Sub
        End If
        While Not EOF(numfichmedio)
            texto = LineInput(numfichmedio)
            texto = Trim(texto)
            ' Blank lines, lines starting with # and one-character lines are skipped and are not
            ' counted in i.
            If texto = "" Then Continue While
            letra = Mid(texto, 1, 1)
            If letra = "#" Then Continue While
            longi = Len(texto)
            If longi = 0 Or longi = 1 Then Continue While
            ' Label 10 skips leading spaces, commas and control characters and opens the next
            ' field number in punto; label 15 appends characters to that field until it reaches a
            ' tab. Inside a field spaces and commas are kept, so only tabs separate fields. A tab
            ' right after another tab stores " " for the empty field between them, which keeps
            ' later field numbers in place: "a<tab><tab>b" gives field 1 = a, field 2 = " ", field
            ' 3 = b.
            u = 1
            punto = 0
            ultcar = ""
10:         letra = Mid(texto, u, 1)
            k = Asc(letra)
            ' A tab met while skipping opens a field at once and hands it to label 15, which
            ' records that field as empty if the previous character was also a tab.
            If k = 9 Then
                punto = punto + 1
                GoTo 15
            End If
            If k = 0 Or letra = " " Or letra = "," Or k < 33 Then
                u = u + 1
                If u > longi Then GoTo 21
                GoTo 10
            Else
                punto = punto + 1
            End If
15:         letra = Mid(texto, u, 1)
            k = Asc(letra)
            If k = 0 Then GoTo 20
            If k = 9 Then
                If espacio1 = 9 Then
                    codemp(punto) = " "
                    ultcar = ""
                    u = u + 1
                    If u > longi Then GoTo 21
                    GoTo 10
                Else
                    espacio1 = 9
                    ultcar = ""
                    u = u + 1
                    If u > longi Then GoTo 21
                    GoTo 10
                End If
            End If
            espacio1 = k
            ultcar = ultcar + letra
            codemp(punto) = ultcar
20:         u = u + 1
            If u > longi Then GoTo 21
            GoTo 15
21:         rutpunto(codemp(7))
            rutpunto(codemp(8))
            ' Field numbers used: 3 name, 4 short name, 5 position type, 6 date, 7 and 8 latitude
            ' and longitude, 9 ellipsoidal height, 10 antenna height, 11 PDOP, 12 satellites, 14
            ' and 15 horizontal and vertical precision, 16 code, 18 base reference; any other
            ' fields are parsed and not used.
            nombre = Trim(codemp(3))
            nombrecorto = Trim(codemp(4))
            fecha = Trim(codemp(6))
            Latitud = Val(Trim(codemp(7)))
            Longitud = Val(Trim(codemp(8)))
            cotaelip = Trim(codemp(9))
            altantena = Trim(codemp(10))
            codigo = Trim(codemp(16))
            tipopos = Trim(codemp(5))
            baseref = Trim(codemp(18))
            satelites = Trim(codemp(12))
            Precisionh = Trim(codemp(14))
            sh1 = Math.Abs(Val(Precisionh))
            precisionv = Trim(codemp(15))
            sv1 = Math.Abs(Val(precisionv))
            PDOP = Trim(codemp(11))
            ' i counts every parsed data line, accepted or not, so i - aceptados is the discarded
            ' count shown at the end.
            i = i + 1
            ' A checked box means exclude: when the matching box is checked, a line whose base
            ' reference equals "RTK Flot.", "DGPS" or "Autónomo" exactly is skipped.
            If CheckFlot.Checked = True And baseref = "RTK Flot." Then GoTo 300
            If CheckDGPS.Checked = True And baseref = "DGPS" Then GoTo 300
            If CheckAutonomo.Checked = True And baseref = "Autónomo" Then GoTo 300
            ' Rejects a point whose absolute horizontal or vertical precision exceeds its limit;
            ' with limits 0.05 and 0.2 and values 0.08 and 0.10 the point is dropped, because 0.05
            ' < 0.08.
            If CheckPrecision.Checked = True Then
                If (Val(NumericH.Value) < sh1 Or Val(NumericV.Value) < sv1) Then GoTo 300
            End If
            ' A point with fewer satellites than Numeric1 is rejected; a blank field reads as 0,
            ' so it is rejected whenever the minimum is above 0.
            If Checkminsat.Checked = True Then
                If Val(satelites) < Convert.ToDouble(Numeric1.Value) Then GoTo 300
            End If
            aceptados = aceptados + 1

            ' Coordinates arrive packed, as degrees followed by two minute digits and a decimal
            ' fraction of a minute; rut_desglosar_NMEA splits them.
            rut_desglosar_NMEA(Longitud, grados1, minutos1, segundos1)
            rut_desglosar_NMEA(Latitud, grados, minutos, segundos)
            sb = Math.Abs(grados)
            sc = Math.Abs(minutos)
            sv = Math.Abs(segundos)
            sv2 = Math.Abs(grados1)
            sh = Math.Abs(minutos1)
            sb1 = Math.Abs(segundos1)
            ' Absolute values are formatted, and the hemisphere letter comes from the sign of the
            ' packed value; "O" marks west.
            NSEO = Format(sb, "00") + "º " + Format(sc, "00") + "' " + Format(sv, "00.000000") + """ "
            If Latitud >= 0 Then
                NSEO = NSEO + "N"
            Else
                NSEO = NSEO + "S"
            End If
            NOSE = Format(sv2, "00") + "º " + Format(sh, "00") + "' " + Format(sb1, "00.000000") + """ "
            If Longitud >= 0 Then
                NOSE = NOSE + "E"
            Else
                NOSE = NOSE + "O"
            End If
            ' totmedio advances before storing, so stored rows start at 1.
            totmedio = totmedio + 1
            matGPS(totmedio, 1) = nombre
            matGPS(totmedio, 2) = nombrecorto
            matGPS(totmedio, 3) = fecha
            matGPS(totmedio, 4) = NSEO
            matGPS(totmedio, 5) = NOSE
            matGPS(totmedio, 6) = cotaelip
            matGPS(totmedio, 7) = altantena
            matGPS(totmedio, 8) = codigo
            matGPS(totmedio, 9) = tipopos
            matGPS(totmedio, 10) = baseref
            matGPS(totmedio, 11) = satelites
            matGPS(totmedio, 12) = Precisionh
            matGPS(totmedio, 13) = precisionv
            matGPS(totmedio, 14) = PDOP
300:        k = 1
            While k <= 20
                codemp(k) = " "
                k = k + 1
            End While
        End While
        FileClose(numfichmedio)

        ' Str puts a leading space before positive numbers, so the counts are preceded by a space.
        Me.puntosAcep.Text = Str(aceptados) + "  " + frase11
        Me.puntosDescar.Text = Str(i - aceptados) + "  " + frase12
        Exit Sub
1:      k = Err.Number
        ' Error 9 comes from more than 10000 accepted points or more than 30 fields on a line.
        ' That error shows frase2; any other error shows its description. Both set finalizar.
        finalizar = True
        If k = 9 Then
            mensaje(frase2, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
        End If
        FileClose(numfichmedio)
    End Sub
    ''' <summary>
    ''' Sizes Datagrid1 to totmedio rows and copies matGPS row r into grid row r - 1, with matGPS
    ''' column c going to grid column c - 1. The grid columns therefore follow rut_cargatabla's
    ''' storage order, whatever the local variable names say. Errors jump to label 1, which only
    ''' records the error number.
    ''' </summary>
    Private Sub rut_llenargrid()
        Dim i, k As Integer
        Dim codig, bref, tipopos, fecha, hora, nombre As String
        Dim NSEO, NOSE, cotaelip, altantena, satelites As String
        Dim Precisionh, precisionv, PDOP As String
        On Error GoTo 1

        Me.Datagrid1.RowCount = totmedio
        For i = 0 To totmedio - 1
            fecha = matGPS(i + 1, 1)
            nombre = matGPS(i + 1, 2)
            tipopos = matGPS(i + 1, 3)
            NSEO = matGPS(i + 1, 4)
            NOSE = matGPS(i + 1, 5)
            cotaelip = matGPS(i + 1, 6)
            altantena = matGPS(i + 1, 7)
            codig = matGPS(i + 1, 8)
            hora = matGPS(i + 1, 9)
            bref = matGPS(i + 1, 10)
            satelites = matGPS(i + 1, 11)
            Precisionh = matGPS(i + 1, 12)
            precisionv = matGPS(i + 1, 13)
            PDOP = matGPS(i + 1, 14)

            Datagrid1.Item(0, i).Value = fecha
            Datagrid1.Item(1, i).Value = nombre
            Datagrid1.Item(2, i).Value = tipopos
            Datagrid1.Item(3, i).Value = NSEO
            Datagrid1.Item(4, i).Value = NOSE
            Datagrid1.Item(5, i).Value = cotaelip
            Datagrid1.Item(6, i).Value = altantena
            Datagrid1.Item(7, i).Value = codig
            Datagrid1.Item(8, i).Value = hora
            Datagrid1.Item(9, i).Value = bref
            Datagrid1.Item(10, i).Value = satelites
            Datagrid1.Item(11, i).Value = Precisionh
            Datagrid1.Item(12, i).Value = precisionv
            Datagrid1.Item(13, i).Value = PDOP
        Next
        Exit Sub
1:      k = Err.Number
    End Sub
    ''' <summary>
    ''' Splits a packed value whose integer part is degrees followed by two minute digits. The
    ''' integer part becomes text: all but its last two characters give degrees, the last two give
    ''' minutes, and the fraction times 60 gives seconds. Thus 4123.5 gives 41, 23 and 30, and 5.25
    ''' is padded to "05" and gives 0, 5 and 15. For negative input the results come out negative,
    ''' and callers take absolute values.
    ''' </summary>
    Private Sub rut_desglosar_NMEA(ByVal GGMMmmmm As Double, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim tt As Double
        Dim GradMin As Integer
        Dim cade0, cade1, cade2 As String
        GradMin = Fix(GGMMmmmm)
        cade0 = Trim(Str(GradMin))
        If Len(cade0) < 2 Then cade0 = "0" + cade0
        cade1 = Mid(cade0, 1, Len(cade0) - 2)
        cade2 = Mid(cade0, Len(cade0) - 1, 2)
        tt = GGMMmmmm - GradMin
        segundos = tt * 60
        grados = Val(cade1)
        minutos = Val(cade2)
        If grados < 0 Then
            minutos = -minutos
        End If
    End Sub
#End Region

#Region "Botones"
    ''' <summary>
    ''' Sets finalizar, the same flag set when loading the file fails, before closing.
    ''' </summary>
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the current settings before writing the output, so the next load shows the same
    ''' filters.
    ''' </summary>
    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\" & "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        ' Each record is read before it is written, so its other fields keep their stored values;
        ' only cs3 of record 42 is replaced.
        FileGet(numfichconfig, regconfig, 42)
        regconfig.cs3 = Trim(caminopun)
        FilePut(numfichconfig, regconfig, 42)
        FileGet(numfichconfig, regconfig, 19)
        If Me.CheckFlot.Checked = True Then
            regconfig.ci1 = 1
        Else
            regconfig.ci1 = 0
        End If
        If Me.CheckDGPS.Checked = True Then
            regconfig.ci2 = 1
        Else
            regconfig.ci2 = 0
        End If
        If Me.CheckAutonomo.Checked = True Then
            regconfig.ci3 = 1
        Else
            regconfig.ci3 = 0
        End If
        If Me.CheckPrecision.Checked = True Then
            regconfig.ci4 = 1
        Else
            regconfig.ci4 = 0
        End If
        If Me.Checkminsat.Checked = True Then
            regconfig.ci5 = 1
        Else
            regconfig.ci5 = 0
        End If
        regconfig.cd1 = Me.NumericH.Value
        regconfig.cd2 = Me.NumericV.Value
        regconfig.cd3 = Me.Numeric1.Value
        FilePut(numfichconfig, regconfig, 19)
        FileClose(numfichconfig)

        ' rut_generar writes the rows currently in Datagrid1, which the last reload filled with
        ' only the accepted points.
        rut_generar()

        ' Publishes the chosen filters in shared variables: each gets a keyword when its box is
        ' checked and "no" otherwise. vcadena44, vcadena444 and vcadena55 are assigned only when
        ' their filter is on, so otherwise they keep earlier values. vcadena1, the input path read
        ' in Load, is overwritten here.
        If Me.CheckFlot.Checked = True Then
            vcadena1 = "flotante"
        Else
            vcadena1 = "no"
        End If
        If Me.CheckDGPS.Checked = True Then
            vcadena2 = "DGPS"
        Else
            vcadena2 = "no"
        End If
        If Me.CheckAutonomo.Checked = True Then
            vcadena3 = "autonomo"
        Else
            vcadena3 = "no"
        End If
        If Me.CheckPrecision.Checked = True Then
            vcadena4 = "precision"
            vcadena44 = Str(Me.NumericH.Value)
            vcadena444 = Str(Me.NumericV.Value)
        Else
            vcadena4 = "no"
        End If
        If Me.Checkminsat.Checked = True Then
            vcadena5 = "minsat"
            vcadena55 = Str(Me.Numeric1.Value)
        Else
            vcadena5 = "no"
        End If

        Me.Hide()
        Me.Close()
    End Sub

#End Region

#Region "Checkminsat"
    ''' <summary>
    ''' Each filter checkbox reloads the file and refills the grid, but only after Load has
    ''' finished.
    ''' </summary>
    Private Sub CheckFlot_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckFlot.CheckedChanged
        If iniciado = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub CheckDGPS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDGPS.CheckedChanged
        If iniciado = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub CheckAutonomo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAutonomo.CheckedChanged
        If iniciado = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub CheckPrecision_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPrecision.CheckedChanged
        If iniciado = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub Textprecision_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If iniciado = True And CheckPrecision.Checked = True Then
            rut_cargatabla()
            rut_llenargrid()

        End If
    End Sub
    Private Sub Checkminsat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checkminsat.CheckedChanged
        If (iniciado) Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    ''' <summary>
    ''' Threshold controls reload only while their filter is checked, because the threshold has no
    ''' effect otherwise.
    ''' </summary>
    Private Sub Numeric1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Numeric1.ValueChanged
        If (iniciado = True And Checkminsat.Checked = True) Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub NumericH_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericH.ValueChanged
        If iniciado = True And CheckPrecision.Checked = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
    Private Sub NumericV_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericV.ValueChanged
        If iniciado = True And CheckPrecision.Checked = True Then
            rut_cargatabla()
            rut_llenargrid()
        End If
    End Sub
#End Region

#Region "Procedimientos para el cambio de colores de los botones"
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Hovering shows boto_2 with dark red text; MouseLeave restores the format's button image and
    ''' white text.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub
#End Region

#Region "Rutinas para modificar las terminaciones en las extensiones y los nombres de los archivos .gpe"
    ''' <summary>
    ''' Writes one line per grid row to a file named after the input with the gpe extension, then
    ''' shows a message with the bare file name. nomantmenu receives the output path before
    ''' halla_solo_nom2 is called, and solonom then supplies the name used in the message.
    ''' </summary>
    Private Sub rut_generar()
        Dim ii, jj As Integer
        Dim texto01, texto02, texto As String
        Dim nomant As String
        Dim linea As String
        Dim novnum As String = ""
        Dim fic As Integer
        Dim cod1, cod2, cod3, cod4, cod5, cod6, cod7 As String
        Dim cod8, cod9, cod10, cod11, cod12, cod13, cod14 As String
        Dim sep As String
        rutina_sustitucion_terminacion("", "gpe", True, nomasctot, novnum)
        nomantmenu = novnum
        halla_solo_nom2()
        nomant = solonom
        fic = FreeFile()
        FileOpen(fic, novnum, OpenMode.Output)
        ' With sep set to a single space, none of the three header blocks and not the padding
        ' block apply, so each line is the 14 trimmed cells joined by single spaces and no header
        ' is written.
        sep = " "
        If sep = "  " Then
            linea = frase5
            texto = linea
            PrintLine(fic, texto)
            texto = "-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
            PrintLine(fic, texto)
        End If
        If sep = "," Then
            linea = frase6
            texto = linea
            PrintLine(fic, texto)
            texto = "------------------------------------------------------------------------------------------------------------------------------"
            PrintLine(fic, texto)
        End If
        If sep = String.Format(vbTab) Then
            linea = frase5
            texto = linea
            PrintLine(fic, texto)
            texto = "-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
            PrintLine(fic, texto)
        End If
        For jj = 0 To totmedio - 1
            ii = jj
            cod1 = Trim(Datagrid1.Item(0, ii).Value)
            cod2 = Trim(Datagrid1.Item(1, ii).Value)
            cod3 = Trim(Datagrid1.Item(2, ii).Value)
            cod4 = Trim(Datagrid1.Item(3, ii).Value)
            cod5 = Trim(Datagrid1.Item(4, ii).Value)
            cod6 = Trim(Datagrid1.Item(5, ii).Value)
            cod7 = Trim(Datagrid1.Item(6, ii).Value)
            cod8 = Trim(Datagrid1.Item(7, ii).Value)
            cod9 = Trim(Datagrid1.Item(8, ii).Value)
            cod10 = Trim(Datagrid1.Item(9, ii).Value)
            cod11 = Trim(Datagrid1.Item(10, ii).Value)
            cod12 = Trim(Datagrid1.Item(11, ii).Value)
            cod13 = Trim(Datagrid1.Item(12, ii).Value)
            cod14 = Trim(Datagrid1.Item(13, ii).Value)
            ' In the two-space layout each cell is padded to a fixed width; text columns are
            ' padded on the right, while columns 6, 7 and 11 to 14 are padded on the left so their
            ' values line up to the right. Longer cells are not cut.
            If sep = "  " Then
                While Len(cod1) < 14
                    cod1 = cod1 + " "
                End While
                While Len(cod2) < 16
                    cod2 = cod2 + " "
                End While
                While Len(cod3) < 12
                    cod3 = cod3 + " "
                End While
                While Len(cod4) < 21
                    cod4 = cod4 + " "
                End While
                While Len(cod5) < 21
                    cod5 = cod5 + " "
                End While
                While Len(cod6) < 12
                    cod6 = " " + cod6
                End While
                While Len(cod7) < 11
                    cod7 = " " + cod7
                End While
                While Len(cod8) < 24
                    cod8 = cod8 + " "
                End While
                While Len(cod9) < 11
                    cod9 = cod9 + " "
                End While
                While Len(cod10) < 12
                    cod10 = cod10 + " "
                End While
                While Len(cod11) < 7
                    cod11 = " " + cod11
                End While
                While Len(cod12) < 11
                    cod12 = " " + cod12
                End While
                While Len(cod13) < 11
                    cod13 = " " + cod13
                End While
                While Len(cod14) < 8
                    cod14 = " " + cod14
                End While
            End If

            texto = cod1 + sep + cod2 + sep + cod3 + sep + cod4 + sep + cod5 + _
            sep + cod6 + sep + cod7 + sep + cod8 + sep + cod9 + sep + cod10 + sep + cod11 + _
            sep + cod12 + sep + cod13 + sep + cod14

            PrintLine(fic, texto)

        Next
        FileClose(fic)
        texto01 = frase9 + " - " + nomant + " - " + frase10
        texto02 = "A"
        mensaje(texto01, texto02, frase0, respuesta)
    End Sub
    ''' <summary>
    ''' Builds nomgen from nomasc by replacing the extension after the last dot of the file name;
    ''' the backward scan stops at a slash or backslash, so dots in folder names are ignored.
    ''' Without a dot, termi, a dot and terminacion are appended, so "C:\d\pts" gives
    ''' "C:\d\pts.gpe". With a dot and a nonblank terminacion, only the text after the dot is
    ''' replaced, so "pts.txt" gives "pts.gpe"; an empty or single-space terminacion drops the dot
    ''' as well. An empty nomasc leaves nomgen as passed in.
    ''' </summary>
    Private Sub rutina_sustitucion_terminacion(ByVal termi As String, ByVal terminacion As String, _
                                               ByVal comprobacion As Boolean, ByVal nomasc As String, _
                                               ByRef nomgen As String)
        Dim nombrecort, nombrecort1 As String
        Dim k, longit As Integer
        Dim letra As String
        Dim posipuntoascii As Integer
        Dim terr1 As String
        nombrecort = ""
        nombrecort1 = nomasc
        longit = Len(nombrecort1)
        posipuntoascii = 0
        If longit = 0 Then Exit Sub
        For k = longit To 1 Step -1
            letra = Mid(nombrecort1, k, 1)
            If letra = "\" Or letra = "/" Then Exit For
            If letra = "." Then
                posipuntoascii = k
                Exit For
            End If
        Next k
        If posipuntoascii = 0 Then
            nombrecort = nombrecort1 + termi + "." + terminacion
        End If
        If posipuntoascii <> 0 And Trim(terminacion) <> "" Then
            nombrecort = Mid(nombrecort1, 1, posipuntoascii) + termi + terminacion
        End If
        If posipuntoascii <> 0 And terminacion = "" Then
            nombrecort = Mid(nombrecort1, 1, posipuntoascii - 1) + termi + terminacion
        End If
        If posipuntoascii <> 0 And terminacion = " " Then
            nombrecort = Mid(nombrecort1, 1, posipuntoascii - 1) + termi + terminacion
        End If
        ' When comprobacion is set and the result equals the input ignoring case and outer spaces,
        ' the clash is reported and -N is inserted, so "pts.GPE" becomes "pts-N.gpe" and the input
        ' file is never the output.
        If comprobacion = True And (Trim(UCase(nombrecort1)) = Trim(UCase(nombrecort))) Then
            terr1 = frase7 + Chr(10) + frase8
            mensaje(terr1, "A", frase0, respuesta)
            If posipuntoascii = 0 Then
                nombrecort = nombrecort1 + termi + "-N." + terminacion
            End If
            If posipuntoascii <> 0 Then
                nombrecort = Mid(nombrecort1, 1, posipuntoascii - 1) + "-N." + termi + terminacion
            End If
        End If
        nomgen = nombrecort
    End Sub
#End Region

End Class
