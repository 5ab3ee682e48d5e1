Public Class FormBorrar_PaisDatum
    Dim sspaisselec As String
    Dim tipozonadatum As String
    Dim estadotodos As Boolean
    Dim frase0, frase1, frase2, frase3 As String

    Private Sub FormBorrar_PaisDatum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Modul_variables.colorfons
        CheckList.BackColor = Modul_variables.colorfons
        Me.Text = Modul_rutinas.leeretiqueta("Borrar_PD", "me")
        todos.Text = Modul_rutinas.leeretiqueta("Borrar_PD", "todos")
        borrar.Text = Modul_rutinas.leeretiqueta("Borrar_PD", "borrar")
        salir.Text = Modul_rutinas.leeretiqueta("Borrar_PD", "salir")
        frase0 = Modul_rutinas.leeretiqueta("Borrar_PD", "frase0")
        frase1 = Modul_rutinas.leeretiqueta("Borrar_PD", "frase1")
        frase2 = Modul_rutinas.leeretiqueta("Borrar_PD", "frase2")
        frase3 = Modul_rutinas.leeretiqueta("Borrar_PD", "frase3")
        estadotodos = False
        todos.Text = frase2
        sspaisselec = Trim(Modul_variables.vcadena1)
        tipozonadatum = Trim(Modul_variables.vcadena2)
        llenar_lista()
    End Sub

    Private Sub borrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles borrar.Click
        borrar_marcados()
        llenar_lista()
    End Sub

    ''' <summary>
    ''' Fills the list with the selected country's entries in file order, so list order follows
    ''' record order. Each entry is built the same way borrar_marcados builds its match text, and it
    ''' must stay so or checked items will not match.
    ''' </summary>
    Private Sub llenar_lista()
        Dim asc_codigo, len_datum, longitud_registro, canal As Integer
        Dim np_pais_s, datum_s, zona_s As String
        Dim regis As New Modul_variables.regisCalGeo
        Dim num_pais As Integer
        ' Random-access records are sized from the structure, so the structure must match the file
        ' layout exactly.
        longitud_registro = Len(regis)
        canal = FreeFile()
        FileOpen(canal, Modul_variables.direccionbase + "\" + "Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , longitud_registro)

        'leo el numero total de pais
        FileGet(canal, regis, 1)
        ' Record 1 holds the highest record number in use, not the count of entries; for example 5
        ' means data records 2 to 5, four entries.
        num_pais = Val(regis.cgPais)

        'limpiamos la lista de items contenidos
        CheckList.Items.Clear()

        For np_pais_i = 2 To num_pais
            FileGet(canal, regis, np_pais_i)

            'preparamos los datums del mismo pais
            datum_s = Trim(regis.cgDDatum)

            'quitamos los caracteres nulos nos datum
            Dim datum_s_limpio As String = ""
            ' Every null character is removed from the datum text, wherever it appears.
            For i1 = 1 To Len(datum_s)
                asc_codigo = Asc(Mid(datum_s, i1, 1))
                If asc_codigo <> 0 Then
                    datum_s_limpio = datum_s_limpio + Mid(datum_s, i1, 1)
                End If
            Next i1
            zona_s = Trim(regis.cgZona)
            len_datum = Len(zona_s)
            ' In "zona&datum" mode an entry reads zone/datum; otherwise it is the zone alone.
            If Modul_variables.vcadena2 = "zona&datum" Then
                np_pais_s = Trim(zona_s + "/" + datum_s_limpio)
            Else
                np_pais_s = Trim(zona_s)
            End If
            If Trim(regis.cgPais) = Trim(sspaisselec) Then
                CheckList.Items.Add(np_pais_s)
            End If
        Next np_pais_i
        FileClose(canal)
    End Sub

    ''' <summary>
    ''' Deletes each checked entry from the file by shifting later records down one and lowering the
    ''' count in record 1. Sets vcadena1 to "borrados" only when a record is removed.
    ''' </summary>
    Private Sub borrar_marcados()
        Dim asc_codigo, len_datum, longitud_registro, canal As Integer
        Dim datum_s, zona_s As String
        Dim regis As New Modul_variables.regisCalGeo
        Dim num_pais, num_pais_a, pais_pais_i As Integer
        Dim primer_pais_codigo As Boolean
        Dim num_reg_a As Integer
        Dim np_pais_s, np_zona_s As String
        Dim confirmado As Boolean
        Dim lista_marcados As Integer
        Modul_variables.vcadena1 = ""
        longitud_registro = Len(regis)
        canal = FreeFile()
        FileOpen(canal, Modul_variables.direccionbase + "\" + "Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , longitud_registro)


        'compruebo si estoy seguro primero dandome un aviso
        confirmado = True

        ' An empty list leaves confirmado True, so the prompt is still shown.
        For lista_marcados = 0 To (CheckList.Items.Count - 1)

            'busco en la lista los items no marcados; si hay alguno no se pide confirmacion
            If CheckList.GetItemChecked(lista_marcados) = False Then confirmado = False
        Next lista_marcados
        If confirmado = True Then

            'si es asi pedimos confirmacion
            mensaje(frase1, "SN", frase0, respuesta)
            ' 7 is the No result, which cancels without touching the file.
            If respuesta = 7 Then
                FileClose(canal)
                Exit Sub
            End If
        End If

        'leo el numero total de pais
        FileGet(canal, regis, 1)
        num_pais = Val(regis.cgPais)

        ' Data starts at record 2. After the first match, later searches restart at the country's
        ' first record, because shifting moves the remaining records down.
        num_pais_a = 2
        primer_pais_codigo = True

        For lista_marcados = 0 To (CheckList.Items.Count - 1)
            If CheckList.GetItemChecked(lista_marcados) = True Then

                'tengo el dato de la lista marcado y lo busco en CalGeo2 para borrarlo
                np_pais_s = CheckList.Items.Item(lista_marcados)
                For pais_pais_i = num_pais_a To num_pais

                    'leo el primer pais con el primer codigo
                    FileGet(canal, regis, pais_pais_i)

                    'si el pais concuerda con el seleccionado
                    If Trim(regis.cgPais) = Trim(sspaisselec) Then

                        'si es el primer pais que concuerda con el seleccionado
                        'marcamos la posicion de donde hay que empezar el borrado
                        '(a partir de una posicion 2 no 1 porque la posicion 1 contiene el recuento
                        'total de registros fisico de paises)
                        If primer_pais_codigo = True Then

                            'marcamos la primera posicion para el borrado posterior
                            num_pais_a = pais_pais_i
                            primer_pais_codigo = False
                        End If

                        'empezamos a quitar los caracteres nulos
                        datum_s = Trim(regis.cgDDatum)
                        Dim datum_s_limpio As String = ""
                        ' Every null character is removed, as llenar_lista does.
                        For i1 = 1 To Len(datum_s)
                            asc_codigo = Asc(Mid(datum_s, i1, 1))
                            If asc_codigo <> 0 Then
                                datum_s_limpio = datum_s_limpio + Mid(datum_s, i1, 1)
                            End If
                        Next i1
                        'preparamos zda y la da
                        zona_s = Trim(regis.cgZona)
                        len_datum = Len(zona_s)
                        If Modul_variables.vcadena2 = "zona&datum" Then
                            np_zona_s = Trim(zona_s + "/" + datum_s_limpio)
                        Else
                            np_zona_s = Trim(zona_s)
                        End If

                        'si es la UNICA coincidencia de grupo zda y datum selecionadom la borramos
                        If Trim(np_pais_s) = np_zona_s Then

                            'si el archivo solo contiene un registro de pais
                            If num_pais = 2 Then
                                ' The only data record is dropped by setting the count to 1, which
                                ' means no data records remain. confirmado is set so the form
                                ' closes.
                                Modul_variables.vcadena1 = "borrados"

                                'cogemos el primer pais para modificar y el siguiente primer codigo
                                FileGet(canal, regis, 1)
                                regis.cgPais = 1
                                FilePut(canal, regis, 1)

                                'salimos del bucle
                                confirmado = True
                                GoTo SALTO
                            End If

                            'si el numero total de paises y datum es mas de uno
                            If num_pais > 2 Then

                                'si el numero de paises datum que estoy grabando es el ultimo
                                If num_pais = pais_pais_i Then
                                    ' The last record needs no shifting; lowering the count is
                                    ' enough, and both loops are left.
                                    Modul_variables.vcadena1 = "borrados"

                                    'cogemos el primer pais para modificar
                                    FileGet(canal, regis, 1)
                                    num_pais = num_pais - 1
                                    regis.cgPais = num_pais
                                    FilePut(canal, regis, 1)
                                    GoTo SALTO
                                End If

                                'Si el pais codigo no es el ultimo
                                If num_pais <> pais_pais_i Then
                                    ' Example: with count 5, deleting record 3 copies 4 to 3 and 5
                                    ' to 4, and the count becomes 4. The old record 5 stays in the
                                    ' file but lies beyond the count.
                                    For num_reg_a = pais_pais_i + 1 To num_pais
                                        FileGet(canal, regis, num_reg_a)
                                        FilePut(canal, regis, num_reg_a - 1)
                                    Next num_reg_a
                                    Modul_variables.vcadena1 = "borrados"

                                    'cogemos el primer pais para modificar
                                    FileGet(canal, regis, 1)
                                    num_pais = num_pais - 1
                                    regis.cgPais = num_pais
                                    FilePut(canal, regis, 1)
                                    ' Only the inner search ends; the next checked item is then
                                    ' looked up.
                                    Exit For
                                End If

                            End If
                        End If

                    End If

                Next pais_pais_i
            End If
        Next lista_marcados
SALTO:

        FileClose(canal)
        ' The form closes when every entry was checked and confirmed, or when the file was left
        ' with no data records.
        If confirmado = True Then
            salir.PerformClick()
        End If

    End Sub


    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Hide()
        Me.Close()
    End Sub


    Private Sub todos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles todos.Click
        Dim i As Integer
        ' Toggles between checking and unchecking every entry, and the button caption switches
        ' between frase2 and frase3.
        If estadotodos = False Then
            estadotodos = True
            todos.Text = frase3
            For i = 0 To CheckList.Items.Count - 1
                CheckList.SetItemChecked(i, True)
            Next i
        Else
            estadotodos = False
            todos.Text = frase2
            For i = 0 To CheckList.Items.Count - 1
                CheckList.SetItemChecked(i, False)
            Next i

        End If
    End Sub

End Class
