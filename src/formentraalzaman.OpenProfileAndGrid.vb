' Imports a delimited text file into the random-access file intermediate.mpl, checks each record's
' start and end values against its own key and its neighbours, and shows the records in Datagrid1.
' abrir_fichero_alza leaves the intermediate file open on numfichmedio and sets totmedio to the
' last record written. analiza_trazado_alzado and rellenar_grid then read that file through the
' shared regmedioalza buffer. analiza_trazado_alzado fills matsolapa and contamat, which
' rellenar_grid reads to colour cells, so it must run first for the colours to match the current
' data. cancelar_Click and cerrar_alzado put the form back into its non-editing state.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Leaves edit mode without saving: empties the entry boxes, sets their text back to black,
    ''' re-enables the grid and disables this button. Focus goes to whichever key box stays enabled.
    ''' </summary>
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        grupo4.Enabled = True
        grupo5.Enabled = False
        TextPk.Text = ""
        TextLongi.Text = ""
        Textcota.Text = ""
        Textkv.Text = ""
        Textlongitud.Text = ""
        Textpsale.Text = ""
        TextPk.ForeColor = Color.Black
        TextLongi.ForeColor = Color.Black
        Textcota.ForeColor = Color.Black
        Textkv.ForeColor = Color.Black
        Textlongitud.ForeColor = Color.Black
        Textpsale.ForeColor = Color.Black
        ' A checked oppkentra makes the PK box the editable key, otherwise the longitude box;
        ' rellenar_grid and the focus step below follow the same rule.
        If oppkentra.Checked = True Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
        Else
            TextPk.Enabled = False
            TextLongi.Enabled = True
        End If
        Textcota.Enabled = True
        Textkv.Enabled = True
        Textlongitud.Enabled = False
        Textpsale.Enabled = False
        ' Restores the same non-editing captions (frase1, frase2) that cerrar_alzado sets.
        modoeditar = False
        insertar.Text = frase1
        Grupo2.Text = frase2
        cancelar.Enabled = False
        cancelar.BackgroundImage = My.Resources.boto_3
        cancelar.ForeColor = Color.White
        Datagrid1.Enabled = True
        color_casillas()
        If oppkentra.Checked = True Then
            TextPk.Focus()
        Else
            TextLongi.Focus()
        End If
    End Sub


    Private Sub abrir_fichero_alza()

        'inserta datos en intermedio.mpl a partir del fichero de alzado importado

        Dim numfich3, x, nx, n, M, lident, ncampo As Integer
        Dim letra$, cadena$, trozo$, v$(10)
        Dim longi As Double

        ' With no file name it returns before opening anything, so numfichmedio and totmedio keep
        ' their earlier values.
        If Trim(nomalzado2tot) = "" Then
            Exit Sub
        End If

        numfich3 = FreeFile()
        FileOpen(numfich3, nomalzado2tot, OpenMode.Input)
        ' The record length comes from the structure itself, so every FilePut and FileGet on
        ' numfichmedio uses the same fixed-size slot. The file is not closed here, because the
        ' other routines read from it later.
        lonregmedio = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonregmedio)

        ' Record 1 is written with apk = 9 and records 2 and 3 are not written here; data starts
        ' at record 4.
        regmedioalza.apk = 9
        FilePut(numfichmedio, regmedioalza, 1)

        ' totmedio = 3 means no data records yet, and it is increased before each write. Five data
        ' lines, for example, end with totmedio = 8 and records 4 to 8 filled.
        totmedio = 3
        x = 0
        nx = 0
        n = 0
        lident = 0
        ToolProceso1.Text = frase8

        Try
        Do
            cadena = LineInput(numfich3)
            ' The first line of the input is always skipped, and empty lines are skipped without
            ' being stored.
            lident = lident + 1
            If lident < 2 Then
                Continue Do
            End If
            longi = Len(cadena)
            If longi = 0 Then
                Continue Do
            End If

            M = 1
            ncampo = 0
            trozo = ""

            ' Splits the line into fields. Spaces, commas and any character below code 33 all act
            ' as separators, and runs of them count as one. Fields past the tenth are dropped,
            ' since v only has slots 1 to 10.
            While True

                letra = Mid(cadena, M, 1)
                If letra = " " Or letra = "," Or Asc(letra) < 33 Then
                    M = M + 1
                    If M <= longi Then
                        Continue While
                    End If
                Else
                    ncampo = ncampo + 1
                    Do
                        letra = Mid(cadena, M, 1)
                        If letra = " " Or letra = "," Or Asc(letra) < 33 Then
                            trozo = ""
                            ' trozo is reset, and the outer loop then sees the same separator at M
                            ' and advances past it.
                            Continue While
                        End If
                        trozo = trozo & letra
                        ' v(ncampo) is rewritten at each character, so a field that runs to the
                        ' end of the line is kept even without a trailing separator. For "100.5,
                        ' 12  0" this gives v(1)="100.5", v(2)="12", v(3)="0".
                        If ncampo <= 10 Then v(ncampo) = trozo
                        M = M + 1
                    Loop While M <= longi
                End If
                Exit While
            End While
            'conmutando puntos y comas
            For n = 1 To 10
                ' rutina_punto works on the shared variable palabra, so each field is copied in
                ' and read back out.
                palabra = v(n)
                rutina_punto()
                v(n) = palabra
            Next n

            ' Only fields 1 to 8 are stored, and Val turns a missing or empty field into 0.
            regmedioalza.apk = Val(v(1))
            regmedioalza.acota = Val(v(2))
            regmedioalza.akv = Val(v(3))
            regmedioalza.alongi = Val(v(4))
            regmedioalza.apenentra = Val(v(5))
            regmedioalza.apensale = Val(v(6))
            regmedioalza.apkinitram = Val(v(7))
            regmedioalza.apkfintram = Val(v(8))
            totmedio = totmedio + 1
            FilePut(numfichmedio, regmedioalza, totmedio)

            ' Clearing v stops a shorter next line from inheriting values from this one.
            For n = 1 To 10
                v(n) = ""
            Next n
        Loop Until EOF(numfich3)
        Finally
            ' Only the input file is closed, even if LineInput throws; the intermediate file stays
            ' open.
            FileClose(numfich3)
        End Try
        ToolProceso1.Text = " "

    End Sub

    ''' <summary>
    ''' Fills one grid row per data record, records 4 to totmedio, so RowCount = totmedio - 3 and
    ''' totregistro ends at totmedio - 4. It needs at least one data record and numfichmedio open.
    ''' </summary>
    Private Sub rellenar_grid()
        Dim x, n As Integer
        Dim pk, cot, kv, lon, lonre, pksa, pkenentramax, pkentramin, pkmat As Double
        Dim spk, scot, skv, slon, spenentra, spensale, spkentramin, spkentramax As String
        Dim Corre As Double
        Dim nx As Integer

        If totmedio < 4 Then
            Exit Sub
        End If
        Datagrid1.RowCount = totmedio - 3
        totregistro = -1
        For n = 4 To totmedio
            FileGet(numfichmedio, regmedioalza, n)
            pk = regmedioalza.apk
            cot = regmedioalza.acota
            kv = regmedioalza.akv
            lon = regmedioalza.alongi
            lonre = regmedioalza.apenentra
            pkenentramax = regmedioalza.apensale
            pkentramin = regmedioalza.apkinitram
            pksa = regmedioalza.apkfintram

            ' Corre is the flag matsolapa holds for this pk, found by exact comparison of Double
            ' values; if the pk appears more than once, the last entry wins. Entries (pk, 1) and
            ' then (pk, 2) give Corre = 2.
            Corre = 0
            For nx = 1 To contamat
                pkmat = matsolapa(nx, 1)
                If pkmat = pk Then
                    Corre = matsolapa(nx, 2)
                End If
            Next

            spk = Format(pk, "0.00000")
            scot = Format(cot, "0.00000")
            skv = Format(kv, "0.00000")
            slon = Format(lon, "0.00000")
            ' The two entry and exit values use four decimals; all other columns use five.
            spenentra = Format(lonre, "0.0000")
            spensale = Format(pkenentramax, "0.0000")
            spkentramin = Format(pkentramin, "0.00000")
            spkentramax = Format(pksa, "0.00000")

            totregistro = totregistro + 1
            ' Columns 0 to 7 go back to black first, so a reused row does not keep magenta or
            ' green from an earlier fill.
            For x = 0 To 7
                Datagrid1.Item(x, totregistro).Style.ForeColor = Color.Black
            Next
            Datagrid1.Item(0, totregistro).Value = spk
            ' Flag 12 marks columns 0, 6 and 7. Flag 1 marks only column 6. Flag 2 marks column 7
            ' and also puts frase6 in column 8.
            If Corre = 12 Then
                Datagrid1.Item(0, totregistro).Style.ForeColor = Color.Magenta
            End If
            Datagrid1.Item(1, totregistro).Value = scot
            Datagrid1.Item(2, totregistro).Value = skv
            ' Only the last record with a nonzero kv has that cell shown in lime green.
            If n = totmedio And kv <> 0 Then
                Datagrid1.Item(2, totregistro).Style.ForeColor = Color.LimeGreen
            End If
            Datagrid1.Item(3, totregistro).Value = slon
            Datagrid1.Item(4, totregistro).Value = spenentra
            Datagrid1.Item(5, totregistro).Value = spensale
            Datagrid1.Item(6, totregistro).Value = spkentramin
            If Corre = 1 Or Corre = 12 Then
                Datagrid1.Item(6, totregistro).Style.ForeColor = Color.Magenta
            End If
            Datagrid1.Item(7, totregistro).Value = spkentramax
            If Corre = 2 Or Corre = 12 Then
                Datagrid1.Item(7, totregistro).Style.ForeColor = Color.Magenta
            End If
            If Corre = 2 Then
                Datagrid1.Item(8, totregistro).Value = frase6
            Else
                Datagrid1.Item(8, totregistro).Value = ""
            End If

        Next
        Datagrid1.Enabled = True
        ' The view scrolls to the top, while the selection goes to the last filled row.
        Datagrid1.FirstDisplayedScrollingRowIndex = 0
        If totregistro >= 0 Then
            Datagrid1.Item(0, totregistro).Selected = True
        End If
        If oppkentra.Checked = True Then
            TextPk.Enabled = True
            TextLongi.Enabled = False
        Else
            TextPk.Enabled = False
            TextLongi.Enabled = True
        End If
        Textcota.Enabled = True
        If totmedio >= 4 Then
            Textkv.Enabled = True
        Else
            Textkv.Enabled = False
        End If
        color_casillas()

    End Sub

    ''' <summary>
    ''' Rebuilds matsolapa from scratch as (pk, flag) pairs; contamat is the count. Flag 1 means a
    ''' start problem, flag 2 an end problem and flag 12 a pk outside its own start to end range. A
    ''' record can be entered more than once.
    ''' </summary>
    Private Sub analiza_trazado_alzado()
        Dim n As Integer
        Dim pkanterior, pkmas, pknuevo As Double
        Dim cotanterior, cotamas, cotanueva As Double
        Dim kvanterior, kvmas, kvnueva As Double
        Dim longianterior, longimas, longinueva As Double
        Dim pensalanterior, pensalmas, pensalnueva As Double
        Dim pentraanterior, pentramas, pentranueva As Double
        Dim pkinianterior, pkinimas, pkininueva As Double
        Dim pkfinanterior, pkfinmas, pkfinnueva As Double

        contamat = 0

        'coordenada y cota inicial de la obra
        FileGet(numfichmedio, regmedioalza, 4)
        pknuevo = regmedioalza.apk
        cotanueva = regmedioalza.acota

        pkininueva = regmedioalza.apkinitram
        pkfinnueva = regmedioalza.apkfintram

        'miramos si coinciden el pk de la intersección inicial con el inicio del tramo
        If pkininueva <> pknuevo Or pkininueva > pkfinnueva Then
            contamat = contamat + 1
            matsolapa(contamat, 1) = pknuevo
            matsolapa(contamat, 2) = 1
        End If

        'miramos si coinciden el pk de la intersección final con el final del tramo
        If totmedio <> 4 Then
            FileGet(numfichmedio, regmedioalza, totmedio)
            pknuevo = regmedioalza.apk
            cotanueva = regmedioalza.acota
            pkininueva = regmedioalza.apkinitram
            pkfinnueva = regmedioalza.apkfintram
            If pkfinnueva <> pknuevo Or pkininueva > pkfinnueva Then
                contamat = contamat + 1
                matsolapa(contamat, 1) = pknuevo
                matsolapa(contamat, 2) = 2
            End If
        End If

        ' Interior records only, so nothing runs with fewer than three data records. With totmedio
        ' = 5 the loop runs from 5 to 4 and does not execute.
        For n = 5 To totmedio - 1

            'coordenadas nodo anterior
            FileGet(numfichmedio, regmedioalza, n - 1)
            pkanterior = regmedioalza.apk
            cotanterior = regmedioalza.acota
            kvanterior = regmedioalza.akv
            longianterior = regmedioalza.alongi
            pentraanterior = regmedioalza.apenentra
            pensalanterior = regmedioalza.apensale
            pkinianterior = regmedioalza.apkinitram
            pkfinanterior = regmedioalza.apkfintram

            'coordenada nodo siguiente
            FileGet(numfichmedio, regmedioalza, n + 1)

            pkmas = regmedioalza.apk
            cotamas = regmedioalza.acota
            kvmas = regmedioalza.akv
            longimas = regmedioalza.alongi
            pentramas = regmedioalza.apenentra
            pensalmas = regmedioalza.apensale
            pkinimas = regmedioalza.apkinitram
            pkfinmas = regmedioalza.apkfintram

            'coordenada de nuestro nodo
            FileGet(numfichmedio, regmedioalza, n)
            pknuevo = regmedioalza.apk
            cotanueva = regmedioalza.acota
            kvnueva = regmedioalza.akv
            longinueva = regmedioalza.alongi
            pentranueva = regmedioalza.apenentra
            pensalnueva = regmedioalza.apensale
            pkininueva = regmedioalza.apkinitram
            pkfinnueva = regmedioalza.apkfintram

            ' If the previous record ends at 120 and this one starts at 110, this record gets flag
            ' 1.
            If pkininueva < pkfinanterior Then
                contamat = contamat + 1
                matsolapa(contamat, 1) = pknuevo
                matsolapa(contamat, 2) = 1
            End If

            If pkfinnueva > pkinimas Then
                contamat = contamat + 1
                matsolapa(contamat, 1) = pknuevo
                matsolapa(contamat, 2) = 2
            End If

            ' A pk of 50 with a range of 60 to 80 gets flag 12.
            If pkininueva > pknuevo Or pknuevo > pkfinnueva Then
                contamat = contamat + 1
                matsolapa(contamat, 1) = pknuevo
                matsolapa(contamat, 2) = 12
            End If

        Next n

    End Sub

    Private Sub cargar_graficos()

        recalcula_MaxMin()

        ' recalcula_MaxMin runs first and zoom is reset to 0 before dibuja_alzado, so each load
        ' draws from zoom 0.
        zoom = 0

        dibuja_alzado()
    End Sub

    Private Sub cerrar_alzado()
        Grupo2.Text = frase2
        insertar.Text = frase1
        Datagrid1.RowCount = 0
        Grupo2.Enabled = False
        insertar.BackgroundImage = My.Resources.boto_3
        insertar.ForeColor = Color.White
        Datagrid1.Enabled = False
        modoeditar = False
        totregistro = -1
        ' totmedio = 3 means no data records, so rellenar_grid exits early until new data is
        ' loaded. numfichmedio is not closed here.
        totmedio = 3

    End Sub

End Class
