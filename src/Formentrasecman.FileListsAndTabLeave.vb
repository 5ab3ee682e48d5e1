' Supports the taludes, cunetas and medianas tabs of the section-entry form. Two routines scan a
' folder for files with a given extension and fill a pair of combo-box columns in Datagrid1 with
' the names minus their extension, keeping the count in the shared variable n. The median add
' button appends a zeroed row to Datagrid7 only when the last row already holds data. Each tab's
' Leave handler checks that tab's change flag, offers to save, closes that tab's file number and
' clears the flag.
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

#Region "VARIABLES DE TIPO LOCAL A ESTE FORMULARIO"
#End Region

    ''' <summary>
    ''' Adding a row, selecting its first cell and removing it again leaves RowCount as it was, so
    ''' the checks below read the existing last row.
    ''' </summary>
    Private Sub añadirmediana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles añadirmediana.Click
        Datagrid7.RowCount = Datagrid7.RowCount + 1
        Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True
        Datagrid7.RowCount = Datagrid7.RowCount - 1
        Dim vred As Single
        Dim vblue As Single
        Dim vgreen As Single
        Dim valtura As Single
        ' Val turns empty or non-numeric cells into 0, so the test below treats them as blank.
        ' Column 1 is never read or written here.
        vred = Val(Datagrid7.Item(0, Datagrid7.RowCount - 1).Value)
        vblue = Val(Datagrid7.Item(2, Datagrid7.RowCount - 1).Value)
        vgreen = Val(Datagrid7.Item(3, Datagrid7.RowCount - 1).Value)
        valtura = Val(Datagrid7.Item(4, Datagrid7.RowCount - 1).Value)
        ' A new row is appended only if the last row has a non-zero value in column 0, 2, 3 or 4.
        ' For example, a last row of 0, 0, 0, 0 adds nothing, so repeated clicks don't stack empty
        ' rows.
        If vred <> 0 Or vblue <> 0 Or vgreen <> 0 Or valtura <> 0 Then
            Datagrid7.RowCount = Datagrid7.RowCount + 1
            Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True
            Datagrid7.Item(0, Datagrid7.RowCount - 1).Value = "0"
            Datagrid7.Item(2, Datagrid7.RowCount - 1).Value = "0"
            Datagrid7.Item(3, Datagrid7.RowCount - 1).Value = "0"
            Datagrid7.Item(4, Datagrid7.RowCount - 1).Value = "0"
        End If
    End Sub
    ''' <summary>
    ''' Lists every *.tal file in caminotalud, strips each extension with elimina_terminacion, and
    ''' loads the same list into combo columns 1 and 15 of Datagrid1.
    ''' </summary>
    Private Sub generalista_taludes()
        Dim files(400) As String
        Dim vv As Integer
        Dim ss As String
        Dim combo1 As DataGridViewComboBoxColumn
        Dim combo2 As DataGridViewComboBoxColumn
        ' Dir$ with a pattern starts a new search. Each later Dir$() with no argument returns the
        ' next match, and an empty string when there are none left, so names are stored from index
        ' 1 and the count ends up in n.
        ss = (Dir$(Trim(caminotalud & "\*." & "tal"), vbNormal))
        ' When no file matches, the combo columns keep their previous items rather than being
        ' cleared.
        If ss <> "" Then
            n = 0
            Do Until ss = ""
                n = n + 1
                files(n) = ss
                ss = Dir$()
            Loop
            ' The list is copied into both columns. The CType cast throws if either column is not
            ' a combo-box column.
            combo1 = CType(Datagrid1.Columns(1), DataGridViewComboBoxColumn)
            combo1.Items.Clear()
            For vv = 1 To n
                ss = files(vv)
                Call elimina_terminacion(ss)
                combo1.Items.Add(ss)
            Next vv
            combo2 = CType(Datagrid1.Columns(15), DataGridViewComboBoxColumn)
            combo2.Items.Clear()
            For vv = 1 To n
                ss = files(vv)
                Call elimina_terminacion(ss)
                combo2.Items.Add(ss)
            Next vv
        End If
    End Sub
    ''' <summary>
    ''' Same procedure as generalista_taludes, but for *.cun files under caminocuneta, filling
    ''' columns 2 and 14.
    ''' </summary>
    Private Sub generalista_cunetas()
        Dim files(400) As String
        Dim vv As Integer
        Dim ss As String
        Dim combo1 As DataGridViewComboBoxColumn
        Dim combo2 As DataGridViewComboBoxColumn
        ss = (Dir$(Trim(caminocuneta & "\*." & "cun"), vbNormal))
        If ss <> "" Then
            n = 0
            Do Until ss = ""
                n = n + 1
                files(n) = ss
                ss = Dir$()
            Loop
            combo1 = CType(Datagrid1.Columns(2), DataGridViewComboBoxColumn)
            combo1.Items.Clear()
            For vv = 1 To n
                ss = files(vv)
                Call elimina_terminacion(ss)
                combo1.Items.Add(ss)
            Next vv
            combo2 = CType(Datagrid1.Columns(14), DataGridViewComboBoxColumn)
            combo2.Items.Clear()
            For vv = 1 To n
                ss = files(vv)
                Call elimina_terminacion(ss)
                combo2.Items.Add(ss)
            Next vv
        End If
    End Sub

    ''' <summary>
    ''' When cambiotalud is set, asks whether to save the taludes changes before the tab is left.
    ''' </summary>
    Private Sub Tab3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab3.Leave
        If cambiotalud = True Then
            ' Same add, select and remove sequence as in añadirmediana; DataGrid3 ends with its
            ' original row count.
            DataGrid3.RowCount = DataGrid3.RowCount + 1
            DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True
            DataGrid3.RowCount = DataGrid3.RowCount - 1
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de taludes?", MsgBoxStyle.YesNo, "Atención.")
            ' No runs cerrar_talud and Yes triggers the guardartalud button's Click handler. After
            ' either answer, file numfichmediotalud is closed.
            If respuesta = MsgBoxResult.No Then
                Call cerrar_talud()
                FileClose({numfichmediotalud})
            End If
            If respuesta = MsgBoxResult.Yes Then
                guardartalud.PerformClick()
                FileClose({numfichmediotalud})
            End If
            ' The flag is cleared after either answer, so the prompt does not appear again until
            ' something sets it.
            cambiotalud = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Tab3_Leave, using cambiocuneta, cerrar_cuneta, guardarcuneta and
    ''' numfichmediocun.
    ''' </summary>
    Private Sub Tab4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab4.Leave
        If cambiocuneta = True Then
            Datagrid4.RowCount = Datagrid4.RowCount + 1
            Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
            Datagrid4.RowCount = Datagrid4.RowCount - 1
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de cunetas?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = MsgBoxResult.No Then
                Call cerrar_cuneta()
                FileClose({numfichmediocun})
            End If
            If respuesta = MsgBoxResult.Yes Then
                guardarcuneta.PerformClick()
                FileClose({numfichmediocun})
            End If
            cambiocuneta = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow for medianas, using cambiomediana, cerrar_mediana, guardarmediana and
    ''' numfichmediomedi.
    ''' </summary>
    Private Sub Tab5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab5.Leave
        If cambiomediana = True Then
            Datagrid7.RowCount = Datagrid7.RowCount + 1
            Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True
            Datagrid7.RowCount = Datagrid7.RowCount - 1
            respuesta = MsgBox("¿Desea guardar los cambios realizados, en la ventana de medianas?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = MsgBoxResult.No Then
                Call cerrar_mediana()
                FileClose({numfichmediomedi})
            End If
            If respuesta = MsgBoxResult.Yes Then
                guardarmediana.PerformClick()
                FileClose({numfichmediomedi})
            End If
            cambiomediana = False
        End If
    End Sub

End Class
