' Reads a compacted XML text file line by line and rewrites it so that each tag, or each element
' with its text, goes on its own line of a chosen output file. The user picks input and output
' names through two file dialogs, and generar is enabled once both name boxes hold non-blank text.
' Load fills captions and message phrases through leeretiqueta, presets the input name from
' nomEjeUnictot and sets vcadena00 to "NoDescompactado"; only a run that reaches the end sets it
' to "Descompactado". The run yields to the UI with Application.DoEvents, and salir, also fired
' when the form closes, hides the form and closes both file numbers, which stops the run at its
' next visibility check.
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Public Class FormDescompactar

    'FORMULARIO PARA DESCOMPACTAR LOS FICHEROS DE DATOS XML
    '============================================================
    Private nomfichtotin As String 'nombre del fichero de entrada compactado
    Private nomfichtotout As String 'nombre del fichero de salida descompactado
    Private frase0 As String 'frase para comunicar en las instrucciones de mensaje
    Private frase1 As String 'frase para comunicar en las instrucciones de mensaje
    Private frase2 As String 'frase para comunicar en las instrucciones de mensaje
    Private frase3 As String 'frase para comunicar en las instrucciones de mensaje
    Private frase4 As String 'frase para comunicar en las instrucciones de mensaje
    ''' <summary>
    ''' Both file numbers are kept as fields so that salir_Click can close them while generar_Click
    ''' is still running.
    ''' </summary>
    Private numfichentra As Integer 'numero de fichero de entrada
    Private numfichsale As Integer 'numero de fichero de salida

    ''' <summary>
    ''' Closing the form goes through salir_Click, so open files are closed and the form is hidden
    ''' there too.
    ''' </summary>
    Private Sub FormDescompactar_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub

    Private Sub FormDescompactar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'rutina de inicializacion del formulario
        '-----------------------------------------
        Me.BackColor = colorfons
        frase0 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        Me.Text = leeretiqueta("descompactar", "me")
        Label1.Text = leeretiqueta("descompactar", "Label1")
        Label3.Text = leeretiqueta("descompactar", "Label3")
        Me.GroupBox1.Text = leeretiqueta("descompactar", "GroupBox1")
        Me.GroupBox2.Text = leeretiqueta("descompactar", "GroupBox2")
        generar.Text = leeretiqueta("descompactar", " generar")
        salir.Text = leeretiqueta("descompactar", "salir")
        frase0 = leeretiqueta("descompactar", "frase0")
        frase1 = leeretiqueta("descompactar", "frase1")
        frase2 = leeretiqueta("descompactar", "frase2")
        frase3 = leeretiqueta("descompactar", "frase3")
        frase4 = leeretiqueta("descompactar", "frase4")

        ' Stays disabled until both TextChanged handlers see non-blank input and output names.
        generar.Enabled = False
        generar.BackgroundImage = My.Resources.boto_3
        ' Setting this text fires nomfich_TextChanged, but the output box is still empty at load,
        ' so generar stays disabled.
        nomfich.Text = nomEjeUnictot
        nomfichtotin = nomfich.Text
        ' Marks that no decompaction has finished yet; generar_Click changes it only after a run
        ' that is not cancelled.
        vcadena00 = "NoDescompactado"
    End Sub

    Private Sub eligefich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefich.Click
        dialogofichin.Filter = "formato(.xml)|*.xml|todos los archivos(*.*)|*.*" 'pongo los filtros del explorador para que aparezcan esos ficheros
        If dialogofichin.ShowDialog = DialogResult.OK Then
            nomfichtotin = dialogofichin.FileName
            ' nomantmenu is set before halla_solo_path runs, and the folder it leaves in solopath
            ' is then stored in camino.
            nomantmenu = nomfichtotin
            halla_solo_path()
            camino = solopath
            'nombre del fichero de entrada que hay que descompactar
            nomfich.Text = nomfichtotin
        End If

    End Sub

    Private Sub eligefichout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefichout.Click
        dialogofichout.Filter = "formato(.xml)|*.xml|todos los archivos(*.*)|*.*" 'pongo los filtros del explorador para que aparezcan esos ficheros
        If dialogofichout.ShowDialog = DialogResult.OK Then
            nomfichtotout = dialogofichout.FileName
            ' Same steps as for the input file, so camino ends up as the folder of whichever file
            ' was chosen last.
            nomantmenu = nomfichtotout
            halla_solo_path()
            camino = solopath
            'nombre del fichero de salida extraido
            nomfichout.Text = nomfichtotout
        End If

    End Sub

    ''' <summary>
    ''' Character positions are 1-based as Mid and InStr use them; l1 is the '&lt;' that starts the
    ''' current piece, l2 its last character, and nl1 where the next search for '&lt;' begins.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click
        'genera el nuevo fichero de datos extraido del fichero de entrada
        '----------------------------------------------------------------------------------------------------------------
        Dim l1, l2, nl1, nl2 As Integer
        Dim nl, nl11, nl22 As Integer
        Dim linea, linea1 As String
        Dim vrespuesta As Integer
        '--------------------------abre los ficheros de entrada y salida---------------------------------
        numfichentra = FreeFile()
        ' The input is opened before the Try, so the Finally closes both numbers whether the
        ' output open, the loop or a cancel ends the run.
        FileOpen(numfichentra, nomfichtotin, OpenMode.Input)
        Try
        numfichsale = FreeFile()
        FileOpen(numfichsale, nomfichtotout, OpenMode.Output)
        Do Until EOF(numfichentra)
            'bucle de lectura del fichero linea a linea
            comentario.Text = frase1
            Application.DoEvents()
            ' Salir hides the form and closes both files, so the run stops here.
            If Not Me.Visible Then Exit Sub

            linea = LineInput(numfichentra)
            lineaentrada.Text = linea
            ' Positions are reset for each new line, so the search starts at its first character.
            l1 = 0
            l2 = 0
            nl1 = 1
            nl2 = 0
            nl = Len(linea)
            ' The bar spans the characters of the current line and is moved to each '<' found.
            Me.Progres1.Minimum = 1
            Me.Progres1.Maximum = nl
            comentario.Text = frase2
' Each written piece jumps back here, leaving both For loops, to search again from nl1.
sp111:
            If Not Me.Visible Then Exit Sub
            ' Code 60 is '<'; text before the first '<' is never copied into a piece.
            For nl11 = nl1 To nl
                If Val(Asc(Mid(linea, nl11, 1))) = 60 Then
                    l1 = nl11
                    Me.Progres1.Value = nl11
                    Exit For
                End If
            Next nl11
            ' Code 62 is '>'; the branches below pick the piece end by the character that follows
            ' it.
            For nl22 = l1 + 1 To nl
                If Val(Asc(Mid(linea, nl22, 1))) <> 62 Then
                Else
                    If Val(Asc(Mid(linea, nl22, 1))) = 62 Then '>
                        If nl22 <> nl Then
                            ' A '>' followed by something other than '<' opens text content, so
                            ' the piece is stretched to the next '>'.
                            If Val(Asc(Mid(linea, nl22 + 1, 1))) <> 60 Then
                                l2 = nl22
                                ' Text after a tag runs to the next '>', which closes its end tag.
                                ' For "<a>text</a><b>", l1 is 1, l2 stops at 11, and "<a>text</a>"
                                ' is written whole. With no later '>' on the line, the piece runs
                                ' to the line end.
                                Do Until l2 >= nl - 1 OrElse Val(Asc(Mid(linea, l2 + 1, 1))) = 62
                                    l2 = l2 + 1
                                Loop
                                l2 = l2 + 1
                                linea1 = Mid(linea, l1, l2 - l1 + 1)
                                PrintLine(numfichsale, linea1)
                                lineasalida.Text = linea1
                                Application.DoEvents()
                                nl1 = l2 + 1
                                ' With no '<' left after the piece the rest of the line is dropped
                                ' and reading moves on to the next line.
                                If InStr(nl1, linea, "<") = 0 Then Exit For
                                GoTo sp111
                            Else
                                ' A '>' followed directly by '<' ends a bare tag: "<r><a>" gives
                                ' "<r>" first, then restarts at 4 and gives "<a>".
                                l2 = nl22
                                linea1 = Mid(linea, l1, l2 - l1 + 1)
                                PrintLine(numfichsale, linea1)
                                lineasalida.Text = linea1
                                Application.DoEvents()
                                If l2 < nl Then
                                    nl1 = l2 + 1
                                    GoTo sp111
                                End If
                            End If
                        End If
                        ' A '>' at the very end of the line closes the last piece; nothing is
                        ' left, so the For loop ends and the next line is read.
                        If nl22 = nl Then
                            l2 = nl22
                            linea1 = Mid(linea, l1, l2 - l1 + 1)
                            PrintLine(numfichsale, linea1)
                            lineasalida.Text = linea1
                            Application.DoEvents()
                            If l2 < nl Then
                                nl1 = l2 + 1
                                GoTo sp111
                            End If
                        End If
                    End If
                End If
            Next nl22
            'fin de lectura de una linea
            If Not Me.Visible Then Exit Sub
        Loop
        ' Reached only when the whole input has been read.
        comentario.Text = frase3
        Me.Progres1.Value = Me.Progres1.Minimum
        Finally
            FileClose(numfichentra)
            FileClose(numfichsale)
        End Try
        ' respuesta goes through a local for mensaje and the local's value after the call is
        ' written back to it.
        vrespuesta = respuesta
        Call mensaje(frase4, "A", frase0, vrespuesta)
        respuesta = vrespuesta
        ' Read elsewhere to tell whether the decompaction finished.
        vcadena00 = "Descompactado"

    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        ' Closing the numbers and hiding the form makes a running generar_Click leave at its next
        ' Me.Visible check.
        FileClose(numfichentra)
        FileClose(numfichsale)
        Me.Hide()
    End Sub

    Private Sub nomfich_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomfich.TextChanged
        ' Both names must be non-blank; the same test in both handlers lets either box complete
        ' the condition, and neither handler disables the button again.
        If Trim(nomfich.Text) <> "" And Trim(nomfichout.Text) <> "" Then
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub nomfichout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomfichout.TextChanged
        If Trim(nomfich.Text) <> "" And Trim(nomfichout.Text) <> "" Then
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        ' Restores the normal image only when enabled, so a disabled generar keeps the boto_3
        ' image set at load.
        If generar.Enabled Then
            generar.BackgroundImage = My.Resources.boto_1
            generar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Hover look: boto_2 with dark red text, undone by the MouseLeave handler.
    ''' </summary>
    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.boto_1
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Folder buttons swap between carpeta_2 on hover and carpeta_1 when the pointer leaves.
    ''' </summary>
    Private Sub eligefich_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefich.MouseLeave
        eligefich.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub eligefich_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefich.MouseMove
        eligefich.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligefichout_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefichout.MouseLeave
        eligefichout.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub eligefichout_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefichout.MouseMove
        eligefichout.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Moving over the bare form moves focus to Panel1, away from the buttons and text boxes.
    ''' </summary>
    Private Sub FormDescompactar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub
End Class
