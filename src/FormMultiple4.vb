''' <summary>
''' Lets the user assign up to twelve output positions, each picked from one shared list of thirteen
''' options, and keeps the choices in the shared tipodatosal array and in records 25 to 29 of
''' dataconvert.cfg. On load the form reads its captions and option texts through leeretiqueta,
''' fills all twelve combos with the same list, puts frase1 in each as the default, then overwrites
''' those defaults with the values saved in the file. Each SelectedValueChanged handler fills the
''' next combo in the chain, Combo11 through Combo1212, with the current combo's items minus the
''' chosen one, and empties every combo further down. Accepting checks the first position, writes
''' the file back and sets finalizar to False, cancelling sets it to True, and both only hide the
''' form.
''' </summary>
Public Class FormMultiple4
    ''' <summary>
    ''' frase0 to frase13 hold the texts read in Load, matlista uses indices 1 to 13 only, and
    ''' AAboton names the resource image the buttons show when the pointer is not over them.
    ''' </summary>
    Dim frase0$, frase1$, frase2$, frase3$, frase4$, frase5$, frase6$, frase7$, frase8$, frase9$, frase10$, frase11$, frase12$, frase13$, matlista$(13), AAboton$

    Private Sub FormMultiple4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i%, ncd%, nfd% : Dim registro As New regisconfig, balor As Color

        ' The resource name picked from formatover is kept in AAboton because the MouseLeave
        ' handlers reuse it to restore the button look.
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        frase0 = "" : frase1 = "" : frase2 = "" : frase3 = "" : frase4 = "" : frase5 = "" : frase6 = "" : frase7 = "" : frase8 = "" : frase9 = "" : frase10 = "" : frase11 = "" : frase12 = "" : frase13 = ""
        'leemos las etiquetas de esta pantalla
        Me.Text = leeretiqueta("Multiple_4", "me")
        grupordendatossal.Text = leeretiqueta("Multiple_4", "grupordendatossal")
        aceptar.Text = leeretiqueta("Multiple_4", "aceptar")
        cancelar.Text = leeretiqueta("Multiple_4", "cancelar")
        'lista para cargar las diferentes posiciones
        frase0 = leeretiqueta("Multiple_4", "frase0") : frase1 = leeretiqueta("Multiple_4", "frase1") : frase2 = leeretiqueta("Multiple_4", "frase2") : frase3 = leeretiqueta("Multiple_4", "frase3") : frase4 = leeretiqueta("Multiple_4", "frase4")
        frase5 = leeretiqueta("Multiple_4", "frase5") : frase6 = leeretiqueta("Multiple_4", "frase6") : frase7 = leeretiqueta("Multiple_4", "frase7") : frase8 = leeretiqueta("Multiple_4", "frase8") : frase9 = leeretiqueta("Multiple_4", "frase9")
        frase10 = leeretiqueta("Multiple_4", "frase10") : frase11 = leeretiqueta("Multiple_4", "frase11") : frase12 = leeretiqueta("Multiple_4", "frase12") : frase13 = leeretiqueta("Multiple_4", "frase13")

        ' This fixes the option order shown in every combo. Slot 1 is frase2, the literal codes
        ' PK, X, Y and Z sit at 2, 10, 11 and 12, and frase1, the same text used as the unset
        ' default, is last at 13.
        matlista(1) = frase2
        matlista(2) = "PK"
        matlista(3) = frase6
        matlista(4) = frase8
        matlista(5) = frase9
        matlista(6) = frase10
        matlista(7) = frase7
        matlista(8) = frase11
        matlista(9) = frase12
        matlista(10) = "X"
        matlista(11) = "Y"
        matlista(12) = "Z"
        matlista(13) = frase1
        'los cargo en las combos de disposición de datos
        Combo11.Items.Clear() : For i = 1 To 13 : Combo11.Items.Add(matlista(i)) : Next i
        Combo22.Items.Clear() : For i = 1 To 13 : Combo22.Items.Add(matlista(i)) : Next i
        Combo33.Items.Clear() : For i = 1 To 13 : Combo33.Items.Add(matlista(i)) : Next i
        Combo44.Items.Clear() : For i = 1 To 13 : Combo44.Items.Add(matlista(i)) : Next i
        Combo55.Items.Clear() : For i = 1 To 13 : Combo55.Items.Add(matlista(i)) : Next i
        Combo66.Items.Clear() : For i = 1 To 13 : Combo66.Items.Add(matlista(i)) : Next i
        Combo77.Items.Clear() : For i = 1 To 13 : Combo77.Items.Add(matlista(i)) : Next i
        Combo88.Items.Clear() : For i = 1 To 13 : Combo88.Items.Add(matlista(i)) : Next i
        Combo99.Items.Clear() : For i = 1 To 13 : Combo99.Items.Add(matlista(i)) : Next i
        Combo1010.Items.Clear() : For i = 1 To 13 : Combo1010.Items.Add(matlista(i)) : Next i
        Combo1111.Items.Clear() : For i = 1 To 13 : Combo1111.Items.Add(matlista(i)) : Next i
        Combo1212.Items.Clear() : For i = 1 To 13 : Combo1212.Items.Add(matlista(i)) : Next i
        'colocamos los textos por defecto
        Combo11.Text = frase1 : Combo22.Text = frase1 : Combo33.Text = frase1 : Combo44.Text = frase1 : Combo55.Text = frase1
        Combo66.Text = frase1 : Combo77.Text = frase1 : Combo88.Text = frase1 : Combo99.Text = frase1 : Combo1010.Text = frase1 : Combo1111.Text = frase1 : Combo1212.Text = frase1

        ' Len of the record structure is the fixed record length passed to FileOpen, so FileGet
        ' with a record number reads one regisconfig at that position; FreeFile supplies an unused
        ' file number.
        ncd = Len(registro)
        nfd = FreeFile()
        FileOpen(nfd, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , ncd)
        ' The twelve positions are stored three per record in cs1 to cs3. Record 25 is the
        ' exception, where only cs1 and cs2 are positions and cs3 holds the camino value written
        ' by aceptar, and record 29 uses only cs1. Trim strips any padding in the stored fields.
        FileGet(nfd, registro, 25) : Combo11.Text = Trim(registro.cs1) : Combo22.Text = Trim(registro.cs2)
        FileGet(nfd, registro, 26) : Combo33.Text = Trim(registro.cs1) : Combo44.Text = Trim(registro.cs2) : Combo55.Text = Trim(registro.cs3)
        FileGet(nfd, registro, 27) : Combo66.Text = Trim(registro.cs1) : Combo77.Text = Trim(registro.cs2) : Combo88.Text = Trim(registro.cs3)
        FileGet(nfd, registro, 28) : Combo99.Text = Trim(registro.cs1) : Combo1010.Text = Trim(registro.cs2) : Combo1111.Text = Trim(registro.cs3)
        FileGet(nfd, registro, 29) : Combo1212.Text = Trim(registro.cs1)
        ' The file is closed before the form is shown, so no handle stays open while the user
        ' edits.
        FileClose(nfd)
        Label2.Text = vcadena1
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim registro As New regisconfig, nrc%, nfc%

        ' Only the first position is required. If Combo11 is blank or still frase1, mensaje is
        ' called with frase13 and frase0 and the handler returns before anything is stored, while
        ' later combos may stay blank or frase1.
        If Trim(Combo11.Text) = "" Or Trim(Combo11.Text) = frase1 Then mensaje(frase13, "A", frase0, respuesta) : Exit Sub
        ' tipodatosal(1) to tipodatosal(12) receive the trimmed texts in chain order, so entry n
        ' always comes from the nth combo.
        tipodatosal(1) = Trim(Combo11.Text) : tipodatosal(2) = Trim(Combo22.Text) : tipodatosal(3) = Trim(Combo33.Text) : tipodatosal(4) = Trim(Combo44.Text) : tipodatosal(5) = Trim(Combo55.Text)
        tipodatosal(6) = Trim(Combo66.Text) : tipodatosal(7) = Trim(Combo77.Text) : tipodatosal(8) = Trim(Combo88.Text) : tipodatosal(9) = Trim(Combo99.Text) : tipodatosal(10) = Trim(Combo1010.Text) : tipodatosal(11) = Trim(Combo1111.Text) : tipodatosal(12) = Trim(Combo1212.Text)
        nrc = Len(registro)
        nfc = FreeFile()
        ' The file is opened with the same record length as in Load so record numbers line up.
        FileOpen(nfc, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , nrc)

        ' Each record is read before its fields change and is then written back, so regisconfig
        ' fields not touched here keep their stored values. Record 25 gets camino in cs3, and
        ' record 29 changes only cs1.
        FileGet(nfc, registro, 25) : registro.cs1 = Trim(Combo11.Text) : registro.cs2 = Trim(Combo22.Text) : registro.cs3 = Trim(camino) : FilePut(nfc, registro, 25)
        FileGet(nfc, registro, 26) : registro.cs1 = Trim(Combo33.Text) : registro.cs2 = Trim(Combo44.Text) : registro.cs3 = Trim(Combo55.Text) : FilePut(nfc, registro, 26)
        FileGet(nfc, registro, 27) : registro.cs1 = Trim(Combo66.Text) : registro.cs2 = Trim(Combo77.Text) : registro.cs3 = Trim(Combo88.Text) : FilePut(nfc, registro, 27)
        FileGet(nfc, registro, 28) : registro.cs1 = Trim(Combo99.Text) : registro.cs2 = Trim(Combo1010.Text) : registro.cs3 = Trim(Combo1111.Text) : FilePut(nfc, registro, 28)
        FileGet(nfc, registro, 29) : registro.cs1 = Trim(Combo1212.Text) : FilePut(nfc, registro, 29)

        FileClose(nfc)
        ' The buttons differ only in saving and in the finalizar value, and Hide keeps the form
        ' object and its combo contents instead of disposing them.
        finalizar = False : Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' Nothing is written to tipodatosal or the file, so earlier saved choices stay as they
        ' were.
        finalizar = True : Hide()
    End Sub

    ''' <summary>
    ''' The hover effect swaps to the boto_2 image with dark red text on MouseMove, and MouseLeave
    ''' restores the AAboton image with white text.
    ''' </summary>
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        Dim balor As Color
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton) : aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        Dim balor As Color
        aceptar.BackgroundImage = My.Resources.boto_2 : aceptar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The cancelar pair mirrors the aceptar pair, so a change to one look should be made in both.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        Dim balor As Color
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton) : cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        Dim balor As Color
        cancelar.BackgroundImage = My.Resources.boto_2 : cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Combo22's list becomes Combo11's list without the chosen text, so picking PK from thirteen
    ''' items leaves twelve in Combo22. Unlike the later handlers there is no frase1 exception here,
    ''' so choosing frase1 removes it too. Every list after Combo22 is emptied and has to be
    ''' refilled through the chain.
    ''' </summary>
    Private Sub Combo11_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo11.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo11.Items.Count() : eltexto = Combo11.Text
        Combo22.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo11.Items(i) : If AXltexto <> eltexto Then Combo22.Items.Add(AXltexto)
        Next i : Combo33.Items.Clear() : Combo44.Items.Clear() : Combo55.Items.Clear() : Combo66.Items.Clear() : Combo77.Items.Clear() : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    ''' <summary>
    ''' If Combo22 shows frase1, every item is passed on so the unset marker can repeat down the
    ''' chain. Otherwise the chosen item is dropped, so with PK in Combo11 and X picked here,
    ''' Combo33 gets 11 items.
    ''' </summary>
    Private Sub Combo22_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo22.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo22.Items.Count() : eltexto = Combo22.Text
        Combo33.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo22.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo33.Items.Add(AXltexto)
        Next i : Combo44.Items.Clear() : Combo55.Items.Clear() : Combo66.Items.Clear() : Combo77.Items.Clear() : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    ''' <summary>
    ''' This follows the same rule as Combo22: the chosen item is removed unless it is frase1, and
    ''' all lists after Combo44 are cleared.
    ''' </summary>
    Private Sub Combo33_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo33.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo33.Items.Count() : eltexto = Combo33.Text
        Combo44.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo33.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo44.Items.Add(AXltexto)
        Next i : Combo55.Items.Clear() : Combo66.Items.Clear() : Combo77.Items.Clear() : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    Private Sub Combo44_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo44.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo44.Items.Count() : eltexto = Combo44.Text
        Combo55.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo44.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo55.Items.Add(AXltexto)
        Next i : Combo66.Items.Clear() : Combo77.Items.Clear() : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    ''' <summary>
    ''' Clearing only the combos after the one being refilled keeps earlier choices intact when a
    ''' middle position changes.
    ''' </summary>
    Private Sub Combo55_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo55.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo55.Items.Count() : eltexto = Combo55.Text
        Combo66.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo55.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo66.Items.Add(AXltexto)
        Next i : Combo77.Items.Clear() : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    Private Sub Combo66_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo66.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo66.Items.Count() : eltexto = Combo66.Text
        Combo77.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo66.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo77.Items.Add(AXltexto)
        Next i : Combo88.Items.Clear() : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    Private Sub Combo77_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo77.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo77.Items.Count() : eltexto = Combo77.Text
        Combo88.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo77.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo88.Items.Add(AXltexto)
        Next i : Combo99.Items.Clear() : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    Private Sub Combo88_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo88.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo88.Items.Count() : eltexto = Combo88.Text
        Combo99.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo88.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo99.Items.Add(AXltexto)
        Next i : Combo1010.Items.Clear() : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    ''' <summary>
    ''' Combo1010 is refilled from Combo99's current items, so anything removed higher in the chain
    ''' stays absent here too.
    ''' </summary>
    Private Sub Combo99_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo99.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo99.Items.Count() : eltexto = Combo99.Text
        Combo1010.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo99.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo1010.Items.Add(AXltexto)
        Next i : Combo1111.Items.Clear() : Combo1212.Items.Clear()
    End Sub

    Private Sub Combo1010_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1010.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$

        ncuantos = Combo1010.Items.Count() : eltexto = Combo1010.Text
        Combo1111.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo1010.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo1111.Items.Add(AXltexto)
        Next i : Combo1212.Items.Clear()
    End Sub

    ''' <summary>
    ''' This is the last link, so there are no lists after Combo1212 to clear. With a distinct
    ''' non-frase1 choice at every step, each combo loses one item, so Combo1212 is offered 13 - 11
    ''' = 2 items.
    ''' </summary>
    Private Sub Combo1111_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1111.SelectedValueChanged
        Dim i%, ncuantos%, eltexto$, AXltexto$
        ncuantos = Combo1111.Items.Count() : eltexto = Combo1111.Text
        Combo1212.Items.Clear() : For i = 0 To ncuantos - 1 : AXltexto = Combo1111.Items(i) : If eltexto = frase1 Or AXltexto <> eltexto Then Combo1212.Items.Add(AXltexto)
        Next i
    End Sub
End Class
