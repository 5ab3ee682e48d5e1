' Writes cross-section records for the entries of matlistpk into a random-access file, and walks
' circular arcs in equal steps. genera_formato_DaCo_ver2 takes the bracketed names out of each
' template type string and finds the matching rows in matplanstr. For each entry it writes one
' header record, then one record per point, and afterwards adds the point count to the header.
' calcula_arco3 and pinta_arco3 both split an arc into 30 equal lengths and call analiza_circulo
' for each running length; pinta_arco3 also scales each chord to window coordinates and draws it.
Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

    Private Sub genera_formato_DaCo_ver2()
        Dim matrellano(10) As String
        ' Records are numbered from here, so the first one written in this run goes to record 4.
        totmedio = 3
        For ik As Integer = 1 To nlistpk
            Dim pkpk As Double, cotacota As Double
            pkpk = matlistpk(ik, 1)
            cotacota = matlistpk(ik, 2)
            plantilla = matlistplantilla(ik, 1)
            Dim tipoplant As String
            tipoplant = matlistplantilla(ik, 2)
            Dim posj As Integer
            posj = 0
            Dim iu As Integer, cart1 As Integer, cart2 As Integer
            ' Collects the text inside each "[...]" pair, so "[A][B]" gives matrellano(1) = "A"
            ' and matrellano(2) = "B"; setting iu to cart2 moves the scan past the closing
            ' bracket.
            For iu = 1 To Len(tipoplant)
                If Mid(tipoplant, iu, 1) = "[" Then
                    cart1 = iu
                    For cart2 = cart1 + 1 To Len(tipoplant)
                        If Mid(tipoplant, cart2, 1) = "]" Then
                            posj = posj + 1
                            matrellano(posj) = Mid(tipoplant, cart1, cart2 - cart1 + 1)
                            ' Drops the first and last characters, which are the brackets
                            ' themselves.
                            matrellano(posj) = Mid(matrellano(posj), 2, Len(matrellano(posj)) - 2)
                            iu = cart2
                            Exit For
                        End If
                    Next
                End If
            Next
            ' yaesta makes sure each entry gets only one header record, even when several bracket
            ' names match; points from later matches go after that same header.
            Dim yaesta As Boolean, ipla As Integer
            yaesta = False
            For ipla = 1 To posj
                Dim selecpla As String
                selecpla = matrellano(ipla)
                Dim iposplan As Integer
                For iposplan = 1 To posplan
                    ' A row counts as a header when column 0 matches the template and column 8
                    ' matches the bracket name; column 1 of that row gives how many point rows
                    ' follow it directly.
                    If Trim(matplanstr(iposplan, 0)) = Trim(plantilla) And Trim(matplanstr(iposplan, 8)) = Trim(selecpla) Then
                        Dim p As Integer, cabecera As Integer, despl As Integer
                        cabecera = CInt(Val(matplanstr(iposplan, 1)))
                        If yaesta = False Then
                            'rellena cabecera metiendo cero puntos
                            regmediosecctu.setupk = pkpk
                            regmediosecctu.setucota = cotacota
                            regmediosecctu.setunumpun = 0.0
                            regmediosecctu.setudista = 0.0
                            regmediosecctu.setuplantilla = Trim(plantilla)
                            totmedio = totmedio + 1
                            FilePut(numfichmedio, regmediosecctu, totmedio)
                            yaesta = True
                            ' p keeps the header's record number so its point count can be updated
                            ' after the points are written.
                            p = totmedio
                        End If
                        Dim k As Integer
                        For k = 1 To cabecera
                            regmediosecctu.setupk = pkpk
                            regmediosecctu.setunumpun = 0.0
                            regmediosecctu.setutipo = Trim(matplanstr(iposplan + k, 1))
                            regmediosecctu.setudista = Val(matplanstr(iposplan + k, 2))
                            regmediosecctu.setucota = Val(matplanstr(iposplan + k, 3))
                            regmediosecctu.setupendiente = CSng(Val(matplanstr(iposplan + k, 4)))
                            ' The parser has already divided the angle by 0.9, so 90 arrives as 100.
                            regmediosecctu.setuangulo = CSng(Val(matplanstr(iposplan + k, 5)))
                            regmediosecctu.seturadio = Val(matplanstr(iposplan + k, 6))
                            regmediosecctu.setucomplement = Trim(matplanstr(iposplan + k, 7))
                            totmedio = totmedio + 1
                            FilePut(numfichmedio, regmediosecctu, totmedio)
                        Next
                        'modifica el numero de puntos en la cabecera con los que ha quedado al final
                        FileGet(numfichmedio, regmediosecctu, p)
                        despl = CInt(regmediosecctu.setunumpun)
                        despl = despl + cabecera
                        regmediosecctu.setunumpun = despl
                        FilePut(numfichmedio, regmediosecctu, p)
                    End If
                Next
            Next
        Next
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim posic As Integer
        posic = TrackBar1.Value
        ' The trackbar value is used directly as the combo index, so the two ranges must line up.
        ToolComboPK.SelectedIndex = posic
    End Sub

    Private Sub calcula_arco3()
        Dim longiti As Double, incripas As Double
        ' Starts from xx1, yy1 with the current bearing and radius; when the loop ends, xxxpos,
        ' yyypos hold the point at the arc's full length.
        xtraz = xx1
        ytraz = yy1
        aztraz = acimuttrazo
        longiti = longitrazo
        radiotraz = radiotrazo
        longitraz = longiti
        Const incrixx As Double = 30.0
        ' The step is one thirtieth of the length, so a length of 60 is walked at 2, 4, ... 60;
        ' the 0.000001 tolerance keeps the last step even with rounding error.
        incripas = longiti / incrixx
        ' A zero length leaves the result at the start point and skips analiza_circulo.
        If incripas = 0 Then xxxpos = xx1 : yyypos = yy1 : Exit Sub
        Dim xa As Double, ya As Double, xb As Double, yb As Double
        xa = xx1 : ya = yy1
        longitraz = incripas
        Do
            analiza_circulo()
            xxxpos = xsal
            yyypos = ysal
            ' xx1, yy1 end up holding the start of the last chord, not the original start point.
            xx1 = xa : yy1 = ya
            xb = xxxpos : yb = yyypos
            xa = xxxpos : ya = yyypos
            longitraz = longitraz + incripas
        Loop While longitraz <= longiti + 0.000001


    End Sub

    Private Sub pinta_arco3()
        Dim longiti As Double, incripas As Double
        ' Same walk as calcula_arco3, but it starts from xxtrazo, yytrazo and draws each chord.
        xtraz = xxtrazo
        ytraz = yytrazo
        aztraz = acimuttrazo
        longiti = longitrazo
        radiotraz = radiotrazo
        longitraz = longiti
        Const incrixx As Double = 30.0
        incripas = longiti / incrixx
        If incripas = 0 Then xxxpos = xtraz : yyypos = ytraz : Exit Sub
        Dim xa As Double, ya As Double, xb As Double, yb As Double, xp1 As Double, yp1 As Double, xp2 As Double, yp2 As Double
        xa = xtraz : ya = ytraz
        longitraz = incripas
        Dim itipo As Integer
        Do
            analiza_circulo()
            xxxpos = xsal
            yyypos = ysal
            xx1 = xa : yy1 = ya
            xb = xxxpos : yb = yyypos
            xp1 = xa - xmin : yp1 = ya - ymin
            xp2 = xxxpos - xmin : yp2 = yyypos - ymin
            xextremo1 = increx + xp1 * escala
            yextremo1 = increy + yp1 * escala
            ' Flips y, because window rows grow downward, and leaves a 3-pixel margin.
            yextremo1 = ventatu.Height - yextremo1 - 3
            xextremo2 = increx + xp2 * escala
            yextremo2 = increy + yp2 * escala
            yextremo2 = ventatu.Height - yextremo2 - 3
            itipo = pintatipolinea
            pinta_recta()
            ' pintatipolinea is put back after each pinta_recta call, so every chord is drawn with
            ' the line type that was set before the loop.
            pintatipolinea = itipo
            xa = xxxpos : ya = yyypos
            longitraz = longitraz + incripas
        Loop While longitraz <= longiti + 0.000001

    End Sub

End Class
