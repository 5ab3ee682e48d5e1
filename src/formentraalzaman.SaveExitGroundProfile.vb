' Writes the eight-column grid in Datagrid1 to a fixed-width text file, runs the exit sequence of
' the form, and loads background profiles from text files as line segments. Both save routines
' convert every cell, write a header line and then one line per row, and finally set cambios to
' False and recienguardado to True. rut_salir reads those flags to decide whether to prompt. It
' calls rut_guardar, which falls back to rut_guardarcomo when there is no current path. Numbers
' pass through rutina_punto by way of the shared palabra field, and the two loaders turn
' consecutive points into segments appended to alistLongi.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    'parte multilenguaje

    Private Sub rut_guardar()

        Dim linea, orden As String
        Dim xb, yb, cotab, xd, yd, cotad As Double
        ' Falls through to save-as when no current path exists or when nombrefich still shows the
        ' text in frase24; nothing below runs in that case, and the path chosen there becomes
        ' nomalzado2tot for later saves.
        If Trim(nomalzado2tot) = "" Or Trim(nombrefich.Text) = Trim(frase24) Then
            rut_guardarcomo()
            Exit Sub
        End If
        Dim canal As Integer
        ' FreeFile gives the next unused file number; canal and numero hold the same value, so the
        ' file opened with numero is the one closed with canal.
        canal = FreeFile()
        Dim cadena1 As String
        cadena1 = nomalzado2tot
        Dim numero As Integer
        numero = canal
        Dim fc, fr As Integer
        ' Rows run from 0 through totregistro inclusive and columns 0 through 7, so totregistro is
        ' the last row index, not a count; the converted values here are discarded.
        For fr = 0 To totregistro
            For fc = 0 To 7
                xb = CDbl(Datagrid1.Item(fc, fr).Value)
            Next fc
        Next fr
        ' OpenMode.Output creates the file or truncates an existing one, so the header line from
        ' frase12 replaces any earlier content.
        FileOpen(numero, cadena1, OpenMode.Output)
        orden = frase12
        PrintLine(numero, orden)
        ToolProceso1.Text = frase13
        Dim i As Integer
        For i = 0 To totregistro
            ' Every cell was already converted once before the file was opened, so text that
            ' CDbl cannot convert raises its exception there.
            xb = CDbl(Datagrid1.Item(0, i).Value)
            yb = CDbl(Datagrid1.Item(1, i).Value)
            cotab = CDbl(Datagrid1.Item(2, i).Value)
            xd = CDbl(Datagrid1.Item(3, i).Value)
            yd = CDbl(Datagrid1.Item(4, i).Value)
            cotad = CDbl(Datagrid1.Item(5, i).Value)
            Dim lindice As Double
            Dim lumbral As Double
            lindice = CDbl(Datagrid1.Item(6, i).Value)
            lumbral = CDbl(Datagrid1.Item(7, i).Value)
            ' Rows whose column-3 value is exactly 0 get a zero in the third field, whatever the
            ' grid holds there.
            If xd = 0 Then cotab = 0

            Dim xbs, ybs, cotabs, xds, yds, cotads As String
            Dim lindices, lumbrales As String

            ' Each value is formatted, handed to rutina_punto through the shared palabra field,
            ' and read back from palabra, so palabra must not be reused between those three steps.
            ' The first, fifth and sixth fields get six decimals, the rest four.
            xbs = Format(xb, "#####0.000000")
            palabra = xbs
            rutina_punto()
            xbs = palabra

            ybs = Format(yb, "####0.0000")
            palabra = ybs
            rutina_punto()
            ybs = palabra

            cotabs = Format(cotab, "####0.0000")
            palabra = cotabs
            rutina_punto()
            cotabs = palabra

            xds = Format(xd, "####0.0000")
            palabra = xds
            rutina_punto()
            xds = palabra

            yds = Format(yd, "#####0.000000")
            palabra = yds
            rutina_punto()
            yds = palabra

            cotads = Format(cotad, "#####0.000000")
            palabra = cotads
            rutina_punto()
            cotads = palabra

            lindices = Format(lindice, "####0.0000")
            palabra = lindices
            rutina_punto()
            lindices = palabra

            lumbrales = Format(lumbral, "####0.0000")
            palabra = lumbrales
            rutina_punto()
            lumbrales = palabra

            ' Left padding right-aligns each field to its width (14, then 11 five times, then 12
            ' twice); a longer value is kept whole and pushes every later field right. For example
            ' 1234.5 formats as "1234.500000", eleven characters, and gets three leading spaces.
            Do While Len(xbs) < 14
                xbs = " " & xbs
            Loop
            Do While Len(ybs) < 11
                ybs = " " & ybs
            Loop
            Do While Len(cotabs) < 11
                cotabs = " " & cotabs
            Loop
            Do While Len(xds) < 11
                xds = " " & xds
            Loop
            Do While Len(yds) < 11
                yds = " " & yds
            Loop
            Do While Len(cotads) < 11
                cotads = " " & cotads
            Loop
            Do While Len(lindices) < 12
                lindices = " " & lindices
            Loop
            Do While Len(lumbrales) < 12
                lumbrales = " " & lumbrales
            Loop

            ' With no field overflowing, a line is 104 characters: 93 of field text plus 11
            ' separator spaces, with a four-space gap before the fifth field and a two-space gap
            ' before the sixth.
            orden = xbs & " " & ybs & " " & cotabs & " " & xds & "    " & yds & "  " & cotads & " " & lindices & " " & lumbrales
            PrintLine(numero, orden)
        Next i

        FileClose(canal)

        mensaje(frase14, "A", frase0, respuesta)
        ToolProceso1.Text = " "
        ' These two flags are what rut_salir checks to decide whether to ask about saving on exit.
        cambios = False
        recienguardado = True

    End Sub
    ''' <summary>
    ''' Produces the same output as rut_guardar, preceded by a save dialog filtered to .maz files in
    ''' the folder held in camino. Cancelling leaves nomalzado2tot, cambios and recienguardado
    ''' untouched, so a caller can detect the cancel through recienguardado.
    ''' </summary>
    Private Sub rut_guardarcomo()

        Dim linea, nombre, nom, orden As String
        Dim xb, yb, cotab, xd, yd, cotad As Double

        nom = ""
        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = camino
        dialogoguarda.Filter = "MAZ(.maz)|*.maz"

        If dialogoguarda.ShowDialog() = DialogResult.OK Then
            nom = dialogoguarda.FileName
        Else
            Exit Sub
        End If
        ' Storing the path before writing means later calls to rut_guardar write to this same file
        ' without asking again.
        nomalzado2tot = nom

        Dim canal As Integer
        canal = FreeFile()
        Dim cadena1 As String
        cadena1 = nom
        Dim numero As Integer
        numero = canal
        Dim fc, fr As Integer
        ' As in rut_guardar, every cell is converted before the file is opened, so a bad cell
        ' raises its exception before the chosen file is created or truncated.
        For fr = 0 To totregistro
            For fc = 0 To 7
                xb = CDbl(Datagrid1.Item(fc, fr).Value)
            Next fc
        Next fr
        FileOpen(numero, cadena1, OpenMode.Output)
        orden = frase12
        PrintLine(numero, orden)
        ToolProceso1.Text = frase13
        Dim i As Integer
        For i = 0 To totregistro
            xb = CDbl(Datagrid1.Item(0, i).Value)
            yb = CDbl(Datagrid1.Item(1, i).Value)
            cotab = CDbl(Datagrid1.Item(2, i).Value)
            xd = CDbl(Datagrid1.Item(3, i).Value)
            yd = CDbl(Datagrid1.Item(4, i).Value)
            cotad = CDbl(Datagrid1.Item(5, i).Value)
            Dim lindice As Double
            Dim lumbral As Double
            lindice = CDbl(Datagrid1.Item(6, i).Value)
            lumbral = CDbl(Datagrid1.Item(7, i).Value)
            If xd = 0 Then cotab = 0

            Dim xbs, ybs, cotabs, xds, yds, cotads As String
            Dim lindices, lumbrales As String

            xbs = Format(xb, "#####0.000000")
            palabra = xbs
            rutina_punto()
            xbs = palabra

            ybs = Format(yb, "####0.0000")
            palabra = ybs
            rutina_punto()
            ybs = palabra

            cotabs = Format(cotab, "####0.0000")
            palabra = cotabs
            rutina_punto()
            cotabs = palabra

            xds = Format(xd, "####0.0000")
            palabra = xds
            rutina_punto()
            xds = palabra

            yds = Format(yd, "#####0.000000")
            palabra = yds
            rutina_punto()
            yds = palabra

            cotads = Format(cotad, "#####0.000000")
            palabra = cotads
            rutina_punto()
            cotads = palabra

            lindices = Format(lindice, "####0.0000")
            palabra = lindices
            rutina_punto()
            lindices = palabra

            lumbrales = Format(lumbral, "####0.0000")
            palabra = lumbrales
            rutina_punto()
            lumbrales = palabra

            Do While Len(xbs) < 14
                xbs = " " & xbs
            Loop
            Do While Len(ybs) < 11
                ybs = " " & ybs
            Loop
            Do While Len(cotabs) < 11
                cotabs = " " & cotabs
            Loop
            Do While Len(xds) < 11
                xds = " " & xds
            Loop
            Do While Len(yds) < 11
                yds = " " & yds
            Loop
            Do While Len(cotads) < 11
                cotads = " " & cotads
            Loop
            Do While Len(lindices) < 12
                lindices = " " & lindices
            Loop
            Do While Len(lumbrales) < 12
                lumbrales = " " & lumbrales
            Loop

            orden = xbs & " " & ybs & " " & cotabs & " " & xds & "    " & yds & "  " & cotads & " " & lindices & " " & lumbrales
            PrintLine(numero, orden)
        Next i

        FileClose(canal)

        mensaje(frase14, "A", frase0, respuesta)
        ToolProceso1.Text = " "
        cambios = False
        recienguardado = True

    End Sub

    ''' <summary>
    ''' When the grid has rows, stores camino in the configuration file and may ask about saving;
    ''' with totregistro at -1 it goes straight to closing. cerrarformulario ends True when the
    ''' close goes ahead and False when it is called off.
    ''' </summary>
    Private Sub rut_salir()

        If totregistro <> -1 Then
            Dim registrorestaurado As New regisconfig
            Dim longitud As Integer
            Dim fichero As Integer
            ' Random mode with a record length of Len(regisconfig) makes record 41 a fixed slot;
            ' reading it first keeps its other fields when cs3 is rewritten.
            longitud = Len(registrorestaurado)
            fichero = FreeFile()
            FileOpen(fichero, direccionbase & "\dataconvert.cfg", OpenMode.Random,
            OpenAccess.ReadWrite, , longitud)
            FileGet(fichero, registrorestaurado, 41)
            registrorestaurado.cs3 = Trim(camino)
            FilePut(fichero, registrorestaurado, 41)
            Dim canal() As Integer
            ReDim canal(0)
            canal(0) = fichero
            ' FileClose takes a list of file numbers, hence the one-element array.
            FileClose(canal)

            ' A save already done since the last change skips every prompt.
            If recienguardado = True Then
                GoTo jt
            End If
            ' With unsaved changes the prompt shows frase7, otherwise frase22; both branches
            ' handle respuesta the same way.
            If cambios = True Then
                cerrarformulario = True
                mensaje(frase7, "SNC", frase0, respuesta)
                ' When respuesta is 6 the grid is saved first; if that save ends without setting
                ' recienguardado, as when save-as is cancelled, the close is called off.
                If respuesta = 6 Then
                    rut_guardar()
                    If recienguardado = False Then
                        cerrarformulario = False
                        Exit Sub
                    End If
                End If
                ' A respuesta of 8 calls off the close; any other value falls through to closing
                ' without saving.
                If respuesta = 8 Then
                    cerrarformulario = False
                    Exit Sub
                End If
            Else
                If cambios = False Then
                    cerrarformulario = True
                    mensaje(frase22, "SNC", frase0, respuesta)
                    If respuesta = 6 Then
                        rut_guardar()
                        If recienguardado = False Then
                            cerrarformulario = False
                            Exit Sub
                        End If
                    End If
                    If respuesta = 8 Then
                        cerrarformulario = False
                        Exit Sub
                    End If
                Else

                End If

            End If
        End If


' FileClose with no arguments closes every file opened through the file-number functions;
' salirclosed is set before Me.Close runs.
jt:     FileClose()
        salirclosed = True
        Me.Close()

    End Sub
    ''' <summary>
    ''' Reads a background profile from the file named in nomfondotot. The first two lines and empty
    ''' lines are skipped, each other line yields one point from its first two tokens, and
    ''' consecutive points become segments in alistLongi.
    ''' </summary>
    Private Sub cargar_fondoMLO()

        Dim palabras(10) As String
        Dim reg As New regisfondo
        If Trim(nomfondotot) = "" Then Exit Sub

        Dim canal As Integer
        canal = FreeFile()
        FileOpen(canal, nomfondotot, OpenMode.Input)

        Dim tamanolinea As Double
        Dim poslinea, cont, numero, ctipovia, contar, primernumero, lineanum As Integer
        Dim letra, lineaenarchivo, auxiliar As String
        Dim codigoasc As Integer
        ' Points are stored from index 1 upward, so row 0 stays unused and at most 10000 points
        ' fit.
        Dim xr(10000, 1) As Double
        Dim ei As Integer
        Dim x1, y1, x2, y2 As Double
        ctipovia = 0
        cont = 0
        lineanum = 0
        primernumero = 0
        ToolProceso1.Text = frase21
Z0:     lineaenarchivo = LineInput(canal)
        lineanum = lineanum + 1
        If lineanum < 3 Then
            GoTo X0
        End If
        If lineaenarchivo = "" Then
            GoTo X0
        End If

        tamanolinea = Len(lineaenarchivo)  'tamaño del texto de cada linea
        poslinea = 1    'posicion en el texto
        auxiliar = ""
        numero = 0
' Tokens are split on spaces, commas and any character with code below 33, and only the first ten
' are kept. For "  12.5, 300.2 7", palabras(1) is "12.5", palabras(2) is "300.2" and palabras(3)
' is "7".
Z1:     letra = Mid(lineaenarchivo, poslinea, 1)
        codigoasc = Asc(letra)
        If letra = " " Or letra = "," Or codigoasc < 33 Then
            poslinea = poslinea + 1
            If poslinea <= tamanolinea Then
                GoTo Z1
            Else
                GoTo Z2
            End If
        Else
            numero = numero + 1 'contador del numero de palabras en la linea
Z0A:        letra = Mid(lineaenarchivo, poslinea, 1)
            codigoasc = Asc(letra)
            If letra = " " Or letra = "," Or codigoasc < 33 Then
                auxiliar = ""
                GoTo Z1
            End If
            auxiliar = auxiliar & letra
            If numero <= 10 Then palabras(numero) = auxiliar

            poslinea = poslinea + 1
            If poslinea <= tamanolinea Then
                GoTo Z0A
            End If
        End If
Z2:
        For contar = 1 To 10
            palabra = palabras(contar)
            rutina_punto()
            palabras(contar) = palabra
        Next contar

        cont = cont + 1
        ' Val reads the leading numeric part of a token and returns 0 for an empty one, so a line
        ' with a single token gives a point with y of 0.
        xr(cont, 0) = Val(palabras(1))
        xr(cont, 1) = Val(palabras(2))

        For contar = 1 To 10
            ' Clearing the slots stops tokens from a longer previous line from leaking into the
            ' next one.
            palabras(contar) = ""
        Next

X0:     If EOF(canal) = False Then
            GoTo Z0
        End If
        FileClose(canal)
        ToolProceso1.Text = " "

        ' Each segment joins point ei to point ei+1 with z values of 0, width 15 and color number
        ' 30, so n points give n-1 segments.
        If cont > 2 Then
            For ei = 1 To cont - 1
                x1 = xr(ei, 0)
                y1 = xr(ei, 1)
                x2 = xr(ei + 1, 0)
                y2 = xr(ei + 1, 1)
                reg.ftipo = "recta"
                reg.fx1 = x1
                reg.fy1 = y1
                reg.fz1 = 0
                reg.fx2 = x2
                reg.fy2 = y2
                reg.fz2 = 0
                reg.fgrosor = 15
                reg.ftexto = ""
                reg.fnumcolor = 30
                alistLongi.Add(reg)

            Next ei
        End If
    End Sub
    ''' <summary>
    ''' Reads a multi-column text file after FormMultiple8 sets column roles and the separator, then
    ''' builds the same kind of background segments as cargar_fondoMLO, plotting chainage against
    ''' elevation.
    ''' </summary>
    Private Sub cargar_fondo_ASC_TXT_multiple()

        Dim reg As New regisfondo
        If Trim(nomfondotot) = "" Then Exit Sub
        nomcartotot = nomfondotot
        vcadena1 = nomcartotot
        vcadena2 = ""
        vcadena3 = "modalidad_2"
        ' The dialog is modal. After it closes, tipodatosal(1) to tipodatosal(5) name the role of
        ' the first five columns, vcadena2 names the separator and vcadena3 holds the count of
        ' leading lines to skip.
        FormMultiple8.ShowDialog()
        Dim indi(10) As String
        indi(1) = tipodatosal(1)
        indi(2) = tipodatosal(2)
        indi(3) = tipodatosal(3)
        indi(4) = tipodatosal(4)
        indi(5) = tipodatosal(5)

        Dim separador As String = vcadena2
        Dim fila As Integer = Val(vcadena3)

        Dim canal As Integer
        canal = FreeFile()
        FileOpen(canal, nomcartotot, OpenMode.Input)

        Dim poslinea, cont, ctipovia As Integer
        Dim letra, auxiliar As String
        Dim codigoasc As Integer
        Dim xr(3000, 3) As Double
        Dim ei As Integer

        Dim cadena1, cadena As String
        Dim longi As Integer

        Dim contador, contador1, numPK, lineanum1 As Integer
        Dim xvalor, yvalor, zvalor, PKvalor As Double
        Dim palabras1(9) As String

        ctipovia = 0
        cont = 0
        lineanum1 = 0

Z0:
        For contador = 1 To 9
            palabras1(contador) = ""
        Next contador
        Dim kvii1 As String
        kvii1 = LineInput(canal)
        cadena = Trim(kvii1)
        lineanum1 = lineanum1 + 1
        ' Lines numbered 1 through fila are skipped, so a fila of 0 skips none.
        If lineanum1 <= fila Then
            GoTo X0
        End If
        If cadena = "" Then
            GoTo X0
        End If
        ' A line is used only when its first non-blank character has code 45 to 57, that is a
        ' minus sign, period, slash or digit, so header and text lines are passed over.
        If Asc(Mid(cadena, 1, 1)) < 45 Or Asc(Mid(cadena, 1, 1)) > 57 Then

            GoTo X0
        End If


        longi = Len(kvii1)

        If longi = 0 Then
            GoTo X1
        End If
        poslinea = 1
        contador = 0
        auxiliar = ""
Z1:
        letra = Mid(kvii1, poslinea, 1)
        codigoasc = Asc(letra)
        ' With "espacios" or "tab", spaces and control characters separate tokens, and with
        ' "comas" commas do too. Any other separator name splits nothing, so the whole line
        ' becomes one token. At most nine tokens are kept.
        If (separador = "espacios" Or separador = "tab") And (letra = " " Or codigoasc < 33) Then
            poslinea = poslinea + 1
            If poslinea <= longi Then
                GoTo Z1
            Else
                GoTo Z2
            End If
        End If
        If separador = "comas" And (letra = " " Or letra = "," Or codigoasc < 33) Then
            poslinea = poslinea + 1
            If poslinea <= longi Then
                GoTo Z1
            Else
                GoTo Z2
            End If
        End If
        contador = contador + 1
Z0A:
        letra = Mid(kvii1, poslinea, 1)
        codigoasc = Asc(letra)
        If (separador = "espacios" Or separador = "tab") And (letra = " " Or codigoasc < 33) Then
            auxiliar = ""
            GoTo Z1
        Else
            If separador = "comas" And (letra = " " Or letra = "," Or codigoasc < 33) Then
                auxiliar = ""
                GoTo Z1
            Else
                auxiliar = auxiliar & letra
                If contador <= 9 Then palabras1(contador) = auxiliar

                poslinea = poslinea + 1

                If poslinea <= longi Then
                    GoTo Z0A
                End If
            End If
        End If
Z2:
        cadena1 = ""
        xvalor = 0
        yvalor = 0
        zvalor = 0

        For contador = 1 To 9
            rutpunto(palabras1(contador))
        Next

        ' Only the first five tokens are mapped, each to the role its column was given. xvalor,
        ' yvalor and zvalor are reset for every line, and with no column marked PK, PKvalor stays
        ' 0 for every row.
        For contador1 = 1 To 5
            If indi(contador1) = "NP" Then
                numPK = Val(palabras1(contador1))
            End If
            If indi(contador1) = "X" Then
                xvalor = Val(palabras1(contador1))
            End If
            If indi(contador1) = "Y" Then
                yvalor = Val(palabras1(contador1))
            End If
            If indi(contador1) = "Z" Then
                zvalor = Val(palabras1(contador1))
            End If
            If indi(contador1) = "PK" Then
                PKvalor = Val(palabras1(contador1))
            End If


        Next

        cont = cont + 1
        ' Each row stores chainage, elevation, X and Y in columns 0 to 3, starting at index 1,
        ' with room for 3000 rows.
        xr(cont, 0) = PKvalor
        xr(cont, 1) = zvalor
        xr(cont, 2) = xvalor
        xr(cont, 3) = yvalor


X0:     If EOF(canal) = False Then
            GoTo Z0
        End If
X1:     FileClose(canal)

        If cont > 1 Then

            Dim ddpk1, ddpk2, ddx1, ddx2, ddy1, ddy2 As Double
            ' When the first two chainages are 0 and both points have a nonzero X, chainage is
            ' rebuilt as the running plan distance along the XY points. Points at (100,50),
            ' (103,54) and (103,60) get chainages 0, 5 and 11.
            If xr(1, 0) = 0 And xr(2, 0) = 0 Then
                If xr(1, 2) <> 0 And xr(2, 2) <> 0 Then
                    ddpk1 = xr(1, 2)
                    ddpk2 = xr(1, 3)
                    For lineanum1 = 2 To cont
                        ddx1 = xr(lineanum1, 2)
                        ddy1 = xr(lineanum1, 3)
                        dista = Math.Sqrt((ddx1 - ddpk1) ^ 2 + (ddy1 - ddpk2) ^ 2)

                        xr(lineanum1, 0) = xr(lineanum1 - 1, 0) + dista
                        ddpk1 = ddx1
                        ddpk2 = ddy1
                    Next lineanum1

                End If
            End If

            ' At least three points are needed, since two points give no segment at all. The
            ' segments go to alistLongi, the background profile list the editor draws.
            If cont > 2 Then
                ' Segments lie in the chainage-elevation plane: column 0 becomes the horizontal
                ' coordinate and column 1 the vertical one.
                For ei = 1 To cont - 1
                    ddx1 = xr(ei, 0)
                    ddy1 = xr(ei, 1)
                    ddx2 = xr(ei + 1, 0)
                    ddy2 = xr(ei + 1, 1)
                    reg.ftipo = "recta"
                    reg.fx1 = ddx1
                    reg.fy1 = ddy1
                    reg.fz1 = 0
                    reg.fx2 = ddx2
                    reg.fy2 = ddy2
                    reg.fz2 = 0
                    reg.fgrosor = 15
                    reg.ftexto = ""
                    reg.fnumcolor = 30
                    alistLongi.Add(reg)

                Next ei
            End If
        End If
    End Sub


End Class
