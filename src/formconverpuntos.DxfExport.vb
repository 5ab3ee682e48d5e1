' Writes the loaded survey points to a DXF file by copying a template DXF two lines at a time and
' inserting generated records into its LAYER and BLOCK_RECORD tables and its BLOCKS and ENTITIES
' sections. When codes are enabled, a code file is first split into tokens and stored in a
' random-access intermediate file. From that file, each code the points actually use picks up its
' layer, line type, color and block. Those rows in matcod then feed the layer list matcapas and
' the block list matblocs. Two parallel branches, chosen by opcion2000 and opcion2010, differ in
' template, token separators, fixed skip counts and drawing helpers. The counter incremento
' supplies handles to every stage in template order, and any runtime error jumps to one handler at
' the end.
Imports hasp_net_windows
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms

Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and works on state held outside the method. That state includes totmedio
    ''' points, with number and code in matnomcod columns 0 and 1 and coordinates in matvalxyz
    ''' columns 0 to 2, read from index 1 to totmedio. It also includes the output path nomgentot,
    ''' the folder direccionbase (which holds the templates, dataconvert.cfg and intermediate.cod)
    ''' and the form's check boxes. Only the branch whose flag is set does the work, and each of the
    ''' two branches ends with its own Exit Sub before the error handler.
    ''' </summary>
    Private Sub conversion_DXF()
        Dim cuentablocs, decideci, contalinea, cuentaenter As Integer
        Dim c, d, i, ci, ci1 As Integer
        Dim blocact, capa, x1 As String
        Dim cotatexto, numtexto, codigo, cam2, codbuscado, codigo2, cam1, colacod, colorcapa, entidad As String
        Dim zreal As Double
        Dim numcapas, numcodigos, numpolis, totcod, numvertices As Integer
        Dim cuerpocod, cuerpo2, cuerpo3 As String
        Dim contadored As Integer
        Dim bool_cargador As Boolean
        Dim recor5, cad1, cad2 As String
        Dim lonli3, longreg As Integer
        Dim xa1, ya1, zesca1 As Double
        Dim bloque, numpunto2, cadena, fichbloc, numpunto As String
        Dim numfichbloc, carac, finpol, inipol As Integer
        Dim registro As regismediocodigo
        Dim cont1 As Single
        Dim variable3 As String
        Dim ascii1 As Integer
        Dim xpun, ypun, zpun As Double
        Dim titulo1, titulo2, titulo3, titulo4, titulo5 As String
        Dim xver, yver, zver As Double
        Dim coorx, coory, cotaz As String
        Dim cotared As Double
        ' matcod holds one style per code: column 0 the code, 1 the layer, 2 the line type, 3 the
        ' color and 4 the block name. Rows 1 to 4 are fixed, and rows 5 to totcod come from the
        ' code file. matcapas keeps each distinct layer in column 1 with its color in column 2,
        ' and matblocs keeps the distinct block names. All of these are filled from index 1, so
        ' index 0 is left unused.
        Dim matcod(200, 4) As String
        Dim matcapas(200, 2) As String
        Dim matblocs(200) As String
        ' matcaches collects each distinct code body found among the points, uppercased. matvaldxf
        ' receives the tokens of one code file line, in slots 1 upward, and is cleared before the
        ' next line is read.
        Dim matcaches(4000) As String
        Dim matvaldxf(10) As String
        ' matpolis has one row per polyline. Column 0 holds the index of the point that opens it,
        ' column 1 the index of the point that closes it (or 0 while it is still open), and column
        ' 2 the code body its vertices share. Indexes are stored as text with Str and read back
        ' with Val and CInt.
        Dim matpolis(100, 2) As Object

        ' Every runtime error, a missing file included, lands in the handler at label 5000. fich
        ' is set just before the template, code file and block file are opened, so the handler can
        ' tell which of these failed and show a specific message.
        On Error GoTo 5000
        fichbloc = ""
        ' Once bool_cargador is true, the 2000 branch drops block names whose DXF file is missing
        ' without asking. It starts false on every call and can be raised at the block folder
        ' prompt or during the BLOCK_RECORD check.
        bool_cargador = False
4444:
        ' The 2000 branch reads DXFBASE_2.dxf and draws with the helpers ending in _2000 and with
        ' rutescalar. The 2010 branch further down mirrors these steps with DXFBASE.dxf, its own
        ' skip counts and escalar.
        If opcion2000 = True Then
            cadena = direccionbase & "\DXFBASE_2.dxf"
            ' With codes on, a blank code file name stops the run before any file is opened. A
            ' blank block folder only prompts, and the run may continue with bool_cargador set.
            If Checkcodigos.Checked = True And Trim(nomcodtot) = "" Then
                mensaje(frase17, "A", frase0, respuesta)
                Exit Sub
            End If
            If Checkcodigos.Checked = True And Trim(carpetablocs.Text) = "" Then
                mensaje(frase18, "SN", frase0, respuesta)
                ' Answer 7 ends the run. Any other answer continues with bool_cargador raised, so
                ' every block whose file later proves missing is left out quietly instead of
                ' prompting again.
                If respuesta = 7 Then
                    Exit Sub
                Else
                    bool_cargador = True
                End If
            End If
            ' Record 48 of dataconvert.cfg holds cs1 and cs2; the file is a random file whose
            ' record length is the size of regconfig. Trimmed and uppercased, cs1 and cs2 become
            ' cam1 and cam2, the code tails that open and close a polyline in the ENTITIES
            ' section. The file is closed as soon as they are read.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 48)
            cam1 = UCase(Trim(regconfig.cs1))
            cam2 = UCase(Trim(regconfig.cs2))
            FileClose(numfichconfig)
            fich = 0
            ' fich becomes 2 before the template opens and stays 2 while nomgentot is created.
            ' OpenMode.Output empties any existing file of that name, so an earlier drawing at the
            ' same path is replaced, even if this run later stops.
            numfichdxfbase = FreeFile()
            fich = 2
            FileOpen(numfichdxfbase, cadena, OpenMode.Input)
            numfichdxf = FreeFile()
            FileOpen(numfichdxf, nomgentot, OpenMode.Output)
            If Checkcodigos.Checked = True Then
                numfichcod = FreeFile()
                fich = 3
                FileOpen(numfichcod, nomcodtot, OpenMode.Input)
                ' intermediate.cod is a random file with records the size of registro. cuentaenter
                ' starts at 3 and rises before every FilePut, so the first code line goes to
                ' record 4 and the last to record cuentaenter. Later lookups read exactly records
                ' 4 to cuentaenter, so records left in the file by an earlier, longer run are
                ' never seen.
                longreg = Len(registro)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.cod", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
                cuentaenter = 3
                Do
55:
                    recor5 = LineInput(numfichcod)
                    contalinea = contalinea + 1
                    ' contalinea is a local that starts at 0, so the first two lines of the code
                    ' file are read and discarded as a header. Every later line is one code
                    ' definition.
                    If contalinea = 1 Or contalinea = 2 Then
                    Else
                        lonli3 = Len(recor5)
                        carac = 1
                        contadored = 0
                        variable3 = ""
                        ' A blank line holds no code and is skipped.
                        If lonli3 = 0 Then GoTo 44
1024:
                        ' The 1024 loop skips separators, here commas and any character below 32,
                        ' and the 1030 loop gathers one token. Spaces are not separators, so a
                        ' token may contain them. Runs of separators collapse, so an empty field
                        ' takes no slot: 'ARB,VEG,9,3,ARBOL' fills slots 1 to 5, while 'ARB,,9'
                        ' puts ARB in slot 1 and 9 in slot 2. Reaching the end of the line in
                        ' either loop jumps to 1034.
                        x1 = Mid(recor5, carac, 1)
                        ascii1 = Asc(x1)
                        If x1 = "," Or ascii1 < 32 Then
                            carac = carac + 1
                            If carac > lonli3 Then
                                GoTo 1034
                            Else
                                GoTo 1024
                            End If
                        End If
                        ' contadored picks the slot for the token that starts at this character.
                        ' The slot is rewritten after every character, so it always holds the
                        ' token read so far, and nothing extra is needed when the line ends in the
                        ' middle of a token.
                        contadored = contadored + 1
1030:
                        x1 = Mid(recor5, carac, 1)
                        ascii1 = Asc(x1)
                        ' A separator ends the token. variable3 is reset and control returns to
                        ' 1024 without advancing carac, so the skip loop consumes that separator
                        ' and the following token gets the next slot.
                        If x1 = "," Or ascii1 < 32 Then
                            variable3 = ""
                            GoTo 1024
                        End If
                        variable3 = variable3 + x1
                        matvaldxf(contadored) = variable3
                        carac = carac + 1
                        If carac > lonli3 Then
                            GoTo 1034
                        Else
                            GoTo 1030
                        End If
1034:
                        titulo1 = ""
                        titulo2 = ""
                        titulo3 = ""
                        titulo4 = ""
                        titulo5 = ""
                        For c = 1 To 5
                            rutpunto(matvaldxf(c))
                        Next
                        titulo1 = ""
                        titulo2 = ""
                        titulo3 = ""
                        titulo4 = ""
                        titulo5 = ""
                        ' The code and layer tokens pass through sustituye_espacios, because this
                        ' tokenizer keeps spaces inside tokens. Line type, color and block are
                        ' only trimmed. The five titles map in order to the code, layer, line
                        ' type, color and block fields of the record.
                        titulo1 = Trim(matvaldxf(1))
                        sustituye_espacios(titulo1)
                        titulo2 = Trim(matvaldxf(2))
                        sustituye_espacios(titulo2)
                        titulo3 = Trim(matvaldxf(3))
                        titulo4 = Trim(matvaldxf(4))
                        titulo5 = Trim(matvaldxf(5))
                        cuentaenter = cuentaenter + 1
                        registro.tcodigo = titulo1
                        registro.tcapa = titulo2
                        registro.ttiplinea = titulo3
                        registro.tcolor = titulo4
                        registro.tbloc = titulo5
                        ' A code that appears on two lines gets two records. The later lookup
                        ' stops at the first match, so the earlier definition wins.
                        FilePut(numfichmedio, registro, cuentaenter)
                        ' All ten slots are cleared so that a shorter next line does not inherit
                        ' fields. Without this, a five-token line followed by a three-token line
                        ' would carry the old slots 4 and 5 into the second record.
                        For c = 1 To 10
                            matvaldxf(c) = ""
                        Next
                    End If
44:
                Loop Until EOF(numfichcod)
                FileClose(numfichcod)
            End If
            progresopun.Minimum = 0
            ' Each loop over points or codes resets the progress bar, with Maximum set to that
            ' loop's own count, so Value stays within range as the loop index climbs.
            progresopun.Maximum = totmedio
            progresopun.Value = 0
            ' decideci is 2 or 3, taken from the option buttons. If neither is checked it stays 0,
            ' and the rounding step treats that like 3 because it only tests for 2. dimensio is
            ' set the same way from the dimension buttons.
            If deci2.Checked = True Then
                decideci = 2
            End If
            If deci3.Checked = True Then
                decideci = 3
            End If
            If dimen2.Checked = True Then
                dimensio = 2
            End If
            If dimen3.Checked = True Then
                dimensio = 3
            End If
            ' s is the text size typed by the user, and Val gives 0 for non-numeric text. With
            ' escala fixed at 1000, cont1 = s × 1000 / 1000 = s, the unit for label offsets. For
            ' example, s = 0.5 gives cont1 = 0.5.
            s = Val(Texttamaño.Text)
            escala = 1000
            cont1 = s
            cont1 = cont1 * escala / 1000
            If escala = 0 Then
                mensaje(frase15, "A", frase0, respuesta)
                FileClose(numfichmedio)
                progresopun.Value = 0
                procesopun.Text = " "
                Exit Sub
            End If
            ' factorlinea and factorinsert are both set to 100 / 1000 = 0.1.
            factorlinea = 100 / escala
            factorinsert = factorlinea
            ' Rows 1 to 4 of matcod are the layers for the point marker and its three labels:
            ' PUNTO, CODIGO, N_PUNTO and COTA. Each has line type 9 and its own color. Their code
            ' column is empty, so code lookups never match them, yet they always become layers.
            ' Setting totcod = 4 makes the first code row 5.
            matcod(1, 0) = ""
            matcod(1, 1) = "PUNTO"
            matcod(1, 2) = "9"
            matcod(1, 3) = "253"
            matcod(1, 4) = ""
            matcod(2, 0) = ""
            matcod(2, 1) = "CODIGO"
            matcod(2, 2) = "9"
            matcod(2, 3) = "92"
            matcod(2, 4) = ""
            matcod(3, 0) = ""
            matcod(3, 1) = "N_PUNTO"
            matcod(3, 2) = "9"
            matcod(3, 3) = "160"
            matcod(3, 4) = ""
            matcod(4, 0) = ""
            matcod(4, 1) = "COTA"
            matcod(4, 2) = "9"
            matcod(4, 3) = "10"
            matcod(4, 4) = ""
            totcod = 4
            procesopun.Text = frase19
            ' Lists each distinct code body once. extraecuerpocodigo fills cuerpocod from the
            ' point's code, blank bodies are ignored, and the search is linear and ignores case,
            ' jumping to 10 when the body is already known. For bodies 'arb', 'ARB', 'muro' in
            ' that order, matcaches ends as ARB, MURO and numcodigos is 2.
            If Checkcodigos.Checked = True Then
                numcodigos = 0
                For ci1 = 1 To totmedio
                    progresopun.Value = ci1
                    numpunto = " "
                    cuerpocod = " "
                    codigo = Trim(matnomcod(ci1, 1))
                    extraecuerpocodigo(codigo, cuerpocod)
                    If Trim(cuerpocod) = "" Then
                    Else
                        For c = 1 To numcodigos
                            If Trim(UCase(cuerpocod)) = Trim(UCase(matcaches(c))) Then
                                GoTo 10
                            End If
                        Next
                        numcodigos = numcodigos + 1
                        matcaches(numcodigos) = Trim(UCase(cuerpocod))
                    End If
10:
                Next
                progresopun.Minimum = 0
                progresopun.Maximum = numcodigos
                progresopun.Value = 0
                ' For each body in use, records 4 to cuentaenter are read in order, and the first
                ' one whose code matches (ignoring case) adds a row to matcod. A body with no
                ' record adds nothing, so it gets no layer, line type or block. The order of code
                ' rows follows first appearance among the points, not the code file.
                For ci1 = 1 To numcodigos
                    codbuscado = matcaches(ci1)
                    progresopun.Value = ci1
                    For c = 4 To cuentaenter
                        FileGet(numfichmedio, registro, c)
                        titulo1 = registro.tcodigo
                        titulo2 = registro.tcapa
                        titulo3 = registro.ttiplinea
                        titulo4 = registro.tcolor
                        titulo5 = registro.tbloc
                        If Trim(UCase(codbuscado)) = Trim(UCase(titulo1)) Then
                            totcod = totcod + 1
                            matcod(totcod, 0) = Trim(titulo1)
                            matcod(totcod, 1) = Trim(titulo2)
                            matcod(totcod, 2) = Trim(titulo3)
                            matcod(totcod, 3) = Trim(titulo4)
                            matcod(totcod, 4) = Trim(titulo5)
                            Exit For
                        End If
                    Next
20:
                Next
                FileClose(numfichmedio)
            End If
            ' Builds the layer list from every matcod row, the fixed rows included. Each layer is
            ' added once, uppercased, with the color of the first row that names it; a later row
            ' with the same layer and another color keeps that first color. Without codes, this
            ' yields exactly the four fixed layers.
            numcapas = 0
            For ci1 = 1 To totcod
                capa = matcod(ci1, 1)
                colorcapa = matcod(ci1, 3)
                For c = 1 To numcapas
                    If Trim(UCase(capa)) = Trim(UCase(matcapas(c, 1))) Then
                        GoTo 23
                    End If
                Next
                numcapas = numcapas + 1
                matcapas(numcapas, 1) = Trim(UCase(capa))
                matcapas(numcapas, 2) = colorcapa
23:
            Next
            ' Builds the list of distinct block names, uppercased. A name that is empty, blank or
            ' starts with Chr(0) counts as no block. Without codes, cuentablocs stays 0, so no
            ' block record, definition or insert is written.
            If Checkcodigos.Checked = True Then
                cuentablocs = 0
                For ci1 = 1 To totcod
                    blocact = matcod(ci1, 4)
                    If Trim(blocact) = "" Or Len(blocact) = 0 Then
                    Else
                        If Asc(Mid(blocact, 1, 1)) = 0 Then
                            GoTo 26
                        End If
                        For c = 1 To cuentablocs
                            If Trim(UCase(blocact)) = Trim(UCase(matblocs(c))) Then
                                GoTo 26
                            End If
                        Next
                        cuentablocs = cuentablocs + 1
                        matblocs(cuentablocs) = Trim(UCase(blocact))
                    End If
26:
                Next
            End If
            procesopun.Text = frase20
            ' incremento is the running handle number for every record this method writes.
            ' Starting from 400, three layers would take 401 to 403 and two block records 404 and
            ' 405. Each block definition then takes one handle for BLOCK, one per copied entity
            ' and one for ENDBLK.
            incremento = 400
202:
            ' Main copy loop: each pass reads two lines, a group code and its value, and writes
            ' them unchanged at 204 unless a case below handles them. The template must keep this
            ' pairing throughout. The fixed line counts skipped below are all even, so each pass
            ' still begins on a code line.
            Do
                cad1 = LineInput(numfichdxfbase)
                cad2 = LineInput(numfichdxfbase)
                ' After 0/TABLE, the next pair names the table. VPORT, LTYPE, STYLE, VIEW, APPID
                ' and DIMSTYLE are copied as they are, and LAYER and BLOCK_RECORD get generated
                ' records. Any other name falls through to the checks below and is copied at 204.
                If Trim(cad1) = "0" And Trim(cad2) = "TABLE" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    cad1 = LineInput(numfichdxfbase)
                    cad2 = LineInput(numfichdxfbase)
                    If Trim(cad1) = "2" And Trim(cad2) = "VPORT" Then
                        GoTo 204
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "LTYPE" Then
                        GoTo 204
                    End If
                    ' The 36 lines after 2/LAYER are copied verbatim, and the new layer records
                    ' follow them. That places the records at a fixed spot tied to this template's
                    ' layout, so a changed template needs a new count. The rest of the template's
                    ' layer table is then copied by the main loop, and GoTo 206 avoids writing the
                    ' name pair twice.
                    If Trim(cad1) = "2" And Trim(cad2) = "LAYER" Then
                        PrintLine(numfichdxf, cad1)
                        PrintLine(numfichdxf, cad2)
                        For c = 1 To 36
                            cad1 = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, cad1)
                        Next
                        For ci1 = 1 To numcapas
                            incremento = incremento + 1
                            ' recor5 is a String, so each Integer group code assigned to it is
                            ' written as its decimal text. Every layer record gets the next
                            ' handle, fixed flags, line type Continuous, its uppercased name and
                            ' the color from matcapas column 2.
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "LAYER"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "2"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbSymbolTableRecord"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbLayerTableRecord"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 2
                            PrintLine(numfichdxf, recor5)
                            recor5 = matcapas(ci1, 1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 70
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 62
                            PrintLine(numfichdxf, recor5)
                            recor5 = matcapas(ci1, 2)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 6
                            PrintLine(numfichdxf, recor5)
                            recor5 = "Continuous"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 370
                            PrintLine(numfichdxf, recor5)
                            recor5 = "-3"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 390
                            PrintLine(numfichdxf, recor5)
                            recor5 = "F"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1001
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcAecLayerStandard"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1000
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1000
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                        Next
                        GoTo 206
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "STYLE" Then
                        GoTo 204
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "VIEW" Then
                        GoTo 204
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "APPID" Then
                        GoTo 204
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "DIMSTYLE" Then
                        GoTo 204
                    End If
                    ' After the first 56 lines of the BLOCK_RECORD table are copied, each listed
                    ' block is checked for a file named after it in carpetaDXFbloques. Only blocks
                    ' that keep their name get a record, a definition and inserts.
                    If Trim(cad1) = "2" And Trim(cad2) = "BLOCK_RECORD" Then
                        PrintLine(numfichdxf, cad1)
                        PrintLine(numfichdxf, cad2)
                        For c = 1 To 56
                            cad1 = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, cad1)
                        Next
                        For ci1 = 1 To cuentablocs
                            fichbloc = carpetaDXFbloques & "\" & Trim(matblocs(ci1)) & ".dxf"
                            ' Dir returns an empty string when no file matches. With bool_cargador
                            ' set, the block is blanked silently. Otherwise the user is asked:
                            ' answer 6 blanks this block; 7 closes every open file, the output
                            ' included, and ends the run; 8 blanks it and sets bool_cargador. A
                            ' blanked name stays in matblocs as an empty entry that later loops
                            ' skip.
                            texto = Dir(fichbloc, FileAttribute.Normal)
                            If texto = "" And bool_cargador = True Then
                                matblocs(ci1) = ""
                            Else
                                If texto = "" Then
                                    mensaje(frase21 & fichbloc, "ATC", frase0, respuesta)
                                    If respuesta = 6 Then
                                        matblocs(ci1) = ""
                                    End If
                                    If respuesta = 7 Then
                                        FileClose()
                                        Exit Sub
                                    End If
                                    If respuesta = 8 Then
                                        matblocs(ci1) = ""
                                        bool_cargador = True
                                    End If
                                End If
                            End If
150:
                        Next
                        ' Writes one record per kept block, in matblocs order. Each record takes
                        ' the next handle and carries the block's name and fixed extended data.
                        For ci1 = 1 To cuentablocs
                            If matblocs(ci1) <> "" Then
                                incremento = incremento + 1
                                recor5 = 0
                                PrintLine(numfichdxf, recor5)
                                recor5 = "BLOCK_RECORD"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 5
                                PrintLine(numfichdxf, recor5)
                                recor5 = Trim(Str(incremento))
                                PrintLine(numfichdxf, recor5)
                                recor5 = 330
                                PrintLine(numfichdxf, recor5)
                                recor5 = "1"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 100
                                PrintLine(numfichdxf, recor5)
                                recor5 = "AcDbSymbolTableRecord"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 100
                                PrintLine(numfichdxf, recor5)
                                recor5 = "AcDbBlockTableRecord"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 2
                                PrintLine(numfichdxf, recor5)
                                recor5 = matblocs(ci1)
                                PrintLine(numfichdxf, recor5)
                                recor5 = 340
                                PrintLine(numfichdxf, recor5)
                                recor5 = "0"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 102
                                PrintLine(numfichdxf, recor5)
                                recor5 = "{BLKREFS"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 331
                                PrintLine(numfichdxf, recor5)
                                recor5 = "927"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 102
                                PrintLine(numfichdxf, recor5)
                                recor5 = "}"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1001
                                PrintLine(numfichdxf, recor5)
                                recor5 = "ACAD"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1000
                                PrintLine(numfichdxf, recor5)
                                recor5 = "DesignCenter Data"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1002
                                PrintLine(numfichdxf, recor5)
                                recor5 = "{"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1070
                                PrintLine(numfichdxf, recor5)
                                recor5 = "1"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1070
                                PrintLine(numfichdxf, recor5)
                                recor5 = "4"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 1002
                                PrintLine(numfichdxf, recor5)
                                recor5 = "}"
                                PrintLine(numfichdxf, recor5)
                            End If
                        Next
                        GoTo 206
                    End If
                End If
                ' In the BLOCKS section, the first 122 template lines are copied, followed by a
                ' definition for each kept block. Each definition is built from the ENTITIES
                ' section of that block's own DXF file.
                If Trim(cad1) = "2" And Trim(cad2) = "BLOCKS" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    For c = 1 To 122
                        cad1 = LineInput(numfichdxfbase)
                        PrintLine(numfichdxf, cad1)
                    Next
                    For ci1 = 1 To cuentablocs
                        If matblocs(ci1) <> "" Then
                            incremento = incremento + 1
                            ' The BLOCK header puts the block on layer 0, names it in groups 2 and
                            ' 3, and sets its base point to 0,0,0. Inserts therefore place the
                            ' block's own origin at the survey point.
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "BLOCK"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "111"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbEntity"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 8
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbBlockBegin"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 2
                            PrintLine(numfichdxf, recor5)
                            recor5 = matblocs(ci1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 70
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 10
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 20
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 30
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 3
                            PrintLine(numfichdxf, recor5)
                            recor5 = matblocs(ci1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                            ' Setting fich = 4 means a missing block file is reported with its
                            ' path in the handler. The earlier Dir check normally removes such
                            ' blocks before this point.
                            fichbloc = carpetaDXFbloques & "\" & Trim(matblocs(ci1)) & ".dxf"
                            numfichbloc = FreeFile()
                            fich = 4
                            FileOpen(numfichbloc, fichbloc, OpenMode.Input)
                            ' Pairs of the block file are read and discarded up to its 2/ENTITIES
                            ' pair. Only that section's content is copied into the definition.
                            Do
                                cad1 = LineInput(numfichbloc)
                                cad1 = Trim(cad1)
                                cad2 = LineInput(numfichbloc)
                                cad2 = Trim(cad2)
                                If cad1 = "2" And cad2 = "ENTITIES" Then
                                    entidad = ""
                                    ' entidad holds the type of the current entity, taken from the
                                    ' latest group 0 pair. For TEXT entities, groups 71, 72, 11,
                                    ' 21 and 31 are dropped. Every group 5 value is replaced by
                                    ' the next incremento, so the block file's own handles are not
                                    ' carried over: 0/TEXT, 5/1F, 72/1 is written as 0/TEXT and 5
                                    ' with the new handle, without the 72 pair.
                                    Do
                                        cad1 = LineInput(numfichbloc)
                                        cad1 = Trim(cad1)
                                        cad2 = LineInput(numfichbloc)
                                        cad2 = Trim(cad2)
                                        If Trim(cad1) = "0" Then
                                            entidad = Trim(cad2)
                                        End If
                                        If entidad = "TEXT" And (Trim(cad1) = "71" Or Trim(cad1) = "72" Or Trim(cad1) = "11" Or Trim(cad1) = "21" Or Trim(cad1) = "31") Then
                                        Else
                                            If Trim(cad1) = "5" Then
                                                incremento = incremento + 1
                                                cad2 = Trim(Str(incremento))
                                            End If
                                            ' The pair whose value is ENDSEC ends the copy and is
                                            ' not written; jumping to 210 leaves both loops. If
                                            ' the file ends first, both EOF tests end the loops,
                                            ' and the block is still closed normally.
                                            If cad2 <> "ENDSEC" Then
                                                PrintLine(numfichdxf, cad1)
                                                PrintLine(numfichdxf, cad2)
                                            Else
                                                GoTo 210
                                            End If
                                        End If
208:
                                    Loop Until EOF(numfichbloc)
                                End If
                            Loop Until EOF(numfichbloc)
210:
                            ' ENDBLK closes the definition on layer 0 and takes one more handle.
                            FileClose(numfichbloc)
                            incremento = incremento + 1
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "ENDBLK"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "111"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbEntity"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 8
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbBlockEnd"
                            PrintLine(numfichdxf, recor5)
                        End If
                    Next
                    GoTo 206
                End If
                ' For every point, the ENTITIES section receives a point marker and three labels.
                ' With codes on, the polylines and then the block inserts follow. The template's
                ' own entity pairs are copied afterwards by the main loop.
                If Trim(cad1) = "2" And Trim(cad2) = "ENTITIES" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0
                    ' incremento moves up to 600 for the entities section unless the table and
                    ' block count has already gone past it.
                    If incremento < 600 Then incremento = 600
                    ' tama, the text height, comes from Str(s). Str always writes a period as the
                    ' decimal separator, whatever the regional settings, as do the Str calls on
                    ' the coordinates below.
                    tama = Str(s)
90:
                    For ci1 = 1 To totmedio
                        progresopun.Value = ci1
                        numpunto = " "
                        codigo = " "
                        numpunto = Trim(matnomcod(ci1, 0))
                        codigo = Trim(matnomcod(ci1, 1))
                        xpun = matvalxyz(ci1, 0)
                        ypun = matvalxyz(ci1, 1)
                        zpun = matvalxyz(ci1, 2)
                        zreal = zpun
                        ' Elevation text keeps 2 decimals when decideci is 2, otherwise 3.
                        ' Math.Round rounds halves to even by default, and Format pads with zeros.
                        ' For example, z = 1.125 gives 1.12 and '1.12', while z = 12.5 gives
                        ' '12.50' with 2 decimals and '12.500' with 3.
                        If decideci = 2 Then
                            cotared = Math.Round(zpun, 2)
                        Else
                            cotared = Math.Round(zpun, 3)
                        End If
                        If decideci = 2 Then
                            cotatexto = Format(cotared, "0.00")
                        Else
                            cotatexto = Format(cotared, "0.000")
                        End If
                        rutpunto(cotatexto)
                        numtexto = " " & numpunto
                        ' Each of the four items is placed through rutescalar, which takes the
                        ' point plus an offset and returns xx1, yy1 and zz1 for Str. With cont1 =
                        ' 0.5, the y positions are: marker at y, code label at y − 1.1, elevation
                        ' at y + 0.25, and point number at y − 0.5. x and z are never offset.
                        rutescalar(escala, xpun, ypun, zreal, xx1, yy1, zz1)
                        cap = "PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        punto_punto_2000(cap, xx1p, yy1p, zz1p)
                        rutescalar(escala, xpun, ypun - 2.2 * cont1, zreal, xx1, yy1, zz1)
                        texto = " " & codigo
                        cap = "CODIGO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
                        rutescalar(escala, xpun, ypun + cont1 / 2, zreal, xx1, yy1, zz1)
                        texto = cotatexto
                        cap = "COTA"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
                        rutescalar(escala, xpun, ypun - cont1, zreal, xx1, yy1, zz1)
                        texto = numtexto
                        cap = "N_PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, tama)
100:
                    Next
                    ' A point whose code tail equals cam1 opens a polyline with its code body. A
                    ' point whose tail equals cam2 closes every still-open polyline with the same
                    ' body. For example, if point 3 has tail cam1 and body B, and point 7 has tail
                    ' cam2 and body B, the row is start 3, end 7, body B, and its vertices are the
                    ' points from 3 to 7 whose body is B.
                    If Checkcodigos.Checked = True Then
                        progresopun.Minimum = 0
                        progresopun.Maximum = totmedio
                        progresopun.Value = 0
                        numpolis = 0
                        ReDim matpolis(totmedio, 2)
                        For ci1 = 1 To totmedio
                            progresopun.Value = ci1
                            numpunto = ""
                            cuerpocod = ""
                            colacod = ""
                            numpunto = Trim(matnomcod(ci1, 0))
                            codigo = Trim(matnomcod(ci1, 1))
                            extraecolacodigo(codigo, colacod)
                            extraecuerpocodigo(codigo, cuerpocod)
                            If Trim(UCase(colacod)) = Trim(UCase(cam1)) Then
                                numpolis = numpolis + 1
                                matpolis(numpolis, 0) = Str(ci1)
                                matpolis(numpolis, 1) = Str(0)
                                matpolis(numpolis, 2) = cuerpocod
                            End If
                            If Trim(UCase(colacod)) = Trim(UCase(cam2)) Then
                                ' matpolis has one row per point, enough for every polyline.
                                For d = 1 To numpolis
                                    ' The body comparison here is exact, case included, and an end
                                    ' index of 0 marks a polyline that is still open. If no
                                    ' closing point follows, the end stays 0.
                                    If matpolis(d, 2) = cuerpocod And Val(matpolis(d, 1)) = 0 Then
                                        matpolis(d, 1) = Str(ci1)
                                    End If
                                Next
                            End If
                        Next
                        ' Each polyline's style comes from the first matcod row whose code equals
                        ' the body, ignoring case: layer, line type and color. The line type
                        ' passes through decodifica_tipolinea. With no such row, all three stay
                        ' empty.
                        For c = 1 To numpolis
                            inipol = CInt(Val(matpolis(c, 0)))
                            finpol = CInt(Val(matpolis(c, 1)))
                            cuerpocod = matpolis(c, 2)
                            titulo2 = ""
                            titulo3 = ""
                            titulo4 = ""
                            For i = 1 To totcod
                                If Trim(UCase(matcod(i, 0))) = Trim(UCase(cuerpocod)) Then
                                    titulo2 = Trim(UCase(matcod(i, 1)))
                                    titulo3 = Trim(UCase(matcod(i, 2)))
                                    titulo4 = Trim(UCase(matcod(i, 3)))
                                    decodifica_tipolinea(titulo3)
                                    Exit For
                                End If
                            Next
122:
                            ' numvertices counts the points between start and end whose body
                            ' matches, because the 2D header needs the count before the vertices.
                            ' A polyline whose end stayed 0 has an empty range, so only its header
                            ' (and, in 3D, its end) is written.
                            numvertices = 0
                            For d = inipol To finpol
                                cuerpo3 = ""
                                codigo = Trim(matnomcod(d, 1))
                                extraecuerpocodigo(codigo, cuerpo3)
                                If Trim(UCase(cuerpo3)) = Trim(UCase(cuerpocod)) Then
                                    numvertices = numvertices + 1
                                End If
                            Next
                            ' dimen2 writes a 2D polyline header with layer, line type, color and
                            ' vertex count, then one VERTICES_2D_POLILINEA call per vertex with x
                            ' and y only. dimen3 starts with INICIO_POLILINEA and calls
                            ' RUT_VERTICE with z as well, and it must be closed by FINAL_POLILINEA
                            ' after the last vertex.
                            If dimen2.Checked = True Then
                                INICIO_2D_POLILINEA(titulo2, titulo3, titulo4, numvertices)
                            End If
                            If dimen3.Checked = True Then
                                INICIO_POLILINEA(titulo2)
                            End If
                            coorx = ""
                            coory = ""
                            cotaz = ""
                            ' Points in the range with another body are skipped, so other features
                            ' coded between start and end do not join this line. escalar takes
                            ' xx1e, yy1e and zz1e, and the code then reads xx1, yy1 and zz1.
                            For i = inipol To finpol
                                numpunto2 = matnomcod(i, 0)
                                codigo2 = matnomcod(i, 1)
                                xver = matvalxyz(i, 0)
                                yver = matvalxyz(i, 1)
                                zver = matvalxyz(i, 2)
                                cuerpo2 = ""
                                extraecuerpocodigo(codigo2, cuerpo2)
                                If Trim(UCase(cuerpo2)) = Trim(UCase(cuerpocod)) Then
                                    xx1e = xver
                                    yy1e = yver
                                    zz1e = zver
                                    escalar()
                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    If dimen2.Checked = True Then
                                        VERTICES_2D_POLILINEA(xx1p, yy1p)
                                    End If
                                    If dimen3.Checked = True Then
                                        RUT_VERTICE(xx1p, yy1p, zz1p, titulo2)
                                    End If
                                End If
124:
                            Next
                            If dimen3.Checked = True Then
                                FINAL_POLILINEA()
                            End If
                        Next
                    End If
126:
                    ' Each point is compared with every code row. A row whose code equals the
                    ' point's whole code, both non-blank and ignoring case, supplies the layer and
                    ' block for an insert at the scaled point. The four fixed rows have no code,
                    ' so they never insert.
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0
                    For ci1 = 1 To totmedio
                        progresopun.Value = ci1
                        numpunto = " "
                        codigo = " "
                        numpunto = Trim(matnomcod(ci1, 0))
                        codigo = Trim(matnomcod(ci1, 1))
                        xpun = matvalxyz(ci1, 0)
                        ypun = matvalxyz(ci1, 1)
                        zpun = matvalxyz(ci1, 2)
                        zreal = zpun
                        For c = 1 To totcod
                            If Not Trim(matcod(c, 0)) = "" And Not Trim(codigo) = "" And Trim(UCase(matcod(c, 0))) = Trim(UCase(codigo)) Then
                                capa = matcod(c, 1)
                                bloque = matcod(c, 4)
                                ' The block must be non-blank, must not start with Chr(0), and
                                ' must still be in matblocs under its uppercased name. IndexOf
                                ' returns -1 when the name is absent and index 0 is never filled,
                                ' so > 0 means found. Blocks blanked in the BLOCK_RECORD step
                                ' therefore get no insert.
                                If Trim(bloque) <> "" AndAlso Asc(Mid(bloque, 1, 1)) <> 0 AndAlso Array.IndexOf(matblocs, Trim(UCase(bloque))) > 0 Then
                                    xa1 = xpun
                                    ya1 = ypun
                                    zesca1 = zpun
                                    xx1e = xa1
                                    yy1e = ya1
                                    zz1e = zesca1
                                    escalar()
                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    cap = capa
                                    inserta_bloque(cap, bloque, xx1p, yy1p, zz1p)
                                End If
                            End If
                        Next
                    Next
                    GoTo 206
                End If
204:
                PrintLine(numfichdxf, cad1)
                PrintLine(numfichdxf, cad2)
206:
            Loop Until EOF(numfichdxfbase)
            ' Only the template and output files are closed here. With codes on, the code file and
            ' the intermediate file were already closed in the code steps.
            FileClose(numfichdxfbase)
            FileClose(numfichdxf)
            procesopun.Text = frase22
            mensaje(frase16, "A", frase0, respuesta)
            Exit Sub
        End If

        ' The 2010 branch repeats the same steps on DXFBASE.dxf, using the drawing helpers without
        ' the _2000 suffix. Its differences are noted where they occur.
        If opcion2010 = True Then
            cadena = direccionbase & "\DXFBASE.dxf"
            If Checkcodigos.Checked = True And Trim(nomcodtot) = "" Then
                mensaje(frase17, "A", frase0, respuesta)
                Exit Sub
            End If
            ' Here a blank block folder ends the run with a message. There is no prompt, and
            ' bool_cargador is never raised in this branch.
            If Checkcodigos.Checked = True And Trim(carpetablocs.Text) = "" Then
                mensaje(frase26, "A", frase0, respuesta)
                Exit Sub
            End If
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 48)
            cam1 = UCase(Trim(regconfig.cs1))
            cam2 = UCase(Trim(regconfig.cs2))
            FileClose(numfichconfig)
            fich = 0
            numfichdxfbase = FreeFile()
            fich = 2
            FileOpen(numfichdxfbase, cadena, OpenMode.Input)
            numfichdxf = FreeFile()
            FileOpen(numfichdxf, nomgentot, OpenMode.Output)
            If Checkcodigos.Checked = True Then
                numfichcod = FreeFile()
                fich = 3
                FileOpen(numfichcod, nomcodtot, OpenMode.Input)
                longreg = Len(registro)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.cod", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
                cuentaenter = 3
                Do
                    recor5 = LineInput(numfichcod)
                    contalinea = contalinea + 1
                    If contalinea = 1 Or contalinea = 2 Then
                    Else
                        lonli3 = Len(recor5)
                        carac = 1
                        contadored = 0
                        variable3 = ""
41024:
                        x1 = Mid(recor5, carac, 1)
                        ascii1 = Asc(x1)
                        ' This tokenizer also splits on spaces: space, comma and every character
                        ' below 33 are separators. So 'ARB VEG 9 3 ARBOL' fills slots 1 to 5, and
                        ' no token can hold a space, which is why sustituye_espacios is not called
                        ' below. Runs of separators still collapse into one.
                        If x1 = " " Or x1 = "," Or ascii1 < 33 Then
                            carac = carac + 1
                            If carac > lonli3 Then
                                GoTo 41034
                            Else
                                GoTo 41024
                            End If
                        End If
                        contadored = contadored + 1
41030:
                        x1 = Mid(recor5, carac, 1)
                        ascii1 = Asc(x1)
                        If x1 = " " Or x1 = "," Or ascii1 < 33 Then
                            variable3 = ""
                            GoTo 41024
                        End If
                        variable3 = variable3 + x1
                        matvaldxf(contadored) = variable3
                        carac = carac + 1
                        If carac > lonli3 Then
                            GoTo 41034
                        Else
                            GoTo 41030
                        End If
41034:
                        titulo1 = ""
                        titulo2 = ""
                        titulo3 = ""
                        titulo4 = ""
                        titulo5 = ""
                        For c = 1 To 5
                            rutpunto(matvaldxf(c))
                        Next
                        titulo1 = ""
                        titulo2 = ""
                        titulo3 = ""
                        titulo4 = ""
                        titulo5 = ""
                        titulo1 = Trim(matvaldxf(1))
                        titulo2 = Trim(matvaldxf(2))
                        titulo3 = Trim(matvaldxf(3))
                        titulo4 = Trim(matvaldxf(4))
                        titulo5 = Trim(matvaldxf(5))
                        cuentaenter = cuentaenter + 1
                        registro.tcodigo = titulo1
                        registro.tcapa = titulo2
                        registro.ttiplinea = titulo3
                        registro.tcolor = titulo4
                        registro.tbloc = titulo5
                        FilePut(numfichmedio, registro, cuentaenter)
                        For c = 1 To 10
                            matvaldxf(c) = ""
                        Next
                    End If
40044:
                Loop Until EOF(numfichcod)
                FileClose(numfichcod)
            End If
            progresopun.Minimum = 0
            progresopun.Maximum = totmedio
            progresopun.Value = 0
            If deci2.Checked = True Then
                decideci = 2
            End If
            If deci3.Checked = True Then
                decideci = 3
            End If
            If dimen2.Checked = True Then
                dimensio = 2
            End If
            If dimen3.Checked = True Then
                dimensio = 3
            End If
            s = Val(Texttamaño.Text)
            escala = 1000
            cont1 = s
            cont1 = cont1 * escala / 1000
            If escala = 0 Then
                mensaje(frase15, "A", frase0, respuesta)
                FileClose(numfichmedio)
                progresopun.Value = 0
                procesopun.Text = " "
                Exit Sub
            End If
            factorlinea = 100 / escala
            factorinsert = factorlinea
            matcod(1, 0) = ""
            matcod(1, 1) = "PUNTO"
            matcod(1, 2) = "9"
            matcod(1, 3) = "253"
            matcod(1, 4) = ""
            matcod(2, 0) = ""
            matcod(2, 1) = "CODIGO"
            matcod(2, 2) = "9"
            matcod(2, 3) = "92"
            matcod(2, 4) = ""
            matcod(3, 0) = ""
            matcod(3, 1) = "N_PUNTO"
            matcod(3, 2) = "9"
            matcod(3, 3) = "160"
            matcod(3, 4) = ""
            matcod(4, 0) = ""
            matcod(4, 1) = "COTA"
            matcod(4, 2) = "9"
            matcod(4, 3) = "10"
            matcod(4, 4) = ""
            totcod = 4
            procesopun.Text = frase19
            If Checkcodigos.Checked = True Then
                numcodigos = 0
                For ci1 = 1 To totmedio
                    progresopun.Value = ci1
                    numpunto = " "
                    cuerpocod = " "
                    codigo = Trim(matnomcod(ci1, 1))
                    extraecuerpocodigo(codigo, cuerpocod)
                    If Trim(cuerpocod) = "" Then
                    Else
                        For c = 1 To numcodigos
                            If Trim(UCase(cuerpocod)) = Trim(UCase(matcaches(c))) Then
                                GoTo 40010
                            End If
                        Next
                        numcodigos = numcodigos + 1
                        matcaches(numcodigos) = Trim(UCase(cuerpocod))
                    End If
40010:
                Next
                progresopun.Minimum = 0
                progresopun.Maximum = numcodigos
                progresopun.Value = 0
                For ci1 = 1 To numcodigos
                    codbuscado = matcaches(ci1)
                    progresopun.Value = ci1
                    For c = 4 To cuentaenter
                        FileGet(numfichmedio, registro, c)
                        titulo1 = registro.tcodigo
                        titulo2 = registro.tcapa
                        titulo3 = registro.ttiplinea
                        titulo4 = registro.tcolor
                        titulo5 = registro.tbloc
                        If Trim(UCase(codbuscado)) = Trim(UCase(titulo1)) Then
                            totcod = totcod + 1
                            matcod(totcod, 0) = Trim(titulo1)
                            matcod(totcod, 1) = Trim(titulo2)
                            matcod(totcod, 2) = Trim(titulo3)
                            matcod(totcod, 3) = Trim(titulo4)
                            matcod(totcod, 4) = Trim(titulo5)
                            Exit For
                        End If
                    Next
40020:
                Next
                FileClose(numfichmedio)
            End If
            numcapas = 0
            For ci1 = 1 To totcod
                capa = matcod(ci1, 1)
                colorcapa = matcod(ci1, 3)
                For c = 1 To numcapas
                    If Trim(UCase(capa)) = Trim(UCase(matcapas(c, 1))) Then
                        GoTo 40023
                    End If
                Next
                numcapas = numcapas + 1
                matcapas(numcapas, 1) = Trim(UCase(capa))
                matcapas(numcapas, 2) = colorcapa
40023:
            Next
            If Checkcodigos.Checked = True Then
                cuentablocs = 0
                For ci1 = 1 To totcod
                    blocact = matcod(ci1, 4)
                    If Trim(blocact) = "" Or Len(blocact) = 0 Then
                    Else
                        If Asc(Mid(blocact, 1, 1)) = 0 Then
                            GoTo 40026
                        End If
                        For c = 1 To cuentablocs
                            If Trim(UCase(blocact)) = Trim(UCase(matblocs(c))) Then
                                GoTo 40026
                            End If
                        Next
                        cuentablocs = cuentablocs + 1
                        matblocs(cuentablocs) = Trim(UCase(blocact))
                    End If
40026:
                Next
            End If
            procesopun.Text = frase20
            incremento = 400
            ' The template is copied pair by pair in the same way as in the 2000 branch, but with
            ' the skip counts that suit this template's layout.
            Do
                cad1 = LineInput(numfichdxfbase)
                cad2 = LineInput(numfichdxfbase)
                If Trim(cad1) = "0" And Trim(cad2) = "TABLE" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    cad1 = LineInput(numfichdxfbase)
                    cad2 = LineInput(numfichdxfbase)
                    If Trim(cad1) = "2" And Trim(cad2) = "VPORT" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "LTYPE" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "LAYER" Then
                        PrintLine(numfichdxf, cad1)
                        PrintLine(numfichdxf, cad2)
                        ' This template needs 38 lines copied after 2/LAYER before the new layers
                        ' go in. Each layer record below also carries an extra pair with group
                        ' code 347.
                        For c = 1 To 38
                            cad1 = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, cad1)
                        Next
                        For ci1 = 1 To numcapas
                            incremento = incremento + 1
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "LAYER"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "2"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbSymbolTableRecord"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbLayerTableRecord"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 2
                            PrintLine(numfichdxf, recor5)
                            recor5 = matcapas(ci1, 1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 70
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 62
                            PrintLine(numfichdxf, recor5)
                            recor5 = matcapas(ci1, 2)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 6
                            PrintLine(numfichdxf, recor5)
                            recor5 = "Continuous"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 370
                            PrintLine(numfichdxf, recor5)
                            recor5 = "-3"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 390
                            PrintLine(numfichdxf, recor5)
                            recor5 = "F"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 347
                            PrintLine(numfichdxf, recor5)
                            recor5 = "EE"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1001
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcAecLayerStandard"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1000
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1000
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                        Next
                        GoTo 6990
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "STYLE" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "VIEW" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "APPID" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "DIMSTYLE" Then
                        GoTo 6988
                    End If
                    If Trim(cad1) = "2" And Trim(cad2) = "BLOCK_RECORD" Then
                        PrintLine(numfichdxf, cad1)
                        PrintLine(numfichdxf, cad2)
                        ' 74 lines of this template's BLOCK_RECORD table are copied before the new
                        ' records. A missing block file is reported with its path and blanked, and
                        ' the run continues without asking.
                        For c = 1 To 74
                            cad1 = LineInput(numfichdxfbase)
                            PrintLine(numfichdxf, cad1)
                        Next
                        For ci1 = 1 To cuentablocs
                            fichbloc = carpetaDXFbloques & "\" & Trim(matblocs(ci1)) & ".dxf"
                            texto = Dir(fichbloc, FileAttribute.Normal)
                            If texto = "" Then
                                mensaje(frase21 & fichbloc, "A", frase0, respuesta)
                                matblocs(ci1) = ""
                            End If
                        Next
                        For ci1 = 1 To cuentablocs
                            If matblocs(ci1) <> "" Then
                                ' These records carry groups 70, 280 and 281 with fixed values, in
                                ' place of the extended data written by the 2000 branch.
                                incremento = incremento + 1
                                recor5 = 0
                                PrintLine(numfichdxf, recor5)
                                recor5 = "BLOCK_RECORD"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 5
                                PrintLine(numfichdxf, recor5)
                                recor5 = Trim(Str(incremento))
                                PrintLine(numfichdxf, recor5)
                                recor5 = 330
                                PrintLine(numfichdxf, recor5)
                                recor5 = "1"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 100
                                PrintLine(numfichdxf, recor5)
                                recor5 = "AcDbSymbolTableRecord"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 100
                                PrintLine(numfichdxf, recor5)
                                recor5 = "AcDbBlockTableRecord"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 2
                                PrintLine(numfichdxf, recor5)
                                recor5 = matblocs(ci1)
                                PrintLine(numfichdxf, recor5)
                                recor5 = 340
                                PrintLine(numfichdxf, recor5)
                                recor5 = "0"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 70
                                PrintLine(numfichdxf, recor5)
                                recor5 = "4"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 280
                                PrintLine(numfichdxf, recor5)
                                recor5 = "1"
                                PrintLine(numfichdxf, recor5)
                                recor5 = 281
                                PrintLine(numfichdxf, recor5)
                                recor5 = "0"
                                PrintLine(numfichdxf, recor5)
                            End If
                        Next
                        GoTo 6990
                    End If
                End If
                If Trim(cad1) = "2" And Trim(cad2) = "BLOCKS" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    ' Block definitions are built the same way as in the 2000 branch, with the
                    ' same 122-line skip, the same removal of TEXT groups and the same renumbering
                    ' of handles.
                    For c = 1 To 122
                        cad1 = LineInput(numfichdxfbase)
                        PrintLine(numfichdxf, cad1)
                    Next
                    For ci1 = 1 To cuentablocs
                        If matblocs(ci1) <> "" Then
                            incremento = incremento + 1
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "BLOCK"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "111"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbEntity"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 8
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbBlockBegin"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 2
                            PrintLine(numfichdxf, recor5)
                            recor5 = matblocs(ci1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 70
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 10
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 20
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 30
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0.0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 3
                            PrintLine(numfichdxf, recor5)
                            recor5 = matblocs(ci1)
                            PrintLine(numfichdxf, recor5)
                            recor5 = 1
                            PrintLine(numfichdxf, recor5)
                            recor5 = ""
                            PrintLine(numfichdxf, recor5)
                            fichbloc = carpetaDXFbloques & "\" & Trim(matblocs(ci1)) & ".dxf"
                            numfichbloc = FreeFile()
                            fich = 4
                            FileOpen(numfichbloc, fichbloc, OpenMode.Input)
                            Do
                                cad1 = LineInput(numfichbloc)
                                cad1 = Trim(cad1)
                                cad2 = LineInput(numfichbloc)
                                cad2 = Trim(cad2)
                                If cad1 = "2" And cad2 = "ENTITIES" Then
                                    entidad = ""
                                    Do
                                        cad1 = LineInput(numfichbloc)
                                        cad1 = Trim(cad1)
                                        cad2 = LineInput(numfichbloc)
                                        cad2 = Trim(cad2)
                                        If Trim(cad1) = "0" Then
                                            entidad = Trim(cad2)
                                        End If
                                        If entidad = "TEXT" And (Trim(cad1) = "71" Or Trim(cad1) = "72" Or Trim(cad1) = "11" Or Trim(cad1) = "21" Or Trim(cad1) = "31") Then
                                        Else
                                            If Trim(cad1) = "5" Then
                                                incremento = incremento + 1
                                                cad2 = Trim(Str(incremento))
                                            End If
                                            If cad2 <> "ENDSEC" Then
                                                PrintLine(numfichdxf, cad1)
                                                PrintLine(numfichdxf, cad2)
                                            Else
                                                GoTo 6994
                                            End If
                                        End If
6992:
                                    Loop Until EOF(numfichbloc)
                                End If
                            Loop Until EOF(numfichbloc)
6994:
                            FileClose(numfichbloc)
                            incremento = incremento + 1
                            recor5 = 0
                            PrintLine(numfichdxf, recor5)
                            recor5 = "ENDBLK"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 5
                            PrintLine(numfichdxf, recor5)
                            recor5 = Trim(Str(incremento))
                            PrintLine(numfichdxf, recor5)
                            recor5 = 330
                            PrintLine(numfichdxf, recor5)
                            recor5 = "111"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbEntity"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 8
                            PrintLine(numfichdxf, recor5)
                            recor5 = "0"
                            PrintLine(numfichdxf, recor5)
                            recor5 = 100
                            PrintLine(numfichdxf, recor5)
                            recor5 = "AcDbBlockEnd"
                            PrintLine(numfichdxf, recor5)
                        End If
                    Next
                    GoTo 6990
                End If
                If Trim(cad1) = "2" And Trim(cad2) = "ENTITIES" Then
                    PrintLine(numfichdxf, cad1)
                    PrintLine(numfichdxf, cad2)
                    ' Here incremento is set to 600 outright, whatever number the tables and block
                    ' definitions reached.
                    incremento = 600
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0
                    For ci1 = 1 To totmedio
                        progresopun.Value = ci1
                        numpunto = " "
                        codigo = " "
                        numpunto = Trim(matnomcod(ci1, 0))
                        codigo = Trim(matnomcod(ci1, 1))
                        xpun = matvalxyz(ci1, 0)
                        ypun = matvalxyz(ci1, 1)
                        zpun = matvalxyz(ci1, 2)
                        zreal = zpun
                        If decideci = 2 Then
                            cotared = Math.Round(zpun, 2)
                        Else
                            cotared = Math.Round(zpun, 3)
                        End If
                        If decideci = 2 Then
                            cotatexto = Format(cotared, "0.00")
                        Else
                            cotatexto = Format(cotared, "0.000")
                        End If
                        rutpunto(cotatexto)
                        ' Placement repeats the 2000 offsets, but through escalar. Each item sets
                        ' xx1e, yy1e and zz1e before the call and reads xx1, yy1 and zz1 after it.
                        ' The point number with a leading space becomes the N_PUNTO label.
                        tama = Str(s)
                        numtexto = " " & numpunto
                        xa1 = xpun
                        ya1 = ypun
                        xx1e = xa1
                        yy1e = ya1
                        zz1e = zreal
                        escalar()
                        cap = "PUNTO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        punto_punto(cap, xx1p, yy1p, zz1p)
                        xx1e = xa1
                        yy1e = ya1 - 2.2 * cont1
                        zz1e = zreal
                        escalar()
                        texto = " " & codigo
                        cap = "CODIGO"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto(cap, texto, xx1p, yy1p, zz1p, tama)
                        xx1e = xa1
                        yy1e = ya1 + cont1 / 2
                        zz1e = zreal
                        escalar()
                        texto = cotatexto
                        cap = "COTA"
                        xx1p = Str(xx1)
                        yy1p = Str(yy1)
                        zz1p = Str(zz1)
                        rutina_texto(cap, texto, xx1p, yy1p, zz1p, tama)
                        xx1e = xa1
                        yy1e = ya1 - cont1
                        zz1e = zreal
                        escalar()
                        texto = numtexto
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
                        numpolis = 0
                        ' Polylines are opened by cam1 tails and closed by cam2 tails with
                        ' matching bodies, the same way as in the 2000 branch.
                        For ci1 = 1 To totmedio
                            progresopun.Value = ci1
                            numpunto = ""
                            cuerpocod = ""
                            colacod = ""
                            numpunto = Trim(matnomcod(ci1, 0))
                            codigo = Trim(matnomcod(ci1, 1))
                            extraecolacodigo(codigo, colacod)
                            extraecuerpocodigo(codigo, cuerpocod)
                            If Trim(UCase(colacod)) = Trim(UCase(cam1)) Then
                                numpolis = numpolis + 1
                                matpolis(numpolis, 0) = Str(ci1)
                                matpolis(numpolis, 1) = Str(0)
                                matpolis(numpolis, 2) = cuerpocod
                            End If
                            If Trim(UCase(colacod)) = Trim(UCase(cam2)) Then
                                For d = 1 To numpolis
                                    If matpolis(d, 2) = cuerpocod And Val(matpolis(d, 1)) = 0 Then
                                        matpolis(d, 1) = Str(ci1)
                                    End If
                                Next
                            End If
                        Next
                        For c = 1 To numpolis
                            inipol = CInt(Val(matpolis(c, 0)))
                            finpol = CInt(Val(matpolis(c, 1)))
                            cuerpocod = matpolis(c, 2)
                            titulo2 = ""
                            titulo3 = ""
                            titulo4 = ""
                            For i = 1 To totcod
                                If Trim(UCase(matcod(i, 0))) = Trim(UCase(cuerpocod)) Then
                                    titulo2 = Trim(UCase(matcod(i, 1)))
                                    titulo3 = Trim(UCase(matcod(i, 2)))
                                    titulo4 = Trim(UCase(matcod(i, 3)))
                                    decodifica_tipolinea(titulo3)
                                    Exit For
                                End If
                            Next
6906:
                            ' In this branch every polyline is written in 2D with a vertex count,
                            ' whatever the dimension buttons say, and no closing call follows the
                            ' vertices.
                            numvertices = 0
                            For d = inipol To finpol
                                cuerpo3 = ""
                                codigo = Trim(matnomcod(d, 1))
                                extraecuerpocodigo(codigo, cuerpo3)
                                If Trim(cuerpo3) = Trim(cuerpocod) Then
                                    numvertices = numvertices + 1
                                End If
                            Next
                            INICIO_2D_POLILINEA(titulo2, titulo3, titulo4, numvertices)
                            coorx = ""
                            coory = ""
                            cotaz = ""
                            For i = inipol To finpol
                                numpunto2 = matnomcod(i, 0)
                                codigo2 = matnomcod(i, 1)
                                xver = matvalxyz(i, 0)
                                yver = matvalxyz(i, 1)
                                zver = matvalxyz(i, 2)
                                cuerpo2 = ""
                                extraecuerpocodigo(codigo2, cuerpo2)
                                If Trim(UCase(cuerpo2)) = Trim(UCase(cuerpocod)) Then
                                    xx1e = xver
                                    yy1e = yver
                                    zz1e = zver
                                    escalar()
                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    VERTICES_2D_POLILINEA(xx1p, yy1p)
                                End If
                            Next
                        Next
                    End If
                    progresopun.Minimum = 0
                    progresopun.Maximum = totmedio
                    progresopun.Value = 0
                    For ci1 = 1 To totmedio
                        progresopun.Value = ci1
                        numpunto = " "
                        codigo = " "
                        numpunto = Trim(matnomcod(ci1, 0))
                        codigo = Trim(matnomcod(ci1, 1))
                        xpun = matvalxyz(ci1, 0)
                        ypun = matvalxyz(ci1, 1)
                        zpun = matvalxyz(ci1, 2)
                        zreal = zpun
                        ' Inserts go to every row whose code equals the point's code. The only
                        ' test on the block here is that its first character is not Chr(0); the
                        ' name is not looked up in matblocs.
                        For c = 1 To totcod
                            If Not Trim(matcod(c, 0)) = "" And Not Trim(codigo) = "" And Trim(UCase(matcod(c, 0))) = Trim(UCase(codigo)) Then
                                capa = matcod(c, 1)
                                bloque = matcod(c, 4)
                                If Asc(Mid(bloque, 1, 1)) <> 0 Then
                                    xa1 = xpun
                                    ya1 = ypun
                                    zesca1 = zpun
                                    xx1e = xa1
                                    yy1e = ya1
                                    zz1e = zesca1
                                    escalar()
                                    xx1p = Str(xx1)
                                    yy1p = Str(yy1)
                                    zz1p = Str(zz1)
                                    cap = capa
                                    inserta_bloque(cap, bloque, xx1p, yy1p, zz1p)
                                End If
                            End If
                        Next
                    Next
                    GoTo 6990
                End If
6988:
                PrintLine(numfichdxf, cad1)
                PrintLine(numfichdxf, cad2)
6990:
            Loop Until EOF(numfichdxfbase)
            ' Closing both files and showing the completion messages ends the run. Errors instead
            ' go to the handler at 5000 below.
            FileClose(numfichdxfbase)
            FileClose(numfichdxf)
            procesopun.Text = frase22
            mensaje(frase16, "A", frase0, respuesta)
            Exit Sub
        End If

5000:
        ' Only error 53 gets a message. fich, as last set, tells which file was being opened: 2
        ' the template, 3 the code file, 4 a block file. Other errors show their description and
        ' close all files too.
        ci = Err.Number
        If ci = 53 And fich = 2 Then
            mensaje(frase23 & direccionbase, "A", frase0, respuesta)
            FileClose()
            Exit Sub
        End If
        If ci = 53 And fich = 3 Then
            mensaje(frase24, "A", frase0, respuesta)
            FileClose()
            Exit Sub
        End If
        If ci = 53 And fich = 4 Then
            mensaje(frase21 & fichbloc, "A", frase0, respuesta)
            FileClose()
            Exit Sub
        End If
        mensaje(Err.Description, "A", frase0, respuesta)
        FileClose()
    End Sub

End Class
