' Shared routines for number text, file names, file display and alignment element arrays. The text
' helpers swap decimal commas for dots, set the number of decimals, strip trailing zeros, and
' print a number with "+" or "-" between its thousands and its last three integer digits. The path
' helpers cut a folder, a name or an extension out of a string. Many routines read and write
' module-level variables such as palabra, nomantmenu, solonom, solopath, termin and cadenatext
' instead of parameters, so the input must be set before the call and the result read after it.
' cargareje adds one record per call and classifies the record that came before it, and calsircl
' later walks those records from index 1 to sumat1 - 1.
Partial Module Modul_rutinas


    ''' <summary>
    ''' Formats the absolute value to three decimals and cuts the integer digits by position. The
    ''' last three digits go after the separator, padded with zeros, and the rest go before it (or
    ''' "0" if there are none). For example, 1234.5 gives "1234.500", which splits into "1234" and
    ''' ".500" and ends as "1+234.500". The value -45.2 gives "45" and ".200", which ends as
    ''' "0-045.200". The sign appears only as the separator.
    ''' </summary>
    Sub FormatoTexto_Clip(ByVal valor As Double, ByRef texto As String)
        Dim cad, cad2, cad_ent As String
        Dim cad_dec As String

        ' The "0.000" pattern always leaves a four-character tail (decimal separator plus three
        ' digits), which is why the integer part and the decimal part can be cut by fixed offsets.
        cad = Format(Math.Abs(valor), "0.000")
        cad_ent = Mid$(cad, 1, Len(cad) - 4)                'formateo
        cad_dec = Mid$(cad, Len(cad) - 3, 4)
        If valor >= 0 Then
            If (Len(cad_ent) > 3) Then cad2 = Mid$(cad_ent, 1, Len(cad_ent) - 3) & "+" & Mid$(cad_ent, Len(cad_ent) - 2, 3)
            If (Len(cad_ent) = 3) Then cad2 = "0+" & cad_ent
            If (Len(cad_ent) = 2) Then cad2 = "0+0" & cad_ent
            If (Len(cad_ent) = 1) Then cad2 = "0+00" & cad_ent
            texto = cad2 & cad_dec
        Else
            If (Len(cad_ent) > 3) Then cad2 = Mid$(cad_ent, 1, Len(cad_ent) - 3) & "-" & Mid$(cad_ent, Len(cad_ent) - 2, 3)
            If (Len(cad_ent) = 3) Then cad2 = "0-" & cad_ent
            If (Len(cad_ent) = 2) Then cad2 = "0-0" & cad_ent
            If (Len(cad_ent) = 1) Then cad2 = "0-00" & cad_ent
            texto = cad2 & cad_dec
        End If
    End Sub

    ''' <summary>
    ''' Record 3 of dataconvert.cfg in direccionbase decides the viewer: a ci2 of 0 opens Notepad,
    ''' and any other value loads the file into an editor form. Because of On Error Resume Next, any
    ''' failing step is skipped and execution continues with the next line.
    ''' </summary>
    Sub editar_fichero11(ByVal nombrefichero As String)
        Dim ventana5_formedit As New editar_fichero
        Dim li_frcarg As Integer
        Dim cadenanueva As String
        Dim num_registros As Integer
        Dim archivoedito As Integer
        Dim ficheroconfig As Integer
        Dim registroconfig As regisconfig
        On Error Resume Next
        ' In Random mode the record length is the size of the structure, so FileGet with record 3
        ' reads at the offset of the third record.
        num_registros = Len(registroconfig)
        ficheroconfig = FreeFile()
        FileOpen(ficheroconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random,
                 OpenAccess.ReadWrite, OpenShare.Default, num_registros)
        FileGet(ficheroconfig, registroconfig, 3)
        li_frcarg = registroconfig.ci2      '1 cargado, 0 no cargado
        FileClose(ficheroconfig)
        If li_frcarg = 0 Then
            ' Shell starts Notepad with the file name as its argument and returns without waiting
            ' for it.
            Shell("Notepad " & nombrefichero, AppWinStyle.NormalFocus)
        Else
            archivoedito = FreeFile()
            FileOpen(archivoedito, nombrefichero, OpenMode.Input)
            ' The loop tests EOF only after a read, so at least one read is tried. LineInput drops
            ' the line ending, so vbNewLine is added back before appending.
            Do
55:
                cadenanueva = LineInput(archivoedito) & vbNewLine
                ventana5_formedit.TextBoxorigen.AppendText(cadenanueva)
            Loop Until EOF(archivoedito)
            FileClose(archivoedito)
            ' The title uses the module-level vcadena1, not the nombrefichero parameter.
            ventana5_formedit.Text = "Edición :  " & vcadena1
            ventana5_formedit.Show()
        End If
    End Sub

    ''' <summary>
    ''' Replaces every comma in the shared palabra with a dot, in place through the Mid statement,
    ''' so the length stays the same: "3,14" gives "3.14".
    ''' </summary>
    Sub rutina_punto()
        Dim i, num_letras As Integer
        num_letras = Len(palabra)


        For i = 1 To num_letras
            If Mid(palabra, i, 1) = "," Then Mid(palabra, i, 1) = "."
        Next

    End Sub

    ''' <summary>
    ''' Same comma-to-dot swap as rutina_punto, applied to the argument passed by reference.
    ''' </summary>
    Sub rutpunto(ByRef cadena As String)
        Dim i, num_letras As Integer
        num_letras = Len(cadena)


        For i = 1 To num_letras
            If Mid(cadena, i, 1) = "," Then Mid(cadena, i, 1) = "."
        Next

    End Sub


    ''' <summary>
    ''' Limits palabra to at most decimax decimals by cutting (without rounding). It then pads with
    ''' zeros up to decimin decimals, and drops trailing zeros only down to decimin. With decimin 2,
    ''' decimax 4 and "3,14159", the value becomes "3.14159", the decimals are cut to ".1415", and
    ''' the result is "3.1415". With "7" the result is "7.00". With decimin 0, "5.000" shrinks to
    ''' "5.", keeping the dot.
    ''' </summary>
    Sub rut_decimales(ByVal decimin As Integer, ByVal decimax As Integer, ByRef palabra As String)
        Dim pos_punto As Integer
        Dim cadenaenteras, textodecimales As String

        ' An empty input becomes "0.0" so the later cuts always find a dot.
        If palabra = "" Then palabra = "0.0"
        rutpunto(palabra)
        pos_punto = InStr(1, palabra, ".", Microsoft.VisualBasic.CompareMethod.Text)
        If pos_punto = 0 Then palabra = palabra & ".0"
        pos_punto = InStr(1, palabra, ".", Microsoft.VisualBasic.CompareMethod.Text)
        cadenaenteras = Mid(palabra, 1, pos_punto - 1)
        textodecimales = Mid(palabra, pos_punto, Len(palabra) - pos_punto + 1)

        ' The +1 counts the dot, which is the first character of textodecimales.
        If Len(textodecimales) > decimax + 1 Then textodecimales = Mid(textodecimales, 1, decimax + 1)
        Do Until Len(textodecimales) >= decimin + 1
            textodecimales = textodecimales & "0"
        Loop
        ' The loop stops at the first nonzero digit from the right or when only decimin digits
        ' remain, whichever comes first.
        Do Until Len(textodecimales) <= decimin + 1 Or Mid(textodecimales, Len(textodecimales), 1) <> "0"
            textodecimales = Mid(textodecimales, 1, Len(textodecimales) - 1)
        Loop
        palabra = Trim(cadenaenteras) & Trim(textodecimales)
    End Sub


    ''' <summary>
    ''' Removes trailing zeros from palabra from the right. Reaching the dot removes the dot too and
    ''' stops, so "12.500" gives "12.5" and "3.00" gives "3".
    ''' </summary>
    Sub elimina_ceros()
        Dim i As Integer
        For i = Len(palabra) To 1 Step -1
            If Mid(palabra, i, 1) = "." Then
                palabra = Mid(palabra, 1, i - 1)
                Exit Sub
            ElseIf Mid(palabra, i, 1) = "0" Then
                palabra = Mid(palabra, 1, i - 1)
            Else
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Same trailing-zero and dot removal as elimina_ceros, applied to the argument passed by
    ''' reference.
    ''' </summary>
    Sub rutelimina_ceros(ByRef cadena As String)
        Dim i As Integer
        For i = Len(cadena) To 1 Step -1
            If Mid(cadena, i, 1) = "." Then
                cadena = Mid(cadena, 1, i - 1)
                Exit Sub
            ElseIf Mid(cadena, i, 1) = "0" Then
                cadena = Mid(cadena, 1, i - 1)
            Else
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Reads the file named by vcadena1 line by line into list1 of a new form and shows it. Read
    ''' errors are skipped because of On Error Resume Next.
    ''' </summary>
    Public Sub visualizar_fichero1()
        Dim cadenanueva, direct As String
        Dim li_fich_visu As Integer
        Dim ventana_visufichero As New visualizar_fichero
        On Error Resume Next
        direct = vcadena1
        li_fich_visu = FreeFile()
        FileOpen(li_fich_visu, direct, OpenMode.Input)
        Do
55:
            cadenanueva = LineInput(li_fich_visu)
            ventana_visufichero.list1.Items.Add(cadenanueva)
        Loop Until EOF(li_fich_visu)
        FileClose(li_fich_visu)
        ventana_visufichero.Text = "Visualización :  " & vcadena1
        ventana_visufichero.Show()
    End Sub


    Sub halla_solo_nom2()
        Dim i As Integer
        For i = Len(nomantmenu) To 1 Step -1
            If Mid(nomantmenu, i, 1) = "\" Or Mid(nomantmenu, i, 1) = "/" Then
                ' Text after the last backslash or slash; with none, the whole value is kept.
                solonom = Mid(nomantmenu, i + 1, Len(nomantmenu) - i)
                Exit Sub
            End If
        Next i
        solonom = nomantmenu
    End Sub

    Sub halla_solo_nombre(ByVal nombrecompleto As String, ByRef nombre As String)
        Dim i As Integer
        nombre = ""
        ' The path is cut at the last backslash or slash, then the extension at the last dot:
        ' "C:\a\b.c.txt" gives "b.c".
        For i = Len(nombrecompleto) To 1 Step -1
            If Mid(nombrecompleto, i, 1) = "\" Or Mid(nombrecompleto, i, 1) = "/" Then
                nombre = Mid(nombrecompleto, i + 1, Len(nombrecompleto) - i)
                GoTo buscapunto
            End If
        Next i
        ' This line is reached only when no backslash or slash was found, so the whole input is
        ' treated as the name. A name with no dot is returned unchanged.
        If nombre = "" Then nombre = nombrecompleto
buscapunto:
        For i = Len(nombre) To 1 Step -1
            If Mid(nombre, i, 1) = "." Then
                nombre = Mid(nombre, 1, i - 1)
                Exit Sub
            End If
        Next i
    End Sub

    Sub halla_solo_path()
        Dim i As Integer
        For i = Len(nomantmenu) To 1 Step -1
            If Mid(nomantmenu, i, 1) = "\" Or Mid(nomantmenu, i, 1) = "/" Then
                ' The trailing backslash (or slash) is kept: "C:\d\f.txt" gives "C:\d\".
                solopath = Mid(nomantmenu, 1, i)
                Exit Sub
            End If
        Next i
        solopath = nomantmenu
    End Sub

    ''' <summary>
    ''' Cuts the extension from nomantmenu into solonom, keeping the folder part. The search stops
    ''' at the first backslash or slash from the right, so a dot in a folder name is ignored:
    ''' "C:\v1.2\file" is kept whole.
    ''' </summary>
    Sub quita_terminacion()
        Dim i As Integer
        For i = Len(nomantmenu) To 1 Step -1
            If Mid(nomantmenu, i, 1) = "\" Or Mid(nomantmenu, i, 1) = "/" Then Exit For
            If Mid(nomantmenu, i, 1) = "." Then
                solonom = Mid(nomantmenu, 1, i - 1)
                Exit Sub
            End If
        Next i
        solonom = nomantmenu
    End Sub

    ''' <summary>
    ''' Cuts at the last dot anywhere in the string, without checking for separators, unlike
    ''' quita_terminacion. A string with no dot is left as it is.
    ''' </summary>
    Sub elimina_terminacion(ByRef palabra As String)
        Dim i As Integer
        For i = Len(palabra) To 1 Step -1
            If Mid(palabra, i, 1) = "." Then
                palabra = Mid(palabra, 1, i - 1)
                Exit Sub
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Keeps only the text after the last "=" in cadenatext: "a=b=c" gives "c". A value with no "="
    ''' is left unchanged.
    ''' </summary>
    Sub halla_dato()
        Dim i As Integer
        For i = Len(cadenatext) To 1 Step -1
            If Mid(cadenatext, i, 1) = "=" Then
                cadenatext = Mid(cadenatext, i + 1, Len(cadenatext) - i)
                Exit Sub
            End If
        Next i
        cadenatext = cadenatext


    End Sub

    ''' <summary>
    ''' termin gets the text after the last dot. If a backslash comes before any dot when scanning
    ''' from the right, or there is no dot at all, termin is empty. A forward slash does not stop
    ''' the search.
    ''' </summary>
    Sub halla_terminacion()
        Dim i As Integer
        For i = Len(nomantmenu) To 1 Step -1
            If Mid(nomantmenu, i, 1) = "\" Then termin = "" : Exit Sub
            If Mid(nomantmenu, i, 1) = "." Then
                termin = Mid(nomantmenu, i + 1, Len(nomantmenu) - i)
                Exit Sub
            End If
        Next i
        termin = ""
    End Sub

    ''' <summary>
    ''' Same extension search as halla_terminacion, with the input and the result passed as
    ''' parameters.
    ''' </summary>
    Sub halla_solo_terminacion(ByVal nombrecompleto As String, ByRef terminacion As String)
        Dim i As Integer
        For i = Len(nombrecompleto) To 1 Step -1
            If Mid(nombrecompleto, i, 1) = "\" Then terminacion = "" : Exit Sub
            If Mid(nombrecompleto, i, 1) = "." Then
                terminacion = Mid(nombrecompleto, i + 1, Len(nombrecompleto) - i)
                Exit Sub
            End If
        Next i
        terminacion = ""
    End Sub


    ''' <summary>
    ''' Splits at the last dot that comes after the last backslash: "C:\d\f.txt" gives "C:\d\f" and
    ''' "txt". If a backslash comes first, the whole path is kept and the extension is empty.
    ''' </summary>
    Sub separa_terminacion(ByVal direccion As String, ByRef pathnombre As String, ByRef terminacion As String)
        Dim i As Integer
        For i = Len(direccion) To 1 Step -1
            If Mid(direccion, i, 1) = "\" Then
                pathnombre = direccion
                terminacion = ""
                Exit Sub
            ElseIf Mid(direccion, i, 1) = "." Then
                pathnombre = Mid(direccion, 1, i - 1)
                terminacion = Mid(direccion, i + 1, Len(direccion) - i)
                Exit Sub
            End If
        Next i
        ' This line is reached only when the string has neither a backslash nor a dot, and in that
        ' case pathnombre is not assigned here.
        terminacion = ""
    End Sub

#Region "Variables de herencia"
    Private tipoproyectadas, PaisSelec, DatumSelec As String
    Private ProyecSelec As String
    Dim dX1, dY1, dZ1, rX1, rY1, rZ1, S1 As Double
    Dim dX2, dY2, dZ2, rX2, rY2, rZ2, S2 As Double
    Dim latcentragrad, latcentramin, latcentraseg As Double
    Dim loncentragrad, loncentramin, loncentraseg As Double
    Dim falsonorte, falsoeste, factorescala As Double
    Dim paralelo1grad, paralelo1min, paralelo1seg As Double
    Dim paralelo2grad, paralelo2min, paralelo2seg As Double
    Dim LongitudPositiva, LatitudPositiva As String
    Dim metodo As String
    Dim facElipALocal, facElipAGlobal As Double
    Dim facElipBLocal, facElipBGlobal As Double
#End Region

    ''' <summary>
    ''' Adds one record from CAMPOCAL(1..6) at the next lineaeje index. It first completes the
    ''' previous record according to trazoant, which was set by the previous call, and only then
    ''' classifies the new record and overwrites trazoant. With pk values 0, 150 and 230 and zero r
    ''' and acl, the second call sets l(1) = 150 and marks record 2 "rec". The third call then sets
    ''' l(2) = 80 and pkf(2) = 230.
    ''' </summary>
    Sub cargareje()
        lineaeje = lineaeje + 1
        pk(lineaeje) = CAMPOCAL(1)
        x(lineaeje) = CAMPOCAL(2)
        y(lineaeje) = CAMPOCAL(3)
        Az(lineaeje) = CAMPOCAL(4)
        r(lineaeje) = CAMPOCAL(5)
        acl(lineaeje) = CAMPOCAL(6)
        If trazoant = "clr" Or trazoant = "clt" Then pkf(lineaeje - 1) = pk(lineaeje)
        If trazoant = "cir" Then pkf(lineaeje - 1) = pk(lineaeje)
        If trazoant = "rec" Then
            l(lineaeje - 1) = pk(lineaeje) - pk(lineaeje - 1)
            pkf(lineaeje - 1) = pk(lineaeje)
        End If
        ' The first record is given l = 0 and is never classified, because each of the type tests
        ' below needs lineaeje > 1.
        If lineaeje = 1 Then l(lineaeje) = 0

        If lineaeje = 2 Then l(lineaeje - 1) = pk(lineaeje) - pk(lineaeje - 1)
        ' The three tests cover every case: r and acl both zero, only r nonzero, or acl nonzero
        ' whatever r is.
        If lineaeje > 1 And r(lineaeje) = 0 And acl(lineaeje) = 0 Then
            tp(lineaeje) = "rec"
            tipalin(lineaeje) = "Recta"
            trazoant = "rec"
        End If
        If lineaeje > 1 And r(lineaeje) <> 0 And acl(lineaeje) = 0 Then
            tp(lineaeje) = "cir"
            tipalin(lineaeje) = "Circulo"
            trazoant = "cir"
        End If
        If lineaeje > 1 And acl(lineaeje) <> 0 Then
            tp(lineaeje) = "clr"
            tipalin(lineaeje) = "Clotoide"
            trazoant = "clr"
        End If
        sumat1 = lineaeje

    End Sub

    ''' <summary>
    ''' Seeds record 1 from Alinin1..Alinin4 and runs the elements from q = 1 up to sino = sumat1 -
    ''' 1. Each element goes to recta, circulo or the acl branch based on its l, r and acl values.
    ''' Within this routine q is set only before the loop, so leaving the loop depends on the called
    ''' routines changing q or destroza.
    ''' </summary>
    Sub calsircl()
        xac = 0
        yac = 0
        z = 1
        pk(1) = Alinin1
        x(1) = Alinin2
        y(1) = Alinin3
        Az(1) = Alinin4
        sino = sumat1 - 1
        q = 1
        destroza = 0

        Do
            If q = 1 Then
                xac = Alinin2
                yac = Alinin3
            End If
            If q >= 1 And q <= sino Then
                If l(q) <> 0 Then
                    recta()
                ElseIf r(q) <> 0 And acl(q) = 0 Then
                    circulo()
                ElseIf acl(q) <> 0 Then
                    ' When the r values on both sides are equal, a message is shown, the last
                    ' record is cleared, sumat1 is reduced by one, and the new last record gets
                    ' zero r and acl. repetircal is then set to 1 and the loop ends.
                    If r(q - 1) = r(q + 1) Then
                        Dim a As Integer
                        a = MsgBox("En la alineacion  " & Str(q) & "  hay una Clotoide cuyo radio de entrada y salida son iguales." & vbLf & "Este parametro debe ser cambiado.", MsgBoxStyle.Critical, " Error en la entrada de datos")
                        pk(sumat1) = 0
                        x(sumat1) = 0
                        y(sumat1) = 0
                        Az(sumat1) = 0
                        l(sumat1) = 0
                        r(sumat1) = 0
                        acl(sumat1) = 0
                        tp(sumat1) = ""
                        pkf(sumat1) = 0
                        sumat1 = sumat1 - 1
                        r(sumat1) = 0
                        acl(sumat1) = 0
                        repetircal = 1
                        Exit Do
                    ElseIf l(q - 1) <> 0 And r(q + 1) <> 0 And r(q + 1) < 0 And acl(q) > 0 Then
                        acl(q) = acl(q) * -1
                    ElseIf r(q - 1) <> 0 And r(q - 1) < 0 And acl(q) > 0 Then
                        acl(q) = acl(q) * -1
                    End If

                    If l(q - 1) <> 0 And r(q + 1) <> 0 Then
                        avance()
                    ElseIf acl(q - 1) <> 0 And r(q + 1) <> 0 Then
                        avance()
                    ElseIf r(q - 1) <> 0 Then
                        If r(q - 1) < 0 And r(q + 1) > 0 Then
                            retroces()
                        ElseIf r(q - 1) > 0 And r(q + 1) < 0 Then
                            retroces()
                        ElseIf r(q - 1) <> 0 And r(q + 1) = 0 Then
                            retroces()
                        ElseIf r(q - 1) < r(q + 1) Then
                            transici()
                        ElseIf r(q - 1) > r(q + 1) Then
                            transici()
                        End If
                    End If
                End If
            End If
            If destroza = 1 Then
                Dim n As Integer
                n = MsgBox("CALCULO DE TRAZADO ERRONEO", MsgBoxStyle.Critical, "Atención.")
                Exit Do
            End If
            If q = sino + 1 Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' pkff is acl(q) squared divided by the absolute value of r(q + 1), plus pk(q). For example,
    ''' acl 100, r -500 and pk 1000 give 10000 / 500 + 1000 = 1020. The starting values are stored
    ''' in pko, azo and pkc before rcl1530 and rcl1440 run, and the element before is then marked
    ''' "cla".
    ''' </summary>
    Sub avance()
        Dim rellegval As Double
        rellegval = r(q + 1)
        pkff = acl(q) ^ 2 / Math.Abs(rellegval) + pk(q)
        pko = pk(q)
        azo = Az(q)
        pkc = pkff
        rcl1530()
        rcl1440()
        tp(q - 1) = "cla"
    End Sub


End Module
