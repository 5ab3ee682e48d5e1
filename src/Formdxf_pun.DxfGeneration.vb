' Turns coded points into a DXF drawing. Points come from a random-access intermediate file, an
' optional comma-separated code table is copied into a second one, and a base DXF template is
' streamed to the output as pairs of lines, a group code and its value. At the LAYER and
' BLOCK_RECORD tables and at the BLOCKS and ENTITIES sections, it copies a fixed number of
' template lines and then appends generated layers, block records, block bodies read from
' per-block DXF files, and the point entities. The tables rar, valcoor and arbloc must be complete
' before that pass, because every splice reads them.
Option Strict Off
Option Explicit On

Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

#Region "1º Botón Conversión Archivos: Rut. BOTON_GENERAR"

    ''' <summary>
    ''' Runs the whole conversion when the button is pressed. The types of the locals matter. The
    ''' grid values (coori, coorj, foam and the edges derived from them) are Integers, so a Double
    ''' assigned to them is rounded to a whole number. Point coordinates stay Double.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.Click

        Dim numbloques, Decimales, contlineacod, posfich As Integer
        Dim x, d, i, j As Integer
        Dim numcapas, numcodigos, vv, mati, ss, campo As Integer
        Dim foam, coori, coorj As Integer
        Dim ltotal, lonfichero, numfich, nfich, puntero, num As Integer
        Dim punni, pundd As Integer
        Dim coori1, coorxmaxinew, cooryminimaynew, coorymaxinew As Integer
        Dim ca, valor, letra, letra1, linea, simboloCAD As String
        Dim cota, numpunto, codpunto, colaini, colafin, nomcod, codvertice, dd, codb, pat As String
        Dim cc, alinea, texblo, nomfixfdxf, rutabloque, tt As String
        Dim codigo, capa, tiplinea, color, bloc As String
        Dim linea1, linea2, linea6 As String
        ' Holds the fields of the code line being parsed, indexed from 1. Only fields 1 to 5 are
        ' read afterwards.
        Dim campos(10) As String
        ' Holds the distinct upper-cased block names, from index 1. An entry blanked later marks a
        ' block whose file was not found, and such entries are skipped when records, definitions
        ' and insertions are written.
        Dim arbloc(200) As String
        ' Holds one row per distinct layer. Column 1 is the upper-cased name and column 2 is the
        ' colour of the first rar row that used that name. Column 0 is left empty.
        Dim valcoor(200, 2) As String
        ' Holds the distinct upper-cased cc values found among the points, indexed 1 to
        ' numcodigos, in order of first appearance.
        Dim textcod(4000) As String
        ' Holds the layer rules, one row per index from 1 to mati: column 0 code, 1 layer, 2
        ' linetype, 3 colour, 4 block. The fixed rows with an empty code come first, followed by
        ' one row per distinct code that the code file defines.
        Dim rar(200, 4) As String
        ' Holds one row per polyline run. Column 0 is the start point index as text, column 1 is
        ' the end index as text (0 while the run is still open), and column 2 is the cc value its
        ' vertices share.
        Dim matvalorxyz2(100, 2) As Object
        ' When True, block files that are missing are dropped without asking the user.
        Dim yo As Boolean
        Dim v, coord, fp, fs, cotared As Double
        Dim x1, y1, vcoorx, vcoory As Double
        Dim coorxpun, coorypun As Double
        Dim coorx, coory, coorz As Double
        Dim coorxminimax, coorxmaxi, cooryminimay, cooryma As Double
        Dim mpuntos As Modul_variables.regismediopuntos
        Dim mcodigos As Modul_variables.regismediocodigo
        mpuntos = New regismediopuntos
        ' The random-access record length must equal the size of regismediopuntos, so that FileGet
        ' reads each record on its own boundary.
        lonfichero = Len(mpuntos)
        nfich = FreeFile()
        FileOpen(nfich, direccionbase & "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, , lonfichero)
        ' Records 1 to 3 are not points, so record 4 lands at index 1 of matnomcod and matvalxyz.
        ' With totmediopundxf = 10, the loop reads 7 records into indices 1 to 7.
        For x = 4 To totmediopundxf
            FileGet(nfich, mpuntos, x)
            'Copiando la información en las matrices
            matnomcod(x - 3, 0) = mpuntos.nnpunto
            matnomcod(x - 3, 1) = mpuntos.ncodic
            matvalxyz(x - 3, 0) = mpuntos.ncoorx
            matvalxyz(x - 3, 1) = mpuntos.ncoory
            matvalxyz(x - 3, 2) = mpuntos.ncoorz
        Next
        FileClose(nfich)

        ' Every later pass runs from 1 to totmedio, so this count must match the indices filled
        ' above.
        totmedio = totmediopundxf - 3

        ' From here on, any runtime error jumps to the handler at label 5000. The point loading
        ' above is not covered by it.
        On Error GoTo 5000

        rutabloque = ""
        yo = False
        ' These flags choose between the two output branches below. With these values, the branch
        ' that reads DXFBASE_2.dxf runs.
        opcion2000 = True
        opcion2010 = False
4444:
        If opcion2000 = True Then
            'AutoCad2000
            nomfixfdxf = direccionbase & "\DXFBASE_2.dxf"
            ' Generating with codes needs a code file name. Without one, the run ends before any
            ' file is opened.
            If (Checkcodigos.Checked) And (Trim(nomcodtot) = "") Then mensaje(frase4, "A", frase0, respuesta) : Return
            ' A missing block folder is only a warning here. A respuesta of 7 ends the run; any
            ' other answer sets yo, so missing block files are later dropped without asking.
            If (Checkcodigos.Checked) And (Trim(carpetablocs.Text) = "") Then
                mensaje(frase5, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    Return
                Else
                    yo = True
                End If
            End If

            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            ' Record 48 of the configuration file supplies cs1 and cs2, upper-cased into colaini
            ' and colafin. A point whose value from extraecolacodigo equals one of these opens or
            ' closes a polyline run.
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 48)
            colaini = UCase(Trim(regconfig.cs1))
            colafin = UCase(Trim(regconfig.cs2))
            FileClose(numfichconfig)

            ' fich records which kind of file is being opened. This lets the error handler tell
            ' apart a missing template (2), code file (3) or block file (4).
            fich = 0
            numfichdxfbase = FreeFile()
            fich = 2
            FileOpen(numfichdxfbase, nomfixfdxf, OpenMode.Input)

            numfichdxf = FreeFile()
            ' The output file is created or overwritten here. Everything written to it comes from
            ' the template pass below.
            FileOpen(numfichdxf, nomgentot, OpenMode.Output)
            If Checkcodigos.Checked = True Then
                numfichcod = FreeFile()
                fich = 3
                FileOpen(numfichcod, nomcodtot, OpenMode.Input)

                Dim redimm As Integer
                mcodigos = New regismediocodigo
                redimm = Len(mcodigos)

                numfichmedio = FreeFile()
                ' intermedio.cod is a random-access scratch table. Parsed code lines are stored
                ' from record 4 on, since posfich starts at 3 and is raised before each FilePut.
                FileOpen(numfichmedio, direccionbase & "\intermedio.cod", OpenMode.Random, OpenAccess.ReadWrite, , redimm)
                posfich = 3

                ' Each iteration handles one line of the code file. The loop stops at end of file,
                ' so the last line is processed even without a trailing line break.
                Do
55:
                    linea = LineInput(numfichcod)
                    contlineacod = contlineacod + 1
                    ' contlineacod counts lines from the start of the code file, so the file's
                    ' first two lines are passed over as a header.
                    If contlineacod = 1 Or contlineacod = 2 Then
                        'Este archivo codigos.dat no lo abre con el encabezamiento siguiente :
                        'bloques_base.dwg
                    Else
                        ' The line is split on commas and on characters below 32. Runs of
                        ' separators count as one, and spaces stay inside a field. Example:
                        ' "MURO,MUROS,2,1,ARBOL" gives fields 1 to 5 as MURO, MUROS, 2, 1 and
                        ' ARBOL. campos holds at most 10 fields.
                        ltotal = Len(linea)
                        puntero = 1
                        campo = 0
                        letra1 = ""
                        ' A blank line holds no code and is skipped.
                        If ltotal = 0 Then GoTo 44
1024:
                        ' Label 1024 skips separators. Label 1030 appends characters to the
                        ' current field until a separator appears, then returns to 1024 with
                        ' letra1 cleared. The scan ends when puntero passes ltotal, falling
                        ' through to 1034.
                        letra = Mid(linea, puntero, 1)
                        num = Asc(letra)
                        If letra = "," Or num < 32 Then
                            puntero = puntero + 1
                            If puntero <= ltotal Then GoTo 1024
                        Else
                            campo = campo + 1
1030:
                            letra = Mid(linea, puntero, 1)
                            num = Asc(letra)
                            If letra = "," Or num < 32 Then
                                letra1 = ""
                                GoTo 1024
                            End If
                            letra1 = letra1 + letra
                            ' campos(campo) is rewritten after each character, so its last
                            ' assignment holds the whole field.
                            campos(campo) = letra1
                            puntero = puntero + 1
                            If puntero <= ltotal Then GoTo 1030
                        End If
1034:
                        codigo = "" : capa = "" : tiplinea = "" : color = "" : bloc = ""
                        ' rutpunto is called on each of the five fields before they are copied
                        ' into the working variables.
                        For x = 1 To 5
                            rutpunto(campos(x))
                        Next
                        codigo = "" : capa = "" : tiplinea = "" : color = "" : bloc = ""
                        ' The field order is fixed: 1 code, 2 layer, 3 linetype, 4 colour, 5
                        ' block. sustituye_espacios is applied to the code and the layer only.
                        codigo = Trim(campos(1))
                        sustituye_espacios(codigo)
                        capa = Trim(campos(2))
                        sustituye_espacios(capa)
                        tiplinea = Trim(campos(3))
                        color = Trim(campos(4))
                        bloc = Trim(campos(5))

                        posfich = posfich + 1

                        'Move the values to the record variables 
                        With mcodigos
                            .tcodigo = codigo
                            .tcapa = capa
                            .ttiplinea = tiplinea
                            .tcolor = color
                            .tbloc = bloc
                        End With

                        ' The record goes to position posfich. After the loop, posfich is the last
                        ' record written, which bounds the lookup in the code pass below.
                        FilePut(numfichmedio, mcodigos, posfich)

                        ' Clearing all ten fields stops a short line from keeping fields from the
                        ' previous one. For example, a line with only three fields leaves colour
                        ' and block empty instead of inheriting them.
                        For x = 1 To 10
                            campos(x) = ""
                        Next
                    End If
44:
                Loop Until EOF(numfichcod) = True

                FileClose(numfichcod)

            End If

            progresopun.Minimum = 0

            progresopun.Maximum = totmedio
            progresopun.Value = 0

            ' Decimales stays 0 when neither box is checked, and every test below treats any value
            ' other than 2 as three decimals.
            If deci2.Checked Then
                Decimales = 2
            End If
            If deci3.Checked Then
                Decimales = 3
            End If
            ' dimensio is a shared field. Within this method, the checkboxes themselves are tested
            ' again wherever the 2D or 3D choice matters.
            If dimen2.Checked Then
                dimensio = 2
            End If
            If dimen3.Checked Then
                dimensio = 3
            End If

            ' s is the text height entered by the user. Val gives 0 for text that does not start
            ' with a number.
            s = Val(Texttamaño.Text)

            escala = 1000 'IMPORTANTE ASI.The text on the dxf output file is hardcoded to height of values.unit

            ' With escala fixed at 1000, tam equals s: a size of 0.5 gives tam = 0.5 * 1000 / 1000
            ' = 0.5. tam spaces the labels from their point and pads the grid.
            Dim tam As Single
            tam = CType(s, Single)
            tam = tam * escala / 1000

            If escala = 0 Then
                mensaje(frase6, "A", frase0, respuesta)
                FileClose(numfichmedio)
                progresopun.Value = 0
                procesopun.Text = " "
                Return
            End If

            ' factorlinea and factorinsert are shared fields. With escala at 1000, both are 100 /
            ' 1000 = 0.1.
            factorlinea = 100 / escala
            factorinsert = factorlinea

            ' The fixed rows have an empty code, so they never match a point in the
            ' block-insertion pass and only feed the layer table. Their linetype "9" and colours
            ' are copied as given.
            rar(1, 0) = "" : rar(1, 1) = "PUNTO" : rar(1, 2) = "9" : rar(1, 3) = "253" : rar(1, 4) = ""
            rar(2, 0) = "" : rar(2, 1) = "CODIGO" : rar(2, 2) = "9" : rar(2, 3) = "92" : rar(2, 4) = ""
            rar(3, 0) = "" : rar(3, 1) = "N_PUNTO" : rar(3, 2) = "9" : rar(3, 3) = "160" : rar(3, 4) = ""
            rar(4, 0) = "" : rar(4, 1) = "COTA" : rar(4, 2) = "9" : rar(4, 3) = "10" : rar(4, 4) = ""
            rar(5, 0) = "" : rar(5, 1) = "GRID" : rar(5, 2) = "9" : rar(5, 3) = "251" : rar(5, 4) = ""

            ' mati counts the used rows of rar. Code rows are appended after these five.
            mati = 5
            procesopun.Text = frase19
            'Primero forma la matriz codigos, eliminando las repeticiones
            If Checkcodigos.Checked = True Then
                ' First pass: collect each distinct cc. The comparison is trimmed and
                ' case-insensitive, so the cc values Muro, MURO and arbol give textcod = MURO,
                ' ARBOL and numcodigos = 2. Points whose cc is blank add nothing.
                numcodigos = 0
                For i = 1 To totmedio
                    progresopun.Value = i
                    tt = " "
                    cc = " "
                    codpunto = Trim(matnomcod(i, 1))
                    extraecuerpocodigo(codpunto, cc)
                    If Trim(cc) = "" Then
                        'El cuerpo codigo esta vacio
                    Else

                        For x = 1 To numcodigos
                            ' GoTo 10 jumps to the Next of the outer loop, skipping the append for
                            ' a value already stored.
                            If Trim(UCase(cc)) = Trim(UCase(textcod(x))) Then GoTo 10
                        Next

                        numcodigos = numcodigos + 1
                        textcod(numcodigos) = Trim(UCase(cc))
                    End If
10:
                Next

                progresopun.Minimum = 0
                progresopun.Maximum = numcodigos
                progresopun.Value = 0
                'Segundo actualiza
                For i = 1 To numcodigos
                    nomcod = textcod(i)
                    progresopun.Value = i
                    'Localizando  la referencia blocs.dat
                    For x = 4 To posfich
                        FileGet(numfichmedio, mcodigos, x)
                        codigo = mcodigos.tcodigo
                        capa = mcodigos.tcapa
                        tiplinea = mcodigos.ttiplinea
                        color = mcodigos.tcolor
                        bloc = mcodigos.tbloc
                        If Trim(UCase(nomcod)) = Trim(UCase(codigo)) Then
                            mati = mati + 1
                            rar(mati, 0) = (Trim(codigo))
                            rar(mati, 1) = (Trim(capa))
                            rar(mati, 2) = (Trim(tiplinea))
                            rar(mati, 3) = (Trim(color))
                            rar(mati, 4) = (Trim(bloc))
                            Exit For
                        End If
                    Next
                    'Fin Localizando las entidades
20:
                Next

                ' The scratch file is closed only on this path, matching the only path that opened
                ' it.
                FileClose(numfichmedio)
            End If

            'Se carga la matriz layer
            numcapas = 0
            For i = 1 To mati
                valor = rar(i, 1)
                codb = rar(i, 3)
                For x = 1 To numcapas
                    If Trim(UCase(valor)) = Trim(UCase(valcoor(x, 1))) Then GoTo 23
                Next
                numcapas = numcapas + 1
                valcoor(numcapas, 1) = Trim(UCase(valor))
                valcoor(numcapas, 2) = codb
23:
            Next

            'BLOQUES
            'Se carga la matriz arbloc
            If Checkcodigos.Checked = True Then
                ' Block list: the distinct, trimmed, upper-cased names from column 4 of rar. Blank
                ' names and names starting with Chr(0) are left out. Matching is case-insensitive,
                ' so ARBOL and arbol give one entry.
                numbloques = 0

                For i = 1 To mati
                    ca = rar(i, 4)
                    If Trim(ca) = "" Or Len(ca) = 0 Then
                        'No hay asignación de bloc para esa entidad
                    Else
                        If Asc(Mid(ca, 1, 1)) = 0 Then GoTo 26
                        For x = 1 To numbloques
                            If Trim(UCase(ca)) = Trim(UCase(arbloc(x))) Then GoTo 26
                        Next
                        numbloques = numbloques + 1
                        arbloc(numbloques) = Trim(UCase(ca))
                    End If
26:
                Next
            End If
            procesopun.Text = frase1

            'AÑADIDO PARA DESBLOQUEAR ARCHIVOS DXF
            incremento = 400
202:
            ' Template pass: each iteration reads two lines, a group code and its value, and
            ' handles start counting from 400. By default, the pair is written unchanged at label
            ' 204. The branches below either copy extra lines or write generated content, then
            ' jump to 206 so that a pair they already wrote is not written twice.
            Do
                simboloCAD = LineInput(numfichdxfbase)
                letra = LineInput(numfichdxfbase)
                ' After 0 TABLE is written, the next pair names the table. Only LAYER and
                ' BLOCK_RECORD are extended. Any other table falls through to 204, so its name
                ' pair is copied like any other pair.
                If Trim(simboloCAD) = "0" And Trim(letra) = "TABLE" Then
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)
                    simboloCAD = LineInput(numfichdxfbase)
                    letra = LineInput(numfichdxfbase)
                    If Trim(simboloCAD) = "2" And Trim(letra) = "VPORT" Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "LTYPE") Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "LAYER") Then
                        PrintLine(numfichdxf, simboloCAD)
                        PrintLine(numfichdxf, letra)
                        ' The 36 lines after the LAYER name pair are copied verbatim before the
                        ' new records. The count is tied to the layout of DXFBASE_2.dxf at this
                        ' point.
                        For x = 1 To 36
                            simboloCAD = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, simboloCAD)
                        Next
                        ' Writes one LAYER record per valcoor entry, each taking the next
                        ' incremento as its handle. With three layers and incremento at 400, the
                        ' handles are 401, 402 and 403. The name comes from column 1 and the
                        ' colour from column 2, and every layer gets linetype Continuous.
                        For i = 1 To numcapas

                            incremento = incremento + 1

                            ' linea is a String, so the numeric group codes assigned to it are
                            ' turned into text before printing.
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "LAYER"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "2"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbSymbolTableRecord"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbLayerTableRecord"
                            PrintLine(numfichdxf, linea)
                            linea = 2
                            PrintLine(numfichdxf, linea)
                            linea = valcoor(i, 1)
                            PrintLine(numfichdxf, linea)
                            linea = 70
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 62
                            PrintLine(numfichdxf, linea)
                            linea = valcoor(i, 2)
                            PrintLine(numfichdxf, linea)
                            linea = 6
                            PrintLine(numfichdxf, linea)
                            linea = "Continuous"
                            PrintLine(numfichdxf, linea)
                            linea = 370
                            PrintLine(numfichdxf, linea)
                            linea = "-3"
                            PrintLine(numfichdxf, linea)
                            linea = 390
                            PrintLine(numfichdxf, linea)
                            linea = "F"
                            PrintLine(numfichdxf, linea)
                            linea = 1001
                            PrintLine(numfichdxf, linea)
                            linea = "AcAecLayerStandard"
                            PrintLine(numfichdxf, linea)
                            linea = 1000
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)
                            linea = 1000
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)
                        Next
                        ' Jumping to 206 skips the default write, because the table name pair was
                        ' printed before the copied lines.
                        GoTo 206
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "STYLE") Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "VIEW") Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "APPID") Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "DIMSTYLE") Then
                        GoTo 204
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "BLOCK_RECORD") Then
                        PrintLine(numfichdxf, simboloCAD)
                        PrintLine(numfichdxf, letra)
                        ' The 56 lines after the BLOCK_RECORD name pair are copied verbatim, as
                        ' with the layer table.
                        For x = 1 To 56
                            simboloCAD = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, simboloCAD)
                        Next
                        ' Each block needs a file of the same name in carpetaDXFbloques. A missing
                        ' one is blanked in arbloc, which removes it from the records, the
                        ' definitions and the insertions. If yo is already True this happens
                        ' silently. Otherwise the user is asked: 6 drops this block, 7 closes
                        ' every file and ends the run, and 8 drops it and sets yo so that later
                        ' missing blocks are dropped silently.
                        For ss = 1 To numbloques
                            rutabloque = carpetaDXFbloques & "\" & Trim(arbloc(ss)) & ".dxf"
                            texto = Dir(rutabloque, vbNormal)
                            'rutina que servira cuando introduzcan "Check" en cuerpo de codigo
                            If texto = "" And yo = True Then
                                arbloc(ss) = ""
                            Else
                                If texto = "" Then
                                    mensaje(frase7 & rutabloque, "ATC", frase0, respuesta)
                                    If respuesta = 6 Then
                                        'Se sigue adelante
                                        arbloc(ss) = ""
                                    ElseIf respuesta = 7 Then
                                        'Se aborto
                                        FileClose()
                                        Return
                                    ElseIf respuesta = 8 Then
                                        arbloc(ss) = ""
                                        yo = True
                                    End If
                                End If
                            End If
150:
                        Next
                        ' Only surviving names get a BLOCK_RECORD, each with the next handle. The
                        ' order follows arbloc, as the BLOCKS section below also does.
                        For ss = 1 To numbloques
                            If arbloc(ss) = "" Then

                            Else
                                incremento = incremento + 1
                                linea = 0
                                PrintLine(numfichdxf, linea)
                                linea = "BLOCK_RECORD"
                                PrintLine(numfichdxf, linea)
                                linea = 5
                                PrintLine(numfichdxf, linea)
                                linea = Trim(Str(incremento))
                                PrintLine(numfichdxf, linea)
                                linea = 330
                                PrintLine(numfichdxf, linea)
                                linea = "1"
                                PrintLine(numfichdxf, linea)
                                linea = 100
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbSymbolTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = 100
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbBlockTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = 2
                                PrintLine(numfichdxf, linea)
                                linea = arbloc(ss)
                                PrintLine(numfichdxf, linea)
                                linea = 340
                                PrintLine(numfichdxf, linea)
                                linea = "0"
                                PrintLine(numfichdxf, linea)
                                linea = 102
                                PrintLine(numfichdxf, linea)
                                linea = "{BLKREFS"
                                PrintLine(numfichdxf, linea)
                                linea = 331
                                PrintLine(numfichdxf, linea)
                                linea = "927"
                                PrintLine(numfichdxf, linea)
                                linea = 102
                                PrintLine(numfichdxf, linea)
                                linea = "}"
                                PrintLine(numfichdxf, linea)
                                linea = 1001
                                PrintLine(numfichdxf, linea)
                                linea = "ACAD"
                                PrintLine(numfichdxf, linea)
                                linea = 1000
                                PrintLine(numfichdxf, linea)
                                linea = "DesignCenter Data"
                                PrintLine(numfichdxf, linea)
                                linea = 1002
                                PrintLine(numfichdxf, linea)
                                linea = "{"
                                PrintLine(numfichdxf, linea)
                                linea = 1070
                                PrintLine(numfichdxf, linea)
                                linea = "1"
                                PrintLine(numfichdxf, linea)
                                linea = 1070
                                PrintLine(numfichdxf, linea)
                                linea = "4"
                                PrintLine(numfichdxf, linea)
                                linea = 1002
                                PrintLine(numfichdxf, linea)
                                linea = "}"
                                PrintLine(numfichdxf, linea)

                            End If
                        Next
                        GoTo 206

                    End If
                ElseIf Trim(simboloCAD) = "2" And Trim(letra) = "BLOCKS" Then
                    ' This is reached when the pair is 2 BLOCKS, the section name. The 122
                    ' template lines that follow are copied before the generated block
                    ' definitions.
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)
                    For x = 1 To 122
                        simboloCAD = LineInput(numfichdxfbase)
                        PrintLine(numfichdxf, simboloCAD)
                    Next
                    ' Each surviving block is written as BLOCK, its body, then ENDBLK. The header
                    ' uses base point 0,0,0 and layer 0, and the BLOCK and ENDBLK records each
                    ' take a new handle.
                    For ss = 1 To numbloques
                        If arbloc(ss) = "" Then

                        Else
                            incremento = incremento + 1
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "BLOCK"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "111"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbEntity"
                            PrintLine(numfichdxf, linea)
                            linea = 8
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbBlockBegin"
                            PrintLine(numfichdxf, linea)
                            linea = 2
                            PrintLine(numfichdxf, linea)
                            linea = arbloc(ss)
                            PrintLine(numfichdxf, linea)
                            linea = 70
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 10
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 20
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 30
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 3
                            PrintLine(numfichdxf, linea)
                            linea = arbloc(ss)
                            PrintLine(numfichdxf, linea)
                            linea = 1
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)
                            ' The block file is opened again here. Its existence was checked
                            ' during the BLOCK_RECORD table, and a failure now is reported by the
                            ' handler with fich = 4.
                            rutabloque = carpetaDXFbloques & "\" & Trim(arbloc(ss)) & ".dxf"
                            numfich = FreeFile()
                            fich = 4
                            FileOpen(numfich, rutabloque, OpenMode.Input)

                            ' Pairs before 2 ENTITIES in the block file are read and discarded, so
                            ' only the entities are copied into the definition.
                            Do
                                simboloCAD = LineInput(numfich)
                                simboloCAD = Trim(simboloCAD)
                                letra = LineInput(numfich)
                                letra = Trim(letra)

                                If simboloCAD = "2" And letra = "ENTITIES" Then
                                    pat = ""

                                    ' determina si hay textos en el bloque
                                    Do
                                        simboloCAD = LineInput(numfich)
                                        simboloCAD = Trim(simboloCAD)
                                        letra = LineInput(numfich)
                                        letra = Trim(letra)
                                        ' pat remembers the type of the current entity, taken from
                                        ' the value after each group code 0. The filter below
                                        ' therefore applies to every pair until the next entity
                                        ' starts.
                                        If Trim(simboloCAD) = "0" Then pat = Trim(letra)
                                        ' Inside TEXT entities, pairs with group codes 71, 72, 11,
                                        ' 21 and 31 are dropped. All other pairs are copied.
                                        If pat = "TEXT" And (Trim(simboloCAD) = "71" Or Trim(simboloCAD) = "72" Or Trim(simboloCAD) = "11" Or Trim(simboloCAD) = "21" Or Trim(simboloCAD) = "31") Then

                                        Else
                                            ' Each code-5 value is replaced by the next
                                            ' incremento, so the handles keep rising across all
                                            ' copied blocks instead of reusing those from the
                                            ' block file.
                                            If Trim(simboloCAD) = "5" Then
                                                incremento = incremento + 1
                                                letra = Trim(Str(incremento))
                                            End If

                                            ' The value ENDSEC ends the copy: that pair is not
                                            ' written, and control leaves both loops for 210. A
                                            ' block file with no ENDSEC also reaches 210 at end of
                                            ' file.
                                            If letra = "ENDSEC" Then GoTo 210

                                            PrintLine(numfichdxf, simboloCAD)
                                            PrintLine(numfichdxf, letra)
                                        End If
208:
                                    Loop Until EOF(numfich) = True

                                End If
                            Loop Until EOF(numfich) = True
210:
                            ' The block file is closed before ENDBLK is written, and ENDBLK takes
                            ' one more handle.
                            FileClose(numfich)
                            incremento = incremento + 1
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "ENDBLK"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "111"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbEntity"
                            PrintLine(numfichdxf, linea)
                            linea = 8
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbBlockEnd"
                            PrintLine(numfichdxf, linea)

                        End If
                    Next
                    GoTo 206

                ElseIf Trim(simboloCAD) = "2" And Trim(letra) = "ENTITIES" Then
                    ' At 2 ENTITIES, the generated entities go right after the section name. Later
                    ' iterations then copy whatever the template holds after it.
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)

                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0
                    ' Handles move up to 600 for the ENTITIES section unless the table and block
                    ' count has already gone past it.
                    If incremento < 600 Then incremento = 600
                    ' tama is the text height as a string, produced by Str(s) with its leading
                    ' space for non-negative values, and is passed to every text routine.
                    tama = Str(s)
90:
                    ' First entity pass: for each point, one entity on layer PUNTO and three
                    ' texts. The offsets apply to y before rutescalar: with y = 100 and tam = 0.5,
                    ' the CODIGO text sits at 98.9, COTA at 100.25 and N_PUNTO at 99.5.
                    For i = 1 To totmedio
                        progresopun.Value = i
                        tt = " " : codpunto = " "
                        tt = Trim(matnomcod(i, 0))
                        codpunto = Trim(matnomcod(i, 1))
                        coorxpun = matvalxyz(i, 0)
                        coorypun = matvalxyz(i, 1)
                        v = matvalxyz(i, 2)

                        coord = v
                        ' The elevation is rounded with Math.Round's default midpoint-to-even
                        ' rule, so 0.125 with two decimals becomes 0.12. Format then pads to a
                        ' fixed number of decimals, so 12.5 becomes 12.50, using the current
                        ' culture's decimal separator.
                        If Decimales = 2 Then
                            cotared = Math.Round(v, 2)
                        Else
                            cotared = Math.Round(v, 3)
                        End If
                        If Decimales = 2 Then
                            cota = Format(cotared, "0.00")
                        Else
                            cota = Format(cotared, "0.000")
                        End If
                        ' rutpunto is called on the formatted elevation before it is written as
                        ' the COTA text.
                        rutpunto(cota)

                        numpunto = " " & tt
                        ' The values read from xx1, yy1 and zz1 after rutescalar are the ones
                        ' written as strings for the entity.
                        rutescalar(escala, coorxpun, coorypun, coord, xx1, yy1, zz1)

                        ' cap is set to the target layer name before each entity routine is
                        ' called.
                        cap = "PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        punto_punto_2000(cap, xx1p, yy1p, zz1p)
                        'Write texto
                        rutescalar(escala, coorxpun, coorypun - 2.2 * tam, coord, xx1, yy1, zz1)

                        ' The code and the point number are written with a leading space. The
                        ' elevation text is written as formatted.
                        texto = " " & codpunto
                        cap = "CODIGO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
                        'Write numero
                        rutescalar(escala, coorxpun, coorypun + tam / 2, coord, xx1, yy1, zz1)

                        texto = cota
                        cap = "COTA"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
                        'Write numeropun
                        rutescalar(escala, coorxpun, coorypun - tam, coord, xx1, yy1, zz1)

                        texto = numpunto
                        cap = "N_PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
100:
                    Next

                    ' Polyline pass, run only with codes. A point whose dd equals colaini opens a
                    ' run holding its index and cc. A point whose dd equals colafin closes every
                    ' still-open run with the same cc. For example, index 3 with colaini and cc
                    ' MURO, followed by index 8 with colafin and cc MURO, gives the run 3 to 8.
                    If Checkcodigos.Checked = True Then
                        progresopun.Minimum = 0
                        progresopun.Maximum = totmedio
                        progresopun.Value = 0

                        vv = 0
                        For i = 1 To totmedio
                            progresopun.Value = i
                            tt = "" : cc = "" : dd = ""
                            tt = Trim(matnomcod(i, 0))
                            codpunto = Trim(matnomcod(i, 1))
                            extraecolacodigo(codpunto, dd)
                            extraecuerpocodigo(codpunto, cc)
                            If Trim(UCase(dd)) = Trim(UCase(colaini)) Then
                                vv = vv + 1

                                ' Indices are stored with Str and read back with Val, so the
                                ' leading space that Str adds to positive numbers does not matter.
                                matvalorxyz2(vv, 0) = Str(i)
                                matvalorxyz2(vv, 1) = Str(0)
                                matvalorxyz2(vv, 2) = cc
                            End If
                            If Trim(UCase(dd)) = Trim(UCase(colafin)) Then

                                For d = 1 To vv
                                    ' The close test compares cc exactly, with no trimming or case
                                    ' folding, and only touches runs whose end is still 0. A run
                                    ' that is never closed keeps an end of 0.
                                    If matvalorxyz2(d, 2) = cc And Val(matvalorxyz2(d, 1)) = 0 Then
                                        matvalorxyz2(d, 1) = Str(i)
                                    End If
                                Next

                            End If
                        Next

                        ' Second stage: draw each run from its start index to its end index. For
                        ' an end of 0, the vertex loops do not execute, since punni is at least 1.
                        For x = 1 To vv
                            punni = Val(matvalorxyz2(x, 0))

                            pundd = Val(matvalorxyz2(x, 1))
                            cc = matvalorxyz2(x, 2)
                            capa = ""
                            tiplinea = ""
                            color = ""
                            ' The layer, linetype and colour come from the first rar row whose
                            ' code equals cc, compared trimmed and case-insensitively.
                            ' decodifica_tipolinea is then called on the linetype. Without a
                            ' match, all three stay empty.
                            For j = 1 To mati
                                If Trim(UCase(rar(j, 0))) = Trim(UCase(cc)) Then
                                    capa = Trim(UCase(rar(j, 1)))
                                    tiplinea = Trim(UCase(rar(j, 2)))
                                    color = Trim(UCase(rar(j, 3)))
                                    decodifica_tipolinea(tiplinea)
                                    Exit For
                                End If
                            Next
122:
                            ' Vertices are counted before the polyline is started, because
                            ' INICIO_2D_POLILINEA takes the count. Points in the range with a
                            ' different cc are skipped: for run 3 to 8 with MURO at 3, 5 and 8 and
                            ' another code at 4, 6 and 7, ss = 3.
                            ss = 0
                            For d = punni To pundd
                                alinea = ""
                                codpunto = Trim(matnomcod(d, 1))
                                extraecuerpocodigo(codpunto, alinea)
                                If Trim(UCase(alinea)) = Trim(UCase(cc)) Then
                                    ss = ss + 1
                                End If
                            Next

                            ' With dimen2, a 2D polyline gets x and y only. With dimen3, a 3D
                            ' polyline gets z too and is finished by FINAL_POLILINEA.
                            If dimen2.Checked Then INICIO_2D_POLILINEA(capa, tiplinea, color, ss)
                            If dimen3.Checked Then INICIO_POLILINEA(capa)

                            linea1 = "" : linea2 = "" : linea6 = ""

                            For j = punni To pundd
                                codigo = matnomcod(j, 0)
                                codvertice = matnomcod(j, 1)
                                coorx = matvalxyz(j, 0)
                                coory = matvalxyz(j, 1)
                                coorz = matvalxyz(j, 2)


                                alinea = "" : extraecuerpocodigo(codvertice, alinea)

                                ' The same cc test as in the count keeps the vertex count equal to
                                ' the number of vertices written. The coordinates go in through
                                ' the shared xx1e, yy1e and zz1e and escalar(), and the xx1, yy1
                                ' and zz1 read afterwards are what is written.
                                If Trim(UCase(alinea)) = Trim(UCase(cc)) Then
                                    xx1e = coorx
                                    yy1e = coory
                                    zz1e = coorz

                                    escalar()

                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)

                                    If dimen2.Checked Then VERTICES_2D_POLILINEA(xx1p, yy1p)
                                    If dimen3.Checked Then RUT_VERTICE(xx1p, yy1p, zz1p, capa)
                                End If
124:
                            Next
                            ' Each 3D polyline is finished before the next run begins.
                            If dimen3.Checked Then FINAL_POLILINEA()

                        Next

                    End If
126:
                    ' Grid: the bounding box of all points is widened by 16 * fs on each side,
                    ' where fs is tam again. With x from 1003.7 to 1187.2 and tam = 0.5, the box
                    ' becomes 995.7 to 1195.2.
                    If mostrargrid.Checked Then
                        coorxminimax = matvalxyz(1, 0)
                        cooryminimay = matvalxyz(1, 1)
                        coorxmaxi = coorxminimax
                        cooryma = cooryminimay

                        For x = 1 To totmedio
                            progresopun.Value = x
                            vcoorx = matvalxyz(x, 0)
                            vcoory = matvalxyz(x, 1)

                            If vcoorx < coorxminimax Then coorxminimax = vcoorx
                            If vcoorx > coorxmaxi Then coorxmaxi = vcoorx
                            If vcoory < cooryminimay Then cooryminimay = vcoory
                            If vcoory > cooryma Then cooryma = vcoory
                        Next

                        fs = tam * escala / 1000
                        coorxminimax = coorxminimax - 16 * fs
                        coorxmaxi = coorxmaxi + 16 * fs
                        cooryminimay = cooryminimay - 16 * fs
                        cooryma = cooryma + 16 * fs

                        ' The grid spacings come from the two combos through Val into Integers, so
                        ' a fractional entry is rounded to a whole number.
                        coori = Val(comboejex.Text)
                        coorj = Val(comboejey.Text)

                        ' coori1 is the first multiple of the spacing strictly above the padded
                        ' minimum, and coorxmaxinew is the last multiple at or below the padded
                        ' maximum. Continuing the example with spacing 50: Int(19.914) = 19, so
                        ' coori1 = 1000, and Int(23.904) = 23, so coorxmaxinew = 1150. This gives
                        ' lines at 1000, 1050, 1100 and 1150. The y pair is derived the same way.
                        fp = Int(coorxminimax / coori)
                        foam = fp * coori
                        coori1 = foam + coori
                        fp = Int(coorxmaxi / coori)
                        foam = fp * coori
                        coorxmaxinew = foam

                        fp = Int(cooryminimay / coorj)
                        foam = fp * coorj
                        cooryminimaynew = foam + coorj
                        fp = Int(cooryma / coorj)
                        foam = fp * coorj
                        coorymaxinew = foam

                        ' The labels need room. If the first vertical line is within 2 * tam of
                        ' the left edge, the left edge moves out by 2 * tam. If the top edge is
                        ' within 2 * tam of the last horizontal line, the top edge moves up by 2 *
                        ' tam. In the example, 1000 - 995.7 = 4.3 is not below 1, so the left edge
                        ' stays.
                        If coori1 - coorxminimax < 2 * tam Then coorxminimax = coorxminimax - 2 * tam
                        If cooryma - coorymaxinew < 2 * tam Then cooryma = cooryma + 2 * tam

                        'Marco de la cuadricula
                        xx1e = coorxminimax
                        ' The frame is four segments on layer GRID: left side, top, right side,
                        ' bottom. Each RUT_RECTA uses the shared ends xx1e/yy1e and xx2e/yy2e set
                        ' just before it.
                        yy1e = cooryminimay
                        zz1e = 0 : escalar()

                        xx2e = coorxminimax
                        yy2e = cooryma : zz1e = 0 : escalar()
                        cap = "GRID"
                        RUT_RECTA()

                        'linea horizontal
                        xx1e = coorxminimax
                        yy1e = cooryma
                        zz1e = 0 : escalar()

                        xx2e = coorxmaxi
                        yy2e = cooryma : zz1e = 0 : escalar()
                        cap = "GRID"
                        RUT_RECTA()

                        'linea vertical
                        xx1e = coorxmaxi
                        yy1e = cooryma
                        zz1e = 0 : escalar()

                        xx2e = coorxmaxi
                        yy2e = cooryminimay : zz1e = 0 : escalar()
                        cap = "GRID"
                        RUT_RECTA()

                        'linea horizontal
                        xx1e = coorxmaxi
                        yy1e = cooryminimay
                        zz1e = 0 : escalar()

                        xx2e = coorxminimax
                        yy2e = cooryminimay : zz1e = 0 : escalar()
                        cap = "GRID"
                        RUT_RECTA()

                        ' Draws one vertical line per multiple from coori1 to coorxmaxinew. Each
                        ' is labelled with Str(x) twice: near the bottom edge, shifted right by
                        ' tam and up by s, and near the top edge, shifted right by tam and down by
                        ' 2 * tam. No lines are drawn when coori1 exceeds coorxmaxinew.
                        For x = coori1 To coorxmaxinew Step coori
                            'linea vertical
                            xx1e = x
                            yy1e = cooryminimay
                            zz1e = 0 : escalar()

                            xx2e = x
                            yy2e = cooryma : zz1e = 0 : escalar()
                            cap = "GRID"
                            RUT_RECTA()

                            'escribe numero
                            rutescalar(escala, x, cooryminimay, 0, xx1, yy1, zz1)
                            xx1 = xx1 + tam
                            yy1 = yy1 + CDbl(s)
                            texto = Str(x)
                            cap = "GRID"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)

                            'escribe numero
                            rutescalar(escala, x, cooryma, 0, xx1, yy1, zz1)
                            xx1 = xx1 + tam
                            yy1 = yy1 - 2 * tam
                            texto = Str(x)
                            cap = "GRID"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)

                        Next

                        ' Horizontal lines are drawn the same way. They are labelled near the left
                        ' edge, shifted right by tam and up by s, and near the right edge, shifted
                        ' left by 6 * s and up by tam.
                        For x = cooryminimaynew To coorymaxinew Step coorj
                            'linea horizontal
                            xx1e = coorxminimax
                            yy1e = x
                            zz1e = 0 : escalar()

                            xx2e = coorxmaxi
                            yy2e = x : zz1e = 0 : escalar()
                            cap = "GRID"
                            RUT_RECTA()

                            'escribe numero
                            rutescalar(escala, coorxminimax, x, 0, xx1, yy1, zz1)
                            xx1 = xx1 + tam
                            yy1 = yy1 + CDbl(s)
                            texto = Str(x)
                            cap = "GRID"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)

                            'escribe numero
                            rutescalar(escala, coorxmaxi, x, 0, xx1, yy1, zz1)
                            xx1 = xx1 - 6 * CDbl(s)
                            yy1 = yy1 + tam
                            texto = Str(x)
                            cap = "GRID"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
                        Next
4545:
                    End If
4646:
                    'numeros de puntos coordenadas y codigo
                    'FIN PROCEDIMIENTO DESBLOQUEO DEL DXF
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0

                    ' Block pass: a block is inserted at a point when the point's whole code,
                    ' codpunto, equals a rar row's code. This uses codpunto itself, not the cc
                    ' that the earlier passes took from extraecuerpocodigo.
                    For i = 1 To totmedio
                        progresopun.Value = i
                        tt = " " : codpunto = " "
                        tt = Trim(matnomcod(i, 0))
                        codpunto = Trim(matnomcod(i, 1))
                        coorxpun = matvalxyz(i, 0)
                        coorypun = matvalxyz(i, 1)
                        v = matvalxyz(i, 2)
                        coord = v

                        For x = 1 To mati
                            If Trim(rar(x, 0)) <> "" And Trim(codpunto) <> "" And Trim(UCase(rar(x, 0))) = Trim(UCase(codpunto)) Then
                                valor = rar(x, 1)
                                texblo = rar(x, 4)
                                ' The block name must be non-blank, must not start with Chr(0),
                                ' and must still be present in arbloc. AndAlso stops before Asc
                                ' when the name is blank. Blocks dropped for a missing file fail
                                ' bloque_definido and are not inserted. The insertion goes on the
                                ' row's layer.
                                If Trim(texblo) <> "" AndAlso Asc(Mid(texblo, 1, 1)) <> 0 AndAlso bloque_definido(texblo, arbloc, numbloques) Then
                                    x1 = coorxpun : y1 = coorypun : vcoory = v

                                    xx1e = x1 : yy1e = y1 : zz1e = vcoory

                                    escalar()
                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    cap = valor
                                    inserta_bloque(cap, texblo, xx1p, yy1p, zz1p)
                                End If
                            End If
                        Next
                    Next
                    GoTo 206

                End If
204:
                ' Default path: the pair is copied unchanged. Labels 204 and 206 are the only ways
                ' an iteration ends, and the loop stops when the template reaches end of file.
                PrintLine(numfichdxf, simboloCAD)
                PrintLine(numfichdxf, letra)
206:
            Loop Until (EOF(numfichdxfbase)) = True

            ' Both files are closed before the completion message, so the output is fully written
            ' once the message appears.
            FileClose(numfichdxfbase)
            FileClose(numfichdxf)
            procesopun.Text = frase2
            mensaje(frase3, "A", frase0, respuesta)

        ElseIf opcion2010 = True Then 'AutoCAD2010

            ' The other branch uses DXFBASE.dxf. Its setup mirrors the first branch, except that
            ' an empty block folder ends the run instead of offering to continue.
            nomfixfdxf = direccionbase & "\DXFBASE.dxf"
            If (Checkcodigos.Checked) And (Trim(nomcodtot) = "") Then mensaje(frase17, "A", frase0, respuesta) : Return
            If (Checkcodigos.Checked) And (Trim(carpetablocs.Text) = "") Then mensaje(frase18, "A", frase0, respuesta) : Return

            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 48)
            colaini = UCase(Trim(regconfig.cs1))
            colafin = UCase(Trim(regconfig.cs2))
            FileClose(numfichconfig)

            fich = 0
            numfichdxfbase = FreeFile()
            fich = 2
            FileOpen(numfichdxfbase, nomfixfdxf, OpenMode.Input)

            numfichdxf = FreeFile()
            FileOpen(numfichdxf, nomgentot, OpenMode.Output)
            If Checkcodigos.Checked = True Then
                numfichcod = FreeFile()
                fich = 3
                FileOpen(numfichcod, nomcodtot, OpenMode.Input)

                Dim redimm As Integer
                mcodigos = New regismediocodigo
                redimm = Len(mcodigos)

                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.cod", OpenMode.Random, OpenAccess.ReadWrite, , redimm)
                posfich = 3
                Do
                    linea = LineInput(numfichcod)
                    contlineacod = contlineacod + 1
                    If contlineacod = 1 Or contlineacod = 2 Then
                        'Este archivo codigos.dat no lo abre con el encabezamiento siguiente :
                        'bloques_base.dwg
                    Else
                        ltotal = Len(linea)
                        puntero = 1
                        campo = 0
                        letra1 = ""
41024:
                        letra = Mid(linea, puntero, 1)
                        num = Asc(letra)
                        ' Here spaces also separate fields, as does any character below code 33.
                        ' For example, MURO ALTO,MUROS gives three fields: MURO, ALTO and MUROS.
                        If letra = " " Or letra = "," Or num < 33 Then
                            puntero = puntero + 1
                            If puntero <= ltotal Then GoTo 41024
                        Else
                            campo = campo + 1
41030:
                            letra = Mid(linea, puntero, 1)
                            num = Asc(letra)
                            If letra = " " Or letra = "," Or num < 33 Then
                                letra1 = ""
                                GoTo 41024
                            End If
                            letra1 = letra1 + letra
                            campos(campo) = letra1
                            puntero = puntero + 1
                            If puntero <= ltotal Then GoTo 41030
                        End If
41034:
                        codigo = "" : capa = "" : tiplinea = "" : color = "" : bloc = ""
                        For x = 1 To 5
                            rutpunto(campos(x))
                        Next
                        codigo = "" : capa = "" : tiplinea = "" : color = "" : bloc = ""
                        codigo = Trim(campos(1))
                        ' Code and layer are stored as parsed, without sustituye_espacios.
                        capa = Trim(campos(2))
                        tiplinea = Trim(campos(3))
                        color = Trim(campos(4))
                        bloc = Trim(campos(5))

                        posfich = posfich + 1

                        'Move the values to the record variables 
                        With mcodigos
                            .tcodigo = codigo
                            .tcapa = capa
                            .ttiplinea = tiplinea
                            .tcolor = color
                            .tbloc = bloc
                        End With
                        'Put the record to the file
                        FilePut(numfichmedio, mcodigos, posfich)

                        For x = 1 To 10
                            campos(x) = ""
                        Next
                    End If
40044:
                Loop Until EOF(numfichcod) = True

                FileClose(numfichcod)

            End If

            progresopun.Minimum = 0

            progresopun.Maximum = totmedio
            progresopun.Value = 0

            If deci2.Checked Then
                Decimales = 2
            End If
            If deci3.Checked Then
                Decimales = 3
            End If
            If dimen2.Checked Then
                dimensio = 2
            End If
            If dimen3.Checked Then
                dimensio = 3
            End If

            s = Val(Texttamaño.Text)

            escala = 1000 'IMPORTANTE ASI.The text on the dxf output file is hardcoded to height of values.unit

            Dim tam As Single
            tam = CType(s, Single)
            tam = tam * escala / 1000

            If escala = 0 Then
                mensaje(frase15, "A", frase0, respuesta)
                FileClose(numfichmedio)
                progresopun.Value = 0
                procesopun.Text = " "
                Return
            End If

            factorlinea = 100 / escala
            factorinsert = factorlinea

            rar(1, 0) = "" : rar(1, 1) = "PUNTO" : rar(1, 2) = "9" : rar(1, 3) = "253" : rar(1, 4) = ""
            rar(2, 0) = "" : rar(2, 1) = "CODIGO" : rar(2, 2) = "9" : rar(2, 3) = "92" : rar(2, 4) = ""
            rar(3, 0) = "" : rar(3, 1) = "N_PUNTO" : rar(3, 2) = "9" : rar(3, 3) = "160" : rar(3, 4) = ""
            rar(4, 0) = "" : rar(4, 1) = "COTA" : rar(4, 2) = "9" : rar(4, 3) = "10" : rar(4, 4) = ""

            ' There are four fixed rows here and no GRID row; this branch draws no grid.
            mati = 4
            procesopun.Text = frase19
            'Primero forma la matriz codigos, eliminando las repeticiones
            If Checkcodigos.Checked = True Then
                numcodigos = 0
                For i = 1 To totmedio
                    progresopun.Value = i
                    tt = " "
                    cc = " "
                    codpunto = Trim(matnomcod(i, 1))
                    extraecuerpocodigo(codpunto, cc)
                    If Trim(cc) = "" Then
                        'El cuerpo codigo esta vacio
                    Else

                        For x = 1 To numcodigos
                            If Trim(UCase(cc)) = Trim(UCase(textcod(x))) Then GoTo 40010
                        Next

                        numcodigos = numcodigos + 1
                        textcod(numcodigos) = Trim(UCase(cc))
                    End If
40010:
                Next

                progresopun.Minimum = 0
                progresopun.Maximum = numcodigos
                progresopun.Value = 0
                'Segundo actualiza
                For i = 1 To numcodigos
                    nomcod = textcod(i)
                    progresopun.Value = i
                    'Localizando  la referencia blocs.dat
                    For x = 4 To posfich
                        FileGet(numfichmedio, mcodigos, x)
                        codigo = mcodigos.tcodigo
                        capa = mcodigos.tcapa
                        tiplinea = mcodigos.ttiplinea
                        color = mcodigos.tcolor
                        bloc = mcodigos.tbloc
                        If Trim(UCase(nomcod)) = Trim(UCase(codigo)) Then
                            mati = mati + 1
                            rar(mati, 0) = (Trim(codigo))
                            rar(mati, 1) = (Trim(capa))
                            rar(mati, 2) = (Trim(tiplinea))
                            rar(mati, 3) = (Trim(color))
                            rar(mati, 4) = (Trim(bloc))
                            Exit For
                        End If
                    Next
                    'Fin Localizando las entidades
40020:
                Next

                FileClose(numfichmedio)
            End If

            'Se carga la matriz layer
            numcapas = 0
            For i = 1 To mati
                valor = rar(i, 1)
                codb = rar(i, 3)
                For x = 1 To numcapas
                    If Trim(UCase(valor)) = Trim(UCase(valcoor(x, 1))) Then GoTo 40023
                Next
                numcapas = numcapas + 1
                valcoor(numcapas, 1) = Trim(UCase(valor))
                valcoor(numcapas, 2) = codb
40023:
            Next

            'BLOQUES
            'Se carga la matriz arbloc
            If Checkcodigos.Checked = True Then
                numbloques = 0

                For i = 1 To mati
                    ca = rar(i, 4)
                    If Trim(ca) = "" Or Len(ca) = 0 Then
                        'No hay asignación de bloc para esa entidad
                    Else
                        If Asc(Mid(ca, 1, 1)) = 0 Then GoTo 40026
                        For x = 1 To numbloques
                            If Trim(UCase(ca)) = Trim(UCase(arbloc(x))) Then GoTo 40026
                        Next
                        numbloques = numbloques + 1
                        arbloc(numbloques) = Trim(UCase(ca))
                    End If
40026:
                Next
            End If
            procesopun.Text = frase20

            'AÑADIDO PARA DESBLOQUEAR ARCHIVOS DXF
            incremento = 400
            Do
                simboloCAD = LineInput(numfichdxfbase)
                letra = LineInput(numfichdxfbase)
                If Trim(simboloCAD) = "0" And Trim(letra) = "TABLE" Then
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)
                    simboloCAD = LineInput(numfichdxfbase)
                    letra = LineInput(numfichdxfbase)
                    If Trim(simboloCAD) = "2" And Trim(letra) = "VPORT" Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "LTYPE") Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "LAYER") Then
                        PrintLine(numfichdxf, simboloCAD)
                        PrintLine(numfichdxf, letra)
                        ' The fixed counts here, 38 layer lines and 74 block-record lines, are
                        ' tied to the layout of DXFBASE.dxf.
                        For x = 1 To 38
                            simboloCAD = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, simboloCAD)
                        Next
                        For i = 1 To numcapas
                            incremento = incremento + 1
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "LAYER"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "2"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbSymbolTableRecord"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbLayerTableRecord"
                            PrintLine(numfichdxf, linea)
                            linea = 2
                            PrintLine(numfichdxf, linea)
                            linea = valcoor(i, 1)
                            PrintLine(numfichdxf, linea)
                            linea = 70
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 62
                            PrintLine(numfichdxf, linea)
                            linea = valcoor(i, 2)
                            PrintLine(numfichdxf, linea)
                            linea = 6
                            PrintLine(numfichdxf, linea)
                            linea = "Continuous"
                            PrintLine(numfichdxf, linea)
                            linea = 370
                            PrintLine(numfichdxf, linea)
                            linea = "-3"
                            PrintLine(numfichdxf, linea)
                            linea = 390
                            PrintLine(numfichdxf, linea)
                            linea = "F"
                            PrintLine(numfichdxf, linea)
                            ' This branch adds a group 347 pair to each layer record; the rest of
                            ' the record matches the first branch.
                            linea = 347
                            PrintLine(numfichdxf, linea)
                            linea = "EE"
                            PrintLine(numfichdxf, linea)
                            linea = 1001
                            PrintLine(numfichdxf, linea)
                            linea = "AcAecLayerStandard"
                            PrintLine(numfichdxf, linea)
                            linea = 1000
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)
                            linea = 1000
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)
                        Next
                        GoTo 6990
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "STYLE") Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "VIEW") Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "APPID") Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "DIMSTYLE") Then
                        GoTo 6988
                    ElseIf (Trim(simboloCAD) = "2") And (Trim(letra) = "BLOCK_RECORD") Then
                        PrintLine(numfichdxf, simboloCAD)
                        PrintLine(numfichdxf, letra)
                        For x = 1 To 74
                            simboloCAD = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, simboloCAD)
                        Next
                        ' Missing block files are reported and dropped without the choice offered
                        ' in the first branch, and yo is not consulted.
                        For ss = 1 To numbloques
                            rutabloque = carpetaDXFbloques & "\" & Trim(arbloc(ss)) & ".dxf"
                            texto = Dir(rutabloque, vbNormal)
                            If texto = "" Then
                                mensaje(frase21 & rutabloque, "A", frase0, respuesta)
                                arbloc(ss) = ""
                            End If
                        Next
                        For ss = 1 To numbloques
                            If arbloc(ss) = "" Then

                            Else
                                incremento = incremento + 1
                                linea = 0
                                PrintLine(numfichdxf, linea)
                                linea = "BLOCK_RECORD"
                                PrintLine(numfichdxf, linea)
                                linea = 5
                                PrintLine(numfichdxf, linea)
                                linea = Trim(Str(incremento))
                                PrintLine(numfichdxf, linea)
                                linea = 330
                                PrintLine(numfichdxf, linea)
                                linea = "1"
                                PrintLine(numfichdxf, linea)
                                linea = 100
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbSymbolTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = 100
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbBlockTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = 2
                                PrintLine(numfichdxf, linea)
                                linea = arbloc(ss)
                                PrintLine(numfichdxf, linea)
                                linea = 340
                                PrintLine(numfichdxf, linea)
                                linea = "0"
                                PrintLine(numfichdxf, linea)
                                ' Block records here carry 70, 280 and 281 pairs instead of the
                                ' first branch's 102, 1001 and 1000 groups.
                                linea = 70
                                PrintLine(numfichdxf, linea)
                                linea = "4"
                                PrintLine(numfichdxf, linea)
                                linea = 280
                                PrintLine(numfichdxf, linea)
                                linea = "1"
                                PrintLine(numfichdxf, linea)
                                linea = 281
                                PrintLine(numfichdxf, linea)
                                linea = "0"
                                PrintLine(numfichdxf, linea)
                            End If
                        Next
                        GoTo 6990
                    End If
                ElseIf Trim(simboloCAD) = "2" And Trim(letra) = "BLOCKS" Then
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)
                    For x = 1 To 122
                        simboloCAD = LineInput(numfichdxfbase)
                        PrintLine(numfichdxf, simboloCAD)
                    Next
                    For ss = 1 To numbloques
                        If arbloc(ss) = "" Then

                        Else
                            incremento = incremento + 1
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "BLOCK"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "111"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbEntity"
                            PrintLine(numfichdxf, linea)
                            linea = 8
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbBlockBegin"
                            PrintLine(numfichdxf, linea)
                            linea = 2
                            PrintLine(numfichdxf, linea)
                            linea = arbloc(ss)
                            PrintLine(numfichdxf, linea)
                            linea = 70
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 10
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 20
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 30
                            PrintLine(numfichdxf, linea)
                            linea = "0.0"
                            PrintLine(numfichdxf, linea)
                            linea = 3
                            PrintLine(numfichdxf, linea)
                            linea = arbloc(ss)
                            PrintLine(numfichdxf, linea)
                            linea = 1
                            PrintLine(numfichdxf, linea)
                            linea = ""
                            PrintLine(numfichdxf, linea)

                            rutabloque = carpetaDXFbloques & "\" & Trim(arbloc(ss)) & ".dxf"
                            numfich = FreeFile()
                            fich = 4
                            FileOpen(numfich, rutabloque, OpenMode.Input)

                            Do
                                simboloCAD = LineInput(numfich)
                                simboloCAD = Trim(simboloCAD)
                                letra = LineInput(numfich)
                                letra = Trim(letra)

                                If simboloCAD = "2" And letra = "ENTITIES" Then
                                    pat = ""

                                    ' determina si hay textos en el bloque
                                    Do
                                        simboloCAD = LineInput(numfich)
                                        simboloCAD = Trim(simboloCAD)
                                        letra = LineInput(numfich)
                                        letra = Trim(letra)
                                        If Trim(simboloCAD) = "0" Then pat = Trim(letra)
                                        If pat = "TEXT" And (Trim(simboloCAD) = "71" Or Trim(simboloCAD) = "72" Or Trim(simboloCAD) = "11" Or Trim(simboloCAD) = "21" Or Trim(simboloCAD) = "31") Then

                                        Else
                                            If Trim(simboloCAD) = "5" Then
                                                incremento = incremento + 1
                                                letra = Trim(Str(incremento))
                                            End If

                                            If letra = "ENDSEC" Then GoTo 6994
                                            PrintLine(numfichdxf, simboloCAD)
                                            PrintLine(numfichdxf, letra)
                                        End If
6992:
                                    Loop Until EOF(numfich) = True


                                End If
                            Loop Until EOF(numfich) = True
6994:
                            FileClose(numfich)

                            incremento = incremento + 1
                            linea = 0
                            PrintLine(numfichdxf, linea)
                            linea = "ENDBLK"
                            PrintLine(numfichdxf, linea)
                            linea = 5
                            PrintLine(numfichdxf, linea)
                            linea = Trim(Str(incremento))
                            PrintLine(numfichdxf, linea)
                            linea = 330
                            PrintLine(numfichdxf, linea)
                            linea = "111"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbEntity"
                            PrintLine(numfichdxf, linea)
                            linea = 8
                            PrintLine(numfichdxf, linea)
                            linea = "0"
                            PrintLine(numfichdxf, linea)
                            linea = 100
                            PrintLine(numfichdxf, linea)
                            linea = "AcDbBlockEnd"
                            PrintLine(numfichdxf, linea)

                        End If
                    Next
                    GoTo 6990
                ElseIf Trim(simboloCAD) = "2" And Trim(letra) = "ENTITIES" Then
                    PrintLine(numfichdxf, simboloCAD)
                    PrintLine(numfichdxf, letra)
                    ' Handles restart at 600 unconditionally here, whereas the first branch only
                    ' raises them to 600.
                    incremento = 600
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0


                    For i = 1 To totmedio
                        progresopun.Value = i
                        tt = " " : codpunto = " "
                        tt = Trim(matnomcod(i, 0))
                        codpunto = Trim(matnomcod(i, 1))
                        coorxpun = matvalxyz(i, 0)
                        coorypun = matvalxyz(i, 1)
                        v = matvalxyz(i, 2)

                        coord = v
                        If Decimales = 2 Then
                            cotared = Math.Round(v, 2)
                        Else
                            cotared = Math.Round(v, 3)
                        End If
                        If Decimales = 2 Then
                            cota = Format(cotared, "0.00")
                        Else
                            cota = Format(cotared, "0.000")
                        End If
                        rutpunto(cota)

                        tama = Str(s)

                        numpunto = " " & tt
                        ' Coordinates go through the shared xx1e, yy1e and zz1e and escalar()
                        ' instead of rutescalar, with the same label offsets as the first branch.
                        ' punto_punto and rutina_texto write the entities.
                        x1 = coorxpun : y1 = coorypun
                        xx1e = x1 : yy1e = y1 : zz1e = coord

                        escalar()

                        cap = "PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        punto_punto(cap, xx1p, yy1p, zz1p)
                        'Write texto
                        xx1e = x1 : yy1e = y1 - 2.2 * tam : zz1e = coord : escalar()

                        texto = " " & codpunto
                        cap = "CODIGO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto(cap, texto, xx1p, yy1p, zz1p, tama)
                        'Write numero
                        xx1e = x1 : yy1e = y1 + tam / 2 : zz1e = coord : escalar()

                        texto = cota
                        cap = "COTA"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto(cap, texto, xx1p, yy1p, zz1p, tama)
                        'Write numeropun
                        xx1e = x1 : yy1e = y1 - tam : zz1e = coord : escalar()

                        texto = numpunto
                        cap = "N_PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto(cap, texto, xx1p, yy1p, zz1p, tama)

                    Next

                    If Checkcodigos.Checked = True Then
                        progresopun.Minimum = 0
                        progresopun.Maximum = totmedio
                        progresopun.Value = 0

                        vv = 0
                        For i = 1 To totmedio
                            progresopun.Value = i
                            tt = "" : cc = "" : dd = ""
                            tt = Trim(matnomcod(i, 0))
                            codpunto = Trim(matnomcod(i, 1))
                            extraecolacodigo(codpunto, dd)
                            extraecuerpocodigo(codpunto, cc)
                            ' Runs open and close by the same rules as in the first branch.
                            If Trim(UCase(dd)) = Trim(UCase(colaini)) Then
                                vv = vv + 1

                                matvalorxyz2(vv, 0) = Str(i)
                                matvalorxyz2(vv, 1) = Str(0)
                                matvalorxyz2(vv, 2) = cc
                            End If
                            If Trim(UCase(dd)) = Trim(UCase(colafin)) Then

                                For d = 1 To vv
                                    If matvalorxyz2(d, 2) = cc And Val(matvalorxyz2(d, 1)) = 0 Then
                                        matvalorxyz2(d, 1) = Str(i)
                                    End If
                                Next

                            End If
                        Next

                        For x = 1 To vv
                            punni = Val(matvalorxyz2(x, 0))

                            pundd = Val(matvalorxyz2(x, 1))
                            cc = matvalorxyz2(x, 2)
                            capa = ""
                            tiplinea = ""
                            color = ""
                            For j = 1 To mati
                                If Trim(UCase(rar(j, 0))) = Trim(UCase(cc)) Then
                                    capa = Trim(UCase(rar(j, 1)))
                                    tiplinea = Trim(UCase(rar(j, 2)))
                                    color = Trim(UCase(rar(j, 3)))
                                    decodifica_tipolinea(tiplinea)
                                    Exit For
                                End If
                            Next
6906:
                            ss = 0
                            For d = punni To pundd
                                alinea = ""
                                codpunto = Trim(matnomcod(d, 1))
                                extraecuerpocodigo(codpunto, alinea)
                                If Trim(alinea) = Trim(cc) Then
                                    ss = ss + 1
                                End If
                            Next

                            ' Only 2D polylines are written in this branch, whichever dimension
                            ' box is checked.
                            INICIO_2D_POLILINEA(capa, tiplinea, color, ss)

                            linea1 = "" : linea2 = "" : linea6 = ""

                            For j = punni To pundd
                                codigo = matnomcod(j, 0)
                                codvertice = matnomcod(j, 1)
                                coorx = matvalxyz(j, 0)
                                coory = matvalxyz(j, 1)
                                coorz = matvalxyz(j, 2)


                                alinea = "" : extraecuerpocodigo(codvertice, alinea)

                                If Trim(UCase(alinea)) = Trim(UCase(cc)) Then
                                    xx1e = coorx
                                    yy1e = coory
                                    zz1e = coorz

                                    escalar()

                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)

                                    VERTICES_2D_POLILINEA(xx1p, yy1p)


                                End If

                            Next

                        Next

                    End If
                    'numeros de puntos coordenadas y codigo
                    'FIN PROCEDIMIENTO DESBLOQUEO DEL DXF
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0

                    For i = 1 To totmedio
                        progresopun.Value = i
                        tt = " " : codpunto = " "
                        tt = Trim(matnomcod(i, 0))
                        codpunto = Trim(matnomcod(i, 1))
                        coorxpun = matvalxyz(i, 0)
                        coorypun = matvalxyz(i, 1)
                        v = matvalxyz(i, 2)
                        coord = v

                        For x = 1 To mati
                            If Trim(rar(x, 0)) <> "" And Trim(codpunto) <> "" And Trim(UCase(rar(x, 0))) = Trim(UCase(codpunto)) Then
                                valor = rar(x, 1)
                                texblo = rar(x, 4)
                                ' This branch tests only the first character of the block name
                                ' before inserting and does not consult arbloc.
                                If Asc(Mid(texblo, 1, 1)) <> 0 Then
                                    x1 = coorxpun : y1 = coorypun : vcoory = v

                                    xx1e = x1 : yy1e = y1 : zz1e = vcoory

                                    escalar()

                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    cap = valor
                                    inserta_bloque(cap, texblo, xx1p, yy1p, zz1p)
                                End If
                            End If
                        Next
                    Next
                    GoTo 6990

                End If
6988:
                PrintLine(numfichdxf, simboloCAD)
                PrintLine(numfichdxf, letra)
6990:
            Loop Until (EOF(numfichdxfbase)) = True

            FileClose(numfichdxfbase)
            FileClose(numfichdxf)
            procesopun.Text = frase22
            mensaje(frase16, "A", frase0, respuesta)

        End If


        ' Exit Sub keeps the normal path out of the error handler below.
        Exit Sub
5000:
        ' Error 53 is file not found. fich tells which file it was, and all files are closed after
        ' the message. Any other error shows its description and closes all files too.
        Dim numerror As Integer

        numerror = Err.Number

        ' The message for a missing template names direccionbase, the folder holding it. The
        ' message for a missing block names the full rutabloque path.
        If numerror = 53 And fich = 2 Then
            mensaje(frase8 & direccionbase, "A", frase0, respuesta)
            FileClose()
            Exit Sub
        ElseIf numerror = 53 And fich = 3 Then
            mensaje(frase9, "A", frase0, respuesta)
            FileClose()
            Exit Sub
        ElseIf numerror = 53 And fich = 4 Then
            mensaje(frase7 & rutabloque, "A", frase0, respuesta)
            FileClose()
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            FileClose()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Does a linear, trimmed, case-insensitive lookup of nombre among bloques(1) to
    ''' bloques(total), ignoring blanked entries; index 0 is never read. With bloques holding "",
    ''' "ARBOL" and total 2, the name "arbol " returns True. A total of 0 always returns False.
    ''' </summary>
    Private Function bloque_definido(ByVal nombre As String, ByVal bloques() As String, ByVal total As Integer) As Boolean
        Dim k As Integer
        For k = 1 To total
            If bloques(k) <> "" AndAlso Trim(UCase(bloques(k))) = Trim(UCase(nombre)) Then Return True
        Next
        Return False
    End Function

End Class
