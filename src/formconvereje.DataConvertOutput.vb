Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DATACONVERT output. The working text files already hold the DATACONVERT layouts that
    ''' entra_Data_Convert reads back (plan .mpl with its two header lines, profile .maz, sections
    ''' .mse or tunnel sections .mtu, superelevation .mpr), so each selected part is copied to its
    ''' output name. A second alignment (doblesalida) goes to the plan name with _2 before the
    ''' extension, as the other outputs do.
    ''' </summary>
    Private Sub sale_Data_Convert()
        If (Checkplanta.Checked Or plantacheck) And Trim(nomplanta2.Text) <> "" Then
            FileCopy(direccionbase & "\intermedio2.mpl", nomplanta2tot)
            If doblesalida = True Then
                nom2 = Mid(nomplanta2tot, 1, Len(nomplanta2tot) - 4) + "_2" + Mid(nomplanta2tot, Len(nomplanta2tot) - 3, 4)
                FileCopy(direccionbase & "\intermedio22.mpl", nom2)
                nomplanta2tot = nom2
                nomantmenu = nomplanta2tot
                halla_solo_nom2()
                nomplanta2.Text = solonom
            End If
        End If
        If (Checkalzado.Checked Or alzadocheck) And Trim(nomalzado2.Text) <> "" Then
            FileCopy(direccionbase & "\intermedio2.maz", nomalzado2tot)
        End If
        If (Checkseccion.Checked Or seccioncheck) And Trim(nomseccion2.Text) <> "" Then
            If Mid(nomseccion2tot, Len(nomseccion2tot) - 2, 3) = "mtu" Then
                FileCopy(direccionbase & "\intermedio2.mtu", nomseccion2tot)
            Else
                FileCopy(direccionbase & "\intermedio2.mse", nomseccion2tot)
            End If
        End If
        If Checkperalte.Checked And Trim(nomperalte2.Text) <> "" Then
            FileCopy(direccionbase & "\intermedio2.mpr", nomperalte2tot)
        End If
    End Sub

End Class
