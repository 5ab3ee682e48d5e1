' Reads the horizontal alignment of a Trimble road RXL file into this form's list of plan
' elements. The file is first checked for a TrimbleRoad tag. The lines between the
' HorizontalAlignment tags are then handed to the procesa_ helpers, which fill the form's shared
' string fields such as pkstr and radistr, and each element becomes one fixed-length record in
' intermedio.mpl under direccionbase. A second pass rewrites each spiral's parameter from the
' records on either side. A third pass fills in zero lengths and appends records 4 through the end
' record to alist via elemento, counting them in toteje.
Imports System.Math

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless a plan is selected (Checkplanta or plantacheck) and nomplantatot is not
    ''' blank; an RXL file without the TrimbleRoad tag shows frase23, sets finalizar and returns
    ''' before any record is written.
    ''' </summary>
    Private Sub entra_planta_TRIMBLE_ROADS_RXL()

        If (Checkplanta.Checked Or plantacheck) And Not (Trim(nomplantatot) = "") Then
            Dim direplantatot As String = Trim(nomplantatot)
            Dim pfich, pfich_processor1, nreg As Integer
            Dim intermedio_planta As regismedioplanta
            ' Number of the last record written; it starts at 3 and is raised before each write,
            ' so the first element lands in record 4 and, after the closing tag, it holds the end
            ' record's number.
            Dim priREGISTROplanta As Integer
            Dim dentro_planta_alza As Boolean
            'FLAG PARA EMPEZAR A GRABAR
            Dim pkini, xini, yini, azimut, radio, longitug, longitud, pki0, azimuti0, kfin, azimutsalida_plantacar As Double
            Dim parametrocuadrado, parametro As Double
            Dim flag, tipo, registroteor As Integer
            Dim textoini, textofin As String
            Dim anteradio, postradio As Double
            Dim anterior, posterior As Integer

            ' Only the last three characters of the name are compared, upper-cased, so "road.rxl"
            ' and "ROAD.RXL" both qualify.
            If UCase(Mid(direplantatot, Len(direplantatot) - 2, 3)) = "RXL" Then
                pfich = FreeFile()
                FileOpen(pfich, nomplantatot, OpenMode.Input)

                ' This first scan only looks for the TrimbleRoad tag, case-insensitively, and
                ' closes the file either way; LEE_PLANTA reopens it so reading restarts from the
                ' first line.
                Do While Not EOF(pfich)
                    lineatxt = LineInput(pfich)
                    If InStr(1, lineatxt, "<TrimbleRoad", CompareMethod.Text) <> 0 Then
                        FileClose(pfich)
                        GoTo LEE_PLANTA
                    End If
                Loop
                FileClose(pfich)

                mensaje(frase23, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

LEE_PLANTA:
                pfich = FreeFile()
                FileOpen(pfich, nomplantatot, OpenMode.Input)
                ' The record length comes from the regismedioplanta structure, so every FilePut
                ' and FileGet below addresses whole records by number.
                nreg = Len(intermedio_planta)
                pfich_processor1 = FreeFile()
                FileOpen(pfich_processor1, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , nreg)
                ' Record 1 is written with ppk set to 9 before any element; records 2 and 3 are
                ' not written by this method.
                intermedio_planta.ppk = 9
                FilePut(pfich_processor1, intermedio_planta, 1)
                priREGISTROplanta = 3
                flag = 0
                textoini = ""
                textofin = ""
                ' The outer loop only scans for the HorizontalAlignment opening tag; once inside,
                ' the inner loop reads lines itself, so the outer loop sees only lines outside
                ' that block.
                Do While Not EOF(pfich)

                    lineatxt = LineInput(pfich)

                    If InStr(1, lineatxt, "<HorizontalAlignment>", CompareMethod.Text) <> 0 Then
                        dentro_planta_alza = True

                    End If

                    ' Each check below is a case-insensitive substring search on the current line,
                    ' and each helper reads further lines from pfich through its element, so the
                    ' next pass resumes after it. Reaching end of file before the closing tag
                    ' leaves with no end record written.
                    Do While dentro_planta_alza

                        If EOF(pfich) Then
                            dentro_planta_alza = False
                            Exit Do
                        Else
                            lineatxt = LineInput(pfich)
                        End If
                        If InStr(1, lineatxt, "<Straight>", CompareMethod.Text) <> 0 Then

                            ' The shared fields are cleared before every helper call so that a
                            ' value absent from this element is not carried over from the previous
                            ' one.
                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            zstr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            zendstr = ""
                            procesa_linea_rxl(pfich)
                            ' Straights are stored as type 1 with zero radius and parameter; the
                            ' azimuth read by the helper is divided by 0.9 before storing, as for
                            ' every element type.
                            priREGISTROplanta = priREGISTROplanta + 1
                            intermedio_planta.ppk = Val(pkstr)
                            intermedio_planta.pxx = Val(xstr)
                            intermedio_planta.pyy = Val(ystr)
                            intermedio_planta.paz = Val(azimutstr) / 0.9
                            intermedio_planta.pradio = 0
                            intermedio_planta.pparam = 0
                            intermedio_planta.plongi = Val(longitudstr)
                            intermedio_planta.ptipo = 1
                            FilePut(pfich_processor1, intermedio_planta, priREGISTROplanta)

                            pkini = Val(pkstr)
                            longitud = Val(longitudstr)
                            posterior = 1
                            postradio = 0
                            azimut = (Val(azimutstr) * 200) / pi
                        End If
                        If InStr(1, lineatxt, "<EntrySpiral", CompareMethod.Text) <> 0 Then

                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            zstr = ""
                            azimutstr = ""
                            azimutsalidastr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            zendstr = ""
                            direccionstr = ""
                            procesa_clotoide_entra_rxl(pfich)
                            ' Spirals are type 3; a Left direction is stored as a negative radius
                            ' by prefixing a minus sign. The parameter is written as 0 here and
                            ' worked out in the second pass, so parametrocuadrado is not kept.
                            priREGISTROplanta = priREGISTROplanta + 1
                            If direccionstr = "Left" Then
                                radistr = "-" & radistr
                            End If
                            radio = Val(radistr)
                            longitug = Val(longitudstr)
                            parametrocuadrado = radio * longitug
                            If radio < 0 Then
                                parametrocuadrado = parametrocuadrado * (-1)
                            End If
                            parametro = 0
                            intermedio_planta.ppk = Val(pkstr)
                            intermedio_planta.pxx = Val(xstr)
                            intermedio_planta.pyy = Val(ystr)
                            intermedio_planta.paz = Val(azimutstr) / 0.9
                            intermedio_planta.pradio = radio
                            intermedio_planta.pparam = parametro
                            intermedio_planta.plongi = longitug
                            intermedio_planta.ptipo = 3
                            FilePut(pfich_processor1, intermedio_planta, priREGISTROplanta)

                            pkini = Val(pkstr)
                            longitud = Val(longitudstr)
                            posterior = 3
                            postradio = Val(radistr)

                        End If
                        If InStr(1, lineatxt, "<ExitSpiral", CompareMethod.Text) <> 0 Then

                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            zstr = ""
                            azimutstr = ""
                            azimutsalidastr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            zendstr = ""
                            direccionstr = ""
                            procesa_clotoide_sal_rxl(pfich)
                            ' Exit spirals are stored exactly like entry spirals, type 3 with a
                            ' signed radius; only the parsing helper differs, so the second pass
                            ' tells spirals apart solely by their neighbours.
                            priREGISTROplanta = priREGISTROplanta + 1
                            If direccionstr = "Left" Then
                                radistr = "-" & radistr
                            End If
                            radio = Val(radistr)
                            longitug = Val(longitudstr)
                            parametrocuadrado = radio * longitug
                            If radio < 0 Then
                                parametrocuadrado = parametrocuadrado * (-1)
                            End If
                            parametro = 0
                            intermedio_planta.ppk = Val(pkstr)
                            intermedio_planta.pxx = Val(xstr)
                            intermedio_planta.pyy = Val(ystr)
                            intermedio_planta.paz = Val(azimutstr) / 0.9
                            intermedio_planta.pradio = radio
                            intermedio_planta.pparam = parametro
                            intermedio_planta.plongi = longitug
                            intermedio_planta.ptipo = 3
                            FilePut(pfich_processor1, intermedio_planta, priREGISTROplanta)

                            pkini = Val(pkstr)
                            longitud = Val(longitudstr)
                            posterior = 3
                            postradio = Val(radistr)

                        End If
                        If InStr(1, lineatxt, "<Arc", CompareMethod.Text) <> 0 Then

                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            zstr = ""
                            azimutstr = ""
                            azimutsalidastr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            pkendstr = ""
                            azimutsalidastr = ""
                            xendstr = ""
                            yendstr = ""
                            zendstr = ""
                            direccionstr = ""

                            procesa_arco_rxl(pfich)
                            ' Arcs are type 2 and keep their signed radius, which the second pass
                            ' reads when a neighbouring spiral needs it.
                            priREGISTROplanta = priREGISTROplanta + 1
                            If direccionstr = "Left" Then
                                radistr = "-" & radistr
                            End If
                            intermedio_planta.ppk = Val(pkstr)
                            intermedio_planta.pxx = Val(xstr)
                            intermedio_planta.pyy = Val(ystr)
                            intermedio_planta.paz = Val(azimutstr) / 0.9
                            intermedio_planta.pradio = Val(radistr)
                            intermedio_planta.pparam = 0
                            intermedio_planta.plongi = Val(longitudstr)
                            intermedio_planta.ptipo = 2
                            FilePut(pfich_processor1, intermedio_planta, priREGISTROplanta)

                            pkini = Val(pkstr)
                            longitud = Val(longitudstr)
                            posterior = 1
                            postradio = Val(radistr)

                        End If

                        ' The closing tag produces the end record, type 0, from the end station,
                        ' end point and exit azimuth left in pkendstr, xendstr, yendstr and
                        ' azimutsalidastr by the last helper call, which is why those fields are
                        ' not cleared here.
                        If InStr(1, lineatxt, "</HorizontalAlignment>", CompareMethod.Text) <> 0 Then

                            pkstr = ""
                            xstr = ""
                            ystr = ""
                            azimutstr = ""
                            radistr = ""
                            parametrestr = ""
                            longitudstr = ""
                            azimutsalida_plantacar = Val(azimutsalidastr)
                            priREGISTROplanta = priREGISTROplanta + 1
                            intermedio_planta.ppk = Val(pkendstr)
                            intermedio_planta.pxx = Val(xendstr)
                            intermedio_planta.pyy = Val(yendstr)
                            intermedio_planta.paz = azimutsalida_plantacar / 0.9
                            intermedio_planta.pradio = 0
                            intermedio_planta.pparam = 0
                            intermedio_planta.plongi = 0
                            intermedio_planta.ptipo = 0
                            FilePut(pfich_processor1, intermedio_planta, priREGISTROplanta)

                            ' Leaving the inner loop returns control to the outer loop, which
                            ' keeps reading to the end of the file.
                            dentro_planta_alza = False

                        End If

                    Loop

                Loop
            End If

            ' Second pass: works out each spiral's parameter from its neighbours. It starts at
            ' record 4, the first element. It
            ' stops before the end record.
            For registroteor = 4 To priREGISTROplanta - 1
                '               LEO EL SIGUIENTE
                FileGet(pfich_processor1, intermedio_planta, registroteor - 1)
                ' Despite their names, postradio and posterior come from the preceding record
                ' (registroteor - 1), while anteradio and anterior below come from the following
                ' one.
                postradio = intermedio_planta.pradio
                posterior = intermedio_planta.ptipo
                '              LEO EL ANTERIOR
                FileGet(pfich_processor1, intermedio_planta, registroteor + 1)
                anteradio = intermedio_planta.pradio
                anterior = intermedio_planta.ptipo
                '             LEO REGISTRO ACTUAL
                FileGet(pfich_processor1, intermedio_planta, registroteor)

                radio = intermedio_planta.pradio
                parametro = intermedio_planta.pparam
                tipo = intermedio_planta.ptipo
                longitug = intermedio_planta.plongi

                ' For the first element the preceding record is not one this method wrote, so a
                ' spiral's preceding neighbour is assumed from the following one: before a
                ' straight it is taken as an arc with the spiral's own radius, before an arc as a
                ' straight.
                If registroteor = 4 And tipo = 3 Then
                    If anterior = 1 Then
                        posterior = 2
                        postradio = radio
                    End If

                    If anterior = 2 Then
                        posterior = 1
                        postradio = 0
                    End If
                End If

                ' At the last element the following record is the end record, type 0, so a
                ' spiral's following neighbour is assumed from the preceding one in the same
                ' mirrored way.
                If registroteor = priREGISTROplanta - 1 And tipo = 3 Then
                    If posterior = 1 Then
                        anterior = 2
                        anteradio = radio
                    End If

                    If posterior = 2 Then
                        anterior = 1
                        anteradio = 0
                    End If
                End If

                ' Straight, spiral, arc: A squared is the arc radius times the spiral length, made
                ' positive so left curves work; e.g. R = -500 and L = 80 give 40000, so A = 200.
                If posterior = 1 And tipo = 3 And anterior = 2 Then
                    parametrocuadrado = anteradio * longitug
                    If parametrocuadrado < 0 Then
                        parametrocuadrado = parametrocuadrado * (-1)
                    End If
                    parametro = Sqrt(parametrocuadrado)
                End If

                ' Arc, spiral, straight: the same rule using the preceding arc's radius.
                If posterior = 2 And tipo = 3 And anterior = 1 Then
                    parametrocuadrado = postradio * longitug
                    If parametrocuadrado < 0 Then
                        parametrocuadrado = parametrocuadrado * (-1)
                    End If
                    parametro = Sqrt(parametrocuadrado)
                End If

                ' Arc, spiral, arc with radii of the same sign is a spiral joining two curves: A
                ' squared = L·R1·R2/|R1 − R2|, e.g. R1 = 300, R2 = 600, L = 50 give 50·180000/300
                ' = 30000, so A ≈ 173.2. With opposite signs the spiral's own radius is used
                ' instead.
                If posterior = 2 And tipo = 3 And anterior = 2 Then
                    If postradio > 0 And anteradio > 0 Or postradio < 0 And anteradio < 0 Then
                        parametro = Sqrt(longitug * postradio * anteradio / Abs(anteradio - postradio))
                    End If
                    If postradio > 0 And anteradio < 0 Or postradio < 0 And anteradio > 0 Then
                        parametro = Sqrt(longitug * Abs(radio))
                    End If

                End If

                ' A spiral followed by another spiral takes its parameter from the preceding arc.
                If posterior = 2 And tipo = 3 And anterior = 3 Then
                    parametrocuadrado = postradio * longitug
                    If parametrocuadrado < 0 Then
                        parametrocuadrado = parametrocuadrado * (-1)
                    End If
                    parametro = Sqrt(parametrocuadrado)
                End If

                ' A spiral preceded by another spiral takes its parameter from the following arc;
                ' any other combination keeps the parameter as read, which the first pass wrote as
                ' 0.
                If posterior = 3 And tipo = 3 And anterior = 2 Then
                    parametrocuadrado = anteradio * longitug
                    If parametrocuadrado < 0 Then
                        parametrocuadrado = parametrocuadrado * (-1)
                    End If
                    parametro = Sqrt(parametrocuadrado)
                End If


                'FIN DE LAS CLOTOIDES CON LOS REGISTROS ANTERIOR Y POSTERIOR PARCHEADOS. 
                intermedio_planta.pparam = parametro

                ' Every record in the range is written back, straights and arcs included, with
                ' their parameter unchanged.
                FilePut(pfich_processor1, intermedio_planta, registroteor)

            Next registroteor

            ' At least records 4 and 5 must exist, such as one element plus the end record, before
            ' anything is added to alist.
            If priREGISTROplanta > 4 Then

                toteje = 0
                ' Runs through the end record inclusive; toteje is reset so it ends equal to the
                ' number of entries this loop adds.
                For registroteor = 4 To priREGISTROplanta

                    FileGet(pfich_processor1, intermedio_planta, registroteor)
                    pki0 = intermedio_planta.ppk
                    xini = intermedio_planta.pxx
                    yini = intermedio_planta.pyy
                    azimuti0 = intermedio_planta.paz
                    radio = intermedio_planta.pradio
                    parametro = intermedio_planta.pparam
                    longitug = intermedio_planta.plongi
                    tipo = intermedio_planta.ptipo

                    ' A zero length is replaced by the station difference to the next record, e.g.
                    ' pk 1200 followed by 1350 gives 150.
                    If registroteor <> priREGISTROplanta And longitug = 0 Then
                        ' cojo el registro siguiente
                        FileGet(pfich_processor1, intermedio_planta, registroteor + 1)
                        kfin = intermedio_planta.ppk
                        longitug = kfin - pki0
                    End If

                    ' The end record is always given zero length, whatever the file held.
                    If registroteor = priREGISTROplanta Then
                        longitug = 0
                    End If

                    toteje = toteje + 1
                    ' Elevation and centre coordinates are written as zero; the same elemento is
                    ' filled again for every entry.
                    elemento.protipo = tipo
                    elemento.propk = pki0
                    elemento.proX = xini
                    elemento.proY = yini
                    elemento.proZ = 0
                    elemento.proAz = azimuti0
                    elemento.prolongitud = longitug
                    elemento.proradio = radio
                    elemento.proparam = parametro
                    elemento.proxcentro = 0
                    elemento.proycentro = 0

                    alist.Add(elemento)

                Next registroteor

            End If

            ' Both the RXL file and the intermediate file are closed only here, after all three
            ' passes.
            FileClose(pfich)
            FileClose(pfich_processor1)
        End If


    End Sub

End Class
