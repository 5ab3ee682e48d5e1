''' <summary>
''' Turns a list of point codes into an XML feature-coding file using the fxl, linestyle and symbol
''' schemas. The two chooser buttons record the source path, its extension and the output path;
''' generar then reads the source line by line. Each line is split into fields, and each field is
''' normalised through the shared `palabra` variable. Code, layer and name entries are collected
''' into `matcod`, with `cuenta` as the count. `genera_fich_salida` writes the whole XML to the
''' already-open output file, and `salir` saves the last folder into the configuration file before
''' hiding the form.
''' </summary>
Public Class FormConver_codigos
   Dim nomfichorigen, nomfichsalida, terminacion As String
   ''' <summary>
   ''' In the BDC branch this one object is filled from each line and then stored into `matcod`.
   ''' </summary>
   Dim pcodic As PtoCodigo = New PtoCodigo
   Dim elemento As PtoCodigo = New PtoCodigo
   Dim numfichorigen, numfichsalida, cuenta As Integer
   ''' <summary>
   ''' Entries are kept from index 1 upward, and `cuenta` holds the last filled index; index 0 is
   ''' never written.
   ''' </summary>
   Dim matcod(500) As PtoCodigo
   ''' <summary>
   ''' Title and message for the "file already open" error, set at load according to the interface
   ''' language.
   ''' </summary>
   Dim frase0, frase1 As String
   ''' <summary>
   ''' Applies Spanish or English captions depending on the global `idioma`; for any other value the
   ''' designer captions stay and both error texts remain empty.
   ''' </summary>
   Private Sub FormConver_codigos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      frase0 = ""
      frase1 = ""
      If idioma = "español" Then
         Me.Text = "Conversión de Códigos."
         Label1.Text = "Fichero  origen"
         Label2.Text = "Fichero Trimble Survey"
         generar.Text = "Generar"
         salir.Text = "Salir"
         frase0 = "Atención"
         frase1 = "Se ha intentado abrir un fichero que ya esta abierto, cierrelo antes de proseguir."
      End If

      If idioma = "ingles" Then

         Me.Text = "Codes Convert."
         Label1.Text = "Source file"
         Label2.Text = "Trimble Survey file"
         generar.Text = "Generate"
         salir.Text = "Exit"
         frase0 = "Warning"
         frase1 = "An attempt was made to open a file that was already open, close it before continuing."
      End If
   End Sub
   ''' <summary>
   ''' The chosen path feeds three helpers that read `nomantmenu` and return `solonom`, `termin` and
   ''' `solopath`.
   ''' </summary>
   Private Sub eligeorigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeorigen.Click
      Dim filter As String = "Fichero MDT(*.bdc)|*.bdc|Fichero ASCII(*.asc)|*.asc|Fichero texto(*.txt)|*.txt|Todos los Archivos(*.*)|*.*"
      dialogoorigen.Reset()
      dialogoorigen.InitialDirectory = camino
      dialogoorigen.Filter = filter
      If dialogoorigen.ShowDialog() = Windows.Forms.DialogResult.OK Then
         nomfichorigen = dialogoorigen.FileName
         nomantmenu = nomfichorigen
         halla_solo_nom2()
         nomorigen.Text = solonom        'solonom=solo el nombre del fichero de entrada
         ' Reassigned before each helper so each one starts from the full chosen path, whatever
         ' the previous helper left in `nomantmenu`.
         nomantmenu = nomfichorigen
         halla_terminacion()
         ' Kept for generar, which takes the BDC branch when this equals "BDC" in any letter case
         ' and the column-mapping branch otherwise.
         terminacion = termin
         nomantmenu = nomfichorigen
         halla_solo_path()
         ' Updating `camino` makes the next dialog open in this folder, and `salir` later persists
         ' it.
         camino = solopath
      End If
   End Sub
   ''' <summary>
   ''' Only the output path is recorded; the file itself is created later by generar in Output mode,
   ''' replacing any existing content.
   ''' </summary>
   Private Sub eligesalida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligesalida.Click
      Dim filter As String = "Fichero Survey(*.FXL)|*.FXL"
      dialogosalida.Reset()
      dialogosalida.InitialDirectory = camino
      dialogosalida.Filter = filter
      If dialogosalida.ShowDialog() = Windows.Forms.DialogResult.OK Then
         nomfichsalida = dialogosalida.FileName
         nomantmenu = nomfichsalida
         halla_solo_nom2()
         nomsalida.Text = solonom
         nomantmenu = nomfichsalida
         halla_solo_path()
         camino = solopath
      End If
   End Sub
   ''' <summary>
   ''' Saves `camino` into record 41 of the random-access configuration file, whose record length is
   ''' the size of `regisconfig`.
   ''' </summary>
   Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
      Dim longitud, numfich As Integer
      Dim regis As regisconfig = New regisconfig
      ' Any failure to open or write the configuration is skipped, and the form still hides.
      On Error Resume Next
      longitud = Len(regis)
      numfich = FreeFile()
      FileOpen(numfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
      regis.cs3 = Trim(camino)

      ' The whole record is written from a fresh `regisconfig`, so record 41 receives `cs3` plus
      ' whatever defaults the other fields hold.
      FilePut(numfich, regis, 41)
      FileClose(numfich)
      ' Hiding rather than closing keeps the form's fields, such as the chosen paths, for the next
      ' time it is shown.
      Me.Hide()
   End Sub
   Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click
      Dim i, numelem, simbad, numcab, coldad, centdad As Integer
      Dim lista(12) As String '12 elementos de la linea
      Dim linea, letra As String
      Dim j As Integer
      Dim FORMULA As New FormMultiple2
      ' Nothing happens until both a source and an output file have been chosen.
      If Trim(nomfichorigen) = "" Then Return
      If Trim(nomfichsalida) = "" Then Return
      Dim letra__, longitud As Integer
      Dim cadBas As String = ""
      ' The file numbers start at 0 so the error handler can tell which files were actually
      ' opened.
      cuenta = 0
      numfichorigen = 0
      numfichsalida = 0
      On Error GoTo gestionerr

      If UCase(terminacion) = "BDC" Then
         numfichorigen = FreeFile()
         FileOpen(numfichorigen, nomfichorigen, OpenMode.Input)
         numfichsalida = FreeFile()
         FileOpen(numfichsalida, nomfichsalida, OpenMode.Output)

         ' Fields are used at indexes 1 to 12; index 0 is left unused.
         For i = 1 To 12
            lista(i) = ""
         Next
         ' The end-of-file test comes after each read, so an empty source makes the first
         ' `LineInput` fail and control passes to `gestionerr`.
         Do
            cadBas = LineInput(numfichorigen)
            longitud = Len(cadBas)
            If longitud = 0 Then
            Else

               j = 1
               numelem = 0
               linea = ""
               ' Splits the line on spaces, commas and any character below code 33, treating runs
               ' of delimiters as one. For example, "12, ARBOL  V" gives lista(1)="12",
               ' lista(2)="ARBOL" and lista(3)="V". A thirteenth token would index past `lista`
               ' and end in the error handler.
               Do
                  letra = Mid$(cadBas, j, 1)
                  letra__ = Asc(letra)
                  If letra = " " Or letra = "," Or letra__ < 33 Then
                     j = j + 1
                     If j > longitud Then Exit Do
                  Else
                     ' A new field starts at the first non-delimiter; the inner loop then consumes
                     ' characters until the next delimiter or the end of the line.
                     numelem = numelem + 1
                     Do
                        letra = Mid$(cadBas, j, 1)
                        letra__ = Asc(letra)
                        If letra = " " Or letra = "," Or letra__ < 33 Then
                           linea = ""
                           Exit Do
                        Else
                           linea = linea & letra
                           lista(numelem) = linea
                           j = j + 1
                           If j > longitud Then Exit Do
                        End If
                     Loop
                     If j > longitud Then Exit Do
                  End If
               Loop


               ' Each field passes first through `rutina_punto` and then through
               ' `rutina_caracter`. Both exchange the text through the shared `palabra` variable.
               For i = 1 To 12
                  palabra = lista(i)
                  rutina_punto()
                  lista(i) = palabra
               Next
               For i = 1 To 12
                  palabra = lista(i)
                  rutina_caracter()
                  lista(i) = palabra
               Next

               ' When the ninth field is blank, the name falls back to the code in field 1.
               If Trim(lista(9)) = "" Then
                  lista(9) = lista(1)
               End If

               ' BDC layout: the code is in field 1, the layer in field 4 and the name in field 9.
               pcodic.PCodigo = lista(1)
               pcodic.PCapa = lista(4)
               pcodic.PNombre = lista(9)

               ' The blank marker is replaced by "O" or "R" in `genera_fich_salida`.
               pcodic.PIndi = " "

               ' This branch adds every non-empty line without checking for duplicates.
               cuenta = cuenta + 1
               matcod(cuenta) = pcodic

               ' Clearing prevents fields from a longer line from carrying over into a shorter
               ' next line.
               For i = 1 To 12
                  lista(i) = ""
               Next
            End If
         Loop Until (EOF(numfichorigen))


         ' The XML is written while both files are still open, and they are closed afterwards.
         genera_fich_salida()
         FileClose(numfichorigen)
         FileClose(numfichsalida)


      End If

      If UCase(terminacion) <> "BDC" Then
         vcadena1 = nomfichorigen
         ' The dialog receives the source path in `vcadena1`. After it closes, `vcadena1` to
         ' `vcadena5` name the role of columns 1 to 5, `posi` gives the number of header lines,
         ' and `finalizar` signals a cancel.
         FORMULA.ShowDialog()
         ' Cancelling leaves before any file is opened.
         If finalizar = True Then Exit Sub
         '**********FIN DETERMINACION SALTO CABECERA*****************************************

         numcab = posi
         ' Each column named "Código", "Descripción" or "Capa" sets that role's index; a later
         ' column with the same name overrides an earlier one. For example, "Capa", "Código",
         ' "Descripción" gives coldad=1, simbad=2 and centdad=3. An unnamed role stays 0.
         If vcadena1 = "Código" Then simbad = 1
         If vcadena1 = "Descripción" Then centdad = 1
         If vcadena1 = "Capa" Then coldad = 1

         If vcadena2 = "Código" Then simbad = 2
         If vcadena2 = "Descripción" Then centdad = 2
         If vcadena2 = "Capa" Then coldad = 2

         If vcadena3 = "Código" Then simbad = 3
         If vcadena3 = "Descripción" Then centdad = 3
         If vcadena3 = "Capa" Then coldad = 3

         If vcadena4 = "Código" Then simbad = 4
         If vcadena4 = "Descripción" Then centdad = 4
         If vcadena4 = "Capa" Then coldad = 4

         If vcadena5 = "Código" Then simbad = 5
         If vcadena5 = "Descripción" Then centdad = 5
         If vcadena5 = "Capa" Then coldad = 5

         numfichorigen = FreeFile()
         FileOpen(numfichorigen, nomfichorigen, OpenMode.Input)
         numfichsalida = FreeFile()
         FileOpen(numfichsalida, nomfichsalida, OpenMode.Output)
         Dim cont As Integer = 0
         For i = 1 To 12
            lista(i) = ""
         Next
         Do
bucsaldad:
            cadBas = LineInput(numfichorigen)
            cont = cont + 1
            If cont <= numcab Then GoTo bucsaldad
            longitud = Len(cadBas)
            If longitud = 0 Then
            Else

               j = 1
               numelem = 0
               linea = ""
               Do
                  letra = Mid$(cadBas, j, 1)
                  letra__ = Asc(letra)
                  ' Here only commas and characters below code 32 split fields, so spaces stay
                  ' inside a field. For example, "P1,Arbol grande,VEG" gives three fields, the
                  ' second being "Arbol grande".
                  If letra = "," Or letra__ < 32 Then
                     j = j + 1
                     If j > longitud Then Exit Do
                  Else
                     numelem = numelem + 1
                     Do
                        letra = Mid$(cadBas, j, 1)
                        letra__ = Asc(letra)
                        If letra = "," Or letra__ < 32 Then
                           linea = ""
                           Exit Do
                        Else
                           linea = linea & letra
                           lista(numelem) = linea
                           j = j + 1
                           If j > longitud Then Exit Do
                        End If
                     Loop
                     If j > longitud Then Exit Do
                  End If
               Loop


               For i = 1 To 12
                  palabra = lista(i)
                  rutina_punto()
                  lista(i) = palabra
               Next
               For i = 1 To 12
                  palabra = lista(i)
                  rutina_caracter()
                  lista(i) = palabra
               Next

               ' This fills the column chosen as description from the column chosen as code
               ' when the description is empty.
               If centdad <> 0 AndAlso Trim(lista(centdad)) = "" Then
                  lista(centdad) = lista(simbad)
               End If


               ' A row whose code, layer and name all equal an existing entry is skipped. The jump
               ' still reaches the clearing step below.
               For i = 1 To cuenta
                  If matcod(i).PCodigo = lista(simbad) And matcod(i).PCapa = lista(coldad) And matcod(i).PNombre = lista(centdad) Then GoTo salto
               Next i
               cuenta = cuenta + 1
               matcod(cuenta).PCodigo = lista(simbad)
               matcod(cuenta).PCapa = lista(coldad)
               matcod(cuenta).PNombre = lista(centdad)
               matcod(cuenta).PIndi = " "
            End If
' Reached both for stored rows and for skipped duplicates, so `lista` is always reset before the
' next line.
salto:
            For i = 1 To 12
               lista(i) = ""
            Next
         Loop Until (EOF(numfichorigen))



         genera_fich_salida()
         FileClose(numfichorigen)
         FileClose(numfichsalida)

      End If
      ' Prevents the normal path from falling into the error handler.
      Exit Sub
' Error 75 is the path/file access error and is reported as a file already open. Any other error
' ends the run with its description shown.
gestionerr:
      letra__ = Err.Number
      If letra__ = 75 Then
         MsgBox(frase1, MsgBoxStyle.Exclamation, frase0)
      Else
         MsgBox(Err.Description, MsgBoxStyle.Exclamation, frase0)
      End If
      ' Thanks to the reset to 0 at the start, only files that were actually opened get closed
      ' here.
      If numfichorigen <> 0 Then FileClose(numfichorigen)
      If numfichsalida <> 0 Then FileClose(numfichsalida)
   End Sub

   ''' <summary>
   ''' Writes a fixed preamble first: the XML declaration, one line style named "Continua" and one
   ''' symbol named "Cruz". It then writes one layer per distinct layer in `matcod`, followed by the
   ''' feature definitions. Errors raised here propagate to the active handler in generar.
   ''' </summary>
   Private Sub genera_fich_salida()
      Dim i, l, j, raton As Integer
      Dim codi, capa, nom, temp As String
      Dim salida As String
      Dim PS(400) As String
      ' `Chr(34)` supplies the double quotes around attribute values.
      salida = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
      PrintLine(numfichsalida, salida)
      salida = "<!--This file represents feature coding definitions-->"
      PrintLine(numfichsalida, salida)
      ' The creation and modification attributes are fixed literals, not the current time.
      salida = "<FeatureCodingDefinitions CreationDate=" & Chr(34) & "2009-03-18T16:37:14.78125+01:00" & Chr(34) & " DateModified=" & Chr(34) & "2009-03-20T09:34:42.75+01:00" & Chr(34) & " SchemaVersion=" & Chr(34) & "2" & Chr(34) & " xmlns=" & Chr(34) & "http://trimble.com/schema/fxl" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "  <LineStyleDefinitions Version=" & Chr(34) & "2" & Chr(34) & " xmlns=" & Chr(34) & "http://trimble.com/schema/linestyle" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "    <LineStyleDefinition Name=" & Chr(34) & "Continua" & Chr(34) & " Description=" & Chr(34) & "Definition from Trimble Business Center" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "      <Units Reference=" & Chr(34) & "Ground" & Chr(34) & " Length=" & Chr(34) & "Metric" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Color Name=" & Chr(34) & "Red" & Chr(34) & " Red=" & Chr(34) & "255" & Chr(34) & " Green=" & Chr(34) & "0" & Chr(34) & " Blue=" & Chr(34) & "0" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <PatternType>Default</PatternType>"
      PrintLine(numfichsalida, salida)
      salida = "      <Pattern TotalLength=" & Chr(34) & "10000" & Chr(34) & " EndLength=" & Chr(34) & "0" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "        <Line Color=" & Chr(34) & "Red" & Chr(34) & " LineWeight=" & Chr(34) & "1" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "0" & Chr(34) & " Y=" & Chr(34) & "0" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "10000" & Chr(34) & " Y=" & Chr(34) & "0" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "        </Line>"
      PrintLine(numfichsalida, salida)
      salida = "      </Pattern>"
      PrintLine(numfichsalida, salida)
      salida = "    </LineStyleDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "  </LineStyleDefinitions>"
      PrintLine(numfichsalida, salida)
      salida = "  <SymbolDefinitions Version=" & Chr(34) & "2" & Chr(34) & " xmlns=" & Chr(34) & "http://trimble.com/schema/symbol" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "    <SymbolDefinition Name=" & Chr(34) & "Cruz" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "      <Units Reference=" & Chr(34) & "Paper" & Chr(34) & " Length=" & Chr(34) & "Metric" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Scale Size=" & Chr(34) & "Variable" & Chr(34) & " Shape=" & Chr(34) & "Fixed" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Rotation Type=" & Chr(34) & "Allow" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Dimension First=" & Chr(34) & "Length" & Chr(34) & " Second=" & Chr(34) & "Length" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Color Name=" & Chr(34) & "BlueViolet" & Chr(34) & " Red=" & Chr(34) & "138" & Chr(34) & " Green=" & Chr(34) & "43" & Chr(34) & " Blue=" & Chr(34) & "226" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "      <Component Number=" & Chr(34) & "1" & Chr(34) & " Name=" & Chr(34) & "Cruz" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "        <Line Color=" & Chr(34) & "BlueViolet" & Chr(34) & " LineWeight=" & Chr(34) & "1" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "-2" & Chr(34) & " Y=" & Chr(34) & "-2" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "2" & Chr(34) & " Y=" & Chr(34) & "2" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "        </Line>"
      PrintLine(numfichsalida, salida)
      salida = "        <Line Color=" & Chr(34) & "BlueViolet" & Chr(34) & " LineWeight=" & Chr(34) & "1" & Chr(34) & ">"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "-2" & Chr(34) & " Y=" & Chr(34) & "2" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "          <Location X=" & Chr(34) & "2" & Chr(34) & " Y=" & Chr(34) & "-2" & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "        </Line>"
      PrintLine(numfichsalida, salida)
      salida = "      </Component>"
      PrintLine(numfichsalida, salida)
      salida = "      <Component Number=" & Chr(34) & "2" & Chr(34) & " Name=" & Chr(34) & Chr(34) & " />"
      PrintLine(numfichsalida, salida)
      salida = "    </SymbolDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "  </SymbolDefinitions>"
      PrintLine(numfichsalida, salida)

      ' `raton` counts distinct layers collected in `PS`. The first entry for each layer is marked
      ' "O" and later entries with the same trimmed layer are marked "R". For example, layers A,
      ' B, A give PS = A, B, markers O, O, R and raton=2.
      raton = 0
      If cuenta <> 0 Then
         capa = matcod(1).PCapa
         matcod(1).PIndi = "O"
         raton = raton + 1
         PS(raton) = capa
         If cuenta >= 2 Then
            For i = 2 To cuenta
               capa = matcod(i).PCapa
               For j = 1 To raton
                  ' Both sides are trimmed, so "A " and "A" count as the same layer.
                  If Trim(PS(j)) = Trim(capa) Then
                     matcod(i).PIndi = "R"
                     GoTo salto2
                  End If
               Next j
               matcod(i).PIndi = "O"
               raton = raton + 1
               PS(raton) = capa
salto2:
            Next i
         End If
      End If
      salida = "  <LayerDefinitions>"
      PrintLine(numfichsalida, salida)
      ' Layers are written in order of first appearance. Two extra layers, "Puntos" and "0", are
      ' appended after them in every case.
      If raton <> 0 Then
         For i = 1 To raton
            capa = Trim(PS(i))
            salida = "    <LayerDefinition>"
            PrintLine(numfichsalida, salida)
            ' `SecurityElement.Escape` replaces <, >, &, quotes and apostrophes with entities so
            ' that layer text cannot break the markup.
            salida = "      <Name>" & System.Security.SecurityElement.Escape(capa) & "</Name>"
            PrintLine(numfichsalida, salida)
            salida = "      <Color>FFFFFFFF</Color>"
            PrintLine(numfichsalida, salida)
            salida = "      <LineStyleName>Continua</LineStyleName>"
            PrintLine(numfichsalida, salida)
            salida = "    </LayerDefinition>"
            PrintLine(numfichsalida, salida)
         Next i
      End If

      salida = "    <LayerDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "      <Name>Puntos</Name>"
      PrintLine(numfichsalida, salida)
      salida = "      <Color>FFFFFFFF</Color>"
      PrintLine(numfichsalida, salida)
      salida = "      <LineStyleName>Continua</LineStyleName>"
      PrintLine(numfichsalida, salida)
      salida = "    </LayerDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "    <LayerDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "      <Name>0</Name>"
      PrintLine(numfichsalida, salida)
      salida = "      <Color>FFFFFFFF</Color>"
      PrintLine(numfichsalida, salida)
      salida = "      <LineStyleName>Continua</LineStyleName>"
      PrintLine(numfichsalida, salida)
      salida = "    </LayerDefinition>"
      PrintLine(numfichsalida, salida)
      salida = "  </LayerDefinitions>"
      PrintLine(numfichsalida, salida)

      ' The FeatureDefinitions element is written only when at least one entry exists.
      If cuenta <> 0 Then
         salida = "  <FeatureDefinitions>"
         PrintLine(numfichsalida, salida)
         ' Two passes write the "O" entries first and then the "R" entries, each in input order.
         ' With the A, B, A example the output order is entry 1, entry 2, entry 3.
         For l = 1 To cuenta
            codi = System.Security.SecurityElement.Escape(matcod(l).PCodigo)
            capa = System.Security.SecurityElement.Escape(matcod(l).PCapa)
            nom = System.Security.SecurityElement.Escape(matcod(l).PNombre)
            temp = matcod(l).PIndi
            If temp = "O" Then
               salida = "    <PointFeatureDefinition Code=" & Chr(34) & codi & Chr(34) & " Name=" & Chr(34) & nom & Chr(34) & " Category=" & Chr(34) & "0" & Chr(34) & " IncludeInSurface=" & Chr(34) & "false" & Chr(34) & " Color=" & Chr(34) & "FE000000" & Chr(34) & " Layer=" & Chr(34) & capa & Chr(34) & "></PointFeatureDefinition>"
               PrintLine(numfichsalida, salida)
            End If
         Next l
         For l = 1 To cuenta
            codi = System.Security.SecurityElement.Escape(matcod(l).PCodigo)
            capa = System.Security.SecurityElement.Escape(matcod(l).PCapa)
            nom = System.Security.SecurityElement.Escape(matcod(l).PNombre)
            temp = matcod(l).PIndi
            If temp = "R" Then
               salida = "    <PointFeatureDefinition Code=" & Chr(34) & codi & Chr(34) & " Name=" & Chr(34) & nom & Chr(34) & " Category=" & Chr(34) & "0" & Chr(34) & " IncludeInSurface=" & Chr(34) & "false" & Chr(34) & " Color=" & Chr(34) & "FE000000" & Chr(34) & " Layer=" & Chr(34) & capa & Chr(34) & "></PointFeatureDefinition>"
               PrintLine(numfichsalida, salida)
            End If
         Next l
         salida = "  </FeatureDefinitions>"
         PrintLine(numfichsalida, salida)
      End If
      salida = "</FeatureCodingDefinitions>"
      PrintLine(numfichsalida, salida)

      ' This completion message is always shown in Spanish, whatever `idioma` holds.
      MsgBox("Conversión finalizada", MsgBoxStyle.Information, "Atención")
   End Sub
   ''' <summary>
   ''' Replaces Spanish accented vowels with plain vowels, Ñ/ñ with NY/ny and º with a space,
   ''' working on the shared `palabra` in place. For example, "Cañón" becomes "Canyon". Each ñ adds
   ''' one character to the length.
   ''' </summary>
   Private Sub rutina_caracter()
      Dim i, longitud As Integer
      Dim car, cadena As String
      cadena = ""
      longitud = Len(palabra)
      For i = 1 To longitud
         car = Mid$(palabra, i, 1)
         Select Case car
            Case "Á"
               car = "A"
            Case "É"
               car = "E"
            Case "Í"
               car = "I"
            Case "Ó"
               car = "O"
            Case "Ú"
               car = "U"
            Case "á"
               car = "a"
            Case "é"
               car = "e"
            Case "í"
               car = "i"
            Case "ó"
               car = "o"
            Case "ú"
               car = "u"
            Case "Ñ"
               car = "NY"
            Case "ñ"
               car = "ny"
            Case "º"
               car = " "
            ' Any other character is copied unchanged.
            Case Else
         End Select
         cadena = cadena & car
      Next
      palabra = cadena
   End Sub
End Class
