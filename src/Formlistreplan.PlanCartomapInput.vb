' Reads a plain-text horizontal alignment listing into the form. Each data line becomes one record
' of a random-access intermediate file. The records are then classified as line, arc or spiral,
' and each spiral gets a radius taken from its neighbours. The result is copied into alist and
' into the start and end station boxes. Data records begin at record 4, and contp always holds the
' number of the last one, so every later pass depends on it. On an empty file name or too few
' records, the code shows a message, sets finalizar and returns.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    'PLANTA CARTOMAP

    Private Sub entra_planta_CARTOMAP()
        Dim discor(30), pdisco1, pdisco2, cadena, cadena1, cadena2 As String
        Dim ini1, dato1, llon_pk, c1, p, org_t, fin1, kk, k, k2, k3, tragos, tipo, ty3, archi1 As Integer

        Dim pplanta, anterior As regismedioplanta
        Dim pkf, xf, yf, xpacti, ypacti, longi_pacti, ult_long, cota_ini, acimut_ent As Double
        Dim ppk, pxx, pyy, pparam, pazz, pradioo, paz, plongi, ang_girot, radio_ant, param_ant As Double
        Dim pdisco3, pdiscorepo, discorepo, cadena_control, longimedioenum As String
        Dim cadena3, cadena4, fichero_m, contp01, letra As String
        Dim contp, contparam, contp1, tipo_m01, tipo_m1, tipo_m02, ignor, contx, j, longt, n10, cucu_reposo As Integer

        pplanta = New regismedioplanta

        ' An empty source name stops the import with finalizar set before any file is opened.
        If Trim(nomorigentot) = "" Then
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            fichero_m = nomorigentot
        End If


        'SI ENCUENTRA DATOS ASCII
        archi1 = FreeFile()
        FileOpen(archi1, fichero_m, OpenMode.Input)

        Dim lel As Integer
        Dim arch As Integer

        lel = Len(pplanta) ' Determina la longitud de un registro.
        arch = FreeFile()
        ' Every record has the fixed length of regismedioplanta, so record numbers address records
        ' directly; opening does not empty an existing file, and only records up to contp are read
        ' back here.
        FileOpen(arch, direccionbase & "\intermedio" & ".mpl", OpenMode.Random, OpenAccess.ReadWrite, , lel) ' Crea o abre archivo.

        'CABECERA QUE INDICA 
        pplanta.ppk = 9

        ' Record 1 is a header whose station field is 9; records 2 and 3 are not written here,
        ' which is why contp starts at 3 and data begins at record 4.
        FilePut(arch, pplanta, 1)

        contp = 3
        longt = 0
        cadena = ""
        Do While Not EOF(archi1)
            For p = 1 To 9
                discor(p) = ""
            Next p
            ' LineInput drops the line end, so vbCrLf is appended here and cut off again by the
            ' length arithmetic below.
            contp01 = LineInput(archi1) + vbCrLf
            If Trim(contp01) = "" Or Len(contp01) = 0 Then
            Else

                ' Only lines whose first character is a digit 0–9 count as data; every other
                ' non-blank line is skipped.
                If Microsoft.VisualBasic.Asc(Mid(contp01, 1, 1)) < 48 Or Microsoft.VisualBasic.Asc(Mid(contp01, 1, 1)) > 57 Then
                Else

                    longt = Len(contp01)

                    contp01 = Mid(contp01, 1, longt - 2) ' Destruye vbCrLf

                    longt = longt - 2

                    If longt = 0 Then Exit Do
                    j = 1
                    p = 0
                    pdisco3 = ""
                    ' Splits the line into tokens separated by spaces, commas or control
                    ' characters, and runs of separators produce no empty tokens; the inner loop
                    ' builds one token, and on reaching a separator it jumps to otri2 to resume
                    ' the outer scan at that separator.
                    Do
                        letra = Mid(contp01, j, 1)
                        ignor = Microsoft.VisualBasic.Asc(letra)
                        If letra = " " Or letra = "," Or ignor < 33 Then
                            j = j + 1
                            If j <= longt Then
                                GoTo otri2
                            End If
                        Else

                            p = p + 1

                            Do
                                letra = Mid(contp01, j, 1)
                                ignor = Microsoft.VisualBasic.Asc(letra)
                                If letra = " " Or letra = "," Or ignor < 33 Then
                                    pdisco3 = ""
                                    GoTo otri2
                                End If
                                pdisco3 = pdisco3 & letra
                                discor(p) = pdisco3
                                j = j + 1
                            Loop Until j > longt
                        End If
                        Exit Do
otri2:
                    Loop
                    pdisco1 = "" : pxx = 0 : pyy = 0 : pazz = 0 : pradioo = 0
                    pparam = 0 : discorepo = "" : plongi = 0
                    ' Each token passes through rutina_punto by way of the shared palabra field,
                    ' so what is kept is whatever that routine leaves in palabra.
                    For c1 = 1 To 9
                        palabra = discor(c1)
                        rutina_punto()
                        discor(c1) = palabra
                    Next c1
                    ' The field order is station, X, Y, elevation, azimuth, length, a text field,
                    ' radius and parameter; a missing field stays empty and Val turns it into 0.
                    pdisco1 = discor(1)
                    pxx = Val(discor(2))
                    pyy = Val(discor(3))
                    cota_ini = Val(discor(4))
                    pazz = Val(discor(5))
                    plongi = Val(discor(6))
                    discorepo = discor(7)
                    pradioo = Val(discor(8))
                    pparam = Val(discor(9))
                    k = 0
                    ' The last "+" splits the station: for "1+234.56", k is 2, the parts are "1"
                    ' and "234.56", and ppk becomes 1234.56; without a "+", k stays 0 and the
                    ' whole text is used.
                    For ini1 = 1 To Len(pdisco1)
                        If (Mid(pdisco1, ini1, 1)) = "+" Then
                            k = ini1
                        End If

                    Next ini1

                    cadena1 = Mid(pdisco1, 1, Math.Max(k - 1, 0)) : cadena2 = Mid(pdisco1, k + 1, Len(pdisco1) - k) : cadena = cadena1 & cadena2
                    ppk = Val(cadena)

                    contp = contp + 1

                    pplanta.ppk = ppk
                    pplanta.pxx = pxx
                    pplanta.pyy = pyy
                    pplanta.paz = pazz
                    pplanta.pradio = pradioo
                    pplanta.pparam = pparam
                    pplanta.plongi = plongi
                    FilePut(arch, pplanta, contp)
                End If
            End If
        Loop

        Dim contpr As Integer
        ' Both radius and parameter zero make a line (1), a radius alone makes an arc (2), and any
        ' nonzero parameter makes a spiral (3) whatever the radius; the last record is left out
        ' here, and the copy to alist gives it type 0 anyway.
        For contx = 4 To contp - 1

            FileGet(arch, pplanta, contx)
            pradioo = pplanta.pradio
            pparam = pplanta.pparam
            If pradioo = 0 And pparam = 0 Then
                contpr = 1
                'Line
            End If
            If pradioo <> 0 And pparam = 0 Then
                contpr = 2
                'Arc
            End If
            If pparam <> 0 Then
                contpr = 3
                'Spiral
            End If

            pplanta.ptipo = contpr
            pplanta.pradio = pradioo
            FilePut(arch, pplanta, contx)
            tipo_m01 = contpr
        Next contx

        ' The bound is read again on each pass, so the records that an insertion below pushes
        ' up are checked too.
        contx = 4
        Do While contx <= contp - 2

            FileGet(arch, pplanta, contx)
            radio_ant = pplanta.pradio
            param_ant = pplanta.pparam
            tipo_m01 = pplanta.ptipo

            FileGet(arch, pplanta, contx + 1)
            pradioo = pplanta.pradio
            pparam = pplanta.pparam
            contpr = pplanta.ptipo
            FileGet(arch, pplanta, contx + 2)
            pazz = pplanta.pradio
            paz = pplanta.pparam
            tipo_m1 = pplanta.ptipo

            ' A spiral between two lines becomes two spiral records: shifting records contx+1 to
            ' contp up by one duplicates it, the first copy gets radius 0, and the second copy's
            ' station is raised by 0.001 so the two stations differ.
            If tipo_m01 = 1 And contpr = 3 And tipo_m1 = 1 Then
                For p = contp To contx + 1 Step -1
                    FileGet(arch, pplanta, p)
                    FilePut(arch, pplanta, p + 1)
                Next


                FileGet(arch, pplanta, contx + 1)

                pplanta.pradio = 0
                FilePut(arch, pplanta, contx + 1)

                FileGet(arch, pplanta, contx + 2)
                pplanta.ppk = pplanta.ppk + 0.001
                FilePut(arch, pplanta, contx + 2)
                contp = contp + 1
            End If

            contx = contx + 1
        Loop

        Dim longitud_arcoenu, madrina1, madrina2 As Double

        ' Gives each spiral the radius of the arc it joins: for line, spiral, then an arc of
        ' radius 300, the spiral radius becomes 300, and arc, spiral, line takes the preceding
        ' arc; spirals with no arc neighbour, such as the two copies made above, keep the radius
        ' already stored.
        For contx = 4 To contp - 2
            FileGet(arch, pplanta, contx)
            radio_ant = pplanta.pradio
            param_ant = pplanta.pparam
            tipo_m01 = pplanta.ptipo

            FileGet(arch, pplanta, contx + 1)
            pradioo = pplanta.pradio
            pparam = pplanta.pparam
            contpr = pplanta.ptipo
            longitud_arcoenu = pplanta.plongi

            FileGet(arch, pplanta, contx + 2)
            pazz = pplanta.pradio
            paz = pplanta.pparam
            tipo_m1 = pplanta.ptipo

            If contpr = 3 Then

                If tipo_m01 = 1 And tipo_m1 = 2 Then pradioo = pazz
                If tipo_m01 = 2 And tipo_m1 = 1 Then pradioo = radio_ant
                If tipo_m01 = 2 And contpr = 3 And tipo_m1 = 2 Then
                    ' Between two arcs turning the same way, the spiral takes the radius of
                    ' smaller magnitude; in every other case the following arc's radius is the
                    ' default.
                    If (radio_ant > 0 And pazz > 0 Or radio_ant < 0 And pazz < 0) And Math.Abs(radio_ant) < Math.Abs(pazz) Then

                        pradioo = radio_ant
                    Else
                        pradioo = pazz
                    End If


                    ' For arcs turning opposite ways, the spiral length decides: with A = 100 and
                    ' a previous radius of 500, A²/R is 20, so a length within 0.01 of 20 selects
                    ' the previous arc; if both arcs match, the following arc wins because it is
                    ' tested last.
                    If (radio_ant > 0 And pazz < 0 Or radio_ant < 0 And pazz > 0) Then
                        madrina1 = Math.Abs(pparam ^ 2 / radio_ant)
                        madrina2 = Math.Abs(pparam ^ 2 / pazz)
                        If madrina1 - 0.01 < longitud_arcoenu And longitud_arcoenu < madrina1 + 0.01 Then

                            pradioo = radio_ant
                        End If

                        If madrina2 - 0.01 < longitud_arcoenu And longitud_arcoenu < madrina2 + 0.01 Then

                            pradioo = pazz
                        End If
                    End If


                End If

                ' A spiral that borders another spiral takes the radius of the arc on its other
                ' side.
                If tipo_m01 = 2 And contpr = 3 And tipo_m1 = 3 Then pradioo = radio_ant
                If tipo_m01 = 3 And contpr = 3 And tipo_m1 = 2 Then pradioo = pazz


                FileGet(arch, pplanta, contx + 1)
                pplanta.pradio = pradioo
                FilePut(arch, pplanta, contx + 1)
            End If

        Next contx

        alist.Clear()
        ' A contp of 4 or less means at most one data record, which is too little to form an
        ' alignment, so the import stops and both files are closed.
        If contp <= 4 Then
            mensaje(frase27 & nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            FileClose(archi1)
            FileClose(arch)
            Exit Sub
        Else
            If contp > 4 Then
                ' Records with zero length are dropped except the last, which is always kept as a
                ' closing point with length and type 0; here pxx, pyy and paz are reused to hold
                ' radius, parameter and length.
                For contx = 4 To contp

                    FileGet(arch, pplanta, contx)
                    ypacti = pplanta.ppk
                    xpacti = pplanta.pxx
                    yf = pplanta.pyy
                    acimut_ent = pplanta.paz
                    pxx = pplanta.pradio
                    pyy = pplanta.pparam
                    paz = pplanta.plongi
                    kk = pplanta.ptipo

                    If contx <> contp And paz = 0 Then GoTo oresp

                    If contx = contp Then paz = 0 : kk = 0

                    elemento.mpunN = 1
                    elemento.mpunpk = ypacti
                    elemento.mpunX = xpacti
                    elemento.mpunY = yf
                    elemento.mpunZ = 0
                    elemento.mpuncodigo = " "
                    elemento.mpuntipo = kk
                    elemento.mpunAz = acimut_ent
                    elemento.mpunlongitud = paz
                    elemento.mpunradio = pxx
                    elemento.mpunparam = pyy
                    alist.Add(elemento)
oresp:

                Next contx
            End If

            ' The displayed start and end stations come from records 4 and contp, formatted to
            ' three decimals, so 1234.5 shows as 1234.500.
            FileGet(arch, pplanta, 4)

            ypacti = pplanta.ppk

            cadena_control = Format(ypacti, "0.000")

            PKini.Text = cadena_control

            FileGet(arch, pplanta, contp)

            ypacti = pplanta.ppk

            cadena_control = Format(ypacti, "0.000")

            PKfin.Text = cadena_control

            FileClose(archi1)
            FileClose(arch)
        End If
        Exit Sub
    End Sub

End Class
