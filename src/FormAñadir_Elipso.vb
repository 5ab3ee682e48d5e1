''' <summary>
''' Lets the user enter a named set of three values (A, B and a third value linked to them) and
''' appends it as a record to the random-access file Elipsoide2.tab under direccionbase. On load it
''' fills its captions and messages through leeretiqueta and picks the button image from formatover.
''' Two option buttons decide which of B and the third box is typed and which one the TextChanged
''' handlers compute. LostFocus handlers clamp each box into its range. The save handler repeats
''' those checks, rejects a name already in mattablaelipsoides, then writes the record and updates
''' the count kept in record 1.
''' </summary>
Public Class FormAñadir_Elipso

    ''' <summary>
    ''' Message texts loaded once in Load. frase0 is passed as the third argument of every mensaje
    ''' call, and the other texts pick the specific message.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6, _
    frase7, frase8, frase9, frase10, frase11 As String

    ''' <summary>
    ''' Resource name of the normal button image, restored on MouseLeave. It is only assigned when
    ''' formatover is 1 or 2.
    ''' </summary>
    Dim AAboton As String

    Private Sub FormAñadir_Elipso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"

        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons

        Me.Text = leeretiqueta("A_elipso", "me")
        Label41.Text = leeretiqueta("A_elipso", "Label41")
        guardar.Text = leeretiqueta("A_elipso", "guardar")
        cancelar.Text = leeretiqueta("A_elipso", "cancelar")

        frase0 = leeretiqueta("A_elipso", "frase0")
        frase1 = leeretiqueta("A_elipso", "frase1")
        frase2 = leeretiqueta("A_elipso", "frase2")
        frase3 = leeretiqueta("A_elipso", "frase3")
        frase4 = leeretiqueta("A_elipso", "frase4")
        frase5 = leeretiqueta("A_elipso", "frase5")
        frase6 = leeretiqueta("A_elipso", "frase6")
        frase7 = leeretiqueta("A_elipso", "frase7")
        frase8 = leeretiqueta("A_elipso", "frase8")
        frase9 = leeretiqueta("A_elipso", "frase9")
        frase10 = leeretiqueta("A_elipso", "frase10")
        frase11 = leeretiqueta("A_elipso", "frase11")

        ' Clearing the boxes fires their TextChanged handlers, but Val("") is 0, so nothing is
        ' computed.
        textNomElip.Text = "" : textAlocal.Text = "" : textBlocal.Text = "" : textachatalocal.Text = ""

        textNomElip.Focus()
        ' Checking opcion1F runs its CheckedChanged handler, so on entry B is disabled and is
        ' computed from A and the third box.
        opcion1F.Checked = True

    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        ' vcadena1 is shared state that records which button ended the dialog.
        vcadena1 = "cancelar"
        Me.Close()
    End Sub

    Private Sub guardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.Click
        Dim faux2 As Integer

        Dim registroaxu As regisElipsoide = New regisElipsoide

        Dim i, ssB, ssA As String
        Dim kk, nn, numregistro As Integer

        ' This is set before validation, so it reads "guardar" even when a check fails and the
        ' form stays open.
        vcadena1 = "guardar"

        If Trim(textNomElip.Text) = "" Or _
        Trim(textAlocal.Text = "") Or _
        Trim(textBlocal.Text) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
        Else

            ' Each failing range check writes the nearest bound into the box and shows its message
            ' without saving, so the user must press save again. Only the first failing check is
            ' reported per click. An empty third box reads as 0 and is raised to 236.
            If Val(textAlocal.Text) < 6375000 Then
                textAlocal.Text = "6375000"
                mensaje(frase6, "A", frase0, respuesta)
            Else
                If Val(textAlocal.Text) > 6381000 Then
                    textAlocal.Text = "6381000"
                    mensaje(frase7, "A", frase0, respuesta)
                Else
                    If Val(textBlocal.Text) < 6354000 Then
                        textBlocal.Text = "6354000"
                        mensaje(frase8, "A", frase0, respuesta)
                    Else
                        If Val(textBlocal.Text) > 6359000 Then
                            textBlocal.Text = "6359000"
                            mensaje(frase9, "A", frase0, respuesta)
                        Else
                            If Val(textachatalocal.Text) < 236 Then
                                textachatalocal.Text = "236"
                                mensaje(frase10, "A", frase0, respuesta)
                            Else
                                If Val(textachatalocal.Text) > 398 Then
                                    textachatalocal.Text = "398"
                                    mensaje(frase11, "A", frase0, respuesta)
                                Else

                                    If Val(textAlocal.Text) < 6375000 Or Val(textAlocal.Text) > 6381000 Then
                                        mensaje(frase2, "A", frase0, respuesta)
                                    Else

                                        If Val(textBlocal.Text) < 6354000 Or Val(textBlocal.Text) > 6359000 Then
                                            mensaje(frase3, "A", frase0, respuesta)
                                        Else
                                            ' numregistro starts at -1 and is only overwritten by
                                            ' the lookup when the trimmed name already exists, so
                                            ' -1 means the name is new.
                                            ssA = "" : ssB = "" : numregistro = -1

                                            rut_localizadatos_elipsoide(Trim(textNomElip.Text), ssA, ssB, numregistro)
                                            If numregistro <> -1 Then                            'si ja el te
                                                mensaje(frase4, "A", frase0, respuesta)
                                            Else
                                                If numregistro = -1 Then
                                                    ' Dir returns an empty string when the file is
                                                    ' missing. In that case the file is created with
                                                    ' record 1 holding "1" as its count, so the first
                                                    ' saved entry lands in record 2.
                                                    i = FileSystem.Dir(direccionbase & "\Elipsoide2.tab")
                                                    If i = "" Then
                                                        kk = Len(registroaxu)
                                                        nn = FreeFile()
                                                        FileOpen(nn, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , kk)
                                                        registroaxu.ecgElipsoide = "1"
                                                        FilePut(nn, registroaxu, 1)
                                                        FileClose(nn)
                                                    End If

                                                    ' Record 1 is a header whose ecgElipsoide field
                                                    ' holds the last used record number as text. The
                                                    ' file is reopened with the record length taken from
                                                    ' the structure, so every FileGet and FilePut
                                                    ' addresses whole records.
                                                    kk = Len(registroaxu) : nn = FreeFile() : FileOpen(nn, direccionbase & "\Elipsoide2.tab", OpenMode.Random, OpenAccess.ReadWrite, , kk)
                                                    FileGet(nn, registroaxu, 1)
                                                    faux2 = Val(registroaxu.ecgElipsoide)

                                                    If numregistro = -1 Then
                                                        ' Only the name, A and B are stored; the third box's
                                                        ' value is not written.
                                                        registroaxu.ecgElipsoide = Trim(textNomElip.Text)
                                                        registroaxu.ecgA = Trim(textAlocal.Text)
                                                        registroaxu.ecgB = Trim(textBlocal.Text)

                                                        ' Example: a header of "3" puts the new entry at
                                                        ' record 4, and the header then becomes Str(4) = "
                                                        ' 4", which Val reads back as 4 next time.
                                                        faux2 += 1
                                                        FilePut(nn, registroaxu, faux2)

                                                        ' The same structure is reused for the header, so
                                                        ' record 1 also carries the new entry's ecgA and
                                                        ' ecgB. The data record is written before the count
                                                        ' is bumped.
                                                        registroaxu.ecgElipsoide = Str(faux2)
                                                        FilePut(nn, registroaxu, 1)
                                                        FileClose(nn)
                                                    Else

                                                    End If
                                                Else

                                                End If
                                                ' The confirmation and closing happen only on the
                                                ' path that saved the record.
                                                mensaje(frase5, "A", frase0, respuesta)
                                                Me.Close()

                                            End If

                                        End If
                                    End If

                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hover effect: boto_2 is shown while the mouse moves over the button, and the normal image
    ''' comes back when it leaves.
    ''' </summary>
    Private Sub guardar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles guardar.MouseLeave
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White
    End Sub

    Private Sub guardar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.boto_2
        guardar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub


    ''' <summary>
    ''' Linear search of rows 1 to totmattablaelipsoides, comparing the trimmed column 1 with the
    ''' trimmed name. The first match returns columns 2 and 3 and its row index. With no match, ssA
    ''' and ssB come back empty and posicion keeps the caller's value.
    ''' </summary>
    Private Sub rut_localizadatos_elipsoide(ByVal elipsoide As String, ByRef ssA As String, ByRef ssB As String, ByRef posicion As Integer)

        ssA = "" : ssB = ""

        For ii As Integer = 1 To totmattablaelipsoides
            If Trim(mattablaelipsoides(ii, 1)) = Trim(elipsoide) Then
                ssA = mattablaelipsoides(ii, 2)
                ssB = mattablaelipsoides(ii, 3)
                posicion = ii
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' In this mode A and B are typed and the third box is disabled, shown in silver and computed.
    ''' </summary>
    Private Sub opcionB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcionB.CheckedChanged

        If opcionB.Checked = True Then
            textAlocal.Enabled = True : textAlocal.BackColor = Color.White
            textBlocal.Enabled = True : textBlocal.BackColor = Color.White
            textachatalocal.Enabled = False : textachatalocal.BackColor = Color.Silver
        End If

    End Sub

    ''' <summary>
    ''' In this mode A and the third box are typed and B is disabled, shown in silver and computed
    ''' as A - A/third.
    ''' </summary>
    Private Sub opcion1F_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opcion1F.CheckedChanged
        If opcion1F.Checked = True Then
            textAlocal.Enabled = True : textAlocal.BackColor = Color.White
            textBlocal.Enabled = False : textBlocal.BackColor = Color.Silver
            textachatalocal.Enabled = True : textachatalocal.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' The clamp applies in both modes and leaves a blank box alone. Writing a bound fires
    ''' TextChanged, which recomputes the dependent box.
    ''' </summary>
    Private Sub textAlocal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textAlocal.LostFocus
        If Trim(textAlocal.Text) <> "" And Val(textAlocal.Text) < 6375000 Then
            textAlocal.Text = "6375000"
            mensaje(frase6, "A", frase0, respuesta)
        Else
            If Trim(textAlocal.Text) <> "" And Val(textAlocal.Text) > 6381000 Then
                textAlocal.Text = "6381000"
                mensaje(frase7, "A", frase0, respuesta)
            End If
        End If
    End Sub

    Private Sub textAlocal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textAlocal.TextChanged
        Dim btmp1, atmp, btmp2 As String
        Dim rtmp1, rtmp2 As Double


        ' B = A - A/F. Example: A = 6378000 and F = 300 give A/F = 21260, so B is shown as
        ' "6356740.0000". The guard skips the calculation while either value is 0 or blank.
        If opcion1F.Checked = True Then
            If Val(textAlocal.Text) <> 0 And Val(textachatalocal.Text) <> 0 Then

                atmp = textAlocal.Text
                btmp2 = textachatalocal.Text
                rtmp1 = Val(atmp) - Val(atmp) / Val(btmp2)
                textBlocal.Text = Format(rtmp1, "0.0000")
            End If
        End If

        ' F = 1/((A - B)/A). Example: A = 6378000 and B = 6356740 give 21260/6378000 = 1/300, so
        ' the third box shows "300.000000".
        If opcionB.Checked = True Then

            If Val(textAlocal.Text) <> 0 And Val(textBlocal.Text) <> 0 Then

                atmp = textAlocal.Text
                btmp1 = textBlocal.Text

                rtmp2 = (Val(atmp) - Val(btmp1)) / Val(atmp)
                textachatalocal.Text = Format(1 / rtmp2, "0.000000")

            End If
        End If
    End Sub

    ''' <summary>
    ''' B is clamped only under opcionB, because under opcion1F its value is computed rather than
    ''' typed.
    ''' </summary>
    Private Sub textBlocal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textBlocal.LostFocus
        If opcionB.Checked = True And Trim(textBlocal.Text) <> "" And Val(textBlocal.Text) < 6354000 Then
            textBlocal.Text = "6354000"
            mensaje(frase8, "A", frase0, respuesta)
        Else
            If opcionB.Checked = True And Trim(textBlocal.Text) <> "" And Val(textBlocal.Text) > 6359000 Then
                textBlocal.Text = "6359000"
                mensaje(frase9, "A", frase0, respuesta)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writing textachatalocal fires its TextChanged handler, which acts only under opcion1F, so
    ''' the two handlers never trigger each other in a loop.
    ''' </summary>
    Private Sub textBlocal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBlocal.TextChanged
        Dim atmp, btmp1 As String
        Dim rtmp1 As Double

        If opcionB.Checked = True Then

            If Val(textAlocal.Text) <> 0 And Val(textBlocal.Text) <> 0 Then

                atmp = textAlocal.Text
                btmp1 = textBlocal.Text

                rtmp1 = (Val(atmp) - Val(btmp1)) / Val(atmp)
                textachatalocal.Text = Format(1 / rtmp1, "0.000000")

            End If
        End If
    End Sub

    ''' <summary>
    ''' The third box is clamped only under opcion1F, because under opcionB it is computed.
    ''' </summary>
    Private Sub textachatalocal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textachatalocal.LostFocus
        If opcion1F.Checked = True And Trim(textachatalocal.Text) <> "" And Val(textachatalocal.Text) < 236 Then
            textachatalocal.Text = "236"
            mensaje(frase10, "A", frase0, respuesta)
        Else
            If opcion1F.Checked = True And Trim(textachatalocal.Text) <> "" And Val(textachatalocal.Text) > 398 Then
                textachatalocal.Text = "398"
                mensaje(frase11, "A", frase0, respuesta)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the same B = A - A/F calculation as in textAlocal_TextChanged. The resulting write
    ''' to textBlocal fires a handler that acts only under opcionB, so it does not recurse.
    ''' </summary>
    Private Sub textachatalocal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textachatalocal.TextChanged
        Dim btmp2, atmp As String
        Dim rtmp1 As Double

        If opcion1F.Checked = True Then
            If Val(textAlocal.Text) <> 0 And Val(textachatalocal.Text) <> 0 Then

                atmp = textAlocal.Text
                btmp2 = textachatalocal.Text

                rtmp1 = Val(atmp) - Val(atmp) / Val(btmp2)
                textBlocal.Text = Format(rtmp1, "0.0000")

            End If
        End If
    End Sub
End Class
