''' <summary>
''' Saves the text box's lines to a file the user picks, with the save dialog's type filter chosen
''' from the shared mode value vcadena2, then passes the saved path to formconvereje.nompla; closing
''' only hides the form, so its text stays for the next showing.
''' </summary>
Public Class editar_fichero
    Private Sub guardar_Click(sender As Object, e As EventArgs) Handles guardar.Click
        Dim cont1 As Integer
        Dim cadena As String
        Dim pathorigen As String = ""
        ' Any other mode leaves the filter as it was last set.
        Select Case vcadena2
            Case "CLIP"
                Me.dialogosalvaorigen.Filter = "PLT(.plt)|*.plt|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
            Case "ISPOL"
                Me.dialogosalvaorigen.Filter = "ALI(.ali)|*.ali|todos los archivos(*.*)|*.*"
            Case "CARTOMAP"
                Me.dialogosalvaorigen.Filter = "TEXTO(.txt)|*.txt|todos los archivos(*.*)|*.*"
        End Select
        ' This copy happens before the dialog, so it still happens when the user cancels.
        vcadena1 = vcadena2
        If dialogosalvaorigen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pathorigen = dialogosalvaorigen.FileName
        Else
            Exit Sub
        End If

        Dim filenumber As Int32 = FreeFile()
        Try
            ' Output mode replaces any existing file contents.
            FileOpen(filenumber, pathorigen, OpenMode.Output)
            For cont1 = 0 To Me.TextBoxorigen.Lines.Length - 1
                cadena = Me.TextBoxorigen.Lines(cont1)
                PrintLine(filenumber, cadena)
            Next
            FileClose(filenumber)
        Catch ex As Exception
            ' On failure the file number is released and nompla keeps its old path.
            FileClose(filenumber)
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ' Passes the path of the file that was saved.
        formconvereje.nompla.Text = pathorigen
    End Sub

    Private Sub salir_Click(sender As Object, e As EventArgs) Handles salir.Click
        Me.Hide()
    End Sub

    Private Sub editar_fichero_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
