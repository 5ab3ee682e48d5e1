' Converts up to four design inputs (a plan alignment, a vertical profile, a set of cross sections
' and a superelevation table) into fixed-record random-access intermediates and padded text
' listings under direccionbase. Each step runs only when its check box is ticked and a file name
' is set, and the steps run in the order plan, profile, sections (or DataConvert_Tunel for the TXL
' model), superelevation. Each step opens its input with FreeFile, marks record 1 of its
' intermediate, stores data from record 4 on, refines those records in several passes and then
' prints them. The steps share the handles numfichasc, numfichasc2 and numfichmedio, and the
' section step reads back intermedio.maz up to the record count the profile step leaves in
' totmedioalza. A step that yields too few records, or a cancelled dialog, reports through
' mensaje, sets finalizar and leaves the procedure, so later steps do not run.
Imports Data_Convert.Modul_variables
Imports Data_Convert.Modul_rutinas

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every working variable is a local, so flags such as puntofinal, cambiolectura, bandsecc,
    ''' tonta and numfich22 start at 0, False or empty on each call. The file handles, finalizar,
    ''' totmedioalza, the phrase texts and the arrays campo, campocal and matnomsecc are not local
    ''' to this procedure, so they keep their values from one step to the next.
    ''' </summary>
    Private Sub entra_ispol()
        'variables de planta
        Dim nombrecompletoplanta As String
        Dim leilin As String
        Dim letra0 As String
        Dim campoalfan1 As String
        Dim campt1 As String
        Dim campe0, campe2, campe3, campe4, campe5, campe6, campe7 As String
        Dim interm1 As Modul_variables.regismedioplanta
        Dim long1 As Integer
        Dim alineamientoanterior As Integer
        Dim contalineas As Integer
        Dim numcar As Integer
        Dim puntadmovasc As Integer
        Dim cuentaorden As Integer
        Dim codigo As Integer
        Dim contaejes As Integer
        Dim puntofinal As Integer
        Dim fallo As Integer
        Dim tipoanterior As Integer
        Dim tipoaux As Integer
        Dim cambiolectura As Boolean
        Dim campo0, campo1, campo2, campo3, campo4, campo5, campo6, campo7, campo8 As Double
        Dim campo10, campo11, campo13, campo14 As Double
        Dim pkinicio, pkanterior, longanterior As Double
        Dim campouna, campo12 As Double
        Dim radioanterior, radiosiguiente, ultimodato, parametrosiguiente As Double
        Dim valorcor1, valorcor2 As Double

        'variables de alzado
        Dim nombrecompletoalzado As String
        Dim autono As String
        Dim letraalz As String
        Dim campoalfan As String
        Dim campf1, campf2, campf4, campf5, campf6, campf7 As String
        Dim campop1str, campop2str As String
        Dim longalz As Integer
        Dim contalilut As Integer
        Dim contalineasalz As Integer
        Dim numcaralz As Integer
        Dim puntadmovalz As Integer
        Dim cuentaordenalz As Integer
        Dim codigoalz As Integer
        Dim contai As Integer
        Dim cont2 As Integer
        Dim cambiolecturaalz As Boolean
        Dim canta, canta1, cantasig As Double
        Dim valor1, solocota1, valor2 As Double
        Dim donde1, donhasta1 As Double
        Dim portam1, portam2 As Double
        Dim cota1, sumasale1, zona2, clotasaltaint As Double
        Dim numero, numer As Double
        Dim alzant, alzactu, alznum, cotaant As Double
        Dim acuvaria, ampdin As Double
        Dim pendentra, pendsale, campop1, campop2 As Double

        'variables de secciones
        Dim codigosecc As String
        Dim lineasecc As String
        Dim letrasecc As String
        Dim campoalfansecc As String
        Dim vceq As String
        Dim abscisismo As String
        Dim xp7 As String
        Dim codig, rescodcomun, finalice, codseccao As String
        Dim cadyauxi, cadyauxf, cadcaract As String
        Dim preparaimpri0, preparaimpri2, preparaimpri3, preparaimpri5, preparaimpri7 As String
        Dim vacio1 As Boolean
        Dim leileroto As Boolean
        Dim bandsecc As Boolean
        Dim retrol As Boolean
        Dim longsecc As Integer
        Dim long2 As Integer
        Dim numfich22 As Integer
        Dim numlinea As Integer
        Dim numlinesecc As Integer
        Dim numcarsecc As Integer
        Dim puntadmovsecc As Integer
        Dim cuentaordensecc As Integer
        Dim codigosec As Integer
        Dim contasec As Integer
        Dim campor As Integer
        Dim tonta As Integer
        Dim xp1, xp2, xp3, xp4, xp5, xp6 As Double
        Dim finalabs, abscisai, abscisaf As Double
        Dim ctotb, cotota, longi, pendcalcu1, pendcalcu2, pendalz As Double
        Dim ctot, cota, portam As Double
        Dim preparacera, preparacor, baliza, maxcentrif, pendientealz, centrif1 As Double
        Dim distahorizontalenca As Double
        Dim ultimacota As Double
        Dim despvertical As Double

        'variables de peraltes
        Dim lineaperal As String
        Dim letra1 As String
        Dim letrapal As String
        Dim campo17, campo18, campo19, campo110 As String
        Dim campo17str, campo18str, campo19str As String
        Dim longper As Integer
        Dim numlinepeltot As Integer
        Dim contalineasper As Integer
        Dim numcarper As Integer
        Dim puntadmovper As Integer
        Dim cuentaordenper As Integer
        Dim letrepal As Integer
        Dim numlinepel As Integer
        Dim totalpel As Integer
        Dim cuentab As Integer
        Dim contap As Integer
        Dim contax As Integer
        Dim param As Boolean
        Dim bandper As Boolean
        Dim intermedperaltit As Modul_variables.regismedioperal
        Dim col1p, concita, coor1a, coor1g As Double
        Dim valorant, valorsig As Double
        Dim campo115, campo116 As Double
        Dim longitudt, alturat, longitudap, alturap As Double

        Dim coderror As Integer

        ' This handler is armed before the plan step and covers the whole procedure, even when
        ' that step is skipped. Error 9 (subscript out of range, e.g. a line with more than
        ' 30 fields) shows frase24. Any other error is reported and sets finalizar. Either way
        ' the open converter files are closed.
        On Error GoTo 14464
        'CONVERSION DE FICHERO DE PLANTA
        If Checkplanta.Checked = True And Trim(nomplantatot) <> "" Then
            ' Holds the tokens of the current plan line, field 1 being the first token; both the
            ' ALI and the RES branch fill it, and index 0 is never used.
            Dim campoasignado(30) As String
            nombrecompletoplanta = Trim(nomplantatot)
            ' The format is chosen by the last three characters of the trimmed name, compared in
            ' upper case, so plan.ali and PLAN.ALI both take this branch. A name matching neither
            ' ALI nor RES leaves alineamientoanterior at 0, and only the too-few-records check
            ' further down acts on it.
            Select Case UCase(Mid(nombrecompletoplanta, Len(nombrecompletoplanta) - 2, 3))
                Case "ALI"
                    campt1 = ""
                    ' Three handles are used: the input listing, the random-access intermediate
                    ' whose record length is that of interm1, and the output text listing. All
                    ' three are not local, so the error handler can close them.
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                    long1 = Len(interm1)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , long1)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
                    ' Record 1 gets ppk 9 as a marker and records 2 and 3 are never written.
                    ' alineamientoanterior starts at 3 and is raised before each FilePut, so the
                    ' first element lands in record 4, and every later pass over the plan runs
                    ' from 4 to alineamientoanterior.
                    interm1.ppk = 9
                    FilePut(numfichmedio, interm1, 1)
                    alineamientoanterior = 3
                    contalineas = 0
                    proceso.Text = frase8
                    proceso.BackColor = colorfase1
                    Do
55:
                        leilin = LineInput(numfichasc)
                        ' Lines starting with # are skipped without being counted. An empty line
                        ' jumps past the loop to 66, so reading stops at the first blank line and
                        ' the frase10 status text is not shown.
                        If Mid(leilin, 1, 1) = "#" Then GoTo 44
                        contalineas = contalineas + 1
                        numcar = Len(leilin)
                        If numcar = 0 Then
                            GoTo 66
                        End If
                        ' Tokenizer: label 1024 skips spaces and any character with a code below
                        ' 33. Label 1030 appends characters to campoalfan1 until the next such
                        ' separator and stores the growing text in campoasignado at every step.
                        ' Commas are not separators in this format. For "2 150.5 1000 2000" the
                        ' fields become "2", "150.5", "1000" and "2000", and cuentaorden ends at
                        ' 4.
                        puntadmovasc = 1
                        cuentaorden = 0
                        campoalfan1 = ""
1024:
                        letra0 = Mid(leilin, puntadmovasc, 1)
                        codigo = Asc(letra0)
                        If letra0 = " " Or codigo < 33 Then
                            puntadmovasc = puntadmovasc + 1
                            If puntadmovasc > numcar Then GoTo 1034
                            GoTo 1024
                        End If
                        cuentaorden = cuentaorden + 1
1030:
                        letra0 = Mid(leilin, puntadmovasc, 1)
                        codigo = Asc(letra0)
                        If letra0 = " " Or codigo < 33 Then
                            campoalfan1 = ""
                            GoTo 1024
                        Else
                            campoalfan1 = campoalfan1 & letra0
                            campoasignado(cuentaorden) = campoalfan1
                        End If
                        puntadmovasc = puntadmovasc + 1
                        If puntadmovasc > numcar Then GoTo 1034
                        GoTo 1030
1034:
                        campo0 = 0
                        campo2 = 0
                        campo3 = 0
                        campo4 = 0
                        campo7 = 0
                        campo6 = 0
                        campo1 = 0
                        campo5 = 0
                        campo11 = 0
                        campo14 = 0
                        campo8 = 0

                        'va cargando los campos
                        For contaejes = 1 To 8
                            Call rutpunto(campoasignado(contaejes))
                        Next contaejes
                        campo1 = Val(campoasignado(1))
                        campo5 = Val(campoasignado(2))
                        campo2 = Val(campoasignado(3))
                        campo3 = Val(campoasignado(4))
                        campo11 = Val(campoasignado(5))
                        campo14 = Val(campoasignado(6))
                        campo4 = Val(campoasignado(7))
                        campo8 = Val(campoasignado(8))

                        ' A line whose fields 2 to 8 are all zero carries only a starting
                        ' chainage: the line "1000" sets pkinicio to 1000 and writes no record.
                        If campo5 = 0 And campo2 = 0 And campo3 = 0 And campo11 = 0 And campo14 = 0 And campo4 = 0 And campo8 = 0 Then
                            pkinicio = campo1
                        Else
                            ' Chainages are not read from the file but chained. The first element
                            ' starts at pkinicio and each later one at the previous start plus the
                            ' previous length, so with pkinicio 1000 and a first length of 150 the
                            ' second element starts at 1150.
                            If alineamientoanterior = 3 Then 'la primera vez
                                campo0 = pkinicio
                            Else
                                campo0 = pkanterior + longanterior
                            End If
                            ' Radius and parameter come from field 8 according to the type. Type 1
                            ' has neither. Type 2 keeps the radius as read. Type 3 keeps it with
                            ' its sign flipped (field 8 = 300 stores -300). Types 4 to 7 store
                            ' field 8 as the parameter with no radius. Type 0 marks the end point,
                            ' keeps field 8 as the radius and sets puntofinal. Any other code
                            ' leaves both at the zeros set above.
                            If campo1 = 1 Then
                                campo7 = 0
                                campo6 = 0
                            End If
                            If campo1 = 2 Then
                                campo7 = campo8
                                campo6 = 0
                            End If
                            If campo1 = 3 Then
                                campo7 = campo8 * -1
                                campo6 = 0
                            End If
                            If campo1 = 4 Or campo1 = 5 Or campo1 = 6 Or campo1 = 7 Then
                                campo7 = 0
                                campo6 = campo8
                            End If
                            If campo1 = 0 Then
                                puntofinal = 1
                                campo7 = campo8
                                campo6 = 0
                            End If

                            ' Each element is written at the next record number with its ALI type
                            ' code unchanged. pkanterior and longanterior keep this element's
                            ' start and length for chaining the next one.
                            alineamientoanterior = alineamientoanterior + 1
                            interm1.ppk = campo0
                            interm1.pxx = campo2
                            interm1.pyy = campo3
                            interm1.paz = campo4
                            interm1.pradio = campo7
                            interm1.pparam = campo6
                            interm1.plongi = campo5
                            interm1.ptipo = campo1
                            FilePut(numfichmedio, interm1, alineamientoanterior)
                            pkanterior = campo0
                            longanterior = campo5
                            tipoanterior = campo1
                            radioanterior = campo7
                        End If
44:
                    Loop Until EOF(numfichasc)

                    proceso.Text = frase10
                    proceso.BackColor = colorfase1

66:
                    ' Without an end-point line, a closing record is appended at the end of the
                    ' last element. A last element starting at 1150 with length 200 gives a type-0
                    ' record at 1350 with zero coordinates, azimuth, radius and parameter; the
                    ' geometry pass below fills in its coordinates and azimuth.
                    If puntofinal <> 1 Then
                        FileGet(numfichmedio, interm1, alineamientoanterior)
                        campo0 = interm1.ppk
                        campo2 = interm1.pxx
                        campo3 = interm1.pyy
                        campo4 = interm1.paz
                        campo7 = interm1.pradio
                        campo6 = interm1.pparam
                        campo1 = interm1.ptipo
                        campo5 = interm1.plongi

                        interm1.ppk = campo0 + campo5
                        interm1.pxx = 0
                        interm1.pyy = 0
                        interm1.paz = 0
                        interm1.pradio = 0
                        interm1.pparam = 0
                        interm1.ptipo = 0
                        interm1.plongi = 0
                        alineamientoanterior = alineamientoanterior + 1
                        FilePut(numfichmedio, interm1, alineamientoanterior)
                    End If

                    ' The progress bar spans only the data records, from 4 up; with no records its
                    ' range is left as it was.
                    If alineamientoanterior > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = alineamientoanterior
                        progreso1.Value = 4
                    End If
                    ' Lengths are rebuilt as the difference between consecutive chainages, and the
                    ' last record gets 0: records at 1000, 1150 and 1350 get lengths 150, 200 and
                    ' 0. The record is read again just before writing, so only plongi changes.
                    For contaejes = 4 To alineamientoanterior
                        progreso1.Value = contaejes
                        FileGet(numfichmedio, interm1, contaejes)
                        campo0 = interm1.ppk
                        campo2 = interm1.pxx
                        campo3 = interm1.pyy
                        campo4 = interm1.paz
                        campo7 = interm1.pradio
                        campo6 = interm1.pparam
                        campo1 = interm1.ptipo
                        If contaejes <> alineamientoanterior Then
                            FileGet(numfichmedio, interm1, contaejes + 1)
                            campo10 = interm1.ppk
                            campo5 = campo10 - campo0
                        End If
                        If contaejes = alineamientoanterior Then
                            campo5 = 0
                        End If
                        FileGet(numfichmedio, interm1, contaejes)
                        interm1.plongi = campo5
                        FilePut(numfichmedio, interm1, contaejes)
                    Next contaejes

                    If alineamientoanterior > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = alineamientoanterior
                        progreso1.Value = 4
                    End If

                    ' Converts the ALI type codes of every record except the last to 1, 2 or 3,
                    ' which the listing labels rec, cir and clo. Code 1 stays 1 with no radius.
                    ' Codes 2 and 3 become 2 with their own signed radius. Codes 4 and 7 become 3
                    ' and take the radius of the following record; codes 5 and 6 become 3 and take
                    ' the radius of the preceding one. Neighbours are read from the file as this
                    ' loop leaves them, so the preceding record has already been converted when it
                    ' is read.
                    For contaejes = 4 To alineamientoanterior - 1
                        progreso1.Value = contaejes
                        FileGet(numfichmedio, interm1, contaejes - 1)
                        radioanterior = interm1.pradio
                        tipoanterior = interm1.ptipo

                        FileGet(numfichmedio, interm1, contaejes + 1)
                        radiosiguiente = interm1.pradio
                        tipoaux = interm1.ptipo

                        FileGet(numfichmedio, interm1, contaejes)
                        campo13 = interm1.pradio
                        campo6 = interm1.pparam
                        fallo = interm1.ptipo

                        If fallo = 1 Then
                            campo1 = 1
                            campo7 = 0
                        End If
                        If fallo = 2 Or fallo = 3 Then
                            campo1 = 2
                            campo7 = campo13
                        End If
                        If fallo = 4 Or fallo = 7 Then
                            campo1 = 3
                            campo7 = radiosiguiente
                        End If
                        If fallo = 5 Or fallo = 6 Then
                            campo1 = 3
                            campo7 = radioanterior
                        End If

                        interm1.ptipo = campo1
                        interm1.pradio = campo7
                        FilePut(numfichmedio, interm1, contaejes)
                    Next contaejes

                    ' Only when no end-point line was read: every record's chainage, x, y,
                    ' azimuth, radius and parameter are loaded into campocal and passed to
                    ' cargareje, in record order.
                    If puntofinal <> 1 Then
                        For contaejes = 4 To alineamientoanterior
                            FileGet(numfichmedio, interm1, contaejes)
                            campo0 = interm1.ppk
                            campo2 = interm1.pxx
                            campo3 = interm1.pyy
                            campo4 = interm1.paz
                            campo7 = interm1.pradio
                            campo6 = interm1.pparam
                            campo5 = interm1.plongi
                            campo1 = interm1.ptipo

                            ' A straight first resets lineaeje and trazoant and stores its own
                            ' chainage, x, y and azimuth in alinin1 to alinin4, before cargareje
                            ' sees it.
                            If campo1 = 1 Then 'recta
                                lineaeje = 0
                                trazoant = ""
                                alinin1 = campo0
                                alinin2 = campo2
                                alinin3 = campo3
                                alinin4 = campo4
                            End If

                            campocal(1) = campo0
                            campocal(2) = campo2
                            campocal(3) = campo3
                            campocal(4) = campo4
                            campocal(5) = campo7
                            campocal(6) = campo6
                            Call cargareje()
                        Next contaejes
                        ' After the last record, calsircl leaves xp, yp and azm. These replace the
                        ' zero x, y and azimuth of the appended closing record; the other fields
                        ' of that record stay as they were written.
                        Call calsircl()

                        FileGet(numfichmedio, interm1, alineamientoanterior)
                        interm1.pxx = xp
                        interm1.pyy = yp
                        interm1.paz = azm
                        FilePut(numfichmedio, interm1, alineamientoanterior)
                    End If
            End Select

            ' The RES branch repeats the ALI setup with the same record layout from record 4 on.
            ' It reads a tabular listing whose element rows follow a DATO TIPO header. Because a
            ' name has a single extension, at most one of the two branches runs.
            nombrecompletoplanta = Trim(nomplantatot)
            Select Case UCase(Mid(nombrecompletoplanta, Len(nombrecompletoplanta) - 2, 3))
                Case "RES"
                    campt1 = ""
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                    long1 = Len(interm1)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , long1)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
                    interm1.ppk = 9
                    FilePut(numfichmedio, interm1, 1)
                    alineamientoanterior = 3
                    contalineas = 0
                    cambiolectura = False
                    proceso.Text = frase8
                    proceso.BackColor = colorfase1

                    Do
5055:
                        ' A line starting with a form feed (code 12) switches reading off until
                        ' the next DATO TIPO header and is itself skipped. Unlike the ALI branch,
                        ' empty lines are skipped instead of ending the input.
                        leilin = LineInput(numfichasc)
                        If leilin <> "" Then
                            letra0 = Mid(leilin, 1, 1)
                            codigo = Asc(letra0)
                            If codigo = 12 Then
                                cambiolectura = False
                                GoTo 5044
                            End If
                        End If
                        contalineas = contalineas + 1
                        numcar = Len(leilin)
                        If numcar = 0 Then
                            GoTo 5044
                        End If
                        puntadmovasc = 1
                        cuentaorden = 0
                        campoalfan1 = ""
42272:
                        letra0 = Mid(leilin, puntadmovasc, 1)
                        codigo = Asc(letra0)
                        ' Commas separate fields here as well as spaces and control characters, so
                        ' "12,5" splits into the two fields "12" and "5".
                        If letra0 = " " Or letra0 = "," Or codigo < 33 Then
                            puntadmovasc = puntadmovasc + 1
                            If puntadmovasc > numcar Then GoTo 42282
                            GoTo 42272
                        End If
                        cuentaorden = cuentaorden + 1
42278:
                        letra0 = Mid(leilin, puntadmovasc, 1)
                        codigo = Asc(letra0)
                        If letra0 = " " Or letra0 = "," Or codigo < 33 Then
                            campoalfan1 = ""
                            GoTo 42272
                        Else
                            campoalfan1 = campoalfan1 & letra0
                            campoasignado(cuentaorden) = campoalfan1
                        End If
                        puntadmovasc = puntadmovasc + 1
                        If puntadmovasc > numcar Then GoTo 42282
                        GoTo 42278
42282:
                        ' The header row turns reading on, and the line right after it is read and
                        ' discarded, so the first element row must come two lines below DATO TIPO.
                        If Trim(campoasignado(1)) = "DATO" And Trim(campoasignado(2)) = "TIPO" Then
                            cambiolectura = True
                            leilin = LineInput(numfichasc)
                        Else
                            'es un dato numerico?
                            If Val(campoasignado(1)) = 0 And Trim(campoasignado(1)) <> "CLOT." Then
                                cambiolectura = False
                            Else
                                campo0 = 0
                                campo2 = 0
                                campo3 = 0
                                campo4 = 0
                                campo7 = 0
                                campo6 = 0
                                campo1 = 0
                                campo5 = 0
                                campo11 = 0
                                campo14 = 0
                                campo8 = 0

                                'va cargando los campos
                                For contaejes = 1 To 8
                                    Call rutpunto(campoasignado(contaejes))
                                Next contaejes

                                If cambiolectura = False Then GoTo 5044

                                ' A row led by a nonzero number is either the end point or a
                                ' straight or circle row. It is the end point when the integer
                                ' part of its first field equals the integer part of the previous
                                ' start plus length: after an element at 1150 of length 200.4, a
                                ' row starting 1350.4 gives 1350 on both sides and is stored as
                                ' type 0, with x, y and azimuth taken from fields 2 to 4.
                                If Val(campoasignado(1)) <> 0 Then
                                    'determina si es el punto final
                                    campouna = Fix(Val(campoasignado(1)))
                                    campo12 = Fix(pkanterior + longanterior)
                                    If campouna = campo12 Then
                                        campo1 = 0
                                        puntofinal = 1
                                        campo0 = Val(campoasignado(1))
                                        campo2 = Val(campoasignado(2))
                                        campo3 = Val(campoasignado(3))
                                        campo4 = Val(campoasignado(4))
                                    Else
                                        'tomamos los datos de la linea actual
                                        If Trim(campoasignado(2)) = "RECTA" Then
                                            campo1 = 1
                                        End If
                                        If Trim(campoasignado(2)) = "CIRC." Then
                                            campo1 = 2
                                        End If
                                        campo5 = Val(campoasignado(3))
                                        campo0 = Val(campoasignado(4))
                                        campo2 = Val(campoasignado(5))
                                        campo3 = Val(campoasignado(6))
                                        If campo1 = 2 Then
                                            campo8 = Val(campoasignado(7))
                                            campo4 = Val(campoasignado(8))
                                        End If
                                        If campo1 = 1 Then
                                            campo8 = 0
                                            campo4 = Val(campoasignado(7))
                                        End If
                                    End If
                                Else
                                    ' Clothoid rows start with the word CLOT. and have no leading
                                    ' number, so their fields sit one place to the left: 2 length,
                                    ' 3 start, 4 and 5 x and y, 6 parameter, 7 azimuth.
                                    If Trim(campoasignado(1)) = "CLOT." Then
                                        campo1 = 3
                                    End If
                                    'tomamos los datos de la linea actual
                                    campo5 = Val(campoasignado(2))
                                    campo0 = Val(campoasignado(3))
                                    campo2 = Val(campoasignado(4))
                                    campo3 = Val(campoasignado(5))
                                    If campo1 = 3 Then
                                        campo8 = Val(campoasignado(6))
                                        campo4 = Val(campoasignado(7))
                                    End If
                                End If

                                ' A row whose parsed length, coordinates, azimuth and radius are
                                ' all zero writes no record and only sets pkinicio.
                                If campo5 = 0 And campo2 = 0 And campo3 = 0 And campo11 = 0 And campo14 = 0 And campo4 = 0 And campo8 = 0 Then
                                    pkinicio = campo1
                                Else
                                    If campo1 = 1 Then
                                        campo7 = 0
                                        campo6 = 0
                                    End If
                                    If campo1 = 2 Then
                                        campo7 = campo8
                                        campo6 = 0
                                    End If
                                    If campo1 = 3 Then
                                        campo7 = 0
                                        campo6 = campo8         'parametro de la clotoide
                                    End If
                                    If campo1 = 0 Then
                                        campo7 = 0 'radio
                                        campo6 = 0 'parametro
                                    End If

                                    ' ptipo is not set by these writes, so each record keeps
                                    ' whatever type interm1 last held. The classification pass
                                    ' below derives the type of every record except the last from
                                    ' its radius and parameter.
                                    alineamientoanterior = alineamientoanterior + 1
                                    interm1.ppk = campo0
                                    interm1.pxx = campo2
                                    interm1.pyy = campo3
                                    interm1.paz = campo4
                                    interm1.pradio = campo7
                                    interm1.pparam = campo6
                                    interm1.plongi = campo5
                                    FilePut(numfichmedio, interm1, alineamientoanterior)
                                    pkanterior = campo0
                                    longanterior = campo5
                                End If
                            End If
                        End If
5044:
                    Loop Until EOF(numfichasc)

5066:
                    proceso.Text = frase10
                    proceso.BackColor = colorfase1

                    ' Without an end-point line, an end record is appended as in the ALI branch.
                    If puntofinal <> 1 Then
                        FileGet(numfichmedio, interm1, alineamientoanterior)
                        interm1.ppk = interm1.ppk + interm1.plongi
                        interm1.pxx = 0
                        interm1.pyy = 0
                        interm1.paz = 0
                        interm1.pradio = 0
                        interm1.pparam = 0
                        interm1.ptipo = 0
                        interm1.plongi = 0
                        alineamientoanterior = alineamientoanterior + 1
                        FilePut(numfichmedio, interm1, alineamientoanterior)
                    End If

2222:
                    If alineamientoanterior > 3 Then
                        progreso1.Minimum = 4
                        progreso1.Maximum = alineamientoanterior
                        progreso1.Value = 4
                    End If
                    ' Classifies each record except the last by its stored values: no radius and
                    ' no parameter is a straight (1), a radius alone is a circle (2), and any
                    ' parameter is a clothoid (3). A clothoid then takes a radius from its
                    ' neighbours, using their parameters (ultimodato before it, parametrosiguiente
                    ' after it) to tell circles from clothoids.
                    For contaejes = 4 To alineamientoanterior - 1
                        progreso1.Value = contaejes
                        FileGet(numfichmedio, interm1, contaejes - 1)
                        radioanterior = interm1.pradio
                        ultimodato = interm1.pparam

                        FileGet(numfichmedio, interm1, contaejes + 1)
                        radiosiguiente = interm1.pradio
                        parametrosiguiente = interm1.pparam

                        FileGet(numfichmedio, interm1, contaejes)
                        campo5 = interm1.plongi
                        campo7 = interm1.pradio
                        campo6 = interm1.pparam

                        If campo7 = 0 And campo6 = 0 Then
                            campo1 = 1
                        End If
                        If campo7 <> 0 And campo6 = 0 Then
                            campo1 = 2
                        End If
                        If campo6 <> 0 Then
                            campo1 = 3
                        End If

                        ' A clothoid that follows a straight and precedes a circle takes the
                        ' circle's radius. The next test is the mirror case: after a circle and
                        ' before a straight, the clothoid takes the preceding radius.
                        If ultimodato = 0 And radioanterior = 0 And campo6 <> 0 And parametrosiguiente = 0 And radiosiguiente <> 0 Then
                            campo7 = radiosiguiente
                        End If
                        If ultimodato = 0 And radioanterior <> 0 And campo6 <> 0 And parametrosiguiente = 0 And radiosiguiente = 0 Then
                            campo7 = radioanterior
                        End If
                        ' Between two circles that turn the same way, the smaller radius wins: 200
                        ' before and 400 after gives 200. With opposite signs, the clothoid length
                        ' is compared with parameter squared over radius, within 0.01. With
                        ' parameter 100 and radii 200 and -400 these are 50 and 25, so a length of
                        ' 50.00 takes 200 and 25.00 takes -400; any other length keeps the
                        ' following radius.
                        If campo6 <> 0 And ultimodato = 0 And radioanterior <> 0 And parametrosiguiente = 0 And radiosiguiente <> 0 Then
                            If (radioanterior > 0 And radiosiguiente > 0 Or radioanterior < 0 And radiosiguiente < 0) And Math.Abs(radioanterior) < Math.Abs(radiosiguiente) Then
                                campo7 = radioanterior
                            Else
                                campo7 = radiosiguiente
                            End If
                            If radioanterior > 0 And radiosiguiente < 0 Or radioanterior < 0 And radiosiguiente > 0 Then
                                'calculamos el valor previsto para ver cual es el correcto
                                valorcor1 = Math.Abs(campo6 ^ 2 / radioanterior)
                                valorcor2 = Math.Abs(campo6 ^ 2 / radiosiguiente)
                                If valorcor1 - 0.01 < campo5 And campo5 < valorcor1 + 0.01 Then
                                    campo7 = radioanterior
                                End If
                                If valorcor2 - 0.01 < campo5 And campo5 < valorcor2 + 0.01 Then
                                    campo7 = radiosiguiente
                                End If
                            End If
                        End If
                        ' A clothoid after a circle and before another clothoid takes the circle's
                        ' radius. One after a clothoid and before a circle takes that circle's
                        ' radius. The preceding clothoid was already rewritten in the previous
                        ' iteration, so its radius is nonzero by now.
                        If ultimodato = 0 And radioanterior <> 0 And campo6 <> 0 And parametrosiguiente <> 0 Then
                            campo7 = radioanterior
                        End If
                        If ultimodato <> 0 And campo6 <> 0 And parametrosiguiente = 0 And radiosiguiente <> 0 Then
                            campo7 = radiosiguiente
                        End If

                        interm1.ptipo = campo1
                        interm1.pradio = campo7
                        FilePut(numfichmedio, interm1, contaejes)
                    Next contaejes

                    ' The same geometry pass as in the ALI branch, run only when the listing had
                    ' no end-point row.
                    If puntofinal <> 1 Then
                        For contaejes = 4 To alineamientoanterior
                            FileGet(numfichmedio, interm1, contaejes)
                            campo0 = interm1.ppk 'abscisa
                            campo2 = interm1.pxx 'x1
                            campo3 = interm1.pyy 'y1
                            campo4 = interm1.paz 'z1
                            campo7 = interm1.pradio
                            campo6 = interm1.pparam
                            campo5 = interm1.plongi
                            campo1 = interm1.ptipo

                            If campo1 = 1 Then 'recta
                                lineaeje = 0
                                trazoant = ""
                                alinin1 = campo0
                                alinin2 = campo2
                                alinin3 = campo3
                                alinin4 = campo4
                            End If

                            campocal(1) = campo0
                            campocal(2) = campo2
                            campocal(3) = campo3
                            campocal(4) = campo4
                            campocal(5) = campo7
                            campocal(6) = campo6
                            Call cargareje()
                        Next contaejes
                        Call calsircl()

                        FileGet(numfichmedio, interm1, alineamientoanterior)
                        interm1.pxx = xp
                        interm1.pyy = yp
                        interm1.paz = azm
                        FilePut(numfichmedio, interm1, alineamientoanterior)
                    End If
            End Select

            ' Four or fewer records means at most one record was stored, which is reported as a
            ' failure. The > 0 test matters when the extension was neither ALI nor RES: then no
            ' file was opened and the count is still 0, so nothing is closed.
            If alineamientoanterior <= 4 Then
                If alineamientoanterior > 0 Then FileClose(numfichasc, numfichasc2, numfichmedio)
                mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            If alineamientoanterior > 4 Then
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                campt1 = ""

                If alineamientoanterior > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = alineamientoanterior
                    progreso1.Value = 4
                End If
                ' The listing is written only after all passes, from the records in
                ' intermedio.mpl, and frase11 is its first line.
                leilin = frase11
                PrintLine(numfichasc2, leilin)
                proceso.Text = frase12
                proceso.BackColor = colorfase1

                For contaejes = 4 To alineamientoanterior
                    progreso1.Value = contaejes
                    FileGet(numfichmedio, interm1, contaejes)
                    campo0 = interm1.ppk 'abscisa
                    campo2 = interm1.pxx 'x1
                    campo3 = interm1.pyy 'y1
                    campo4 = interm1.paz 'z1
                    campo7 = interm1.pradio
                    campo6 = interm1.pparam
                    campo5 = interm1.plongi
                    campo1 = interm1.ptipo

                    ' A stored zero length is filled in from the next chainage, and the last
                    ' record always prints length 0.
                    If contaejes <> alineamientoanterior And campo5 = 0 Then
                        FileGet(numfichmedio, interm1, contaejes + 1)
                        campo10 = interm1.ppk 'abscisa
                        campo5 = campo10 - campo0
                    End If
                    If contaejes = alineamientoanterior Then
                        campo5 = 0
                    End If
                    ' A clothoid placed directly before the final record and after a straight
                    ' prints the final record's radius. For a closing record appended with zeros,
                    ' that radius is 0.
                    If contaejes = alineamientoanterior - 1 And campo1 = 3 Then
                        FileGet(numfichmedio, interm1, contaejes - 1)
                        tipoanterior = interm1.ptipo
                        FileGet(numfichmedio, interm1, contaejes + 1)
                        radiosiguiente = interm1.pradio
                        If tipoanterior = 1 Then
                            campo7 = radiosiguiente
                        End If
                    End If

                    ' Each value is formatted with a fixed number of decimals (six for chainage,
                    ' coordinates, parameter and length, ten for azimuth, five for radius) and
                    ' passed through rutpunto before padding.
                    campe0 = Format(campo0, "0.000000")
                    Call rutpunto(campe0)
                    campe2 = Format(campo2, "0.000000")
                    Call rutpunto(campe2)
                    campe3 = Format(campo3, ".000000")
                    Call rutpunto(campe3)
                    campe4 = Format(campo4, "0.0000000000")
                    Call rutpunto(campe4)
                    campe7 = Format(campo7, "0.00000")
                    Call rutpunto(campe7)
                    campe6 = Format(campo6, "0.000000")
                    Call rutpunto(campe6)
                    campe5 = Format(campo5, "0.000000")
                    Call rutpunto(campe5)
                    ' The label follows the type code (0 blank, 1 rec, 2 cir, 3 clo), except that
                    ' the last record is always labelled p.f.
                    If campo1 = 0 Then
                        campt1 = "   "
                    End If
                    If campo1 = 1 Then
                        campt1 = "rec"
                    End If
                    If campo1 = 2 Then
                        campt1 = "cir"
                    End If
                    If campo1 = 3 Then
                        campt1 = "clo"
                    End If
                    If contaejes = alineamientoanterior Then
                        campt1 = "p.f"
                    End If

                    'Salida en modo lectura
100:
                    ' Each field is left-padded with spaces to its column width: 12, 14, 14, 14,
                    ' 11, 12 and 12 characters. The chainage 1000 formatted as "1000.000000" has
                    ' 11 characters, so it gains one space.
                    If Len(campe0) < 12 Then
                        campe0 = " " & campe0
                        GoTo 100
                    End If
102:
                    If Len(campe2) < 14 Then
                        campe2 = " " & campe2
                        GoTo 102
                    End If
104:
                    If Len(campe3) < 14 Then
                        campe3 = " " & campe3
                        GoTo 104
                    End If
106:
                    If Len(campe4) < 14 Then
                        campe4 = " " & campe4
                        GoTo 106
                    End If
108:
                    If Len(campe7) < 11 Then
                        campe7 = " " & campe7
                        GoTo 108
                    End If
110:
                    If Len(campe6) < 12 Then
                        campe6 = " " & campe6
                        GoTo 110
                    End If
112:
                    If Len(campe5) < 12 Then
                        campe5 = " " & campe5
                        GoTo 112
                    End If

                    ' Before the first record an extra p.i line repeats that record's chainage,
                    ' coordinates and azimuth. Its fixed zero columns are each a space plus a
                    ' field of width 12, 11 and 12, so they line up with the length, radius and
                    ' parameter of the other lines.
                    If contaejes = 4 Then
                        leilin = "p.i " & campe0 & " " & campe2 & " " & campe3 & " " & campe4 & "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, leilin)
                    End If

                    ' Column order of each line: label, chainage, x, y, azimuth, length, radius,
                    ' parameter, each separated by one space.
                    leilin = campt1 & " " & campe0 & " " & campe2 & " " & campe3 & " " & campe4 & " " & campe5 &
                             " " & campe7 & " " & campe6
                    PrintLine(numfichasc2, leilin)
                Next contaejes
            End If

            ' The three plan handles are closed here on the normal path; the too-few-records exit
            ' above closes them itself.
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        'si pone alzados
        If Checkalzado.Checked = True And Trim(nomalzadotot) <> "" Then
            ' intermed is the record written to intermedio.maz, and camposalz holds the tokens of
            ' one profile line as fields 1 to 30.
            Dim intermed As New Modul_variables.regismedioalza
            Dim camposalz(30) As String
            nombrecompletoalzado = Trim(nomalzadotot)
            ' RAS and RES profiles are told apart by the same last-three-characters test as the
            ' plan. Both use record 1 as a marker and store data from record 4 on, with contalilut
            ' holding the number of the last record written.
            Select Case UCase(Mid(nombrecompletoalzado, Len(nombrecompletoalzado) - 2, 3))
                Case "RAS"
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                    longalz = Len(intermed)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longalz)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)
                    intermed.apk = 9
                    FilePut(numfichmedio, intermed, 1)
                    contalilut = 3
                    contalineasalz = 0
                    proceso.Text = frase13
                    proceso.BackColor = colorfase1

                    'carga los valores en el intermedio
                    Do
3055:
                        ' The line is counted before any test. An empty line ends reading, and a
                        ' line starting with # is skipped.
                        autono = LineInput(numfichasc)
                        contalineasalz = contalineasalz + 1
                        numcaralz = Len(autono)
                        If numcaralz = 0 Then Exit Do
                        If Mid(autono, 1, 1) = "#" Then GoTo 3044

                        puntadmovalz = 1
                        cuentaordenalz = 0
                        campoalfan = ""
                        ' camposalz is reallocated for each line, so a short line never inherits
                        ' fields from the line before.
                        ReDim camposalz(30)
3024:
                        letraalz = Mid(autono, puntadmovalz, 1)
                        codigoalz = Asc(letraalz)
                        If letraalz = " " Or letraalz = "," Or codigoalz < 33 Then
                            puntadmovalz = puntadmovalz + 1
                            If puntadmovalz > numcaralz Then GoTo 3034
                            GoTo 3024
                        End If
                        cuentaordenalz = cuentaordenalz + 1
3030:
                        letraalz = Mid(autono, puntadmovalz, 1)
                        codigoalz = Asc(letraalz)
                        If letraalz = " " Or letraalz = "," Or codigoalz < 33 Then
                            campoalfan = ""
                            GoTo 3024
                        Else
                            campoalfan = campoalfan & letraalz
                            camposalz(cuentaordenalz) = campoalfan
                        End If
                        puntadmovalz = puntadmovalz + 1
                        If puntadmovalz > numcaralz Then GoTo 3034
                        GoTo 3030
3034:
                        canta1 = 0
                        solocota1 = 0
                        alzactu = 0
                        pendentra = 0
                        pendsale = 0
                        campop1 = 0
                        campop2 = 0
                        donde1 = 0
                        For contai = 1 To 8 'va cargando los campos
                            Call rutpunto(camposalz(contai))
                        Next contai
                        contalilut = contalilut + 1

                        ' RAS field layout: 1 chainage, 2 elevation, 7 the value stored in
                        ' apenentra, and 8 the value stored both in akv and as text in columna1.
                        ' Fields 3 and 5 are kept as text in columna2 and columna3, for the length
                        ' computed in a later pass.
                        intermed.apk = Val(camposalz(1))    'abscisa
                        intermed.acota = Val(camposalz(2))  'cota
                        intermed.akv = Val(camposalz(8))
                        intermed.alongi = 0                 'longitud
                        intermed.apenentra = Val(camposalz(7))
                        intermed.apensale = 0
                        intermed.apkinitram = 0
                        intermed.apkfintram = 0
                        intermed.columna1 = camposalz(8)
                        intermed.columna2 = camposalz(3)
                        intermed.columna3 = camposalz(5)
                        FilePut(numfichmedio, intermed, contalilut)
3044:
                    Loop Until EOF(numfichasc)

3066:
                    ' Drops interior points that lie on a straight grade. When the slope in
                    ' percent from the previous point equals the slope to the next, both rounded
                    ' to two decimals, and akv is 0, every later record moves down one place, the
                    ' count shrinks and contai steps back so the same position is tested again.
                    ' Points at 0, 100 and 200 with elevations 100, 101 and 102 give 1.00 and
                    ' 1.00, so the middle one goes. The first and last points are never tested.
                    For contai = 5 To contalilut - 1
                        FileGet(numfichmedio, intermed, contai - 1)
                        canta = intermed.apk
                        valor1 = intermed.acota

                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        donde1 = intermed.akv

                        FileGet(numfichmedio, intermed, contai + 1)
                        cantasig = intermed.apk
                        valor2 = intermed.acota

                        portam1 = (solocota1 - valor1) / (canta1 - canta) * 100
                        portam2 = (valor2 - solocota1) / (cantasig - canta1) * 100

                        If Math.Round(portam1, 2) = Math.Round(portam2, 2) And donde1 = 0 Then
                            For cont2 = contai + 1 To contalilut
                                FileGet(numfichmedio, intermed, cont2)
                                FilePut(numfichmedio, intermed, cont2 - 1)
                            Next cont2
                            contalilut = contalilut - 1
                            contai = contai - 1
                        End If
838:
                    Next contai

                    proceso.Text = frase15
                    proceso.BackColor = colorfase1

                    ' Gives each record an exit value taken from the following record's apenentra
                    ' and works out lengths from the text columns.
                    For contai = 4 To contalilut - 1
                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        cota1 = intermed.apenentra
                        donde1 = intermed.akv
                        numero = Val(intermed.columna2)
                        numer = Val(intermed.columna3)

                        FileGet(numfichmedio, intermed, contai + 1)
                        cantasig = intermed.apk
                        valor2 = intermed.acota
                        sumasale1 = intermed.apenentra
                        zona2 = intermed.apensale
                        donhasta1 = intermed.akv

                        ' If the following apenentra is lower than this one, akv is negated for
                        ' this record: apenentra 1.5 here and -0.5 next turns akv 3000 into -3000.
                        ' Only records with a nonzero akv store the result.
                        If sumasale1 - cota1 < 0 Then donde1 = donde1 * -1

                        ' For the first record, an akv of 0 makes the next apenentra both its
                        ' entry and its exit value. A nonzero akv keeps its own entry value and
                        ' gets the length columna3 minus columna2, as later records do.
                        If contai = 4 Then
                            If donde1 = 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.akv = 0
                                intermed.alongi = 0
                                intermed.apenentra = sumasale1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                                clotasaltaint = cota1
                                GoTo 45
                            End If
                            If donde1 <> 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.akv = donde1
                                intermed.alongi = numer - numero
                                intermed.apenentra = cota1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                                GoTo 45
                            End If
                        End If

                        ' For later records, a nonzero akv gives a length equal to the fifth field
                        ' minus the third (1280 - 1200 = 80), and an akv of 0 gives length 0.
                        ' Either way the entry value stays, and the exit value becomes the next
                        ' record's apenentra.
                        If contai <> 4 Then
                            If donde1 <> 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.akv = donde1
                                intermed.alongi = numer - numero
                                intermed.apenentra = cota1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                            End If
                            If donde1 = 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.alongi = 0
                                intermed.apenentra = cota1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                            End If
                        End If
                        ' When the pair reaches the last record, that record is closed with length
                        ' 0, its own apenentra as entry value and 0 as exit value.
                        If contai = contalilut - 1 Then
                            FileGet(numfichmedio, intermed, contai + 1)
                            intermed.apk = cantasig
                            intermed.acota = valor2
                            intermed.alongi = 0
                            intermed.apenentra = sumasale1
                            intermed.apensale = 0
                            intermed.apkinitram = 0
                            intermed.apkfintram = 0
                            FilePut(numfichmedio, intermed, contai + 1)
                        End If
45:
                    Next contai

                    proceso.Text = frase16
                    proceso.BackColor = colorfase1

                    ' Computes the span covered by each point into apkinitram and apkfintram. A
                    ' point with length L covers its chainage ± L/2, so 500 with 80 covers 460 to
                    ' 540. A point with length 0 starts at its own chainage, or where the previous
                    ' span ends when the previous point has a length. It ends at the next
                    ' chainage, or where the next span begins when the next point has a length.
                    ' The first point always starts at its own chainage. Consecutive spans meet
                    ' unless both points have a length.
                    For contai = 4 To contalilut - 1
                        If contai > 4 Then
                            FileGet(numfichmedio, intermed, contai - 1)
                            canta = intermed.apk
                            alzant = intermed.alongi
                            cotaant = intermed.apkfintram
                        End If

                        FileGet(numfichmedio, intermed, contai + 1)
                        cantasig = intermed.apk
                        alznum = intermed.alongi

                        ' This read always replaces the values taken in the block above. For the
                        ' first point it reads record 3, but the first point never uses canta or
                        ' alzant.
                        FileGet(numfichmedio, intermed, contai - 1)
                        canta = intermed.apk
                        alzant = intermed.alongi

                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        alzactu = intermed.alongi

                        If contai = 4 Then
                            acuvaria = canta1
                            If alznum = 0 Then
                                ampdin = cantasig
                            End If
                            If alznum <> 0 Then
                                ampdin = cantasig - alznum / 2
                            End If
                        End If

                        If contai <> 4 Then
                            If alzactu = 0 Then
                                If alzant = 0 Then
                                    acuvaria = canta1
                                End If
                                If alzant <> 0 Then
                                    acuvaria = canta + alzant / 2
                                End If
                                If alznum = 0 Then
                                    ampdin = cantasig
                                End If
                                If alznum <> 0 Then
                                    ampdin = cantasig - alznum / 2
                                End If
                            End If
                            If alzactu <> 0 Then
                                acuvaria = canta1 - alzactu / 2
                                ampdin = canta1 + alzactu / 2
                            End If
                        End If

                        FileGet(numfichmedio, intermed, contai)
                        intermed.apkinitram = acuvaria
                        intermed.apkfintram = ampdin
                        FilePut(numfichmedio, intermed, contai)
                    Next contai

                    ' The last point's span runs from the end of the previous span to its own
                    ' chainage.
                    FileGet(numfichmedio, intermed, contalilut)
                    intermed.apkinitram = ampdin
                    intermed.apkfintram = intermed.apk
                    FilePut(numfichmedio, intermed, contalilut)
            End Select

            nombrecompletoalzado = Trim(nomalzadotot)
            Select Case UCase(Mid(nombrecompletoalzado, Len(nombrecompletoalzado) - 2, 3))
                ' The RES profile is a tabular listing. Its rows are read only between a PENDIENTE
                ' LONGITUD header and either a row of zeros or a form feed.
                Case "RES"
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
                    longalz = Len(intermed)
                    numfichmedio = FreeFile()
                    FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longalz)
                    numfichasc2 = FreeFile()
                    FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)
                    intermed.apk = 9
                    FilePut(numfichmedio, intermed, 1)
                    contalilut = 3
                    contalineasalz = 0
                    proceso.Text = frase13
                    proceso.BackColor = colorfase1

                    Do
13231:
                        ' A form feed at the start of a line switches reading off; empty lines are
                        ' skipped.
                        autono = LineInput(numfichasc)
                        If autono <> "" Then
                            letraalz = Mid(autono, 1, 1)
                            codigoalz = Asc(letraalz)
                            If codigoalz = 12 Then
                                cambiolecturaalz = False
                                GoTo 13220
                            End If
                        End If
                        contalineasalz = contalineasalz + 1
                        numcaralz = Len(autono)
                        If numcaralz = 0 Then GoTo 13220

                        puntadmovalz = 1
                        cuentaordenalz = 0
                        campoalfan = ""
13200:
                        letraalz = Mid(autono, puntadmovalz, 1)
                        codigoalz = Asc(letraalz)
                        If letraalz = " " Or letraalz = "," Or codigoalz < 33 Then
                            puntadmovalz = puntadmovalz + 1
                            If puntadmovalz > numcaralz Then GoTo 13210
                            GoTo 13200
                        End If
                        cuentaordenalz = cuentaordenalz + 1
13206:
                        letraalz = Mid(autono, puntadmovalz, 1)
                        codigoalz = Asc(letraalz)
                        If letraalz = " " Or letraalz = "," Or codigoalz < 33 Then
                            campoalfan = ""
                            GoTo 13200
                        Else
                            campoalfan = campoalfan & letraalz
                            camposalz(cuentaordenalz) = campoalfan
                        End If
                        puntadmovalz = puntadmovalz + 1
                        If puntadmovalz > numcaralz Then GoTo 13210
                        GoTo 13206
13210:
                        ' The header turns reading on, and the two lines after it are read and
                        ' discarded.
                        If Trim(camposalz(1)) = "PENDIENTE" And Trim(camposalz(2)) = "LONGITUD" Then
                            cambiolecturaalz = True
                            autono = LineInput(numfichasc)
                            autono = LineInput(numfichasc)
                        Else
                            ' While reading, a row starting with ---- is skipped, and a row whose
                            ' first six fields are all numerically zero ends the table. Rows
                            ' outside the table write nothing.
                            If cambiolecturaalz = True And Mid(camposalz(1), 1, 4) = "----" Then GoTo 13220
                            If cambiolecturaalz = True And Val(camposalz(1)) = 0 And Val(camposalz(2)) = 0 And Val(camposalz(3)) = 0 And Val(camposalz(4)) = 0 And Val(camposalz(5)) = 0 And Val(camposalz(6)) = 0 Then
                                cambiolecturaalz = False
                            Else
                                canta1 = 0
                                solocota1 = 0
                                alzactu = 0
                                pendentra = 0
                                pendsale = 0
                                campop1 = 0
                                campop2 = 0
                                For contai = 1 To 10 'va cargando los campos
                                    Call rutpunto(camposalz(contai))
                                Next contai
                                If cambiolecturaalz = False Then GoTo 13220

                                ' The first table row supplies only chainage (field 1) and
                                ' elevation (field 2). Later rows put chainage in field 4,
                                ' elevation in 5, length in 2, the entry value in 1 and akv in 3.
                                ' Fields 6 and 8 are kept for the length worked out in the next
                                ' pass.
                                If contalilut = 3 Then
                                    canta1 = Val(camposalz(1))
                                    solocota1 = Val(camposalz(2))
                                    alzactu = 0
                                    cota1 = 0
                                    donde1 = 0
                                End If
                                If contalilut <> 3 Then
                                    canta1 = Val(camposalz(4))
                                    solocota1 = Val(camposalz(5))
                                    alzactu = Val(camposalz(2))
                                    cota1 = Val(camposalz(1))
                                    donde1 = Val(camposalz(3))
                                    numero = Val(camposalz(6))
                                    numer = Val(camposalz(8))
                                End If
                                contalilut = contalilut + 1
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.akv = donde1
                                intermed.alongi = alzactu
                                intermed.apenentra = cota1
                                intermed.apensale = 0
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                ' akv and fields 6 and 8 are also kept as text in columna1 to
                                ' columna3, and the next pass reads them back from there. Str
                                ' gives positive numbers a leading space.
                                intermed.columna1 = CStr(donde1)
                                intermed.columna2 = Str(numero)
                                intermed.columna3 = Str(numer)
                                FilePut(numfichmedio, intermed, contalilut)
                                ' Fields 1 to 10 are cleared after a row is stored, so the next
                                ' row cannot inherit them.
                                For contai = 1 To 10
                                    camposalz(contai) = ""
                                Next contai
                            End If
                        End If
13220:
                    Loop Until EOF(numfichasc)

13242:
                    ' Removes points on a straight grade exactly as in the RAS branch.
                    For contai = 5 To contalilut - 1
                        FileGet(numfichmedio, intermed, contai - 1)
                        canta = intermed.apk
                        valor1 = intermed.acota

                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        donde1 = intermed.akv

                        FileGet(numfichmedio, intermed, contai + 1)
                        cantasig = intermed.apk
                        valor2 = intermed.acota

                        portam1 = (solocota1 - valor1) / (canta1 - canta) * 100
                        portam2 = (valor2 - solocota1) / (cantasig - canta1) * 100

                        If Math.Round(portam1, 2) = Math.Round(portam2, 2) And donde1 = 0 Then
                            For cont2 = contai + 1 To contalilut
                                FileGet(numfichmedio, intermed, cont2)
                                FilePut(numfichmedio, intermed, cont2 - 1)
                            Next cont2
                            contalilut = contalilut - 1
                            contai = contai - 1
                        End If
840:
                    Next contai

                    proceso.Text = frase15
                    proceso.BackColor = colorfase1

                    ' As in RAS, each record gets the next record's apenentra as its exit value,
                    ' but akv and fields 6 and 8 are read back from their text columns. The sign
                    ' of akv is not changed here; that happens in the common pass after both
                    ' branches.
                    For contai = 4 To contalilut - 1
                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        cota1 = intermed.apenentra
                        palabra = intermed.columna1
                        Call rutpunto(palabra)
                        donde1 = Val(palabra)
                        palabra = intermed.columna2
                        Call rutpunto(palabra)
                        numero = Val(palabra)
                        palabra = intermed.columna3
                        Call rutpunto(palabra)
                        numer = Val(palabra)

                        FileGet(numfichmedio, intermed, contai + 1)
                        If contai <> contalilut - 1 Then
                            cantasig = intermed.apk
                            valor2 = intermed.acota
                            sumasale1 = intermed.apenentra
                            zona2 = intermed.apensale
                            donhasta1 = intermed.akv
                        End If
                        ' For the last pair, the final record's chainage and elevation come from
                        ' what was stored as its length and its akv text, which are the second and
                        ' third fields of the final table row. They are then written as its apk
                        ' and acota.
                        If contai = contalilut - 1 Then
                            cantasig = intermed.alongi
                            sumasale1 = intermed.apenentra
                            palabra = intermed.columna1
                            Call rutpunto(palabra)
                            valor2 = Val(palabra)
                        End If

                        ' The first record gets length 0 and the next apenentra as its exit value;
                        ' its akv is left as read.
                        If contai = 4 Then
                            FileGet(numfichmedio, intermed, contai)
                            intermed.apk = canta1
                            intermed.acota = solocota1
                            intermed.alongi = 0
                            intermed.apenentra = cota1
                            intermed.apensale = sumasale1
                            intermed.apkinitram = 0
                            intermed.apkfintram = 0
                            FilePut(numfichmedio, intermed, contai)
                        End If

                        If contai <> 4 Then
                            ' Later records: a nonzero akv gives the length as the eighth field
                            ' minus the sixth, and an akv of 0 gives length 0.
                            If donde1 <> 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.alongi = numer - numero
                                intermed.apenentra = cota1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                            End If
                            If donde1 = 0 Then
                                FileGet(numfichmedio, intermed, contai)
                                intermed.apk = canta1
                                intermed.acota = solocota1
                                intermed.alongi = 0
                                intermed.apenentra = cota1
                                intermed.apensale = sumasale1
                                intermed.apkinitram = 0
                                intermed.apkfintram = 0
                                FilePut(numfichmedio, intermed, contai)
                            End If
                        End If
                        If contai = contalilut - 1 Then
                            FileGet(numfichmedio, intermed, contai + 1)
                            intermed.apk = cantasig
                            intermed.acota = valor2
                            intermed.alongi = 0
                            intermed.apenentra = sumasale1
                            intermed.apensale = 0
                            intermed.apkinitram = 0
                            intermed.apkfintram = 0
                            FilePut(numfichmedio, intermed, contai + 1)
                        End If
                    Next contai

                    proceso.Text = frase16
                    proceso.BackColor = colorfase1

                    ' The same span computation as in the RAS branch.
                    For contai = 4 To contalilut - 1
                        If contai > 4 Then
                            FileGet(numfichmedio, intermed, contai - 1)
                            canta = intermed.apk
                            alzant = intermed.alongi
                            cotaant = intermed.apkfintram
                        End If

                        FileGet(numfichmedio, intermed, contai + 1)
                        cantasig = intermed.apk
                        alznum = intermed.alongi

                        FileGet(numfichmedio, intermed, contai - 1)
                        canta = intermed.apk
                        alzant = intermed.alongi

                        FileGet(numfichmedio, intermed, contai)
                        canta1 = intermed.apk
                        solocota1 = intermed.acota
                        alzactu = intermed.alongi

                        If contai = 4 Then
                            acuvaria = canta1
                            If alznum = 0 Then
                                ampdin = cantasig
                            End If
                            If alznum <> 0 Then
                                ampdin = cantasig - alznum / 2
                            End If
                        End If

                        If contai <> 4 Then
                            If alzactu = 0 Then
                                If alzant = 0 Then
                                    acuvaria = canta1
                                End If
                                If alzant <> 0 Then
                                    acuvaria = canta + alzant / 2
                                End If
                                If alznum = 0 Then
                                    ampdin = cantasig
                                End If
                                If alznum <> 0 Then
                                    ampdin = cantasig - alznum / 2
                                End If
                            End If
                            If alzactu <> 0 Then
                                acuvaria = canta1 - alzactu / 2
                                ampdin = canta1 + alzactu / 2
                            End If
                        End If

                        FileGet(numfichmedio, intermed, contai)
                        intermed.apkinitram = acuvaria
                        intermed.apkfintram = ampdin
                        FilePut(numfichmedio, intermed, contai)
                    Next contai

                    FileGet(numfichmedio, intermed, contalilut)
                    intermed.apkinitram = ampdin
                    intermed.apkfintram = intermed.apk
                    FilePut(numfichmedio, intermed, contalilut)
            End Select

            ' Common to both formats. For each point with a length, the sign of akv is made to
            ' follow the change from entry to exit value: rising gives a positive akv, falling a
            ' negative one. Entry 2.0, exit -1.0 and akv 5000 become -5000. And binds tighter than
            ' Or, so the test reads as two alternatives. With no format matched, contalilut is 0
            ' and the loop does nothing.
            For contai = 4 To contalilut
                FileGet(numfichmedio, intermed, contai)
                donde1 = intermed.akv
                pendentra = intermed.apenentra
                pendsale = intermed.apensale
                alzactu = intermed.alongi
                If alzactu <> 0 Then
                    If donde1 < 0 And pendsale - pendentra > 0 Or donde1 > 0 And pendsale - pendentra < 0 Then
                        intermed.akv = -donde1
                        FilePut(numfichmedio, intermed, contai)
                    End If
                End If
            Next contai

            ' Four or fewer records means at most one point. The > 0 guard skips closing when
            ' neither RAS nor RES matched and no file was opened.
            If contalilut <= 4 Then
                If contalilut > 0 Then FileClose(numfichasc, numfichasc2, numfichmedio)
                mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            If contalilut > 4 Then
                If contalilut > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = contalilut
                    progreso1.Value = 4
                End If
                autono = frase17
                PrintLine(numfichasc2, autono)
                proceso.Text = frase18
                proceso.BackColor = colorfase1

                ' Listing columns: chainage, elevation, akv, length, entry value, exit value, span
                ' start and span end. They are padded to 14, 11, 11, 11, 11, 11, 12 and 12
                ' characters.
                For contai = 4 To contalilut
                    progreso1.Value = contai
                    FileGet(numfichmedio, intermed, contai)
                    canta1 = intermed.apk    'abscisa
                    solocota1 = intermed.acota  'cota
                    alzactu = intermed.alongi  'longitud
                    pendentra = intermed.apenentra
                    pendsale = intermed.apensale
                    campop1 = intermed.apkinitram
                    campop2 = intermed.apkfintram
                    donde1 = intermed.akv

                    campf1 = Format(canta1, "0.000000")
                    Call rutpunto(campf1)
                    campf2 = Format(solocota1, "0.0000")
                    Call rutpunto(campf2)
                    campf4 = Format(donde1, "0.0000")
                    Call rutpunto(campf4)
                    campf5 = Format(alzactu, "0.0000")    ' longitud
                    Call rutpunto(campf5)
                    campf6 = Format(pendentra, "0.000000")
                    Call rutpunto(campf6)
                    campf7 = Format(pendsale, "0.000000")
                    Call rutpunto(campf7)
                    campop1str = Format(campop1, "0.0000")
                    Call rutpunto(campop1str)
                    campop2str = Format(campop2, "0.0000")
                    Call rutpunto(campop2str)

1100:
                    If Len(campf1) < 14 Then
                        campf1 = " " & campf1
                        GoTo 1100
                    End If
1102:
                    If Len(campf2) < 11 Then
                        campf2 = " " & campf2
                        GoTo 1102
                    End If
1103:
                    If Len(campf4) < 11 Then
                        campf4 = " " & campf4
                        GoTo 1103
                    End If
1104:
                    If Len(campf5) < 11 Then
                        campf5 = " " & campf5
                        GoTo 1104
                    End If
1106:
                    If Len(campf6) < 11 Then
                        campf6 = " " & campf6
                        GoTo 1106
                    End If
1108:
                    If Len(campf7) < 11 Then
                        campf7 = " " & campf7
                        GoTo 1108
                    End If
1110:
                    If Len(campop1str) < 12 Then
                        campop1str = " " & campop1str
                        GoTo 1110
                    End If
1112:
                    If Len(campop2str) < 12 Then
                        campop2str = " " & campop2str
                        GoTo 1112
                    End If

                    ' Fields are joined by single spaces, except for four spaces before the entry
                    ' value and two before the exit value.
                    autono = campf1 & " " & campf2 & " " & campf4 & " " & campf5 & "    " & campf6 & "  " & campf7 & " " & campop1str & " " & campop2str
                    PrintLine(numfichasc2, autono)
                Next contai
            End If

            ' The record count is left in totmedioalza for the section step, which reads
            ' intermedio.maz from record 4 up to this number. If this step does not run,
            ' totmedioalza keeps whatever value it already held.
            totmedioalza = contalilut

            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        'CONVERSION DE FICHERO DE SECCION
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin <> "TRIMBLE TUNEL (TXL)" Then
            Dim intermedsec As New Modul_variables.regismediosecc
            Dim intermed1 As New Modul_variables.regismedioalza
            Dim campossecc(200) As String
            Dim matdistas(50) As Double
            Dim matcotas(50) As Double
            Dim matcodigos(50) As String
            ' Fixed limits: 200 token slots per line, 50 points per section for the point
            ' reversal, and profile records up to index 2000. Going past any of them raises error
            ' 9.
            Dim matfallottl(2000, 1) As Double

            'lectura de los nombres de seccion
1050:
            ' First pass: every non-comment line that starts with a letter is taken as a section
            ' name and stored, trimmed, in matnomsecc, with the count in contasecc.
            numfichasc = FreeFile()
            contasecc = 0
            codigosecc = ""
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            Do Until EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                If Mid(lineatxt, 1, 1) = "#" Or lineatxt = "" Then
                    GoTo 1052
                End If
                ' With VB precedence this reads as a code below 65, above 122, or between 91 and
                ' 96, so only A-Z and a-z pass.
                If Asc(Mid(lineatxt, 1, 1)) < 65 Or Asc(Mid(lineatxt, 1, 1)) > 122 Or Asc(Mid(lineatxt, 1, 1)) > 90 And Asc(Mid(lineatxt, 1, 1)) < 97 Then
                    GoTo 1052
                End If
                codigosecc = Trim(lineatxt)
1051:
                contasecc = contasecc + 1
                matnomsecc(contasecc) = codigosecc
1052:
            Loop
            ' With no names, a single placeholder name is stored, the chooser dialog is skipped
            ' and every data line is read.
            If contasecc = 0 Then
                vacio1 = True
                contasecc = 1
                matnomsecc(contasecc) = "sin_nombre"
            Else
                vacio1 = False
            End If

            FileClose(numfichasc)
            ' The chosen name is read back from vcadena1 after selec_secc closes. An empty choice
            ' cancels the whole conversion with finalizar set; the input was already closed just
            ' above.
            If vacio1 = False Then
                'pedimos el nombre concreto que se elige
                selec_secc.ShowDialog()
                If Trim(vcadena1) = "" Then
                    mensaje(frase25, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If
                ' codigosecc is compared later with each trimmed name line to find where the
                ' chosen section's data starts.
                codigosecc = vcadena1
            End If

            ' Second pass. Besides the section intermediate, intermedio.maz is reopened with the
            ' profile record length, so elevations come from whatever the profile step last wrote
            ' there.
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            longsecc = Len(intermedsec)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longsecc)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)

            long2 = Len(intermed1)
            numfich22 = FreeFile()
            FileOpen(numfich22, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , long2)

            intermedsec.sepk = 9
            FilePut(numfichmedio, intermedsec, 1)
            numlinesecc = 3
            numlinea = 0
            ' Reading is on from the start only when there are no names; otherwise it waits for
            ' the chosen name line.
            If vacio1 = True Then
                leileroto = True
            Else
                leileroto = False
            End If
            proceso.Text = frase19
            proceso.BackColor = colorfase1
            ' The equivalence dialog is primed through vcadena1 to vcadena3, the third being si
            ' only for CLIP and MDT, and returns its choice in vcadena4. salir closes all four
            ' files and stops; igual, definicion or equivalencia steer the code mapping further
            ' down.
            If modelofin = "CLIP" Or modelofin = "MDT" Then
                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "si"
                Formequival_codic.ShowDialog()
                vceq = Trim(vcadena4)
                If vceq = "salir" Then
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfich22)
                    finalizar = True
                    Exit Sub
                End If
            Else
                vcadena1 = "si"
                vcadena2 = "si"
                vcadena3 = "no"
                Formequival_codic.ShowDialog()
                vceq = Trim(vcadena4)
                If vceq = "salir" Then
                    FileClose(numfichasc)
                    FileClose(numfichmedio)
                    FileClose(numfichasc2)
                    FileClose(numfich22)
                    finalizar = True
                    Exit Sub
                End If
            End If

            ' abscisismo stays desconocido until a PK header line is met.
            abscisismo = "desconocido"
            Do
4055:
                ' Fields 1 to 103 are cleared for each line, which covers a chainage plus 34
                ' points of three fields each.
                For contasec = 1 To 103
                    campossecc(contasec) = ""
                Next contasec
                lineasecc = LineInput(numfichasc)
                numlinea = numlinea + 1
                numcarsecc = Len(lineasecc)
                ' Comment lines are skipped, but a column header sets the elevation mode. A header
                ' is a line whose characters 2 to 11, trimmed and upper-cased, are exactly PK, as
                ' in "#    PK     DespVrt". DespVrt means relative; Cota means absolute and shows
                ' frase163. When both appear, Cota wins because it is tested last.
                If Mid(lineasecc, 1, 1) = "#" Then
                    If UCase(Trim(Mid(lineasecc, 2, 10))) = "PK" Then
                        posicio = InStr(1, lineasecc, "DespVrt", CompareMethod.Text)
                        If posicio <> 0 Then
                            abscisismo = "relativo"
                        End If
                        posicio = InStr(1, lineasecc, "Cota", CompareMethod.Text)
                        If posicio <> 0 Then
                            abscisismo = "absoluto"
                            mensaje(frase163, "A", frase0, respuesta)
                        End If
                    End If
                    GoTo 4044
                End If

                ' With names, a line whose first character code is above 57 is a name line. It
                ' switches reading on for the chosen section and off for any other, and is itself
                ' no section.
                If vacio1 = False AndAlso numcarsecc > 0 AndAlso Asc(Mid(lineasecc, 1, 1)) > 57 Then
                    If Trim(lineasecc) = codigosecc Then
                        leileroto = True
                    Else
                        leileroto = False
                    End If
                    GoTo 4044
                End If

                ' Lines outside the chosen section are skipped. An empty line ends reading only
                ' while the chosen section is being read.
                If leileroto = False Then GoTo 4044

                If numcarsecc = 0 Then Exit Do

                puntadmovsecc = 1
                cuentaordensecc = 0
                campoalfansecc = ""
4024:
                letrasecc = Mid(lineasecc, puntadmovsecc, 1)
                codigosec = Asc(letrasecc)
                If letrasecc = " " Or letrasecc = "," Or codigosec < 33 Then
                    puntadmovsecc = puntadmovsecc + 1
                    If puntadmovsecc > numcarsecc Then GoTo 4034
                    GoTo 4024
                End If
                cuentaordensecc = cuentaordensecc + 1
4030:
                letrasecc = Mid(lineasecc, puntadmovsecc, 1)
                codigosec = Asc(letrasecc)
                If letrasecc = " " Or letrasecc = "," Or codigosec < 33 Then
                    campoalfansecc = ""
                    GoTo 4024
                Else
                    campoalfansecc = campoalfansecc & letrasecc
                    campossecc(cuentaordensecc) = campoalfansecc
                End If
                puntadmovsecc = puntadmovsecc + 1
                If puntadmovsecc > numcarsecc Then GoTo 4034
                GoTo 4030

4034:
                For contasec = 1 To 103
                    Call rutpunto(campossecc(contasec))
                Next contasec

                ' Each data line becomes a header record holding the chainage and the point count
                ' (tokens - 1) / 3, followed by one record per point. "100 -3.5 0.2 1.00 0 0 1.00"
                ' has 7 tokens, so it gives 2 points: distances -3.5 and 0, elevations 0.2 and 0,
                ' code 1.00. Every later pass relies on header records being the ones with a
                ' nonzero senumpun.
                intermedsec.sepk = Val(campossecc(1))       'abscisa
                intermedsec.secota = 0
                intermedsec.senumpun = (cuentaordensecc - 1) / 3    'numero de puntos
                intermedsec.sedista = 0
                intermedsec.secodig = ""
                numlinesecc = numlinesecc + 1
                FilePut(numfichmedio, intermedsec, numlinesecc)

                ' Fields are taken in triples from field 2 on: distance, elevation, code.
                For contasec = 2 To cuentaordensecc - 2 Step 3
                    intermedsec.sepk = 0
                    intermedsec.secota = Val(campossecc(contasec + 1))  'cota
                    intermedsec.senumpun = 0
                    intermedsec.sedista = Val(campossecc(contasec))     'distancia
                    intermedsec.secodig = campossecc(contasec + 2)      'codigo
                    numlinesecc = numlinesecc + 1
                    FilePut(numfichmedio, intermedsec, numlinesecc)
                Next contasec
4044:
            Loop Until EOF(numfichasc)

4066:
            ' bandsecc is True only after an absolute header. With no recognised header it stays
            ' False, and elevations are treated as relative.
            If abscisismo = "relativo" Then
                bandsecc = False
            End If
            If abscisismo = "absoluto" Then
                bandsecc = True
            End If

            retrol = False
            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = numlinesecc

            ' xp5 and xp6 are the first and last profile chainages. The span of each profile point
            ' is cached in matfallottl, so the search below needs no file reads.
            If totmedioalza <> 0 Then
                FileGet(numfich22, intermed1, 4)
                xp5 = intermed1.apk
            End If
            If totmedioalza <> 0 Then
                FileGet(numfich22, intermed1, totmedioalza)
                xp6 = intermed1.apk
            End If
            For campor = 4 To totmedioalza
                'incluidos todos los puntos del alzado como referencia de abscisas
                FileGet(numfich22, intermed1, campor)
                abscisai = intermed1.apkinitram
                abscisaf = intermed1.apkfintram
                matfallottl(campor, 0) = abscisai
                matfallottl(campor, 1) = abscisaf
            Next campor

            For contasec = 4 To numlinesecc
                progreso1.Value = contasec
                FileGet(numfichmedio, intermedsec, contasec)
                xp1 = intermedsec.sepk
                xp2 = intermedsec.secota
                xp3 = intermedsec.senumpun
                xp4 = intermedsec.sedista
                xp7 = intermedsec.secodig

                finalabs = xp1
                ' Only header records get an elevation; point records are passed over.
                If xp3 <> 0 Then
                    ' Without a profile count, frase26 is shown and control jumps straight to
                    ' closing the files, so no section listing is written and finalizar stays as
                    ' it was.
                    If totmedioalza = 0 Then
                        mensaje(frase26, "A", frase0, respuesta)
                        GoTo 4115
                    End If

                    ' A section outside the profile's range sets retrol for the frase27 message.
                    ' In absolute mode its header elevation becomes 9999 and is written. In
                    ' relative mode the header keeps elevation 0, which later drops the whole
                    ' section from the listing.
                    If finalabs < xp5 Or finalabs > xp6 Then
                        retrol = True
                        If bandsecc = True Then
                            distahorizontalenca = 9999
                            GoTo 505
                        End If
                        GoTo 508
                    End If

                    ' Finds the first profile point whose span contains the chainage; leaving the
                    ' loop with GoTo keeps campor on that point. Chainages in no span, such as
                    ' those between two points that both have a length, fall through to linear
                    ' interpolation.
                    For campor = 4 To totmedioalza
                        abscisai = matfallottl(campor, 0)
                        abscisaf = matfallottl(campor, 1)
                        If abscisai <= finalabs And finalabs <= abscisaf Then
                            GoTo 103
                        End If
                    Next campor
                    GoTo 105
103:
                    FileGet(numfich22, intermed1, campor)
                    ctotb = intermed1.apk
                    cotota = intermed1.acota
                    longi = intermed1.alongi
                    pendcalcu1 = intermed1.apenentra
                    pendcalcu2 = intermed1.apensale
                    abscisai = intermed1.apkinitram
                    abscisaf = intermed1.apkfintram
                    ' pendalz only tells whether the point has a vertical curve. It is 0 when the
                    ' entry and exit values are equal or when the length is 0.
                    If pendcalcu2 = pendcalcu1 Then
                        pendalz = 0
                    Else
                        pendalz = longi / (pendcalcu2 - pendcalcu1)
                    End If

                    If abscisai <= finalabs And finalabs <= abscisaf Then
                        If abscisai = finalabs And abscisaf = finalabs Then
                            distahorizontalenca = cotota
                        End If

                        'ahora tiene que cargar en la linea de seccion la cota
                        If pendalz = 0 Then
                            If finalabs > ctotb Then
                                distahorizontalenca = cotota + (finalabs - ctotb) * (pendcalcu2 / 100)
                            Else
                                distahorizontalenca = cotota + (finalabs - ctotb) * (pendcalcu1 / 100)
                            End If
                        End If
                        ' With a curve, the elevation is a parabola from the span start.
                        ' pendientealz starts from the point elevation minus the entry grade times
                        ' half the length. To that are added the entry grade times the distance
                        ' into the span and that distance squared over twice baliza, where baliza
                        ' = L / ((exit - entry) / 100). Point 500, elevation 100, L 80, grades 2
                        ' and -2: at 480 the distance is 20 and baliza is -2000, giving 99.2 + 0.4
                        ' - 0.1 = 99.5.
                        If pendalz <> 0 Then
                            preparacera = finalabs - abscisai
                            preparacor = preparacera * (pendcalcu1 / 100)
                            baliza = longi / ((pendcalcu2 - pendcalcu1) / 100)
                            maxcentrif = preparacera * preparacera / (2 * baliza)
                            pendientealz = cotota - pendcalcu1 / 100 * (longi / 2) + centrif1 * (longi / 2)
                            distahorizontalenca = pendientealz + preparacor + maxcentrif
                        End If
                        GoTo 505
                    End If
105:
                    ' Fallback: linear interpolation between the first pair of consecutive profile
                    ' points that brackets the chainage. Points 500 at 100 and 700 at 102 give 101
                    ' at 600.
                    For campor = 4 To totmedioalza - 1
                        FileGet(numfich22, intermed1, campor)
                        ctotb = intermed1.apk
                        cotota = intermed1.acota

                        FileGet(numfich22, intermed1, campor + 1)
                        ctot = intermed1.apk
                        cota = intermed1.acota
                        If ctotb <= finalabs And finalabs <= ctot Then
                            portam = (cota - cotota) / (ctot - ctotb)
                            distahorizontalenca = cotota + portam * (finalabs - ctotb)
                            Exit For
                        End If
                    Next campor
505:
                    ' The header is read again, and only its elevation is changed before it is
                    ' written back.
                    FileGet(numfichmedio, intermedsec, contasec)
                    xp1 = intermedsec.sepk
                    xp2 = intermedsec.secota
                    xp3 = intermedsec.senumpun
                    xp4 = intermedsec.sedista
                    xp7 = intermedsec.secodig
                    intermedsec.sepk = xp1
                    intermedsec.secota = distahorizontalenca    'cota
                    intermedsec.senumpun = xp3
                    FilePut(numfichmedio, intermedsec, contasec)
                End If
508:
            Next contasec
            ' frase27 is shown once after the pass if any section lay outside the profile.
            If retrol = True Then
                mensaje(frase27, "A", frase0, respuesta)
            End If
999:
            progreso1.Maximum = numlinesecc

            ' Reverses the point order inside every section. The points are read into the arrays
            ' from the last slot down and written back from the first slot up, so distances -3, 0,
            ' 3 come out as 3, 0, -3. Only elevation, distance and code move; each record is read
            ' before it is overwritten, so its other fields stay.
            For contasec = 4 To numlinesecc
                progreso1.Value = contasec
                FileGet(numfichmedio, intermedsec, contasec)
                xp1 = intermedsec.sepk
                xp2 = intermedsec.secota
                xp3 = intermedsec.senumpun
                xp4 = intermedsec.sedista
                xp7 = intermedsec.secodig
                If xp3 <> 0 Then
                    posi = xp3
                    For campor = contasec + 1 To contasec + xp3
                        FileGet(numfichmedio, intermedsec, campor)
                        xp2 = intermedsec.secota
                        xp4 = intermedsec.sedista
                        xp7 = intermedsec.secodig
                        matdistas(posi) = xp4
                        matcotas(posi) = xp2
                        matcodigos(posi) = xp7
                        posi = posi - 1
                    Next campor
                    posi = 0
                    For campor = contasec + 1 To contasec + xp3
                        FileGet(numfichmedio, intermedsec, campor)
                        posi = posi + 1
                        xp2 = matcotas(posi)
                        xp4 = matdistas(posi)
                        xp7 = matcodigos(posi)
                        intermedsec.secota = xp2        'cota
                        intermedsec.sedista = xp4       'distancia
                        intermedsec.secodig = xp7       'codigo
                        FilePut(numfichmedio, intermedsec, campor)
                    Next campor
                End If
            Next contasec

1607:
            If numlinesecc > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = numlinesecc
                progreso1.Value = 4
            End If
            ' Code mapping. Each record's code text is looked up in a fixed table that gives a
            ' description (codig), a value used for points with negative distance (rescodcomun),
            ' one for positive distance (finalice) and a numeric code (codseccao). cuenta carries
            ' over from record to record for the CLIP zero-distance rule below.
            codig = ""
            rescodcomun = ""
            finalice = ""
            codseccao = ""
            cuenta = 0

            For contasec = 4 To numlinesecc
                progreso1.Value = contasec
                FileGet(numfichmedio, intermedsec, contasec)
                xp3 = intermedsec.senumpun
                xp7 = intermedsec.secodig
                xp4 = intermedsec.sedista
                codig = ""
                rescodcomun = ""
                finalice = ""
                codseccao = ""

                ' Matching is exact on the trimmed text, so a code stored as 1 or 1.0 matches
                ' nothing and leaves all four values empty. Headers, whose code is empty, never
                ' match.
                If Trim(xp7) = "0.00" Then
                    codig = "P.Sin definir"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "0"
                ElseIf Trim(xp7) = "1.00" Then
                    codig = "Eje"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "1"
                ElseIf Trim(xp7) = "2.00" Then
                    codig = "Banda blanca"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "15"
                ElseIf Trim(xp7) = "-11.00" Then
                    codig = "Arcen1 Interior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "15"
                ElseIf Trim(xp7) = "-12.00" Then
                    codig = "Arcen2 Interior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "15"
                ElseIf Trim(xp7) = "-13.00" Then
                    codig = "Arcen3 Interior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "15"
                ElseIf Trim(xp7) = "11.00" Then
                    codig = "Arcen1 Exterior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "30"
                ElseIf Trim(xp7) = "12.00" Then
                    codig = "Arcen2 Exterior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "30"
                ElseIf Trim(xp7) = "13.00" Then
                    codig = "Arcen3 Exterior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "30"
                ElseIf Trim(xp7) = "14.00" Then
                    codig = "Arcen3 Exterior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "30"
                ElseIf Trim(xp7) = "50.00" Then
                    codig = "Berma/Pavimento"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "35"
                ElseIf Trim(xp7) = "51.00" Then
                    codig = "Intersec/Subras"
                    rescodcomun = "SI"
                    finalice = "SE"
                    codseccao = "35"
                ElseIf Trim(xp7) = "-60.00" Then
                    codig = "Punto1 Mediana"
                    rescodcomun = "EI"
                    finalice = "EE"
                    codseccao = "11"
                ElseIf Trim(xp7) = "-61.00" Then
                    codig = "Punto2 Mediana"
                    rescodcomun = "EI"
                    finalice = "EE"
                    codseccao = "11"
                ElseIf Trim(xp7) = "-100.00" Then
                    codig = "Fondo Mediana"
                    rescodcomun = "EI"
                    finalice = "EE"
                    codseccao = "11"
                ElseIf Trim(xp7) = "100.00" Then
                    codig = "Pavim/Subras"
                    rescodcomun = "SI"
                    finalice = "SE"
                    codseccao = "11"
                ElseIf Trim(xp7) = "600.00" Then
                    codig = "Punto1 Cuneta"
                    rescodcomun = "CI"
                    finalice = "CE"
                    codseccao = "55"
                ElseIf Trim(xp7) = "1101.00" Then
                    codig = "Punto1 Cuneta"
                    rescodcomun = "CI"
                    finalice = "CE"
                    codseccao = "56"
                ElseIf Trim(xp7) = "1102.00" Then
                    codig = "Punto2 Cuneta"
                    rescodcomun = "CI"
                    finalice = "CE"
                    codseccao = "57"
                ElseIf Trim(xp7) = "1103.00" Then
                    codig = "Punto3 Cuneta"
                    rescodcomun = "CI"
                    finalice = "CE"
                    codseccao = "58"
                ElseIf Trim(xp7) = "1201.00" Then
                    codig = "Punto1 Desm Roca"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "85"
                ElseIf Trim(xp7) = "1202.00" Then
                    codig = "Punto2 Desm Roca"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "86"
                ElseIf Trim(xp7) = "1203.00" Then
                    codig = "Punto3 Desm Roca"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "87"
                ElseIf Trim(xp7) = "1301.00" Then
                    codig = "Pto1 Desm Tierra"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "88"
                ElseIf Trim(xp7) = "1302.00" Then
                    codig = "Codo Int Berma1"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "89"
                ElseIf Trim(xp7) = "1303.00" Then
                    codig = "Pto2 Desm Tierra"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "90"
                ElseIf Trim(xp7) = "1304.00" Then
                    codig = "Codo Int Berma2"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "91"
                ElseIf Trim(xp7) = "1305.00" Then
                    codig = "Pto3 Desm Tierra"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "92"
                ElseIf Trim(xp7) = "1399.00" Then
                    codig = "Vect Desm Tierra"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "93"
                ElseIf Trim(xp7) = "1500.00" Then
                    codig = "Coronacion Desm"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "94"
                ElseIf Trim(xp7) = "1501.00" Then
                    codig = "Pto1 Corona Desm"
                    rescodcomun = "DI"
                    finalice = "PE"
                    codseccao = "95"
                ElseIf Trim(xp7) = "1600.00" Then
                    codig = "Fin Muro/Sc Desm"
                    rescodcomun = "DI"
                    finalice = "DE"
                    codseccao = "59"
                ElseIf Trim(xp7) = "395.00" Then
                    codig = "Camb Terr Arriba"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "66"
                ElseIf Trim(xp7) = "396.00" Then
                    codig = "Codo Int Berma"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "67"
                ElseIf Trim(xp7) = "397.00" Then
                    codig = "Punto2 Terraplen"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "68"
                ElseIf Trim(xp7) = "398.00" Then
                    codig = "Cod Int Berma Bj"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "69"
                ElseIf Trim(xp7) = "399.00" Then
                    codig = "Punto1 Terraplen"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "70"
                ElseIf Trim(xp7) = "499.00" Then
                    codig = "Punto1 Terraplen"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "71"
                ElseIf Trim(xp7) = "498.00" Then
                    codig = "Cod Int Berma Bj"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "72"
                ElseIf Trim(xp7) = "497.00" Then
                    codig = "Punto2 Terraplen"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "73"
                ElseIf Trim(xp7) = "496.00" Then
                    codig = "Codo Int Berma"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "74"
                ElseIf Trim(xp7) = "495.00" Then
                    codig = "Camb Terr Abajo"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "75"
                ElseIf Trim(xp7) = "500.00" Then
                    codig = "Inicio Muro Terr"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "76"
                ElseIf Trim(xp7) = "601.00" Then
                    codig = "Final Secc Terr"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "77"
                ElseIf Trim(xp7) = "601.10" Then
                    codig = "Final Sc Terr 10"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "78"
                ElseIf Trim(xp7) = "601.20" Then
                    codig = "Final Sc Terr 20"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "79"
                ElseIf Trim(xp7) = "602.00" Then
                    codig = "Final Muro"
                    rescodcomun = "TI"
                    finalice = "TE"
                    codseccao = "60"
                ElseIf Trim(xp7) = "2000.00" Then
                    codig = "Desm Inadecuado"
                    rescodcomun = "DI"
                    finalice = "DE"
                    codseccao = "96"
                ElseIf Trim(xp7) = "1260.00" Then
                    codig = "Pie Muro Desm"
                    rescodcomun = "DI"
                    finalice = "DE"
                    codseccao = "97"
                ElseIf Trim(xp7) = "1280.00" Then
                    codig = "Cab Trasdos Desm"
                    rescodcomun = "DI"
                    finalice = "DE"
                    codseccao = "98"
                ElseIf Trim(xp7) = "1290.00" Then
                    codig = "Cab Intrasd Desm"
                    rescodcomun = "DI"
                    finalice = "DE"
                    codseccao = "99"
                ElseIf Trim(xp7) = "-1000.00" Then
                    codig = "Eje Mediana"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "11"
                ElseIf Trim(xp7) = "-50" Then
                    codig = "Berma interior"
                    rescodcomun = "PI"
                    finalice = "PE"
                    codseccao = "11"
                End If

1608:
                ' igual keeps the code as read. definicion replaces it with the description, which
                ' is empty for unlisted codes. equivalencia uses the description for models other
                ' than CLIP and MDT, the side value for CLIP and the numeric code for MDT. Any
                ' other answer writes the code back unchanged.
                If vceq = "igual" Then
                    GoTo 1610
                End If
                If vceq = "definicion" Then
                    xp7 = codig
                End If
                If vceq = "equivalencia" Then
                    If modelofin <> "CLIP" And modelofin <> "MDT" Then
                        xp7 = codig
                    End If

                    ' CLIP: a negative distance takes the first side value and resets cuenta, and
                    ' a positive distance takes the second and sets cuenta to 1. The first
                    ' zero-distance point while cuenta is 0 takes the first value and raises
                    ' cuenta, so later zero-distance points take the second. Header records have a
                    ' zero distance but a nonzero count, so none of these rules touches them.
                    If modelofin = "CLIP" Then
                        If xp4 < 0 Then
                            xp7 = rescodcomun
                            cuenta = 0
                        End If
                        If xp4 > 0 Then
                            xp7 = finalice
                            cuenta = 1
                        End If
                        If xp4 = 0 And xp3 = 0 And cuenta = 0 Then
                            cuenta = cuenta + 1
                            xp7 = rescodcomun
                            GoTo 1610
                        End If
                        If xp4 = 0 And xp3 = 0 And cuenta <> 0 Then
                            xp7 = finalice
                            GoTo 1610
                        End If
                    End If
                    If modelofin = "MDT" Then
                        xp7 = codseccao
                    End If
                End If
1610:
                intermedsec.secodig = xp7
                FilePut(numfichmedio, intermedsec, contasec)
            Next contasec

            ' CLIP only: within each section, appends a two-digit counter to every code. posi is
            ' the split point: the first point with distance 0, or failing that the last point
            ' with a negative distance. With neither, posi stays on the header and the backward
            ' walk does nothing.
            If modelofin = "CLIP" Then
                For contasec = 4 To numlinesecc
                    cadyauxi = ""
                    cadyauxf = ""
                    progreso1.Value = contasec
                    FileGet(numfichmedio, intermedsec, contasec)
                    xp1 = intermedsec.sepk
                    xp2 = intermedsec.secota
                    xp3 = intermedsec.senumpun
                    xp4 = intermedsec.sedista
                    xp7 = intermedsec.secodig

                    If xp3 <> 0 Then
                        posi = contasec
                        For campor = contasec + 1 To contasec + xp3
                            FileGet(numfichmedio, intermedsec, campor)
                            xp4 = intermedsec.sedista
                            If xp4 < 0 Then
                                posi = campor
                            End If
                            If xp4 = 0 Then
                                posi = campor
                                Exit For
                            End If
                        Next campor
1612:
                        ' Walking from posi back to the first point, the first code gets 00, and
                        ' each later code equal to the one before gets the next counter, padded to
                        ' two digits below 10. PI, PI, PI becomes PI00, PI01, PI02, and a
                        ' different code restarts at 00. Str puts a leading space on the count,
                        ' which Mid removes.
                        For campor = posi To contasec + 1 Step -1
                            FileGet(numfichmedio, intermedsec, campor)
                            xp7 = Trim(intermedsec.secodig)
                            If campor = posi Then
                                cadyauxi = xp7
                                cuenta = 0
                                xp7 = xp7 & "00"
                                intermedsec.secodig = xp7
                                FilePut(numfichmedio, intermedsec, campor)
                            End If
                            If campor <> posi Then
                                If xp7 = cadyauxi Then
                                    cuenta = cuenta + 1
                                    cadcaract = Str(cuenta)
                                    cadcaract = Mid(cadcaract, 2, Len(cadcaract) - 1)
                                    If cuenta < 10 Then
                                        cadyauxf = xp7 & "0" & cadcaract
                                    End If
                                    If cuenta >= 10 Then
                                        cadyauxf = xp7 & cadcaract
                                    End If
                                    intermedsec.secodig = cadyauxf
                                    FilePut(numfichmedio, intermedsec, campor)
                                End If
                                If xp7 <> cadyauxi Then
                                    cadyauxi = xp7
                                    cuenta = 0
                                    cadyauxf = xp7 & "00"
                                    intermedsec.secodig = cadyauxf
                                    FilePut(numfichmedio, intermedsec, campor)
                                End If
                            End If
                        Next campor

                        ' The same numbering runs forward, from the point after posi to the last
                        ' point of the section.
                        For campor = posi + 1 To contasec + xp3
                            FileGet(numfichmedio, intermedsec, campor)
                            xp7 = Trim(intermedsec.secodig)
                            If campor = posi + 1 Then
                                cadyauxi = xp7
                                cuenta = 0
                                xp7 = xp7 & "00"
                                intermedsec.secodig = xp7
                                FilePut(numfichmedio, intermedsec, campor)
                            End If
                            If campor <> posi + 1 Then
                                If xp7 = cadyauxi Then
                                    cuenta = cuenta + 1
                                    cadcaract = Str(cuenta)
                                    cadcaract = Mid(cadcaract, 2, Len(cadcaract) - 1)
                                    If cuenta < 10 Then
                                        cadyauxf = xp7 & "0" & cadcaract
                                    End If
                                    If cuenta >= 10 Then
                                        cadyauxf = xp7 & cadcaract
                                    End If
                                    intermedsec.secodig = cadyauxf
                                    FilePut(numfichmedio, intermedsec, campor)
                                End If
                                If xp7 <> cadyauxi Then
                                    cadyauxi = xp7
                                    cuenta = 0
                                    xp7 = xp7 & "00"
                                    intermedsec.secodig = xp7
                                    FilePut(numfichmedio, intermedsec, campor)
                                End If
                            End If
                        Next campor
                    End If
                Next contasec
            End If

            ' Four or fewer records means at most one record was stored; all four handles are
            ' closed here.
            If numlinesecc <= 4 Then
                mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta)
                finalizar = True
                FileClose(numfichasc, numfichasc2, numfichmedio, numfich22)
                Exit Sub
            End If

            If numlinesecc > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                If numlinesecc > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numlinesecc
                    progreso1.Value = 4
                End If

                proceso.Text = frase23
                proceso.BackColor = colorfase1

                ' tonta records whether the current section's header has an elevation. Points are
                ' printed only after such a header, and only when a profile count exists.
                tonta = 0

                For contasec = 4 To numlinesecc
                    progreso1.Value = contasec
                    FileGet(numfichmedio, intermedsec, contasec)
                    xp1 = intermedsec.sepk    'abscisa
                    xp2 = intermedsec.secota  'cota
                    xp3 = intermedsec.senumpun
                    xp4 = intermedsec.sedista 'distancia
                    xp7 = intermedsec.secodig 'codigo
                    ' A header with elevation 0, such as a relative-mode section outside the
                    ' profile, is skipped together with its points. In relative mode a point's
                    ' stored elevation is an offset added to the header's: header 100.5 and point
                    ' 0.2 print 100.7. In absolute mode the point prints as stored.
                    If xp3 <> 0 And xp2 <> 0 Then
                        ultimacota = xp2
                        tonta = 1
                    Else
                        If xp3 <> 0 And xp2 = 0 Then
                            tonta = 0
                            GoTo 4110
                        End If
                        If xp3 = 0 And totmedioalza <> 0 And tonta = 1 Then
                            If bandsecc = False Then
                                xp2 = ultimacota + xp2
                            End If
                            If bandsecc = True Then xp2 = xp2
                        Else
                            GoTo 4110
                        End If
                    End If

4000:
                    ' Chainage and distance get three decimals, elevation four and the point count
                    ' none. After padding, chainage and elevation are 11 wide, and the point count
                    ' and distance are 9 wide.
                    preparaimpri0 = Format(xp1, "0.000")
                    Call rutpunto(preparaimpri0)
                    preparaimpri2 = Format(xp2, "0.0000")
                    Call rutpunto(preparaimpri2)
                    preparaimpri3 = Format(despvertical, "0.000")
                    Call rutpunto(preparaimpri3)
                    preparaimpri7 = Format(xp3, "0")
                    Call rutpunto(preparaimpri7)
                    preparaimpri5 = Format(xp4, "0.000")
                    Call rutpunto(preparaimpri5)

4100:
                    If Len(preparaimpri0) < 11 Then
                        preparaimpri0 = " " & preparaimpri0
                        GoTo 4100
                    End If
4102:
                    If Len(preparaimpri2) < 11 Then
                        preparaimpri2 = " " & preparaimpri2
                        GoTo 4102
                    End If
4104:
                    If Len(preparaimpri3) < 11 Then
                        preparaimpri3 = " " & preparaimpri3
                        GoTo 4104
                    End If
4106:
                    If Len(preparaimpri7) < 9 Then
                        preparaimpri7 = " " & preparaimpri7
                        GoTo 4106
                    End If
4108:
                    If Len(preparaimpri5) < 9 Then
                        preparaimpri5 = " " & preparaimpri5
                        GoTo 4108
                    End If

                    ' A header line holds chainage, elevation and point count. A point line,
                    ' indented three spaces, holds distance, elevation and the mapped code.
                    If xp3 <> 0 Then
                        lineasecc = preparaimpri0 & " " & preparaimpri2 & " " & preparaimpri7
                        PrintLine(numfichasc2, lineasecc)
                    End If
                    If xp3 = 0 Then
                        lineasecc = "   " & preparaimpri5 & " " & preparaimpri2 & " " & Trim(xp7)
                        PrintLine(numfichasc2, lineasecc)
                    End If
4110:
                Next contasec
            End If

4115:
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfich22)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0

        'conversion de fichero de secciones para tunel TXL
        If Checkseccion.Checked = True And Trim(nomsecciontot) <> "" And modelofin = "TRIMBLE TUNEL (TXL)" Then
            DataConvert_Tunel()
        End If

        'CONVERSION DE FICHERO DE PERALTES
        If Checkperalte.Checked = True And Trim(nomperalte.Text) <> "" Then
            ' Limits: 500 rows from the input and 1000 distinct chainages; beyond them error 9 is
            ' raised.
            Dim matfallot(1000, 3) As Double
            Dim matferr(500, 1) As Double
            Dim matfa1(500, 1) As Double
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomperaltetot, OpenMode.Input)
            longper = Len(intermedperaltit)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpr", OpenMode.Random, OpenAccess.ReadWrite, , longper)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpr", OpenMode.Output)

            ' Same layout as the other intermediates: a marker in record 1, data from record 4 on,
            ' and numlinepeltot holding the number of the last record.
            intermedperaltit.pepk = 9
            FilePut(numfichmedio, intermedperaltit, 1)
            numlinepeltot = 3
            contalineasper = 0
            numlinepel = 0
            param = False
13055:
            ' Rows are read only inside a block that begins at a line starting "# PERALTES" and
            ' ends at a line starting " 9". Other comment lines are skipped, and an empty line
            ' ends reading.
            Do Until EOF(numfichasc)
                lineaperal = LineInput(numfichasc)
                contalineasper = contalineasper + 1
                numcarper = Len(lineaperal)
                If numcarper = 0 Then Exit Do
                If Mid(lineaperal, 1, 10) = "# PERALTES" Then param = True
                If Mid(lineaperal, 1, 1) = "#" Then GoTo 13044
                If param = True And Mid(lineaperal, 1, 2) = " 9" Then param = False
                If param = False Then GoTo 13044
                puntadmovper = 1
                cuentaordenper = 0
                letrapal = ""
13024:
                ' Same tokenizer as the other steps, with commas as separators. Tokens go into the
                ' array campo, field 1 being the first.
                letra1 = Mid(lineaperal, puntadmovper, 1)
                letrepal = Asc(letra1)
                If letra1 = " " Or letra1 = "," Or letrepal < 33 Then
                    puntadmovper = puntadmovper + 1
                    If puntadmovper > numcarper Then GoTo 13034
                    GoTo 13024
                End If
                cuentaordenper = cuentaordenper + 1
13030:
                letra1 = Mid(lineaperal, puntadmovper, 1)
                letrepal = Asc(letra1)
                If letra1 = " " Or letra1 = "," Or letrepal < 33 Then
                    letrapal = ""
                    GoTo 13024
                Else
                    letrapal = letrapal & letra1
                    campo(cuentaordenper) = letrapal
                End If
                puntadmovper = puntadmovper + 1
                If puntadmovper > numcarper Then GoTo 13034
                GoTo 13030
13034:
                campo17 = ""
                campo18 = ""
                campo19 = ""
                campo110 = ""

                ' Each row holds two chainage/value pairs. Fields 2 and 3 go to matferr and become
                ' the DER column; fields 4 and 5 go to matfa1 and become the IZQ column. The row
                ' "1 100 2.0 120 -2.0" gives 2.0 at 100 for DER and -2.0 at 120 for IZQ.
                campo17 = campo(2)
                campo18 = campo(3)
                campo19 = campo(4)
                campo110 = campo(5)
                'carga los valores matriciales
                numlinepel = numlinepel + 1
                matferr(numlinepel, 0) = Val(campo17)
                matferr(numlinepel, 1) = Val(campo18)
                matfa1(numlinepel, 0) = Val(campo19)
                matfa1(numlinepel, 1) = Val(campo110)
                For contap = 1 To 3
                    campo(contap) = ""
                Next contap
13044:
            Loop

13066:
            FileClose(numfichasc)
            totalpel = numlinepel
            cuentab = 0
            ' Builds the list of chainages. Every DER chainage is taken as it is, then each IZQ
            ' chainage is added only when no equal value is already listed.
            For contap = 1 To totalpel
                cuentab = cuentab + 1
                matfallot(cuentab, 1) = matferr(contap, 0)
            Next contap
            For contap = 1 To totalpel
                col1p = matfa1(contap, 0)
                For contax = 1 To cuentab
                    If matfallot(contax, 1) = col1p Then
                        GoTo 13070
                    End If
                Next contax
                cuentab = cuentab + 1
                matfallot(cuentab, 1) = col1p
13070:
            Next contap

            'ordena las abscisas
13072:
            ' Sorts the chainages in ascending order by repeating an adjacent-swap pass until a
            ' pass makes no swap.
            bandper = False
            For contap = 1 To cuentab - 1
                concita = matfallot(contap, 1)
                coor1g = matfallot(contap + 1, 1)
                If concita > coor1g Then
                    matfallot(contap, 1) = coor1g
                    matfallot(contap + 1, 1) = concita
                    bandper = True
                End If
            Next contap
            If bandper = True Then GoTo 13072

            ' Looks up each side's value at each chainage. When several rows give the same
            ' chainage the last one wins, and 999 marks a chainage where that side has no value.
            For contap = 1 To cuentab
                concita = matfallot(contap, 1)
                campo115 = 999
                campo116 = 999
                For contax = 1 To totalpel
                    If matferr(contax, 0) = concita Then
                        campo115 = matferr(contax, 1)
                    End If
                Next contax
                For contax = 1 To totalpel
                    If matfa1(contax, 0) = concita Then
                        campo116 = matfa1(contax, 1)
                    End If
                Next contax
                matfallot(contap, 2) = campo115
                matfallot(contap, 3) = campo116
            Next contap

            'interpola los valores que faltan
            For contap = 2 To cuentab - 1
                If matfallot(contap, 2) = 999 Then
                    For contax = contap - 1 To 1 Step -1
                        If matfallot(contax, 2) <> 999 Then
                            coor1a = matfallot(contax, 1)
                            valorant = matfallot(contax, 2)
                            Exit For
                        End If
                    Next contax
13074:
                    For contax = contap + 1 To cuentab
                        If matfallot(contax, 2) <> 999 Then
                            coor1g = matfallot(contax, 1)
                            valorsig = matfallot(contax, 2)
                            Exit For
                        End If
                    Next contax
13076:
                    concita = matfallot(contap, 1)
                    longitudt = coor1g - coor1a
                    alturat = valorsig - valorant
                    longitudap = concita - coor1a
                    alturap = longitudap * alturat / longitudt
                    matfallot(contap, 2) = Math.Round(valorant + alturap, 3)
                End If
            Next contap

            ' The same interpolation, for the IZQ values.
            For contap = 2 To cuentab - 1
                If matfallot(contap, 3) = 999 Then
                    For contax = contap - 1 To 1 Step -1
                        If matfallot(contax, 3) <> 999 Then
                            coor1a = matfallot(contax, 1)
                            valorant = matfallot(contax, 3)
                            Exit For
                        End If
                    Next contax
13078:
                    For contax = contap + 1 To cuentab
                        If matfallot(contax, 3) <> 999 Then
                            coor1g = matfallot(contax, 1)
                            valorsig = matfallot(contax, 3)
                            Exit For
                        End If
                    Next contax
13079:
                    concita = matfallot(contap, 1)
                    longitudt = coor1g - coor1a
                    alturat = valorsig - valorant
                    longitudap = concita - coor1a
                    alturap = longitudap * alturat / longitudt
                    matfallot(contap, 3) = Math.Round(valorant + alturap, 3)
                End If
            Next contap

            ' Writes one record per chainage: pepeiz takes the IZQ value and pepede the DER value.
            For contap = 1 To cuentab
                concita = matfallot(contap, 1)
                campo115 = matfallot(contap, 2)
                campo116 = matfallot(contap, 3)
                numlinepeltot = numlinepeltot + 1
                intermedperaltit.pepk = concita
                intermedperaltit.pepeiz = campo116
                intermedperaltit.pepede = campo115
                FilePut(numfichmedio, intermedperaltit, numlinepeltot)
            Next contap

            ' Four or fewer records means at most one chainage. The input was already closed after
            ' reading, so only the other two handles are closed.
            If numlinepeltot <= 4 Then
                FileClose(numfichasc2, numfichmedio)
                mensaje(frase29 & nomperalte.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If

            If numlinepeltot > 4 Then
                verperalte2.Enabled = True
                If numlinepeltot > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numlinepeltot
                    progreso1.Value = 4
                End If
                ' The listing starts with a fixed header, then gives chainage, IZQ and DER values
                ' with three decimals each.
                lineaperal = "       PK          IZQ %       DER %"
                PrintLine(numfichasc2, lineaperal)
                proceso.Text = frase40
                proceso.BackColor = colorfase1
                If numlinepeltot > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = numlinepeltot
                    progreso1.Value = 4
                End If
                For contap = 4 To numlinepeltot
                    progreso1.Value = contap
                    FileGet(numfichmedio, intermedperaltit, contap)

                    concita = intermedperaltit.pepk
                    campo116 = intermedperaltit.pepeiz
                    campo115 = intermedperaltit.pepede

                    'Salida final
                    campo17str = Format(concita, "0.000")
                    Call rutpunto(campo17str)
                    campo18str = Format(campo116, "0.000")
                    Call rutpunto(campo18str)
                    campo19str = Format(campo115, "0.000")
                    Call rutpunto(campo19str)
12474:
                    ' The three fields are padded to 11, 9 and 9 characters.
                    If Len(campo17str) < 11 Then
                        campo17str = " " & campo17str
                        GoTo 12474
                    End If
12476:
                    If Len(campo18str) < 9 Then
                        campo18str = " " & campo18str
                        GoTo 12476
                    End If
12478:
                    If Len(campo19str) < 9 Then
                        campo19str = " " & campo19str
                        GoTo 12478
                    End If

                    lineaperal = "   " & campo17str & " " & campo18str & "   " & campo19str
                    PrintLine(numfichasc2, lineaperal)
                Next contap
            End If
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        proceso.Text = ""
        proceso.BackColor = colorfase0
        ' Normal exit; without it, execution would run on into the error handler.
        Exit Sub

14464:
        ' Error 9 gets frase24; any other error is reported with its description and sets
        ' finalizar. Either way the open converter files are closed.
        coderror = Err.Number
        If coderror = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        ' Each handle is closed only if it holds a number; numfich22 is local and stays 0 unless
        ' the section step opened it.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfich22 <> 0 Then FileClose(numfich22)
    End Sub
End Class
