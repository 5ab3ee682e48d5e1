' Drives entry of a chain of elements typed "Recta", "Arco" and "Clotoide". Option buttons pick
' the next type and unlock only the text boxes it needs, and key filters and Enter-key focus moves
' guide the typing. aconseja_elemento_posterior preselects a type and prefills radius or parameter
' from the last one or two rows of Datagrid1, whose row at index totregistro is always mapped to
' the row before it when a selection or double-click is resolved. recalcular_trazado rewrites
' records 4 to totmedio-1 of the random-access file numfichmedio so that each element starts where
' the previous one ends. Form-level fields such as totregistro, totmedio, modoeditar and the *traz
' and *sal values link these steps, and color_casillas must run after any change to the boxes'
' Enabled state so their colours follow it.
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaves edit mode and returns to entry of a new element. Boxes are emptied and locked and the
    ''' four type options unchecked first, so the closing aconseja_elemento_posterior call starts
    ''' from a blank state; its Checked = True raises that option's CheckedChanged handler, which
    ''' reopens just the boxes the suggested type needs.
    ''' </summary>
    Private Sub cancelar_Click(sender As System.Object, e As System.EventArgs) Handles cancelar.Click
        Textpk.Text = ""
        Textx.Text = ""
        Texty.Text = ""
        Textacimut.Text = ""
        Textlon.Text = ""
        Textrad.Text = ""
        Textclot.Text = ""
        Textpk.Enabled = False
        Textx.Enabled = False
        Texty.Enabled = False
        Textacimut.Enabled = False
        Textlon.Enabled = False
        Textrad.Enabled = False
        Textclot.Enabled = False
        oppkini.Enabled = False
        oprecta.Enabled = True
        opcircu.Enabled = True
        opcloto.Enabled = True
        oppkini.Checked = False
        oprecta.Checked = False
        opcircu.Checked = False
        opcloto.Checked = False
        oplon.Enabled = True
        oppksal.Enabled = True
        modoeditar = False
        insertar.Text = frase1
        Grupo2.Text = frase2
        cancelar.Enabled = False
        cancelar.BackgroundImage = My.Resources.boto_3
        cancelar.ForeColor = Color.White
        Textpk.ForeColor = Color.Black
        Textx.ForeColor = Color.Black
        Texty.ForeColor = Color.Black
        Textacimut.ForeColor = Color.Black
        Textlon.ForeColor = Color.Black
        Textrad.ForeColor = Color.Black
        Textclot.ForeColor = Color.Black
        ' Selecting this row raises SelectionChanged, which maps it to the row before and redraws
        ' the plan at that element's pk.
        Datagrid1(0, totregistro).Selected = True
        aconseja_elemento_posterior()
    End Sub

    ''' <summary>
    ''' Empties and disables the grid and resets the counters to their "nothing loaded" values.
    ''' </summary>
    Private Sub cerrar_planta()
        nombrefich.Text = ""
        Grupo2.Text = frase2
        insertar.Text = frase1
        ' Removing a selected row raises SelectionChanged, whose handler reads rows up to
        ' totregistro while they are being removed; with no selection it is not raised.
        Datagrid1.ClearSelection()
        Datagrid1.RowCount = 0
        Grupo2.Enabled = False
        insertar.BackgroundImage = My.Resources.boto_3
        insertar.ForeColor = Color.White
        Datagrid1.Enabled = False
        modoeditar = False
        ' totregistro = -1 means no grid rows; totmedio = 3 makes the loop in recalcular_trazado,
        ' which runs For 4 To totmedio - 1, do nothing (For 4 To 2).
        totregistro = -1
        totmedio = 3
    End Sub

    ''' <summary>
    ''' Picks the next element type from the last two grid rows: column 0 gives the type, column 6
    ''' of the last row the radius, column 7 of the row before it the parameter. Example:
    ''' totregistro = 3 with row 1 "Recta" and row 2 "Clotoide" gives tipo2 "Recta", tipo1
    ''' "Clotoide", so an arc is suggested with its radius locked to row 2's column 6. With no rows,
    ''' or an unlisted last type, no option is checked.
    ''' </summary>
    Private Sub aconseja_elemento_posterior()
        Dim rasan As Double
        Dim classan As Double
        Dim azsan As Double
        Dim tipo1, tipo2 As String

        tipo1 = ""
        tipo2 = ""
        If totregistro > 1 Then
            tipo2 = Datagrid1(0, totregistro - 2).Value
            azsan = Datagrid1(6, totregistro - 2).Value
            classan = Datagrid1(7, totregistro - 2).Value
        End If
        If totregistro > 0 Then
            tipo1 = Datagrid1(0, totregistro - 1).Value
            rasan = Datagrid1(6, totregistro - 1).Value
        End If

        If tipo1 = "Recta" Then
            opcloto.Checked = True
            Textrad.Enabled = True
            Textclot.Enabled = True
            Exit Sub
        End If
        ' The Checked = True has already run color_casillas through opcloto_CheckedChanged, so the
        ' radius box must be locked and greyed here, afterwards, or it would stay white and
        ' editable.
        If totregistro <= 1 And tipo1 = "Arco" Then
            opcloto.Checked = True
            ' Str puts a leading space before non-negative numbers, so a radius of 250 shows as "
            ' 250".
            Textrad.Text = Str(rasan)
            Textrad.Enabled = False
            Textrad.BackColor = Color.DarkGray
            Textclot.Enabled = True
            Exit Sub
        End If

        If totregistro > 1 And tipo1 = "Arco" Then
            opcloto.Checked = True
            Textrad.Text = Str(rasan)
            ' With two or more earlier rows, the parameter is prefilled from the row that precedes
            ' the arc.
            Textclot.Text = Str(classan)
            Textrad.Enabled = False
            Textrad.BackColor = Color.DarkGray
            Textclot.Enabled = True
            Exit Sub
        End If
        ' opcircu_CheckedChanged also locks the radius in this case; the grey colour is set again
        ' here because color_casillas ran inside that handler.
        If tipo1 = "Clotoide" And tipo2 = "Recta" Then
            opcircu.Checked = True
            Textrad.Text = Str(rasan)
            Textrad.Enabled = False
            Textrad.BackColor = Color.DarkGray
            Textlon.Enabled = True
            Exit Sub
        End If
        If tipo1 = "Clotoide" And tipo2 = "Arco" Then
            oprecta.Checked = True
            Exit Sub
        End If
        ' Unlike the case after a "Recta", the prefilled radius stays editable here.
        If tipo1 = "Clotoide" And tipo2 = "Clotoide" Then
            opcircu.Checked = True
            Textrad.Text = Str(rasan)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Walks the element records in file order. Each record's start pk, x, y and azimuth are copied
    ''' into the shared *traz fields, the matching analysis routine leaves the end point in xsal,
    ''' ysal and azsal, and that end point becomes the start of record bucle + 1. Because each pass
    ''' reads the record the previous pass just wrote, a change to one element cascades down to
    ''' every later one.
    ''' </summary>
    Private Sub recalcular_trazado()
        Dim bucle As Integer
        Dim lon As Double
        Dim paramet As Double
        Dim sig As Integer
        Dim trazoi As Integer
        Dim pknuevo, x, y, az As Double
        ' Record of the last element; for a "Clotoide" there its following neighbour is forced to
        ' "nodefinido".
        Dim ultimo As Integer = totmedio - 1
        For bucle = 4 To totmedio - 1
            FileGet(numfichmedio, regmedioplan, bucle)
            sig = regmedioplan.ptipo
            pknuevo = regmedioplan.ppk
            x = regmedioplan.pxx
            y = regmedioplan.pyy
            lon = regmedioplan.plongi
            az = regmedioplan.paz
            ' radio is a form-level field, not a local, so this overwrites shared state.
            radio = regmedioplan.pradio
            paramet = regmedioplan.pparam
            If sig = 1 Then
                pktraz = pknuevo
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                analiza_recta()
                x = xsal
                y = ysal
                az = azsal
                ' Reading the next record into the same buffer before changing it keeps its type,
                ' length, radius and parameter; only the start fields are replaced. Example: pk
                ' 1000 with length 120 makes the next element start at pk 1120. For the last
                ' element the target is record totmedio.
                FileGet(numfichmedio, regmedioplan, bucle + 1)
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = x
                regmedioplan.pyy = y
                regmedioplan.paz = az
                FilePut(numfichmedio, regmedioplan, bucle + 1)
            End If
            If sig = 2 Then
                pktraz = pknuevo
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                radiotraz = radio
                analiza_circulo()
                x = xsal
                y = ysal
                az = azsal
                FileGet(numfichmedio, regmedioplan, bucle + 1)
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = x
                regmedioplan.pyy = y
                regmedioplan.paz = az
                FilePut(numfichmedio, regmedioplan, bucle + 1)
            End If

            If sig = 3 Then
                pktraz = pknuevo
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                radiotraz = radio
                paramtraz = paramet

                ' Record 4 is the first element and has no predecessor, so it is treated as
                ' following a "recta" with zero radius and parameter.
                If bucle > 4 Then
                    FileGet(numfichmedio, regmedioplan, bucle - 1)
                    radioanttraz = regmedioplan.pradio
                    paramanttraz = regmedioplan.pparam
                    If regmedioplan.ptipo = 1 Then trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                Else
                    trazoant = "recta"
                    radioanttraz = 0
                    paramanttraz = 0
                End If

                FileGet(numfichmedio, regmedioplan, bucle + 1)
                radiopostraz = regmedioplan.pradio
                parampostraz = regmedioplan.pparam
                trazoi = regmedioplan.ptipo
                If regmedioplan.ptipo = 1 Then trazopos = "recta"
                If regmedioplan.ptipo = 2 Then trazopos = "arco"
                If regmedioplan.ptipo = 3 Then trazopos = "clotoide"
                ' Overrides whatever type was read from the record after the last element.
                If bucle = ultimo Then trazopos = "nodefinido"


                ' Neighbour substitutions: a "clotoide" beside a "recta" on one side is placed as
                ' if an "arco" of this element's own radius, with parameter 0, lay on the other
                ' side, and the same is done when the following element is undefined after a
                ' "recta".
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If
                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If
                If trazoant = "recta" And trazopos = "nodefinido" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If
                If trazoant = "arco" And trazopos = "nodefinido" Then
                    trazopos = "recta"
                    radiopostraz = 0
                    parampostraz = 0
                    ' The length is recomputed from parameter and radius as A²/R, kept positive by
                    ' Abs. Example: parameter 100 with radius 250 gives 10000 / 250 = 40.
                    longitraz = Math.Abs((paramtraz ^ 2) / radiotraz)
                    ' Stored back so the record's length matches the pk the next record receives
                    ' below.
                    FileGet(numfichmedio, regmedioplan, bucle)
                    regmedioplan.plongi = longitraz
                    FilePut(numfichmedio, regmedioplan, bucle)
                End If
                analiza_clotoide()
                x = xsal
                y = ysal
                az = azsal
                FileGet(numfichmedio, regmedioplan, bucle + 1)
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = x
                regmedioplan.pyy = y
                regmedioplan.paz = az
                FilePut(numfichmedio, regmedioplan, bucle + 1)
            End If

        Next bucle
    End Sub

    ''' <summary>
    ''' Runs on uncheck as well as check, since Checked is not tested; it opens the start-point
    ''' boxes and locks the element boxes.
    ''' </summary>
    Private Sub oppkini_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles oppkini.CheckedChanged
        Textpk.Enabled = True
        Textx.Enabled = True
        Texty.Enabled = True
        Textacimut.Enabled = True
        Textlon.Enabled = False
        Textrad.Enabled = False
        Textclot.Enabled = False
        Textpk.Focus()
        color_casillas()
    End Sub

    ''' <summary>
    ''' A "Recta" needs only its length, so every other box is locked.
    ''' </summary>
    Private Sub oprecta_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles oprecta.CheckedChanged
        If oprecta.Checked = True Then
            Textpk.Enabled = False
            Textx.Enabled = False
            Texty.Enabled = False
            Textacimut.Enabled = False
            Textlon.Enabled = True
            Textrad.Enabled = False
            Textclot.Enabled = False
            Textlon.Focus()
        End If
        color_casillas()
    End Sub

    ''' <summary>
    ''' An arc needs length and radius; the radius is locked to the last row's column 6 when that
    ''' row is a "Clotoide" following a "Recta".
    ''' </summary>
    Private Sub opcircu_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcircu.CheckedChanged
        Dim rasan As Double
        Dim classan As Double
        Dim azsan As Double
        Dim tipo1, tipo2 As String

        If opcircu.Checked = True Then
            tipo1 = ""
            tipo2 = ""
            If totregistro > 1 Then
                tipo2 = Datagrid1(0, totregistro - 2).Value
                azsan = Datagrid1(6, totregistro - 2).Value
                classan = Datagrid1(7, totregistro - 2).Value
            End If
            If totregistro > 0 Then
                tipo1 = Datagrid1(0, totregistro - 1).Value
                rasan = Datagrid1(6, totregistro - 1).Value
            End If

            Textpk.Enabled = False
            Textx.Enabled = False
            Texty.Enabled = False
            Textacimut.Enabled = False
            Textclot.Enabled = False
            Textlon.Enabled = True
            Textrad.Enabled = True
            If tipo1 = "Clotoide" And tipo2 = "Recta" Then
                Textrad.Text = Str(rasan)
                Textrad.Enabled = False
            End If
            Textlon.Focus()
        End If
        color_casillas()
    End Sub

    ''' <summary>
    ''' A new "Clotoide" directly after another "Clotoide" first asks the frase15 question; on 7 the
    ''' radius and parameter boxes open as usual, and on 6 entry switches to a "Recta" of minimal
    ''' length instead.
    ''' </summary>
    Private Sub opcloto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles opcloto.CheckedChanged
        Dim tipo As String
        If opcloto.Checked = True Then
            tipo = ""
            If totregistro > 0 Then
                tipo = Datagrid1(0, totregistro - 1).Value
            End If
            If tipo = "Clotoide" Then
                mensaje(frase15, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    Textpk.Enabled = False
                    Textx.Enabled = False
                    Texty.Enabled = False
                    Textacimut.Enabled = False
                    Textlon.Enabled = False
                    Textrad.Enabled = True
                    Textclot.Enabled = True
                    Textrad.Focus()
                End If
                If respuesta = 6 Then
                    If oplon.Checked = True Then
                        ' Checking oprecta raises its handler, which sets up the boxes and
                        ' unchecks opcloto, so this handler runs again with Checked False and only
                        ' recolours.
                        oprecta.Checked = True
                        Textlon.Text = "0.001"
                        Textlon.Focus()
                    End If
                    If oppksal.Checked = True Then
                        oprecta.Checked = True
                        ' In exit-pk mode the box holds a pk, not a length: a pk of 1250.5 in row
                        ' totregistro gives " 1250.501".
                        Textlon.Text = Str(Datagrid1(1, totregistro).Value + 0.001)
                        Textlon.Focus()
                    End If
                End If
            Else
                Textpk.Enabled = False
                Textx.Enabled = False
                Texty.Enabled = False
                Textacimut.Enabled = False
                Textlon.Enabled = False
                Textrad.Enabled = True
                Textclot.Enabled = True
                Textrad.Focus()
            End If
        End If
        color_casillas()
    End Sub

    ''' <summary>
    ''' Enter moves focus along pk, x, y, azimuth and then to insertar. Digits, sep, ".", "-" and
    ''' control keys pass the filter; Enter is itself a control character, so it is not blocked.
    ''' </summary>
    Private Sub Textpk_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textpk.KeyPress
        If e.KeyChar = ChrW(13) Then Textx.Focus()
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Textx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textx.KeyPress
        If e.KeyChar = ChrW(13) Then Texty.Focus()
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Texty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Texty.KeyPress
        If e.KeyChar = ChrW(13) Then Textacimut.Focus()
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Textacimut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textacimut.KeyPress
        If e.KeyChar = ChrW(13) Then insertar.Focus()
        ' The azimuth, length and parameter boxes reject "-", while pk, x, y and radius accept it.
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Textlon_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textlon.KeyPress
        ' Where Enter goes depends on the chosen type: an arc still needs a radius, while a
        ' "Recta" is complete.
        If e.KeyChar = ChrW(13) And opcircu.Checked = True Then
            Textrad.Focus()
        End If
        If e.KeyChar = ChrW(13) And oprecta.Checked = True Then
            insertar.Focus()
        End If
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Textrad_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textrad.KeyPress
        If e.KeyChar = ChrW(13) And opcircu.Checked = True Then
            insertar.Focus()
        End If
        ' For a "Clotoide" the parameter follows the radius.
        If e.KeyChar = ChrW(13) And opcloto.Checked = True Then
            Textclot.Focus()
        End If
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or e.KeyChar = "-" Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Textclot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textclot.KeyPress

        If e.KeyChar = ChrW(13) Then insertar.Focus()
        If Not (Char.IsNumber(e.KeyChar) Or e.KeyChar.Equals(sep) Or e.KeyChar = "." Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Labellon tells whether Textlon is read as a length (oplon) or as an exit pk (oppksal), the
    ''' same choice opcloto_CheckedChanged uses when it fills Textlon.
    ''' </summary>
    Private Sub oplon_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles oplon.CheckedChanged
        If oplon.Checked = True Then
            Labellon.Text = frase3
        End If

    End Sub

    Private Sub oppksal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles oppksal.CheckedChanged
        If oppksal.Checked = True Then
            Labellon.Text = frase6
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each box's Enabled state into its background colour, grey for locked and white for
    ''' open, so it must run after Enabled changes and overrides any colour set earlier.
    ''' </summary>
    Private Sub color_casillas()
        If Textpk.Enabled = False Then
            Textpk.BackColor = Color.DarkGray
        Else
            Textpk.BackColor = Color.White
        End If
        If Textx.Enabled = False Then
            Textx.BackColor = Color.DarkGray
        Else
            Textx.BackColor = Color.White
        End If
        If Texty.Enabled = False Then
            Texty.BackColor = Color.DarkGray
        Else
            Texty.BackColor = Color.White
        End If
        If Textacimut.Enabled = False Then
            Textacimut.BackColor = Color.DarkGray
        Else
            Textacimut.BackColor = Color.White
        End If
        If Textlon.Enabled = False Then
            Textlon.BackColor = Color.DarkGray
        Else
            Textlon.BackColor = Color.White
        End If
        If Textrad.Enabled = False Then
            Textrad.BackColor = Color.DarkGray
        Else
            Textrad.BackColor = Color.White
        End If
        If Textclot.Enabled = False Then
            Textclot.BackColor = Color.DarkGray
        Else
            Textclot.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Finds the selected row and maps the row at totregistro to the one before it; among several
    ''' selected rows the highest index wins. The flag is set before rut_editar runs.
    ''' </summary>
    Private Sub Datagrid1_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid1.CellDoubleClick
        Dim i As Integer

        For i = 0 To totregistro
            If Datagrid1(0, i).Selected = True Then
                registroselecEdit = i
                If i = totregistro And i > 0 Then
                    registroselecEdit = i - 1
                    Exit For
                End If
            End If
        Next i

        directodobleclick = True
        rut_editar()
    End Sub

    Private Sub formentraejeman_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Moves focus to Panel1 whenever the pointer moves over the form itself.
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' A right-click anywhere on the form cancels an edit in progress.
    ''' </summary>
    Private Sub formentraejeman_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            If modoeditar = True Then
                cancelar.PerformClick()
            End If
        End If
    End Sub

    Private Sub Grupo2_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Grupo2.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            If modoeditar = True Then
                cancelar.PerformClick()
            End If
            ' Reselects the row at totregistro, which SelectionChanged then maps to the last
            ' element; this also runs when no edit was active.
            Datagrid1(0, totregistro).Selected = True
        End If
    End Sub

    Private Sub Datagrid1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Datagrid1.MouseDown
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            If modoeditar = True Then
                cancelar.PerformClick()
            End If
            Datagrid1(0, totregistro).Selected = True
        End If
    End Sub

    Private Sub Datagrid1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Datagrid1.MouseMove
        ' Gives the grid focus whenever the pointer moves over it.
        Datagrid1.Select()
    End Sub


    ''' <summary>
    ''' Resolves the selected row as in the double-click handler; if none is selected, registroselec
    ''' keeps its previous value. The pk from column 1 is passed to rutpunto and also stored as a
    ''' number before the plan is redrawn.
    ''' </summary>
    Private Sub Datagrid1_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles Datagrid1.SelectionChanged

        Dim i As Integer
        Dim kmpalet As String

        For i = 0 To totregistro
            If Datagrid1(0, i).Selected = True Then
                registroselec = i
                If i = totregistro And i > 0 Then
                    registroselec = i - 1
                End If
            End If
        Next i
        kmpalet = Datagrid1(1, registroselec).Value
        rutpunto(kmpalet)
        ' Val reads the leading number with "." as the decimal separator, whatever the current
        ' culture.
        valcombopk = Val(kmpalet)
        dibuja_planta()
    End Sub

    Private Sub formentraejeman_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' The wheel acts only while the pointer lies inside ventaplan; zoom is set to 5 for a
        ' positive delta and 6 for a negative one, then the plan is redrawn.
        If (e.Location.X > ventaplan.Left) And (e.Location.X < (ventaplan.Left + ventaplan.Width)) _
             And (e.Location.Y > ventaplan.Top) And (e.Location.Y < (ventaplan.Top + ventaplan.Height)) Then
            If e.Delta > 0 Then
                zoom = 5
                dibuja_planta()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_planta()
            End If
        End If
    End Sub

    Private Sub formentraejeman_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize

        ' Example: a 1200 x 800 form gives a 895 x 523 plan view and puts the grid top at 586,
        ' with the grid as wide as the plan view.
        ventaplan.Width = Me.Width - 21 - 284
        ventaplan.Height = Me.Height - 256 - 21
        Grupo2.Top = 84
        grupo3.Top = 42
        Datagrid1.Top = Me.Height - 223 - 21 + 30
        Datagrid1.Width = ventaplan.Width
        ' The drawing origin is reset before the graphics are reloaded at the new size.
        xmin = 0
        ymin = 0
        If totmedio <> 0 Then cargar_graficos()

    End Sub

    Private Sub insertar_MouseLeave(sender As Object, e As System.EventArgs) Handles insertar.MouseLeave
        If insertar.Enabled = True Then
            ' A disabled button keeps its current image, such as boto_3 set by cerrar_planta or
            ' cancelar_Click; an enabled one returns to the image named by AAboton.
            insertar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            insertar.ForeColor = Color.White
        End If
    End Sub

    Private Sub insertar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles insertar.MouseMove
        ' Hover look; MouseLeave restores the normal image.
        insertar.BackgroundImage = My.Resources.boto_2
        insertar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(sender As Object, e As System.EventArgs) Handles cancelar.MouseLeave
        If cancelar.Enabled = True Then
            cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cancelar.ForeColor = Color.White
        End If
    End Sub

    Private Sub cancelar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
