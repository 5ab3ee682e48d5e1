''' <summary>
''' Reads the DXF file named by vcadena1, collects the layer names from its LAYER table and offers
''' them in four combo boxes so the user can assign a layer to each of four roles. The load handler
''' localizes the captions and runs rut_extraercapas before filling the combos, because the combos
''' are built from numcapas and matlistcapas. Accepting copies the four choices into tipodatosal
''' slots 1 to 4. Cancelling writes "ninguna" into all four slots.
''' </summary>
Public Class FormCapas_DXF
    Dim nomfichDXF As String
    ''' <summary>
    ''' Slot 0 stays unused; names fill slots 1 upward, and the array grows when more layers are found.
    ''' </summary>
    Dim matlistcapas(100) As String
    Dim numcapas As Integer = 0
    Private AAboton As String

    Private Sub FormCapas_DXF_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        Me.BackColor = colorfons
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.Text = leeretiqueta("capas_DXF", "me")
        Me.GroupBox1.Text = leeretiqueta("capas_DXF", "GroupBox1")
        Me.Label1.Text = leeretiqueta("capas_DXF", "Label1")
        Me.Label2.Text = leeretiqueta("capas_DXF", "Label2")
        Me.Label3.Text = leeretiqueta("capas_DXF", "Label3")
        Me.Label4.Text = leeretiqueta("capas_DXF", "Label4")
        Me.Label5.Text = leeretiqueta("capas_DXF", "Label5")
        Me.aceptar.Text = leeretiqueta("capas_DXF", "aceptar")
        Me.cancelar.Text = leeretiqueta("capas_DXF", "cancelar")

        nomfichDXF = Trim(vcadena1)

        ' Resetting the count makes each load refill the layer list from slot 1.
        numcapas = 0

        ' --- extraer los nombres de capas
        rut_extraercapas()

        Combopunto.Items.Clear()
        Combopunto.Items.Add("ninguna")
        ComboNP.Items.Clear()
        ComboNP.Items.Add("ninguna")
        Combocota.Items.Clear()
        Combocota.Items.Add("ninguna")
        Combocodic.Items.Clear()
        Combocodic.Items.Add("ninguna")

        ' Each combo already holds "ninguna" at index 0, so combo index f matches layer slot f.
        For f As Integer = 1 To numcapas
            Combopunto.Items.Add(matlistcapas(f))
            ComboNP.Items.Add(matlistcapas(f))
            Combocota.Items.Add(matlistcapas(f))
            Combocodic.Items.Add(matlistcapas(f))
        Next

        ' Index 0 is "ninguna", so no layer is chosen until the user picks one.
        Combopunto.SelectedIndex = 0
        ComboNP.SelectedIndex = 0
        Combocota.SelectedIndex = 0
        Combocodic.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' DXF stores each group code and its value on two consecutive lines, so the code reads them in
    ''' pairs. Codes are trimmed before comparing, but values must match exactly.
    ''' </summary>
    Private Sub rut_extraercapas()

        Dim entrada, codigo, valor As String
        Dim numf As Integer

        numf = FreeFile()
        FileOpen(numf, nomfichDXF, OpenMode.Input)
        Try
        Do While Not EOF(numf)
            entrada = LineInput(numf)
            ' Only an untrimmed line equal to "TABLES" starts the search for the layer table.
            If entrada = "TABLES" Then
                Do While Not EOF(numf)
                    codigo = LineInput(numf)
                    valor = LineInput(numf)
                    If Trim(codigo) = "2" And valor = "LAYER" Then
                        Do While Not EOF(numf)
                            codigo = LineInput(numf)
                            valor = LineInput(numf)
                            ' "0 ENDTAB" closes the layer table, so scanning stops at that point.
                            If Trim(codigo) = "0" And valor = "ENDTAB" Then
                                FileClose(numf)
                                Exit Sub
                            End If
                            If Trim(codigo) = "0" And valor = "LAYER" Then
                                Do While Not EOF(numf)
                                    codigo = LineInput(numf)
                                    valor = LineInput(numf)
                                    ' The first code 2 after "0 LAYER" is taken as the layer name.
                                    ' Exit Do goes back to the table loop, which skips the entry's
                                    ' remaining pairs until the next "0 LAYER" or "0 ENDTAB".
                                    If Trim(codigo) = "2" Then
                                        numcapas = numcapas + 1
                                        ' The array grows one slot at a time once it is full, for
                                        ' example from 100 to 101 for the 101st layer.
                                        If numcapas > UBound(matlistcapas) Then ReDim Preserve matlistcapas(numcapas)
                                        matlistcapas(numcapas) = Trim(valor)
                                        Exit Do
                                    End If

                                Loop
                            End If
                        Loop
                    End If
                Loop
            End If
        Loop
        Finally
            ' This also closes the file when end of file is reached without ENDTAB or when a read
            ' throws.
            FileClose(numf)
        End Try
    End Sub

    Private Sub aceptar_Click(sender As System.Object, e As System.EventArgs) Handles aceptar.Click
        ' The shown text is stored, so callers receive either a layer name or "ninguna".
        tipodatosal(1) = Combopunto.Text
        tipodatosal(2) = ComboNP.Text
        tipodatosal(3) = Combocota.Text
        tipodatosal(4) = Combocodic.Text
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cancelar.Click
        ' Cancelling stores the same "ninguna" text the combos use for no layer.
        tipodatosal(1) = "ninguna"
        tipodatosal(2) = "ninguna"
        tipodatosal(3) = "ninguna"
        tipodatosal(4) = "ninguna"
        Me.Hide()
        Me.Close()
    End Sub

End Class
