' Antes de empezar vamos a comentar algunas cosas.
' Consideramos planta alineacion en planta + curva horizontal
' Consideramos alzado rasante en alzado + curva vertical
' Las secciones senequivalen
Public Class formBusqueda_entradaUnica
    ''' <summary>
    ''' Names found by the search routines are stored from index 1 up to the count held in
    ''' contaplan. Index 0 is never filled, so at most 1000 names fit.
    ''' </summary>
    Dim matnomplan(1000) As String
    ''' <summary>
    ''' Elevation names are filled the same way, from index 1 to contaalza.
    ''' </summary>
    Dim matnomalza(1000) As String
    ''' <summary>
    ''' Cross-section names are filled from index 1 to contasecc. buscar_seccionesXML keeps each
    ''' named section only once.
    ''' </summary>
    Dim matnomsecc(1000) As String

    ''' <summary>
    ''' Holds the trimmed copy of vcadena6, compared with "LANDXML", "TRIMBLE ROADS (RXL)" and
    ''' "GOOGLE EARTH" to choose which parser fills the lists. Checkalza_CheckedChanged reads it
    ''' again.
    ''' </summary>
    Dim modeloini As String
    ''' <summary>
    ''' Holds the resource name of the normal button background. It is set at load from formatover
    ''' (only the values 1 and 2 set it) and put back by both MouseLeave handlers.
    ''' </summary>
    Dim AAboton As String

    ''' <summary>
    ''' Load runs in a fixed order: skin and texts first, then the reset of checkboxes and combos,
    ''' then enabling by the target format in modelofin, then parsing the file named in vcadena4
    ''' according to modeloini. Last, it copies the found names into the combos and disables any
    ''' checkbox whose combo stays empty.
    ''' </summary>
    Private Sub formBusqueda_entradaUnica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        BackColor = colorfons

        ' leemos los textos

        Me.Text = leeretiqueta("Bus_entraunic", "me")
        Label1.Text = leeretiqueta("Bus_entraunic", "Label1")
        Label2.Text = leeretiqueta("Bus_entraunic", " Label2")

        Checkplan.Text = leeretiqueta("Bus_entraunic", "Checkplan")
        Checkalza.Text = leeretiqueta("Bus_entraunic", "Checkalza")
        Checksecc.Text = leeretiqueta("Bus_entraunic", "Checksecc")
        aceptar.Text = leeretiqueta("Bus_entraunic", "aceptar")
        cancelar.Text = leeretiqueta("Bus_entraunic", "cancelar")

        ' Every checkbox starts enabled and unticked, and every combo starts grey and disabled.
        ' The CheckedChanged handlers make a combo white and usable only while its checkbox is
        ' ticked.
        Checkplan.Enabled = True
        Checkalza.Enabled = True
        Checksecc.Enabled = True
        Checkplan.Checked = False
        Checkalza.Checked = False
        Checksecc.Checked = False

        listplan.BackColor = Color.Silver
        listalza.BackColor = Color.Silver
        listsecc.BackColor = Color.Silver

        listplan.Enabled = False
        listalza.Enabled = False
        listsecc.Enabled = False

        listplan.Text = ""
        listalza.Text = ""
        listsecc.Text = ""

        modeloini = Trim(vcadena6)

        ' una vez sabemos el modelo inicial de que tipo es, habilitamos checkboxes
        If modelofin = "GEODIMETER CU-ROAD 2D" Or modelofin = "SPECTRA SURVEY PRO" Or modelofin = "GOOGLE EARTH" Then
            ' Target formats that take only a plan leave just Checkplan usable, and nothing later
            ' in Load enables the other two again.
            Checkplan.Enabled = True
            Checkalza.Enabled = False
            Checksecc.Enabled = False
        End If

        If modelofin = "GEODIMETER CU-ROAD 3D" Or modelofin = "INROADS" Then
            ' Targets that take plan and elevation but no sections leave Checksecc disabled.
            Checkplan.Enabled = True
            Checkalza.Enabled = True
            Checksecc.Enabled = False
        End If

        If modeloini = "LANDXML" Then
            Cursor.Current = Cursors.WaitCursor
            ' Sections start disabled for LandXML. Checkalza_CheckedChanged can enable them once
            ' an elevation is ticked.
            Checksecc.Enabled = False

            Dim nomplantatot As String = vcadena4
            ' The counters are zeroed first so that a part which is not searched ends with an
            ' empty combo. For example, with "SoloSeccion" contaplan stays 0, listplan gets no
            ' items and Checkplan is disabled after the combos are filled.
            contaplan = 0
            contaalza = 0
            contasecc = 0
            ' finalizar is cleared before the plan search, which sets it when the user declines
            ' the unpacking or has just run it.
            finalizar = False
            If vcadena00 = "todo" Or vcadena00 = "SoloPlanta" Then
                buscar_plantasXML(nomplantatot)
                ' finalizar is reset before cancelling so it does not carry over to the next time
                ' this dialog loads. cancelar_Click clears vcadena1, vcadena2 and vcadena3
                ' and closes the form.
                If finalizar = True Then
                    finalizar = False
                    cancelar_Click(cancelar, System.EventArgs.Empty)
                    Exit Sub
                End If
                ' For "SoloPlanta" the elevations and sections are still read, but their
                ' checkboxes are disabled, so only a plan can be returned.
                If vcadena00 = "SoloPlanta" Then
                    buscar_alzadosXML(nomplantatot)
                    Checkalza.Enabled = False
                End If
                If vcadena00 = "SoloPlanta" Then
                    buscar_seccionesXML(nomplantatot)
                    Checksecc.Enabled = False
                End If
            End If

            If vcadena00 = "todo" Or vcadena00 = "SoloAlzado" Or vcadena00 = "SoloAlzadoSeccion" Then
                buscar_alzadosXML(nomplantatot)
                ' The elevation modes read the plans too, which runs the packed-file check and its
                ' cancel path, and then lock Checkplan.
                If vcadena00 = "SoloAlzado" Or vcadena00 = "SoloAlzadoSeccion" Then
                    buscar_plantasXML(nomplantatot)
                    If finalizar = True Then
                        finalizar = False
                        cancelar_Click(cancelar, System.EventArgs.Empty)
                        Exit Sub
                    End If
                    Checkplan.Enabled = False
                End If
                If vcadena00 = "SoloAlzado" Then
                    buscar_seccionesXML(nomplantatot)
                    Checksecc.Enabled = False
                End If
                ' The sections are read here but stay locked until Checkalza_CheckedChanged
                ' enables them.
                If vcadena00 = "SoloAlzadoSeccion" Then
                    buscar_seccionesXML(nomplantatot)
                    Checksecc.Enabled = False
                End If
            End If

            If vcadena00 = "todo" Or vcadena00 = "SoloSeccion" Then
                buscar_seccionesXML(nomplantatot)
            End If
            Cursor.Current = Cursors.Default
        End If

        ' RXL reads all three parts from the same file with no packed-file check. The checkboxes
        ' keep the state set from modelofin.
        If modeloini = "TRIMBLE ROADS (RXL)" Then
            Dim nomplantatot As String = vcadena4
            buscar_plantasRXL(nomplantatot)
            buscar_alzadosRXL(nomplantatot)
            buscar_seccionesRXL(nomplantatot)
        End If

        ' Google Earth files give plans only. The elevation and section counters are zeroed so
        ' those combos end up empty.
        If modeloini = "GOOGLE EARTH" Then
            Checkalza.Enabled = False
            Checksecc.Enabled = False
            Dim nomplantatot As String = vcadena4
            contaalza = 0
            contasecc = 0
            buscar_plantasKML(nomplantatot)
        End If

        ' paso los resultados de las busquedas a los combo de la derecha
        Dim conta As Integer

        ' If modeloini matches none of the formats above, the counters keep whatever values they
        ' held before this load. Each combo gets items 1 to its count and shows the first one; a
        ' zero count or an empty first name leaves Text as "" and disables the checkbox.
        listplan.Items.Clear()
        For conta = 1 To contaplan
            listplan.Items.Add(matnomplan(conta))
        Next
        If contaplan <> 0 Then listplan.Text = matnomplan(1)

        If listplan.Text = "" Then Checkplan.Enabled = False

        listalza.Items.Clear()
        For conta = 1 To contaalza
            listalza.Items.Add(matnomalza(conta))
        Next
        If contaalza <> 0 Then listalza.Text = matnomalza(1)

        If listalza.Text = "" Then Checkalza.Enabled = False

        listsecc.Items.Clear()
        For conta = 1 To contasecc
            listsecc.Items.Add(matnomsecc(conta))
        Next
        If contasecc <> 0 Then listsecc.Text = matnomsecc(1)

        If listsecc.Text = "" Then Checksecc.Enabled = False

    End Sub

    ' rutinas del XML
    Private Sub buscar_plantasXML(ByVal nomplantatot As String)
        ' Scans the file line by line, and each line containing "<Alignment " (in any case) adds
        ' one name. The name is read from six characters after the first "name" in the line up to
        ' the next double quote. For <Alignment name="Eje1" length="10">, InStr finds "name" at p,
        ' p+6 is "E" and the loop stops at the closing quote, giving Eje1. A line without "name"
        ' gives sin_nombre.
        Dim varcontainstr As Integer = 0
        Dim fil As Integer
        Dim lin, nomplan As String
        Dim variconta As Integer
        fil = FreeFile()
        contaplan = 0
        variconta = 0
        FileOpen(fil, nomplantatot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea
            varcontainstr = varcontainstr + 1
            If InStr(1, lin, "<Alignment ", CompareMethod.Text) <> 0 Then
                variconta = InStr(1, lin, "name", CompareMethod.Text)
                If variconta = 0 Then
                    nomplan = "sin_nombre"
                Else
                    variconta = variconta + 6
                    nomplan = ""
                    Do While variconta <= Len(lin) AndAlso Mid(lin, variconta, 1) <> Chr(34)
                        nomplan = nomplan & Mid(lin, variconta, 1)
                        variconta = variconta + 1
                    Loop
                End If
                contaplan = contaplan + 1
                matnomplan(contaplan) = nomplan
            End If
        Loop
        FileClose(fil)

        ' Fewer than four lines suggests the whole XML sits on very few lines, so the user is
        ' asked whether to unpack it. The values 6 and 7 are the Yes and No results of
        ' MsgBoxResult.
        If varcontainstr < 4 Then
            Dim texto1 As String = "Posiblemente este fichero este compactado, ¿ desea descompactarlo ?."
            Dim texto2 As String = "SN"
            Dim texto3 As String = "Atención"
            mensaje(texto1, texto2, texto3, respuesta)
            If respuesta = 6 Then
                FormDescompactar.ShowDialog()
                Dim texto4 As String = "Realice la conversión con este nuevo fichero descompactado."
                Dim texto5 As String = "A"
                Dim texto6 As String = "Atención"
                mensaje(texto4, texto5, texto6, respuesta)
                ' finalizar is set after unpacking as well, so Load abandons this file and the
                ' user starts again with the unpacked one.
                finalizar = True
            End If
            If respuesta = 7 Then
                finalizar = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows each Alignment forward through the GoTo labels until it meets the first ProfAlign, a
    ''' closing Alignment or a closing ProfAlign. RE goes back to the Do While, which tests EOF
    ''' again, and contaalza is reset first so the combo holds only this file's names.
    ''' </summary>
    Private Sub buscar_alzadosXML(ByVal nomalzadotot As String)
        Dim fil As Integer
        Dim lin, nomalza As String
        Dim variconta As Integer

        If nomalzadotot <> "" Then

            fil = FreeFile()

            contaalza = 0
            FileOpen(fil, nomalzadotot, OpenMode.Input)
RE:
            Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
                lin = LineInput(fil) ' leer linea

                If InStr(1, lin, "<Alignment ", CompareMethod.Text) <> 0 Then
                    variconta = InStr(1, lin, "name", CompareMethod.Text)
                    variconta = variconta + 6
                    nomalza = ""
                    Do While variconta <= Len(lin) AndAlso Mid(lin, variconta, 1) <> Chr(34)
                        nomalza = nomalza & Mid(lin, variconta, 1)
                        variconta = variconta + 1
                    Loop
                    ' Enters the inner scan through the EOF test at sal2 instead of reading the
                    ' next line directly.
                    GoTo sal2

sal1:               ' vamos tomando para tomar el nombre del alzado
                    ' los pasamos a la matriz
                    ' he visto que pueden existir varios alzados por planta
                    lin = LineInput(fil) ' leer linea

                    ' A closing Alignment met before any ProfAlign ends the search for this
                    ' alignment with nothing added.
                    If InStr(1, lin, "</Alignment>", CompareMethod.Text) <> 0 Then
                        GoTo RE
                    End If

                    If InStr(1, lin, "</ProfAlign>", CompareMethod.Text) <> 0 Then
                        GoTo RE
                    End If

                    ' For example, Alignment A with ProfAlign P1 and P2, followed by Alignment B
                    ' with P3, lists P1 and P3, which gives contaalza 2.
                    If InStr(1, lin, "<ProfAlign", CompareMethod.Text) <> 0 Then
                        variconta = InStr(1, lin, "name", CompareMethod.Text)
                        variconta = variconta + 6
                        nomalza = ""
                        Do While Mid(lin, variconta, 1) <> Chr(34) And variconta <= Len(lin)
                            nomalza = nomalza & Mid(lin, variconta, 1)
                            variconta = variconta + 1
                        Loop
                        contaalza = contaalza + 1
                        matnomalza(contaalza) = nomalza
                        ' Jumping to RE resumes the outer loop to look for the next Alignment,
                        ' so the first ProfAlign name found after each Alignment line is listed.
                        GoTo RE
                    End If
sal2:
                    ' This test guards the LineInput at sal1, which would raise at the end of the
                    ' file. At EOF, control falls back to the outer Do While, which then ends.
                    If Not EOF(fil) Then GoTo sal1
                End If

            Loop
        Else
            fil = FreeFile()

            contaalza = 0
            FileOpen(fil, nomalzadotot, OpenMode.Input)
            Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
                lin = LineInput(fil) ' leer linea

                ' This scan lists every line containing "<ProfAlign", with no link to an
                ' Alignment.
                If InStr(1, lin, "<ProfAlign", CompareMethod.Text) <> 0 Then
                    variconta = InStr(1, lin, "name", CompareMethod.Text)
                    variconta = variconta + 6
                    nomalza = ""
                    Do While Mid(lin, variconta, 1) <> Chr(34) And variconta <= Len(lin)
                        nomalza = nomalza & Mid(lin, variconta, 1)
                        variconta = variconta + 1
                    Loop
                    contaalza = contaalza + 1
                    matnomalza(contaalza) = nomalza
                End If
            Loop
        End If
        FileClose(fil)

    End Sub

    ''' <summary>
    ''' Makes up to two passes over the file. The first collects CrossSectSurf names, and only if it
    ''' finds none does a second pass collect DesignCrossSectSurf names. Any runtime error jumps to
    ''' Errhandler, which returns with the names counted so far.
    ''' </summary>
    Private Sub buscar_seccionesXML(ByVal nomsecciontot As String)

        On Error GoTo Errhandler

        Dim conta As Integer
        ' This local string hides the shared mensaje routine inside this method.
        Dim mensaje As String
        Dim numerror As Integer

        Dim fil As Integer = FreeFile()
        Dim lin, nomsecc As String
        Dim variconta As Integer
        contasecc = 0
        variconta = 0

        FileOpen(fil, nomsecciontot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea

            If InStr(1, lin, "<CrossSectSurf", CompareMethod.Text) <> 0 Then
                variconta = InStr(1, lin, "name", CompareMethod.Text)
                If variconta = 0 Then
                    nomsecc = "sin_nombre"
                Else
                    variconta = variconta + 6
                    nomsecc = ""
                    Do While variconta <= Len(lin) AndAlso Mid(lin, variconta, 1) <> Chr(34)
                        nomsecc = nomsecc & Mid(lin, variconta, 1)
                        variconta = variconta + 1
                    Loop
                    ' comprobamos si hay repetidos
                    For conta = 1 To contasecc
                        If matnomsecc(conta) = nomsecc Then
                            ' SALTO sits just before Loop, so a repeated name is dropped and the
                            ' scan moves on to the next line.
                            GoTo SALTO
                        End If
                    Next
                End If
1071:
                contasecc = contasecc + 1 ' incrementa la cantidad de secciones
                matnomsecc(contasecc) = nomsecc
            End If
SALTO:
1072:
        Loop
        FileClose(fil)

        ' realizamos la misma operacion para diseñadores
        If contasecc = 0 Then
            ' This pass is reached only when the first pass kept no names. It repeats the same
            ' parsing and duplicate check for design sections.
            fil = FreeFile()
            contasecc = 0
            variconta = 0

            FileOpen(fil, nomsecciontot, OpenMode.Input)
            Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
                lin = LineInput(fil) ' leer linea

                If InStr(1, lin, "<DesignCrossSectSurf ", CompareMethod.Text) <> 0 Then
                    variconta = InStr(1, lin, "name", CompareMethod.Text)
                    If variconta = 0 Then
                        nomsecc = "sin_nombre"
                    Else
                        variconta = variconta + 6
                        nomsecc = ""
                        Do While variconta <= Len(lin) AndAlso Mid(lin, variconta, 1) <> Chr(34)
                            nomsecc = nomsecc & Mid(lin, variconta, 1)
                            variconta = variconta + 1
                        Loop
                        ' comprobamos si hay repetidos
                        For conta = 1 To contasecc
                            If matnomsecc(conta) = nomsecc Then
                                GoTo SALTO2
                            End If
                        Next
                    End If
2071:
                    contasecc = contasecc + 1 ' incrementa la cantidad de secciones
                    matnomsecc(contasecc) = nomsecc
                End If
SALTO2:
2072:
            Loop
            FileClose(fil)
        End If

        Exit Sub

' Err.Number and Err.Description are copied here and not shown to the user.
Errhandler:
8000:
        ' no hace nada
        numerror = Err.Number
        mensaje = Err.Description
        If fil <> 0 Then FileClose(fil)

        Exit Sub
    End Sub
    ' rutinas del RXL
    Private Sub buscar_plantasRXL(ByVal nomplantatot As String)

        ' Each line containing "<HorizontalAlignment>" adds one entry, but the line itself is not
        ' parsed. The name comes from solonom after halla_solo_nom2 runs with nomantmenu set to
        ' the file path, and Mid drops its last four characters, so a value such as via1.rxl
        ' becomes via1.
        Dim fil As Integer = FreeFile()
        Dim lin, nomplan As String
        Dim variconta As Integer
        contaplan = 0
        variconta = 0

        FileOpen(fil, nomplantatot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea

            If InStr(1, lin, "<HorizontalAlignment>", CompareMethod.Text) <> 0 Then
                nomantmenu = nomplantatot
                halla_solo_nom2()
                nomplan = solonom
                nomplan = Mid(nomplan, 1, Len(nomplan) - 4)
                contaplan = contaplan + 1
                matnomplan(contaplan) = nomplan
            End If
        Loop
        FileClose(fil)
    End Sub

    Private Sub buscar_alzadosRXL(ByVal nomalzadotot As String)

        ' Uses the same scheme for "<VerticalAlignment>" lines, filling matnomalza.
        Dim fil As Integer = FreeFile()
        Dim lin, nomalza As String
        Dim variconta As Integer

        contaalza = 0
        variconta = 0

        FileOpen(fil, nomalzadotot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea

            If InStr(1, lin, "<VerticalAlignment>", CompareMethod.Text) <> 0 Then
                nomantmenu = nomalzadotot
                halla_solo_nom2()
                nomalza = solonom
                nomalza = Mid(nomalza, 1, Len(nomalza) - 4)
                contaalza = contaalza + 1
                matnomalza(contaalza) = nomalza
            End If
        Loop
        FileClose(fil)
    End Sub

    Private Sub buscar_seccionesRXL(ByVal nomsecciontot As String)

        ' Uses the same scheme for "<TemplatePositioning>" lines. Unlike the XML section search,
        ' it keeps every repeated name.
        Dim fil As Integer = FreeFile()
        Dim lin, nomsecc As String
        Dim variconta As Integer
        contasecc = 0
        variconta = 0

        FileOpen(fil, nomsecciontot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea

            If InStr(1, lin, "<TemplatePositioning>", CompareMethod.Text) <> 0 Then
                nomantmenu = nomsecciontot
                halla_solo_nom2()
                nomsecc = solonom
                nomsecc = Mid(nomsecc, 1, Len(nomsecc) - 4)
                contasecc = contasecc + 1 ' incrementa la cantidad de secciones
                matnomsecc(contasecc) = nomsecc
            End If
        Loop
        FileClose(fil)
    End Sub
    ' rutinas del google earth
    Private Sub buscar_plantasKML(ByVal nomplantatot As String)

        ' After each "<Folder>" line, reads forward to the first line containing "<name>" and
        ' takes its text up to a "<" or a double quote, so <name>Eje 1</name> gives Eje 1. Exit Do
        ' returns to the outer loop, so each folder yields at most one name.
        Dim fil As Integer = FreeFile()
        Dim lin, nomplan As String

        contaplan = 0
        Dim variconta As Integer = 0

        FileOpen(fil, nomplantatot, OpenMode.Input)
        Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
            lin = LineInput(fil) ' leer linea
            If InStr(1, lin, "<Folder>", CompareMethod.Text) <> 0 Then
                Do While Not EOF(fil)  ' Realizar bucle hasta el final del fichero.
                    lin = LineInput(fil) ' leer linea
                    variconta = InStr(1, lin, "<name>", CompareMethod.Text)
                    If variconta <> 0 Then
                        variconta = variconta + 6
                        nomplan = ""
                        Do While variconta <= Len(lin) AndAlso Mid(lin, variconta, 1) <> Chr(34) And Mid(lin, variconta, 1) <> "<"
                            nomplan = nomplan & Mid(lin, variconta, 1)
                            variconta = variconta + 1
                        Loop
                        contaplan = contaplan + 1
                        matnomplan(contaplan) = nomplan
                        Exit Do
                    End If
                Loop
            End If
        Loop
        FileClose(fil)
    End Sub

    ''' <summary>
    ''' Load also calls this handler directly, with cancelar as sender, to abandon a packed LandXML
    ''' file.
    ''' </summary>
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        vcadena1 = ""
        vcadena2 = ""
        vcadena3 = ""
        Me.Close()
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        ' Each selection is returned only when its checkbox is ticked, and otherwise as an empty
        ' string. Load leaves every checkbox unticked, so a part whose checkbox stayed disabled
        ' comes back empty.
        If Checkplan.Checked = True Then vcadena11 = listplan.Text Else vcadena11 = ""
        If Checkalza.Checked = True Then vcadena22 = listalza.Text Else vcadena22 = ""
        If Checksecc.Checked = True Then vcadena33 = listsecc.Text Else vcadena33 = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ties the plan combo to its checkbox: it is white and usable while the box is ticked, and
    ''' grey and disabled otherwise.
    ''' </summary>
    Private Sub Checkplan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkplan.CheckedChanged
        If Checkplan.Checked = True Then
            listplan.BackColor = Color.White
            listplan.Enabled = True
        Else
            listplan.BackColor = Color.Silver
            listplan.Enabled = False
        End If
    End Sub

    Private Sub Checkalza_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkalza.CheckedChanged
        If Checkalza.Checked = True Then
            listalza.BackColor = Color.White
            listalza.Enabled = True
        Else
            listalza.BackColor = Color.Silver
            listalza.Enabled = False
        End If
        If modeloini = "LANDXML" And Checkalza.Checked = True And listalza.Text <> "" And (vcadena00 = "todo" Or vcadena00 = "SoloAlzadoSeccion") Then
            Checksecc.Enabled = True
        End If
        ' Unticking the elevation locks the section checkbox again.
        If modeloini = "LANDXML" And Checkalza.Checked = False Then
            Checksecc.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the same combo toggling as the plan checkbox, for the section combo.
    ''' </summary>
    Private Sub Checksecc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checksecc.CheckedChanged

        If Checksecc.Checked = True Then
            listsecc.BackColor = Color.White
            listsecc.Enabled = True

        Else
            listsecc.BackColor = Color.Silver
            listsecc.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Restores the normal skin chosen at load when the pointer leaves. MouseMove below switches to
    ''' the boto_2 image with dark red text while the pointer is over the button.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Applies the same hover pair to the cancel button: the normal image and white text on leave,
    ''' and boto_2 with dark red text on move.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
