''' <summary>
''' Small helpers that work on global variables rather than on parameters and return values.
''' esdigito and miclear set esint, esdouble, palabra and conta. The miwait routines pause, either
''' by counting miwait or by sleeping. sufija_puntos renames points in a list in place.
''' </summary>
Module Modul_rutinas



    ''' <summary>
    ''' A match needs caract to be exactly one of the ten characters 0 to 9; "12", " 5" or an empty
    ''' string all leave 0 in both flags.
    ''' </summary>
    Sub esdigito(ByVal caract As String)
        If caract = "0" Or caract = "1" Or caract = "2" Or caract = "3" Or caract = "4" Then
            GoTo fin
        End If
        If caract = "5" Or caract = "6" Or caract = "7" Or caract = "8" Or caract = "9" Then
            GoTo fin
        End If

        esint = 0
        esdouble = 0

        Exit Sub
fin:
        esint = 1
        esdouble = 1

    End Sub

    Sub miclear()
        palabra = ""
        esint = 0
        esdouble = 0
        conta = 0
    End Sub

    Sub mibreak()
        puntcomadecimal = "1.000000000000000"
        puntcomadecimal = Format(CDbl(puntcomadecimal), "0.00")
        puntcomadecimal = puntcomadecimal
        While palabra <> puntcomadecimal

        End While
    End Sub

    Sub mibreakdouble()
        puntcomadecimal = "1.000000000000000"
        puntcomadecimal = Format(CDbl(puntcomadecimal), "0.0000000000")
        While palabra <> puntcomadecimal

        End While
    End Sub

    ''' <summary>
    ''' Each miwait routine counts up to its own limit and stops early only when palabra equals
    ''' puntcomadecimal, so the pause length depends on processor speed.
    ''' </summary>
    Sub miwait10()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 3000000000

            miwait = miwait + 1
        End While

        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 3000000000

            miwait = miwait + 1
        End While
    End Sub

    Sub miwait5()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 1000000000

            miwait = miwait + 1
        End While
    End Sub

    Sub miwaitmil()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 2000000
            miwait = miwait + 1
        End While
    End Sub

    Sub miwaitmedio()
        miwait = 0
        While palabra <> (puntcomadecimal) And miwait < 1000
            miwait = miwait + 1
        End While
    End Sub

    Sub miwaitunid()
        ' Unlike the counting waits, this one blocks the thread for a fixed three seconds and
        ' ignores palabra.
        System.Threading.Thread.Sleep(3000)
        miwait = 0
    End Sub

    ''' <summary>
    ''' Adds sufijo to the point name of rows desde to hasta of a list of raw readings
    ''' (ACU_Pto_CDCI), as a run of repeated readings is labelled.
    ''' </summary>
    Sub sufija_puntos(ByVal lista As ArrayList, ByVal desde As Integer, ByVal hasta As Integer, ByVal sufijo As String)
        Dim punto As ACU_Pto_CDCI
        ' Both ends are inclusive: desde = 2 and hasta = 4 rename three rows.
        For i As Integer = desde To hasta
            punto = lista.Item(i)
            punto.Npunto = punto.Npunto & sufijo
            lista.Item(i) = punto
        Next
    End Sub


End Module
