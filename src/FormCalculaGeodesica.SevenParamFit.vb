' Reads a file of origin points and a file of destination points, turns each point into geocentric
' X, Y, Z, and pairs the two lists by position. Each point follows the projected, geodetic or
' as-read path that its file type selects. The pairs flagged in matUtiles are compacted into
' matORI and matDESTI. An optional pass then drops pairs whose coordinate offsets stray from those
' of the first pair, and the user is asked before the fit goes on without them. A seven-parameter
' similarity (scale, three rotations, three translations) is fitted by linearised least squares: a
' starting scale from distance ratios and translations from centroids, then five correction steps
' that all reuse one inverted normal matrix. Parameters go to matDeA_WGS84, per-point residuals to
' matloccalresi and the root mean square error to desviaMedia; these, like the point arrays,
' matUtiles and finalizar, are held outside this method.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' modo decides which side uses which conversion: with "Global", projected origin points use
    ''' the global projected-to-geodetic routine and projected destination points the local one, and
    ''' "Local" swaps the two. tipoOri and tipoDesti choose projected (frase18), geodetic (frase19)
    ''' or, for any other value, coordinates used as read. positotOriini returns the number of
    ''' origin points read, positotOri the number of pairs fitted and desviaMedia the root mean
    ''' square error. Both early exits set finalizar and leave desviaMedia untouched.
    ''' </summary>
    Private Sub rutCalcular_7(ByVal modo As String, _
                              ByVal nomOri As String, _
                              ByVal tipoOri As String, _
                              ByVal separaOri As String, _
                              ByVal tipGeodeOri As String, _
                              ByVal nomDesti As String, _
                              ByVal tipoDesti As String, _
                              ByVal separaDesti As String, _
                              ByVal tipGeodeDesti As String, _
                              ByRef positotOriini As Integer, _
                              ByRef positotOri As Integer, _
                              ByRef desviaMedia As Double)
        ' Transformation parameters that rut_buscardatos_proyectada receives once, before reading,
        ' and that are then passed to every projected-to-geodetic conversion in both reading
        ' loops.
        Dim TraXF, TraYF, TraZF As Double
        Dim rotagrado1_F, rotagrado2_F, rotagrado3_F As Double
        Dim rotaminu1_F, rotaminu2_F, rotaminu3_F As Double
        Dim rotasegu1_F, rotasegu2_F, rotasegu3_F As Double
        Dim escala_F, escala_ppm, dmca_F As Double
        'geodesicas en ámbito global
        Dim ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG As Double
        Dim auxG1, auxG2, auxG3, auxG4 As Double
        Dim xG, yG, zG As Double
        'geodesicas en ámbito local
        Dim ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, cotaL As Double
        Dim auxL1, auxL2, auxL3, auxL4 As Double
        Dim xL, yL, zL As Double
        ' Xutm1, Yutm1, Hutm1 and Zutm1 feed the global projected conversion, which takes two
        ' heights; Xutm2 and Yutm2 feed the local one, which takes a single height in Z2p.
        Dim Xutm1, Yutm1, Hutm1, Zutm1, Xutm2, Yutm2 As Double
        Dim gg1, ff1 As Double
        Dim x0, y0, z0 As Double
        Dim huso As Double
        Dim hemisferio As String
        Dim eluin As Integer
        Dim mayor As Integer
        Dim i, j, k, col, fila As Integer
        Dim numero As Integer
        Dim tot_reg As Integer
        Dim reg_leer1, reg_leer2 As Integer
        Dim ele_posorb As Integer
        Dim archiOri, archiDesti As Integer
        Dim resultado As Double
        Dim compro As Boolean
        Dim conver_UTMgeo, conver_geogeo As Boolean
        Dim Xorigen, Yorigen, Zorigen As Double
        Dim i1, j1, k1 As Double
        Dim xa, xb, ya, yb, za, zb As Double
        Dim linea_completa1 As String
        Dim x1, y1, z1, cota1, frase_codigo1 As String
        Dim cadena_cant1, cadena_temp1 As String
        Dim longitud_doble, latitud_doble As String
        Dim suma1, suma2, total_bien As Double
        Dim diferefactor As Double
        Dim escala, rotsegX, rotsegY, rotsegZ As Double
        Dim rotX0, rotY0, rotZ0, traX0, traY0, traZ0 As Double
        Dim factor1 As Double
        ' dEsc, dRx, dRy, dRz, dTx, dTy and dTz with suffix n are the seven corrections solved in
        ' step n; rotXn, rotYn and rotZn are the running rotations in radians after that step, and
        ' traXn, traYn and traZn the running translations.
        Dim dEsc1, dRx1, dRy1, dRz1, dTx1, dTy1, dTz1 As Double
        Dim dEsc2, dRx2, dRy2, dRz2, dTx2, dTy2, dTz2 As Double
        Dim dEsc3, dRx3, dRy3, dRz3, dTx3, dTy3, dTz3 As Double
        Dim dEsc4, dRx4, dRy4, dRz4, dTx4, dTy4, dTz4 As Double
        Dim dEsc5, dRx5, dRy5, dRz5, dTx5, dTy5, dTz5 As Double
        Dim rotX1, rotX2, rotX3, rotX4, rotX5 As Double
        Dim rotY1, rotY2, rotY3, rotY4, rotY5 As Double
        Dim rotZ1, rotZ2, rotZ3, rotZ4, rotZ5 As Double
        Dim traX1, traX2, traX3, traX4, traX5 As Double
        Dim traY1, traY2, traY3, traY4, traY5 As Double
        Dim traZ1, traZ2, traZ3, traZ4, traZ5 As Double
        ' Origin points mapped with the parameters of the current step; resized to one row per
        ' fitted pair before the first step.
        Dim Zcoloca(,) As Object

        Dim campos(5) As String
        ' Resized to one slot per pair of points before the distances are computed, so the
        ' starting size of 100 sets no limit.
        Dim vector(100), vectorcoloca(100) As Double
        Dim res3(0 To 3, 0 To 3), res33(0 To 3, 0 To 3) As Double
        ' vectortrapueConsi is the design matrix A with three rows per point and seven columns, m8
        ' is its transpose and vectorunoConsi is the right-hand side; all three are resized once
        ' the pair count is known.
        Dim vectortrapueConsi(1, 1) As Double
        Dim vectorunoConsi(1) As Double
        Dim m3(1, 1) As Double
        Dim m8(1, 1) As Double
        ' matuno receives AᵀA and inversa3 its inverse; only indices 1 to 7 are used, and index 0
        ' stays empty.
        Dim matuno(7, 7) As Double
        Dim inversa3(7, 7) As Double
        Dim m33(1, 3) As Double
        ' vectordostrasConsi holds Aᵀ times the right-hand side, and solucioConsi holds the seven
        ' corrections of a step in the column order of A.
        Dim vectordostrasConsi(7) As Double
        Dim solucioConsi(7) As Double
        Dim resulparam(4) As Double
        Dim matA, matInv As Array

        Dim pirata As Object
        ' Value of pi, used in every conversion between radians and arc seconds below.
        pirata = 3.141592653589793

        ' Point arrays use indices from 1 and leave index 0 unused. They take as many rows as the
        ' longer file has lines, which no count of points read from either file can pass.
        Dim filas As Integer = Math.Max(IO.File.ReadAllLines(nomOri).Length, IO.File.ReadAllLines(nomDesti).Length)
        ' ReDim without Preserve also clears whatever a previous run left here. The "ini" arrays
        ' take every point read, while matORI, matDESTI and matORIss take only the pairs that are
        ' kept.
        ReDim matORI(filas, 3)
        ReDim matORIini(filas, 3)
        ReDim matORIss(filas)
        ReDim matORIssini(filas)
        ReDim matDESTI(filas, 3)
        ReDim matDESTIini(filas, 3)
        ReDim matDESTIss(filas)

        Dim directorio As String = ""
        ' Arrays are reference types, so matA and matInv are the same objects as matuno and
        ' inversa3; the solve reads the inverse back from inversa3 through this shared reference.
        matA = matuno
        matInv = inversa3

        ' The origin file is opened before the Try, so if that open fails the Finally block is
        ' never entered and this method holds no open file.
        archiOri = FreeFile()
        FileOpen(archiOri, nomOri, OpenMode.Input)
        Try
        archiDesti = FreeFile()
        FileOpen(archiDesti, nomDesti, OpenMode.Input)

        Dim tem1 As String = ""
        ' Called once, before both reading loops, so every projected point of either file is
        ' converted with the parameters and tem1 as they stand after this call.
        Call rut_buscardatos_proyectada(tem1, TraXF, TraYF, TraZF, rotagrado1_F, rotagrado2_F, rotagrado3_F, rotaminu1_F, rotaminu2_F, rotaminu3_F, rotasegu1_F, rotasegu2_F, rotasegu3_F, escala_F, escala_ppm, dmca_F)

        'GRABACIÓN ARCHIVO ORIGEN sin puntos comunes
        posi = 0
        ' posi counts accepted origin lines and is also the row they are written to; numero counts
        ' every line read, skipped ones included.
        numero = 0
        ' separador is held outside this method; it is switched to the origin separator here and
        ' to the destination separator before the second loop.
        separador = separaOri
        conver_UTMgeo = False
        conver_geogeo = False
        ' Reading stops at end of file, at the first blank line, or at the first line for which
        ' rut_leercampos returns empty x, y and z; lines after such a stop are never read.
        Do Until EOF(archiOri)
            numero = numero + 1
            cadena_cant1 = ""
            cadena_temp1 = ""
            x1 = ""
            y1 = ""
            z1 = ""
            cota1 = ""
            frase_codigo1 = ""
            longitud_doble = ""
            latitud_doble = ""
            linea_completa1 = LineInput(archiOri)
            If Trim(linea_completa1) = "" Then
                Exit Do
            End If
            Call rut_leercampos(linea_completa1, x1, y1, z1, cota1, frase_codigo1)
            If x1 = "" And y1 = "" And z1 = "" Then
                Exit Do
            Else
                ' A line whose first three fields all evaluate to 0 takes no row. A header such as
                ' X;Y;Z is passed over this way, because Val of text with no leading digits gives
                ' 0, and so is a real point at 0, 0, 0.
                If Val(x1) = 0 And Val(y1) = 0 And Val(z1) = 0 Then
                    GoTo tugobernicolas1
                End If

                Call rutpunto(x1)
                Call rutpunto(y1)
                Call rutpunto(z1)
                Call rutpunto(cota1)
                Call rutpunto(frase_codigo1)
                campos(1) = x1
                campos(2) = y1
                campos(3) = z1
                campos(4) = cota1
                campos(5) = frase_codigo1

                ' campoInOriCal(j) names what column j holds, and if two columns carry the same
                ' label the later one wins. x0, y0, z0 and zzz are not cleared per line, so a
                ' label missing from the mapping leaves the previous point's value in place.
                For j = 1 To 5
                    If campoInOriCal(j) = frase29 Then
                        cadena_cant1 = campos(j)
                    End If

                    If campoInOriCal(j) = "X" Or campoInOriCal(j) = "X ECEF" Then
                        x0 = Val(campos(j))
                    End If
                    If campoInOriCal(j) = "Y" Or campoInOriCal(j) = "Y ECEF" Then
                        y0 = Val(campos(j))
                    End If
                    ' z0 takes the column labelled "h" or "Z ECEF", and zzz the one labelled "Z";
                    ' both go to the conversions as separate heights.
                    If campoInOriCal(j) = "h" Or campoInOriCal(j) = "Z ECEF" Then
                        z0 = Val(campos(j))
                    End If
                    If campoInOriCal(j) = "Z" Then
                        zzz = Val(campos(j))
                    End If

                    ' Latitude and longitude are kept twice: as the number Val reads from the
                    ' leading digits, and as the full text, whose last character and quote marks
                    ' select the angle format.
                    If campoInOriCal(j) = frase34 Then
                        latitud = Val(campos(j))
                        latitud_doble = campos(j)
                    End If
                    If campoInOriCal(j) = frase33 Then
                        longitud = Val(campos(j))
                        longitud_doble = campos(j)
                    End If

                    If campoInOriCal(j) = frase32 Then
                        cadena_temp1 = Trim(campos(j))
                    End If
                Next j

                ' In "Global" mode the origin side goes through the global routines, and the
                ' destination side later goes through the local ones; "Local" mode reverses this
                ' in both loops.
                If modo = "Global" Then
                    If Trim(tipoOri) = frase18 Then
                        Xutm1 = x0
                        Yutm1 = y0
                        Hutm1 = z0
                        Zutm1 = zzz
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        ambito = "global"
                        ' Projected points pass first to geodetic degrees, minutes and seconds,
                        ' then to geocentric X, Y, Z, rounded to three decimals.
                        Call FFtrans_ProyectadasUTM_Geodesicas(ambito, Xutm1, Yutm1, Hutm1, Zutm1, CInt(huso), hemisferio, TraXF, TraYF, TraZF, rotagrado1_F, rotagrado2_F, rotagrado3_F, rotaminu1_F, rotaminu2_F, rotaminu3_F, rotasegu1_F, rotasegu2_F, rotasegu3_F, escala_F, escala_ppm, dmca_F, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, auxG1, auxG2, auxG3, auxG4)
                        ambito = "global"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, xG, yG, zG)
                        x0 = Math.Round(xG, 3)
                        y0 = Math.Round(yG, 3)
                        z0 = Math.Round(zG, 3)
                    End If
                    If Trim(tipoOri) = frase19 Then
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        ' A longitude ending in W, O or E has its format detected from its marks.
                        ' An apostrophe alone gives GG.MMMMMM, an apostrophe with a double quote
                        ' gives GG.MMSSSS, and no mark gives GG.GGGGGG. A double quote with no
                        ' apostrophe matches none of these and keeps the previous format. Because
                        ' tipGeodeOri is overwritten, a detected format carries over to later
                        ' lines.
                        If tipGeodeOri <> "GGMM.SSSS" Then
                            conver_UTMgeo = False
                            conver_geogeo = False
                            If Mid(longitud_doble, Len(longitud_doble), 1) = "W" Or Mid(longitud_doble, Len(longitud_doble), 1) = "O" Or Mid(longitud_doble, Len(longitud_doble), 1) = "E" Then
                                If InStr(1, longitud_doble, "'", CompareMethod.Text) <> 0 Then
                                    conver_UTMgeo = True
                                End If
                                If InStr(1, longitud_doble, """", CompareMethod.Text) <> 0 Then
                                    conver_geogeo = True
                                End If

                                If Not conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeOri = "GG.GGGGGG"
                                End If
                                If conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeOri = "GG.MMMMMM"
                                End If

                                If conver_UTMgeo And conver_geogeo Then
                                    tipGeodeOri = "GG.MMSSSS"
                                End If
                                ' The format detected from the longitude is applied to the
                                ' latitude text as well, so both must use the same notation.
                                rut_extraer_unidades(tipGeodeOri, longitud_doble, longitud)
                                rut_extraer_unidades(tipGeodeOri, latitud_doble, latitud)
                            End If
                        End If

                        ' gg1 becomes the longitude and ff1 the latitude in decimal degrees; a
                        ' format outside the four listed leaves both with the previous point's
                        ' values.
                        If tipGeodeOri = "GG.GGGGGG" Then
                            gg1 = longitud
                            ff1 = latitud
                        Else
                            If tipGeodeOri = "GG.MMMMMM" Then
                                rutconvertir_a_grados("GG.MMMMMM", longitud, gg1)
                                rutconvertir_a_grados("GG.MMMMMM", latitud, ff1)
                            End If
                            If tipGeodeOri = "GG.MMSSSS" Then
                                rutconvertir_a_grados("GG.MMSSSS", longitud, gg1)
                                rutconvertir_a_grados("GG.MMSSSS", latitud, ff1)
                            End If
                            If tipGeodeOri = "GGMM.SSSS" Then
                                rutconvertir_a_grados("GGMM.SSSS", longitud, gg1)
                                rutconvertir_a_grados("GGMM.SSSS", latitud, ff1)
                            End If
                        End If
                        ' Splits decimal degrees into degrees, minutes and seconds with
                        ' truncation, so every part keeps the sign: -3.69 gives ggG -3, mmG -41
                        ' (from -41.4) and ssG about -24.
                        ggG = Math.Truncate(gg1)
                        mmG = Math.Truncate((gg1 - ggG) * 60)
                        ssG = ((gg1 - ggG) * 60 - mmG) * 60
                        ffG = Math.Truncate(ff1)
                        dmcaG = Math.Truncate((ff1 - ffG) * 60)
                        ss1G = ((ff1 - ffG) * 60 - dmcaG) * 60
                        ' cotG carries the "h" or "Z ECEF" value and cotaG the "Z" value into the
                        ' geodetic-to-geocentric conversion.
                        cotG = z0
                        cotaG = zzz

                        ambito = "global"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, xG, yG, zG)
                        x0 = Math.Round(xG, 3)
                        y0 = Math.Round(yG, 3)
                        z0 = Math.Round(zG, 3)
                    End If
                End If

                If modo = "Local" Then
                    ' The local projected path takes a single height. A nonzero z0 is used and
                    ' opH2p is checked; only when z0 is 0 is zzz taken and opZ2p checked. These
                    ' assignments change the form's options for every point read.
                    If Trim(tipoOri) = frase18 Then
                        Xutm2 = x0
                        Yutm2 = y0
                        Z2p = z0
                        ZZ2p = 0
                        recalcular_ProProUTM = False
                        If z0 <> 0 Then
                            Z2p = z0
                            opH2p.Checked = True
                        Else
                            ZZ2p = zzz
                            opZ2p.Checked = True
                        End If
                        ' When z0 was 0 and ComboGeoideArchi shows frase37, Z2p stays 0 instead of
                        ' taking the "Z" value.
                        If ComboGeoideArchi.Text <> frase37 And opZ2p.Checked Then
                            Z2p = ZZ2p
                        End If
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        ambito = "local"
                        ' The local routine takes the same parameters as the global one plus tem1,
                        ' and its results land in the L variables used by the geocentric step.
                        Call FFtrans_Proyectadas_Geodesicas(ambito, Xutm2, Yutm2, Z2p, tem1, TraXF, TraYF, TraZF, rotagrado1_F, rotagrado2_F, rotagrado3_F, rotaminu1_F, rotaminu2_F, rotaminu3_F, rotasegu1_F, rotasegu2_F, rotasegu3_F, escala_F, escala_ppm, dmca_F, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, auxL1, auxL2, auxL3, auxL4)
                        ambito = "local"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, cotaL, xL, yL, zL)
                        x0 = Math.Round(xL, 3)
                        y0 = Math.Round(yL, 3)
                        z0 = Math.Round(zL, 3)
                    End If
                    ' Geodetic origin points in "Local" mode repeat the detection, decoding and
                    ' splitting of the global branch, with results in the L variables and ambito
                    ' set to "local".
                    If Trim(tipoOri) = frase19 Then
                        If tipGeodeOri <> "GGMM.SSSS" Then
                            conver_UTMgeo = False
                            conver_geogeo = False
                            If Mid(longitud_doble, Len(longitud_doble), 1) = "W" Or Mid(longitud_doble, Len(longitud_doble), 1) = "O" Or Mid(longitud_doble, Len(longitud_doble), 1) = "E" Then
                                If InStr(1, longitud_doble, "'", CompareMethod.Text) <> 0 Then
                                    conver_UTMgeo = True
                                End If
                                If InStr(1, longitud_doble, """", CompareMethod.Text) <> 0 Then
                                    conver_geogeo = True
                                End If

                                If Not conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeOri = "GG.GGGGGG"
                                End If
                                If conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeOri = "GG.MMMMMM"
                                End If

                                If conver_UTMgeo And conver_geogeo Then
                                    tipGeodeOri = "GG.MMSSSS"
                                End If
                                rut_extraer_unidades(tipGeodeOri, longitud_doble, longitud)
                                rut_extraer_unidades(tipGeodeOri, latitud_doble, latitud)
                            End If
                        End If
                        If tipGeodeOri = "GG.GGGGGG" Then
                            gg1 = longitud
                            ff1 = latitud
                        Else
                            If tipGeodeOri = "GG.MMMMMM" Then
                                rutconvertir_a_grados("GG.MMMMMM", longitud, gg1)
                                rutconvertir_a_grados("GG.MMMMMM", latitud, ff1)
                            End If
                            If tipGeodeOri = "GG.MMSSSS" Then
                                rutconvertir_a_grados("GG.MMSSSS", longitud, gg1)
                                rutconvertir_a_grados("GG.MMSSSS", latitud, ff1)
                            End If
                            If tipGeodeOri = "GGMM.SSSS" Then
                                rutconvertir_a_grados("GGMM.SSSS", longitud, gg1)
                                rutconvertir_a_grados("GGMM.SSSS", latitud, ff1)
                            End If
                        End If
                        ggL = Math.Truncate(gg1)
                        mmL = Math.Truncate((gg1 - ggL) * 60)
                        ssL = ((gg1 - ggL) * 60 - mmL) * 60
                        ffL = Math.Truncate(ff1)
                        dmcaL = Math.Truncate((ff1 - ffL) * 60)
                        ss1L = ((ff1 - ffL) * 60 - dmcaL) * 60
                        cotL = z0
                        cotaL = zzz

                        ambito = "local"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, cotaL, xL, yL, zL)
                        x0 = Math.Round(xL, 3)
                        y0 = Math.Round(yL, 3)
                        z0 = Math.Round(zL, 3)
                    End If
                End If
                ' Only accepted lines reach this point, so row posi of matORIini and matORIssini
                ' always holds the posi-th real origin point, with its name taken from the frase29
                ' column.
                posi = posi + 1
                matORIssini(posi) = Trim(cadena_cant1)
                matORIini(posi, 1) = Math.Round(x0, 3)
                matORIini(posi, 2) = Math.Round(y0, 3)
                matORIini(posi, 3) = Math.Round(z0, 3)
                ' Updated on every stored point, so after the loop it is the origin point count
                ' that the destination count is checked against.
                positotOriini = posi
tugobernicolas1:
            End If
        Loop
        FileClose(archiOri)

        '*******************************
        'GRABACIÓN ARCHIVO DESTINO sin puntos comunes
        posi = 0
        numero = 0
        ' Mirrors the origin loop. Here the name comes from the column labelled "NP", no names are
        ' stored, and the stored count ends up in eluin.
        separador = separaDesti
        conver_UTMgeo = False
        conver_geogeo = False
        Do Until EOF(archiDesti)
            numero = numero + 1
            cadena_cant1 = ""
            cadena_temp1 = ""
            x1 = ""
            y1 = ""
            z1 = ""
            cota1 = ""
            frase_codigo1 = ""
            longitud_doble = ""
            latitud_doble = ""
            linea_completa1 = LineInput(archiDesti)
            If Trim(linea_completa1) = "" Then
                Exit Do
            End If
            Call rut_leercampos(linea_completa1, x1, y1, z1, cota1, frase_codigo1)
            If x1 = "" And y1 = "" And z1 = "" Then
                Exit Do
            Else
                If Val(x1) = 0 And Val(y1) = 0 And Val(z1) = 0 Then
                    GoTo tugobernicolas2
                End If

                Call rutpunto(x1)
                Call rutpunto(y1)
                Call rutpunto(z1)
                Call rutpunto(cota1)
                Call rutpunto(frase_codigo1)
                campos(1) = x1
                campos(2) = y1
                campos(3) = z1
                campos(4) = cota1
                campos(5) = frase_codigo1

                For j = 1 To 5
                    ' campoInDestiCal plays for the destination file the role campoInOriCal plays
                    ' for the origin file.
                    If campoInDestiCal(j) = "NP" Then
                        cadena_cant1 = campos(j)
                    End If

                    If campoInDestiCal(j) = "X" Or campoInDestiCal(j) = "X ECEF" Then
                        x0 = Val(campos(j))
                    End If
                    If campoInDestiCal(j) = "Y" Or campoInDestiCal(j) = "Y ECEF" Then
                        y0 = Val(campos(j))
                    End If
                    If campoInDestiCal(j) = "h" Or campoInDestiCal(j) = "Z ECEF" Then
                        z0 = Val(campos(j))
                    End If
                    If campoInDestiCal(j) = "Z" Then
                        zzz = Val(campos(j))
                    End If

                    If campoInDestiCal(j) = frase34 Then
                        latitud = Val(campos(j))
                        latitud_doble = campos(j)
                    End If
                    If campoInDestiCal(j) = frase33 Then
                        longitud = Val(campos(j))
                        longitud_doble = campos(j)
                    End If

                    If campoInDestiCal(j) = "Código" Then
                        cadena_temp1 = Trim(campos(j))
                    End If
                Next j

                ' In "Local" mode projected and geodetic destination points use the global
                ' routines, the mirror of the origin side.
                If modo = "Local" Then
                    If Trim(tipoDesti) = frase18 Then
                        Xutm1 = x0
                        Yutm1 = y0
                        Hutm1 = z0
                        Zutm1 = zzz
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        ambito = "global"
                        Call FFtrans_ProyectadasUTM_Geodesicas(ambito, Xutm1, Yutm1, Hutm1, Zutm1, CInt(huso), hemisferio, TraXF, TraYF, TraZF, rotagrado1_F, rotagrado2_F, rotagrado3_F, rotaminu1_F, rotaminu2_F, rotaminu3_F, rotasegu1_F, rotasegu2_F, rotasegu3_F, escala_F, escala_ppm, dmca_F, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, auxG1, auxG2, auxG3, auxG4)
                        ambito = "global"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, xG, yG, zG)
                        x0 = Math.Round(xG, 3)
                        y0 = Math.Round(yG, 3)
                        z0 = Math.Round(zG, 3)
                    End If
                    If Trim(tipoDesti) = frase19 Then
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        If tipGeodeDesti <> "GGMM.SSSS" Then
                            conver_UTMgeo = False
                            conver_geogeo = False
                            If Mid(longitud_doble, Len(longitud_doble), 1) = "W" Or Mid(longitud_doble, Len(longitud_doble), 1) = "O" Or Mid(longitud_doble, Len(longitud_doble), 1) = "E" Then
                                If InStr(1, longitud_doble, "'", CompareMethod.Text) <> 0 Then
                                    conver_UTMgeo = True
                                End If
                                If InStr(1, longitud_doble, """", CompareMethod.Text) <> 0 Then
                                    conver_geogeo = True
                                End If

                                If Not conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeDesti = "GG.GGGGGG"
                                End If
                                If conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeDesti = "GG.MMMMMM"
                                End If

                                If conver_UTMgeo And conver_geogeo Then
                                    tipGeodeDesti = "GG.MMSSSS"
                                End If
                                rut_extraer_unidades(tipGeodeDesti, longitud_doble, longitud)
                                rut_extraer_unidades(tipGeodeDesti, latitud_doble, latitud)
                            End If
                        End If

                        If tipGeodeDesti = "GG.GGGGGG" Then
                            gg1 = longitud
                            ff1 = latitud
                        Else
                            If tipGeodeDesti = "GG.MMMMMM" Then
                                rutconvertir_a_grados("GG.MMMMMM", longitud, gg1)
                                rutconvertir_a_grados("GG.MMMMMM", latitud, ff1)
                            End If
                            If tipGeodeDesti = "GG.MMSSSS" Then
                                rutconvertir_a_grados("GG.MMSSSS", longitud, gg1)
                                rutconvertir_a_grados("GG.MMSSSS", latitud, ff1)
                            End If
                            If tipGeodeDesti = "GGMM.SSSS" Then
                                rutconvertir_a_grados("GGMM.SSSS", longitud, gg1)
                                rutconvertir_a_grados("GGMM.SSSS", latitud, ff1)
                            End If
                        End If

                        ggG = Math.Truncate(gg1)
                        mmG = Math.Truncate((gg1 - ggG) * 60)
                        ssG = ((gg1 - ggG) * 60 - mmG) * 60
                        ffG = Math.Truncate(ff1)
                        dmcaG = Math.Truncate((ff1 - ffG) * 60)
                        ss1G = ((ff1 - ffG) * 60 - dmcaG) * 60
                        cotG = z0
                        cotaG = zzz

                        ambito = "global"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggG, mmG, ssG, ffG, dmcaG, ss1G, cotG, cotaG, xG, yG, zG)
                        x0 = Math.Round(xG, 3)
                        y0 = Math.Round(yG, 3)
                        z0 = Math.Round(zG, 3)
                    End If
                End If

                ' In "Global" mode destination points use the local routines, with the same
                ' z0-or-zzz height choice and option changes as the local origin path.
                If modo = "Global" Then
                    If Trim(tipoDesti) = frase18 Then
                        Xutm2 = x0
                        Yutm2 = y0
                        Z2p = z0
                        ZZ2p = 0
                        recalcular_ProProUTM = False
                        If z0 <> 0 Then
                            Z2p = z0
                            opH2p.Checked = True
                        Else
                            ZZ2p = zzz
                            opZ2p.Checked = True
                        End If
                        If ComboGeoideArchi.Text <> frase37 And opZ2p.Checked Then
                            Z2p = ZZ2p
                        End If
                        huso = Val(Huso1.Text)
                        hemisferio = Trim(Hemi1.Text)
                        ambito = "local"
                        Call FFtrans_Proyectadas_Geodesicas(ambito, Xutm2, Yutm2, Z2p, tem1, TraXF, TraYF, TraZF, rotagrado1_F, rotagrado2_F, rotagrado3_F, rotaminu1_F, rotaminu2_F, rotaminu3_F, rotasegu1_F, rotasegu2_F, rotasegu3_F, escala_F, escala_ppm, dmca_F, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, auxL1, auxL2, auxL3, auxL4)
                        ambito = "local"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, cotaL, xL, yL, zL)
                        x0 = Math.Round(xL, 3)
                        y0 = Math.Round(yL, 3)
                        z0 = Math.Round(zL, 3)
                    End If
                    If Trim(tipoDesti) = frase19 Then
                        If tipGeodeDesti <> "GGMM.SSSS" Then
                            conver_UTMgeo = False
                            conver_geogeo = False
                            If Mid(longitud_doble, Len(longitud_doble), 1) = "W" Or Mid(longitud_doble, Len(longitud_doble), 1) = "O" Or Mid(longitud_doble, Len(longitud_doble), 1) = "E" Then
                                If InStr(1, longitud_doble, "'", CompareMethod.Text) <> 0 Then
                                    conver_UTMgeo = True
                                End If
                                If InStr(1, longitud_doble, """", CompareMethod.Text) <> 0 Then
                                    conver_geogeo = True
                                End If

                                If Not conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeDesti = "GG.GGGGGG"
                                End If
                                If conver_UTMgeo And Not conver_geogeo Then
                                    tipGeodeDesti = "GG.MMMMMM"
                                End If

                                If conver_UTMgeo And conver_geogeo Then
                                    tipGeodeDesti = "GG.MMSSSS"
                                End If
                                rut_extraer_unidades(tipGeodeDesti, longitud_doble, longitud)
                                rut_extraer_unidades(tipGeodeDesti, latitud_doble, latitud)
                            End If
                        End If
                        If tipGeodeDesti = "GG.GGGGGG" Then
                            gg1 = longitud
                            ff1 = latitud
                        Else
                            If tipGeodeDesti = "GG.MMMMMM" Then
                                rutconvertir_a_grados("GG.MMMMMM", longitud, gg1)
                                rutconvertir_a_grados("GG.MMMMMM", latitud, ff1)
                            End If
                            If tipGeodeDesti = "GG.MMSSSS" Then
                                rutconvertir_a_grados("GG.MMSSSS", longitud, gg1)
                                rutconvertir_a_grados("GG.MMSSSS", latitud, ff1)
                            End If
                            If tipGeodeDesti = "GGMM.SSSS" Then
                                rutconvertir_a_grados("GGMM.SSSS", longitud, gg1)
                                rutconvertir_a_grados("GGMM.SSSS", latitud, ff1)
                            End If
                        End If

                        ggL = Math.Truncate(gg1)
                        mmL = Math.Truncate((gg1 - ggL) * 60)
                        ssL = ((gg1 - ggL) * 60 - mmL) * 60
                        ffL = Math.Truncate(ff1)
                        dmcaL = Math.Truncate((ff1 - ffL) * 60)
                        ss1L = ((ff1 - ffL) * 60 - dmcaL) * 60
                        cotL = z0
                        cotaL = zzz

                        ambito = "local"
                        Call FFtrans_Geodesicas_Geocentricas(ambito, ggL, mmL, ssL, ffL, dmcaL, ss1L, cotL, cotaL, xL, yL, zL)
                        x0 = Math.Round(xL, 3)
                        y0 = Math.Round(yL, 3)
                        z0 = Math.Round(zL, 3)
                    End If
                End If
                ' Destination rows are stored without a further round; converted values were
                ' already rounded to three decimals, and values used as read are kept as they are.
                posi = posi + 1

                matDESTIini(posi, 1) = x0
                matDESTIini(posi, 2) = y0
                matDESTIini(posi, 3) = z0
                ' Destination point count, compared with positotOriini before the fit.
                eluin = posi
tugobernicolas2:
            End If
        Loop
        Finally
            ' archiDesti is still 0 if FreeFile failed, and FileClose(0) would close every file.
            FileClose(archiOri)
            If archiDesti <> 0 Then FileClose(archiDesti)
        End Try

        ' Each pass compacts the pairs still flagged in matUtiles. The loop ends when no outlier
        ' check is requested or none is found, and the method ends if the counts differ or the
        ' user declines.
        Do
            'borro los puntos no usados en los dos archivos
            posi = 0
            ' Pairs are matched by reading order: row i of the origin file goes with row i of the
            ' destination file, and matUtiles(i) decides whether that pair enters the fit.
            For i = 1 To positotOriini
                If matUtiles(i) = True Then
                    posi = posi + 1
                    matORIss(posi) = matORIssini(i)

                    matORI(posi, 1) = matORIini(i, 1)
                    matORI(posi, 2) = matORIini(i, 2)
                    matORI(posi, 3) = matORIini(i, 3)

                    matDESTI(posi, 1) = matDESTIini(i, 1)
                    matDESTI(posi, 2) = matDESTIini(i, 2)
                    matDESTI(posi, 3) = matDESTIini(i, 3)
                End If
            Next i
            ' Number of pairs kept in this pass; the distance vectors, the design matrix and the
            ' error count all use it.
            positotOri = posi

            ' mayor equals positotOri from here on and bounds the destination sums for the
            ' starting translations.
            mayor = posi

            ' The count check comes after compaction but compares raw counts, so a file with an
            ' extra line stops the run even if that line's pair is not flagged.
            If positotOriini <> eluin Then
                Call mensaje(frase40, "A", "Atención", respuesta)
                finalizar = True
                Exit Sub
            End If

            ' With comprodesorden False the first compaction is final and no outlier check runs.
            If comprodesorden = False Then
                Exit Do
            End If

            Xorigen = 0
            Yorigen = 0
            Zorigen = 0
            compro = False
            ele_posorb = 0

            'i1, j1 y k1 son las diferencias máximas y mínimas de ORIGEN y DESTINO
            Xorigen = Math.Abs(matORI(1, 1) - matDESTI(1, 1))
            Yorigen = Math.Abs(matORI(1, 2) - matDESTI(1, 2))
            Zorigen = Math.Abs(matORI(1, 3) - matDESTI(1, 3))
            ' The absolute X, Y and Z offsets of the first kept pair serve as the reference. Any
            ' kept pair whose offset on an axis differs from it by more than 1 is flagged out:
            ' with a reference X offset of 120.4, a pair at 121.6 is dropped and one at 121.3 is
            ' kept.
            For i = 1 To positotOriini
                If matUtiles(i) = True Then
                    i1 = Math.Abs(matORIini(i, 1) - matDESTIini(i, 1))
                    If i1 > Xorigen + 1 Or i1 < Xorigen - 1 Then
                        compro = True
                        matUtiles(i) = False
                    End If
                    j1 = Math.Abs(matORIini(i, 2) - matDESTIini(i, 2))
                    If j1 > Yorigen + 1 Or j1 < Yorigen - 1 Then
                        compro = True
                        matUtiles(i) = False
                    End If
                    k1 = Math.Abs(matORIini(i, 3) - matDESTIini(i, 3))
                    If k1 > Zorigen + 1 Or k1 < Zorigen - 1 Then
                        compro = True
                        matUtiles(i) = False
                    End If
                    If matUtiles(i) = False Then
                        ele_posorb = ele_posorb + 1
                    End If
                End If
            Next i
            ' If every kept pair but one was flagged, all flags are restored and the check counts
            ' as passed; with 5 pairs and 4 flagged, all 5 stay.
            If ele_posorb = positotOri - 1 Then
                For i = 1 To positotOriini
                    matUtiles(i) = True
                Next i
                compro = False
            End If

            'el boolean compro me indica si hay puntos que estan fuera de los valores de las medias de diferencias de coordenadas originales y de los nuevos sistema
            If compro = False Then
                Exit Do
            End If

            ' Lists the names of every pair now flagged out, earlier exclusions included, each
            ' followed by a comma, for the question to the user.
            linea_completa1 = ""
            For i = 1 To positotOriini
                If matUtiles(i) = False Then
                    linea_completa1 = linea_completa1 + matORIssini(i) + ","
                End If
            Next i

            Call mensaje(frase47 & linea_completa1 & frase48, "SN", "Atención", respuesta)
            ' A 7, the value of MsgBoxResult.No, ends the run with finalizar set. Any other answer
            ' repeats the loop, which compacts without the flagged pairs and checks them against
            ' the new first pair.
            If CDbl(respuesta) = 7 Then
                finalizar = True
                Exit Sub
            End If
        Loop

        ' One slot per unordered pair of points, n(n−1)/2; with 4 pairs that is 6 distances in
        ' slots 1 to 6.
        ReDim vector(positotOri * (positotOri - 1) \ 2)
        ReDim vectorcoloca(positotOri * (positotOri - 1) \ 2)

        'vector1
        tot_reg = 0
        ' Destination distances are filled in (j, k) order with j < k. The origin distances below
        ' use the same order, so slot i of both vectors refers to the same two points.
        For j = 1 To positotOri - 1
            For k = j + 1 To positotOri
                xa = matDESTI(j, 1)
                xb = matDESTI(k, 1)
                ya = matDESTI(j, 2)
                yb = matDESTI(k, 2)
                za = matDESTI(j, 3)
                zb = matDESTI(k, 3)
                resultado = Math.Sqrt((xa - xb) ^ 2 + (ya - yb) ^ 2 + (za - zb) ^ 2)
                tot_reg = tot_reg + 1
                vector(tot_reg) = resultado
            Next k
        Next j
        reg_leer1 = tot_reg

        'vector2
        tot_reg = 0
        For j = 1 To positotOri - 1
            For k = j + 1 To positotOri
                xa = matORI(j, 1)
                xb = matORI(k, 1)
                ya = matORI(j, 2)
                yb = matORI(k, 2)
                za = matORI(j, 3)
                zb = matORI(k, 3)
                resultado = Math.Sqrt((xa - xb) ^ 2 + (ya - yb) ^ 2 + (za - zb) ^ 2)
                tot_reg = tot_reg + 1
                vectorcoloca(tot_reg) = resultado
            Next k
        Next j
        reg_leer2 = tot_reg
        ' Three observation rows per pair (X, Y, Z) and seven unknowns; matloccalresi and m33 are
        ' sized by positotOriini, which is never below positotOri.
        ReDim vectortrapueConsi(3 * positotOri, 7)
        ReDim vectorunoConsi(3 * positotOri)
        ReDim m8(7, 3 * positotOri)
        ReDim m3(3 * positotOri, 3)
        ReDim matloccalresi(positotOriini, 7)
        ReDim m33(positotOriini, 3)
        ReDim Zcoloca(positotOri, 3)
        ' The fit starts from zero rotations, a scale from the distance ratios and translations
        ' from the centroids.
        rotX0 = 0
        rotY0 = 0
        rotZ0 = 0
        suma1 = 0
        ' The starting scale is the mean ratio of destination to origin distance over all pairs: a
        ' single pair at 1000.0 against 999.9 gives about 1.0001.
        For i = 1 To reg_leer1
            suma1 = suma1 + vector(i) / vectorcoloca(i)
        Next i
        diferefactor = suma1 / ((positotOri * (positotOri - 1)) / 2)
        suma1 = 0
        ' Each starting translation is the mean destination coordinate minus the scale times the
        ' mean origin coordinate.
        For i = 1 To positotOri
            suma1 = suma1 + matORI(i, 1)
        Next i
        suma2 = 0
        For i = 1 To mayor
            suma2 = suma2 + matDESTI(i, 1)
        Next i
        ' For example, mean destination X of 1000, mean origin X of 900 and scale 1 give traX0 =
        ' 100.
        traX0 = (suma2 - diferefactor * suma1) / positotOri
        suma1 = 0
        For i = 1 To positotOri
            suma1 = suma1 + matORI(i, 2)
        Next i
        suma2 = 0
        For i = 1 To mayor
            suma2 = suma2 + matDESTI(i, 2)
        Next i
        traY0 = (suma2 - diferefactor * suma1) / positotOri
        suma1 = 0
        For i = 1 To positotOri
            suma1 = suma1 + matORI(i, 3)
        Next i
        suma2 = 0
        For i = 1 To mayor
            suma2 = suma2 + matDESTI(i, 3)
        Next i
        traZ0 = (suma2 - diferefactor * suma1) / positotOri
        fila = 0
        ' Columns are scale, rotation X, Y, Z and translation X, Y, Z. The X row reads x, 0, z,
        ' −y, 1, 0, 0, a small-angle model built once from the origin coordinates and never
        ' updated.
        For i = 1 To positotOri
            fila = fila + 1
            vectortrapueConsi(fila, 1) = matORI(i, 1)
            vectortrapueConsi(fila, 2) = 0
            vectortrapueConsi(fila, 3) = matORI(i, 3)
            vectortrapueConsi(fila, 4) = -matORI(i, 2)
            vectortrapueConsi(fila, 5) = 1
            vectortrapueConsi(fila, 6) = 0
            vectortrapueConsi(fila, 7) = 0
            fila = fila + 1
            vectortrapueConsi(fila, 1) = matORI(i, 2)
            vectortrapueConsi(fila, 2) = -matORI(i, 3)
            vectortrapueConsi(fila, 3) = 0
            vectortrapueConsi(fila, 4) = matORI(i, 1)
            vectortrapueConsi(fila, 5) = 0
            vectortrapueConsi(fila, 6) = 1
            vectortrapueConsi(fila, 7) = 0
            fila = fila + 1
            vectortrapueConsi(fila, 1) = matORI(i, 3)
            vectortrapueConsi(fila, 2) = matORI(i, 2)
            vectortrapueConsi(fila, 3) = -matORI(i, 1)
            vectortrapueConsi(fila, 4) = 0
            vectortrapueConsi(fila, 5) = 0
            vectortrapueConsi(fila, 6) = 0
            vectortrapueConsi(fila, 7) = 1
        Next i
        'MATRIZ TERMINOS INDEPENDIETES
        fila = 0
        ' First right-hand side: destination minus the starting estimate of scaled origin plus
        ' translation, with no rotation yet.
        For i = 1 To positotOri
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 1) - (diferefactor * matORI(i, 1) + traX0)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 2) - (diferefactor * matORI(i, 2) + traY0)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 3) - (diferefactor * matORI(i, 3) + traZ0)
        Next i
        ' m8 is the transpose of the design matrix, stored so the normal equations can be formed
        ' row by row.
        For i = 1 To positotOri * 3
            For j = 1 To 7
                m8(j, i) = vectortrapueConsi(i, j)
            Next j
        Next i
        ' Normal matrix N = AᵀA, 7 by 7. With fewer than three pairs there are fewer than seven
        ' rows, and N cannot be inverted.
        For fila = 1 To 7
            For col = 1 To 7
                resultado = 0
                For j = 1 To positotOri * 3
                    resultado = resultado + m8(fila, j) * vectortrapueConsi(j, col)
                Next j
                matuno(fila, col) = resultado
            Next col
        Next fila
        ' N is inverted once; every later step reuses inversa3 and m8, so each step is a
        ' Gauss-Newton correction with a frozen matrix.
        halla_matinversa(7, matA, matInv)
        For fila = 1 To 7
            resultado = 0
            For j = 1 To positotOri * 3
                resultado = resultado + m8(fila, j) * vectorunoConsi(j)
            Next j
            vectordostrasConsi(fila) = resultado
        Next fila
        ' The corrections are N⁻¹Aᵀl, in the column order of the design matrix.
        For fila = 1 To 7
            resultado = 0
            For j = 1 To 7
                resultado = resultado + inversa3(fila, j) * vectordostrasConsi(j)
            Next j
            solucioConsi(fila) = resultado
        Next fila

        'primera iteración
        dEsc1 = solucioConsi(1)
        ' Corrections of the first step, applied to the starting values.
        dRx1 = solucioConsi(2)
        dRy1 = solucioConsi(3)
        dRz1 = solucioConsi(4)
        dTx1 = solucioConsi(5)
        dTy1 = solucioConsi(6)
        dTz1 = solucioConsi(7)
        ' The scale unknown corrects the scale factor directly, so the new factor is the starting
        ' scale plus dEsc1.
        factor1 = diferefactor + dEsc1
        ' The rotation columns of A carry no scale factor, so each rotation correction is divided
        ' by the updated scale to give an angle in radians.
        rotX1 = rotX0 + dRx1 / factor1
        rotY1 = rotY0 + dRy1 / factor1
        rotZ1 = rotZ0 + dRz1 / factor1
        traX1 = traX0 + dTx1
        traY1 = traY0 + dTy1
        traZ1 = traZ0 + dTz1
        ' escala is the scale in parts per million: a factor of 1.0000035 gives 3.5. The rotations
        ' become arc seconds, where 1e-6 rad is about 0.206, and are negated.
        escala = (factor1 - 1) * 1000000.0
        rotsegZ = -rotZ1 * 180 / pirata * 3600
        rotsegY = -rotY1 * 180 / pirata * 3600
        rotsegX = -rotX1 * 180 / pirata * 3600
        ' Expanded, this X row is x − y·rotZ + z·rotY, scaled and shifted, which is the same
        ' combination as the design row; the negation above is what makes the signs match.
        For i = 1 To positotOri
            Zcoloca(i, 1) = traX1 + (1 + escala / 1000000.0) * (matORI(i, 1) + matORI(i, 2) * (rotsegZ / 3600) * (pirata / 180) - matORI(i, 3) * (rotsegY / 3600) * (pirata / 180))
            Zcoloca(i, 2) = traY1 + (1 + escala / 1000000.0) * (matORI(i, 2) + matORI(i, 3) * (rotsegX / 3600) * (pirata / 180) - matORI(i, 1) * (rotsegZ / 3600) * (pirata / 180))
            Zcoloca(i, 3) = traZ1 + (1 + escala / 1000000.0) * (matORI(i, 3) + matORI(i, 1) * (rotsegY / 3600) * (pirata / 180) - matORI(i, 2) * (rotsegX / 3600) * (pirata / 180))
        Next i
        'MATRIZ TERMINOS INDEPENDIETES
        fila = 0
        ' From here on the right-hand side is destination minus the current prediction, so each
        ' further step refines the parameters. The five steps are fixed and have no convergence
        ' test.
        For i = 1 To positotOri
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 1) - Zcoloca(i, 1)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 2) - Zcoloca(i, 2)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 3) - Zcoloca(i, 3)
        Next i
        For fila = 1 To 7
            resultado = 0
            For j = 1 To positotOri * 3
                resultado = resultado + m8(fila, j) * vectorunoConsi(j)
            Next j
            vectordostrasConsi(fila) = resultado
        Next fila
        For fila = 1 To 7
            resultado = 0
            For j = 1 To 7
                resultado = resultado + inversa3(fila, j) * vectordostrasConsi(j)
            Next j
            solucioConsi(fila) = resultado
        Next fila

        'segunda iteración
        dEsc2 = solucioConsi(1)
        ' Second step: the same update as the first, with the running scale kept in ya.
        dRx2 = solucioConsi(2)
        dRy2 = solucioConsi(3)
        dRz2 = solucioConsi(4)
        dTx2 = solucioConsi(5)
        dTy2 = solucioConsi(6)
        dTz2 = solucioConsi(7)
        ' ya, which held a Y coordinate in the distance loops, is reused as the running scale
        ' factor; yb, y3 and y4 take that role in the later steps.
        ya = factor1 + dEsc2
        rotX2 = rotX1 + dRx2 / ya
        rotY2 = rotY1 + dRy2 / ya
        rotZ2 = rotZ1 + dRz2 / ya
        traX2 = traX1 + dTx2
        traY2 = traY1 + dTy2
        traZ2 = traZ1 + dTz2
        escala = (ya - 1) * 1000000.0
        rotsegZ = -rotZ2 * 180 / pirata * 3600
        rotsegY = -rotY2 * 180 / pirata * 3600
        rotsegX = -rotX2 * 180 / pirata * 3600
        For i = 1 To positotOri
            Zcoloca(i, 1) = traX2 + (1 + escala / 1000000.0) * (matORI(i, 1) + matORI(i, 2) * (rotsegZ / 3600) * (pirata / 180) - matORI(i, 3) * (rotsegY / 3600) * (pirata / 180))
            Zcoloca(i, 2) = traY2 + (1 + escala / 1000000.0) * (matORI(i, 2) + matORI(i, 3) * (rotsegX / 3600) * (pirata / 180) - matORI(i, 1) * (rotsegZ / 3600) * (pirata / 180))
            Zcoloca(i, 3) = traZ2 + (1 + escala / 1000000.0) * (matORI(i, 3) + matORI(i, 1) * (rotsegY / 3600) * (pirata / 180) - matORI(i, 2) * (rotsegX / 3600) * (pirata / 180))
        Next i
        'MATRIZ TERMINOS INDEPENDIETES
        fila = 0
        For i = 1 To positotOri
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 1) - Zcoloca(i, 1)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 2) - Zcoloca(i, 2)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 3) - Zcoloca(i, 3)
        Next i
        For fila = 1 To 7
            resultado = 0
            For j = 1 To positotOri * 3
                resultado = resultado + m8(fila, j) * vectorunoConsi(j)
            Next j
            vectordostrasConsi(fila) = resultado
        Next fila
        For fila = 1 To 7
            resultado = 0
            For j = 1 To 7
                resultado = resultado + inversa3(fila, j) * vectordostrasConsi(j)
            Next j
            solucioConsi(fila) = resultado
        Next fila

        'tercera iteración
        dEsc3 = solucioConsi(1)
        ' Third step, with the running scale now kept in yb.
        dRx3 = solucioConsi(2)
        dRy3 = solucioConsi(3)
        dRz3 = solucioConsi(4)
        dTx3 = solucioConsi(5)
        dTy3 = solucioConsi(6)
        dTz3 = solucioConsi(7)
        yb = ya + dEsc3
        rotX3 = rotX2 + dRx3 / yb
        rotY3 = rotY2 + dRy3 / yb
        rotZ3 = rotZ2 + dRz3 / yb
        traX3 = traX2 + dTx3
        traY3 = traY2 + dTy3
        traZ3 = traZ2 + dTz3
        escala = (yb - 1) * 1000000.0
        rotsegZ = -rotZ3 * 180 / pirata * 3600
        rotsegY = -rotY3 * 180 / pirata * 3600
        rotsegX = -rotX3 * 180 / pirata * 3600
        For i = 1 To positotOri
            Zcoloca(i, 1) = traX3 + (1 + escala / 1000000.0) * (matORI(i, 1) + matORI(i, 2) * (rotsegZ / 3600) * (pirata / 180) - matORI(i, 3) * (rotsegY / 3600) * (pirata / 180))
            Zcoloca(i, 2) = traY3 + (1 + escala / 1000000.0) * (matORI(i, 2) + matORI(i, 3) * (rotsegX / 3600) * (pirata / 180) - matORI(i, 1) * (rotsegZ / 3600) * (pirata / 180))
            Zcoloca(i, 3) = traZ3 + (1 + escala / 1000000.0) * (matORI(i, 3) + matORI(i, 1) * (rotsegY / 3600) * (pirata / 180) - matORI(i, 2) * (rotsegX / 3600) * (pirata / 180))
        Next i
        'MATRIZ TERMINOS INDEPENDIETES
        fila = 0
        For i = 1 To positotOri
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 1) - Zcoloca(i, 1)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 2) - Zcoloca(i, 2)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 3) - Zcoloca(i, 3)
        Next i
        For fila = 1 To 7
            resultado = 0
            For j = 1 To positotOri * 3
                resultado = resultado + m8(fila, j) * vectorunoConsi(j)
            Next j
            vectordostrasConsi(fila) = resultado
        Next fila
        For fila = 1 To 7
            resultado = 0
            For j = 1 To 7
                resultado = resultado + inversa3(fila, j) * vectordostrasConsi(j)
            Next j
            solucioConsi(fila) = resultado
        Next fila

        'cuarta iteración
        dEsc4 = solucioConsi(1)
        ' Fourth step, with the running scale kept in y3.
        dRx4 = solucioConsi(2)
        dRy4 = solucioConsi(3)
        dRz4 = solucioConsi(4)
        dTx4 = solucioConsi(5)
        dTy4 = solucioConsi(6)
        dTz4 = solucioConsi(7)
        y3 = yb + dEsc4
        rotX4 = rotX3 + dRx4 / y3
        rotY4 = rotY3 + dRy4 / y3
        rotZ4 = rotZ3 + dRz4 / y3
        traX4 = traX3 + dTx4
        traY4 = traY3 + dTy4
        traZ4 = traZ3 + dTz4
        escala = (y3 - 1) * 1000000.0
        rotsegZ = -rotZ4 * 180 / pirata * 3600
        rotsegY = -rotY4 * 180 / pirata * 3600
        rotsegX = -rotX4 * 180 / pirata * 3600
        For i = 1 To positotOri
            Zcoloca(i, 1) = traX4 + (1 + escala / 1000000.0) * (matORI(i, 1) + matORI(i, 2) * (rotsegZ / 3600) * (pirata / 180) - matORI(i, 3) * (rotsegY / 3600) * (pirata / 180))
            Zcoloca(i, 2) = traY4 + (1 + escala / 1000000.0) * (matORI(i, 2) + matORI(i, 3) * (rotsegX / 3600) * (pirata / 180) - matORI(i, 1) * (rotsegZ / 3600) * (pirata / 180))
            Zcoloca(i, 3) = traZ4 + (1 + escala / 1000000.0) * (matORI(i, 3) + matORI(i, 1) * (rotsegY / 3600) * (pirata / 180) - matORI(i, 2) * (rotsegX / 3600) * (pirata / 180))
        Next i
        'MATRIZ TERMINOS INDEPENDIETES
        fila = 0
        For i = 1 To positotOri
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 1) - Zcoloca(i, 1)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 2) - Zcoloca(i, 2)
            fila = fila + 1
            vectorunoConsi(fila) = matDESTI(i, 3) - Zcoloca(i, 3)
        Next i
        For fila = 1 To 7
            resultado = 0
            For j = 1 To positotOri * 3
                resultado = resultado + m8(fila, j) * vectorunoConsi(j)
            Next j
            vectordostrasConsi(fila) = resultado
        Next fila
        For fila = 1 To 7
            resultado = 0
            For j = 1 To 7
                resultado = resultado + inversa3(fila, j) * vectordostrasConsi(j)
            Next j
            solucioConsi(fila) = resultado
        Next fila

        'quinta iteración
        dEsc5 = solucioConsi(1)
        ' Fifth and last step; its results are the final parameters.
        dRx5 = solucioConsi(2)
        dRy5 = solucioConsi(3)
        dRz5 = solucioConsi(4)
        dTx5 = solucioConsi(5)
        dTy5 = solucioConsi(6)
        dTz5 = solucioConsi(7)
        y4 = y3 + dEsc5
        rotX5 = rotX4 + dRx5 / y4
        rotY5 = rotY4 + dRy5 / y4
        rotZ5 = rotZ4 + dRz5 / y4
        traX5 = traX4 + dTx5
        traY5 = traY4 + dTy5
        traZ5 = traZ4 + dTz5
        ' resulparam holds the scale in ppm and the rotations in arc seconds with the sign of the
        ' fitted angles.
        resulparam(1) = (y4 - 1) * 1000000.0
        resulparam(2) = rotX5 * 180 / pirata * 3600
        resulparam(3) = rotY5 * 180 / pirata * 3600
        resulparam(4) = rotZ5 * 180 / pirata * 3600
        ' Layout: slot 1 scale in ppm, slots 2–4 rotations X, Y, Z in arc seconds with the negated
        ' sign used by the mapping, slots 5–7 translations X, Y, Z.
        matDeA_WGS84(1) = resulparam(1)
        matDeA_WGS84(2) = -1 * resulparam(2)
        matDeA_WGS84(3) = -1 * resulparam(3)
        matDeA_WGS84(4) = -1 * resulparam(4)
        matDeA_WGS84(5) = traX5
        matDeA_WGS84(6) = traY5
        matDeA_WGS84(7) = traZ5

        'paso de las coordenadas ORIGEN al sistema DESTINO
        escala = (y4 - 1) * 1000000.0
        ' Origin points are mapped a last time with the final parameters to get the residuals.
        rotsegZ = -rotZ5 * 180 / pirata * 3600
        rotsegY = -rotY5 * 180 / pirata * 3600
        rotsegX = -rotX5 * 180 / pirata * 3600
        For i = 1 To positotOri
            matloccalresi(i, 1) = traX5 + (1 + escala / 1000000.0) * (matORI(i, 1) + matORI(i, 2) * (rotsegZ / 3600) * (pirata / 180) - matORI(i, 3) * (rotsegY / 3600) * (pirata / 180))
            matloccalresi(i, 2) = traY5 + (1 + escala / 1000000.0) * (matORI(i, 2) + matORI(i, 3) * (rotsegX / 3600) * (pirata / 180) - matORI(i, 1) * (rotsegZ / 3600) * (pirata / 180))
            matloccalresi(i, 3) = traZ5 + (1 + escala / 1000000.0) * (matORI(i, 3) + matORI(i, 1) * (rotsegY / 3600) * (pirata / 180) - matORI(i, 2) * (rotsegX / 3600) * (pirata / 180))
            ' Residuals are predicted minus destination. Column 7 is their 3D length: 0.003,
            ' −0.004 and 0 give 0.005.
            matloccalresi(i, 4) = matloccalresi(i, 1) - matDESTI(i, 1)
            matloccalresi(i, 5) = matloccalresi(i, 2) - matDESTI(i, 2)
            matloccalresi(i, 6) = matloccalresi(i, 3) - matDESTI(i, 3)
            matloccalresi(i, 7) = ((matloccalresi(i, 4)) ^ 2 + (matloccalresi(i, 5)) ^ 2 + (matloccalresi(i, 6)) ^ 2) ^ 0.5

            ' Squared residual components, summed below for the error estimate.
            m33(i, 1) = (matloccalresi(i, 4)) ^ 2
            m33(i, 2) = (matloccalresi(i, 5)) ^ 2
            m33(i, 3) = (matloccalresi(i, 6)) ^ 2
        Next i
        ' The error divides the residual sum of squares by 3n − 7 observations minus unknowns: 4
        ' pairs with a sum of 0.0005 give √(0.0005/5) = 0.01. With two pairs the base is negative
        ' and ^0.5 gives NaN.
        total_bien = 0
        For i = 1 To positotOri
            total_bien = total_bien + m33(i, 1) + m33(i, 2) + m33(i, 3)
        Next i
        'cálculo de los errores medios cuadráticos de las coordenadas
        desviaMedia = (total_bien / (positotOri * 3 - 7)) ^ 0.5

    End Sub
End Class
