' Handles the insert/accept button of the vertical alignment entry form, working on vertex records
' in the random-access file numfichmedio through the shared buffer regmedioalza. Vertices start at
' record 4, and totmedio holds the number of the last one. When not editing, the first vertex is
' written with zero grades and the plot window is set around it. Each later vertex gets the
' previous vertex's outgoing grade, signed kv, curve length and tangent points, and overlaps go
' into matsolapa. In edit mode the selected record is changed according to the checked option,
' then grades and curve bounds of neighbouring records are recomputed depending on whether it is
' the first, last or an intermediate vertex. Both paths push an entry onto ARlist at posicionAR
' for undo/redo.
Partial Public Class formentraalzaman
    Inherits System.Windows.Forms.Form

    Private Sub insertar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertar.Click
        ' Variable groups follow the records they mirror: unsuffixed for the current vertex, ant/1
        ' for the previous one, 1/neg1 for the next, pos for the one after, c for the edited
        ' record's values before the edit; all start at 0, which matters where a branch reads one
        ' it never loaded.
        Dim pk, cota, kv, longi, penentra, pensale, pkini, pkfin As Double
        Dim pkant, cotaant, kvant, longi1, penen1, pensal1, apkini, apkfin As Double
        Dim pk1, cota1, kvneg1, lneg1, penenneg1, pensaneg1, pk1ini, pk1fin As Double
        Dim pka2, cota2, kvpos, longipos, penentrapos, pensalepos, pkinitrampos, pkfintrampos As Double
        Dim pkc, cotac, kvc, longic, pendc, psalec, pkinic, pkfinc As Double
        Dim pka1, kvant1, pkfi1, penenpar1, kvnuevo, longinueva, lneg, pendiente2 As Double
        Dim registroselecEdit1, regi1 As Integer
        Dim pkinit, cotainit As Double


        '************************ Al pulsar el boton de insertar o aceptar *****************************

        ' para poder leer con separador coma
        rutpunto(Me.TextPk.Text)
        rutpunto(Me.TextLongi.Text)
        rutpunto(Me.Textcota.Text)
        rutpunto(Me.Textkv.Text)
        rutpunto(Me.Textlongitud.Text)
        rutpunto(Me.Textpsale.Text)

        ' modoeditar picks between appending a vertex after the last one and rewriting the record
        ' selected in the grid.
        If modoeditar = False Then
            ' Only an entry with all three boxes blank is ignored; a partly blank entry goes on,
            ' and Val turns each blank box into 0.
            If Trim(Me.TextPk.Text) = "" And Trim(Me.Textcota.Text) = "" And Trim(Me.Textkv.Text) = "" Then Exit Sub
            cambios = True ' hay cambios por guardar
            ' With totmedio = 3 no vertex exists yet, so this one lands in record 4 and has no
            ' previous PK to measure a length from.
            If totmedio = 3 Then
                If Me.oppkentra.Checked = True Then
                    ' For the first vertex PK and length box hold the same value, so whichever box
                    ' the user typed in is copied to the other.
                    Me.TextLongi.Text = Me.TextPk.Text
                Else
                    Me.TextPk.Text = Me.TextLongi.Text
                End If
                regmedioalza.apk = Val(TextPk.Text)
                regmedioalza.acota = Val(Me.Textcota.Text)
                regmedioalza.akv = Val(Me.Textkv.Text)
                ' The first vertex has no curve and no grades yet; its section starts and ends at
                ' its own PK until a second vertex is added.
                regmedioalza.alongi = 0
                regmedioalza.apenentra = 0
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = Val(Me.TextLongi.Text)
                regmedioalza.apkfintram = Val(Me.TextLongi.Text)

                ' totmedio is raised before FilePut, so the record number written equals the new
                ' count.
                totmedio = totmedio + 1
                FilePut(numfichmedio, regmedioalza, totmedio)

                pkinit = Val(Me.TextPk.Text)
                cotainit = Val(Me.Textcota.Text)

                ' ponemos los textos vacios
                Me.TextPk.Text = ""
                Me.TextLongi.Text = ""
                Me.Textcota.Text = ""
                Me.Textkv.Text = ""

                rellenar_grid()

                If Me.oppkentra.Checked = True Then
                    TextPk.Focus()
                Else
                    TextLongi.Focus()
                End If

                ' Entry by length becomes possible only now, because a length is added to the
                ' previous vertex's PK.
                oplonentra.Enabled = True

                ' ajusta los parametros de la ventana de representacion del alzado real del ferrocarril
                xminalza = pkinit
                yminalza = cotainit
                xmaxalza = xminalza + 500
                ymaxalza = yminalza + 50

                zoom = 0
                dibuja_alzado()
                Exit Sub

            ElseIf totmedio >= 4 Then   'a partir del 4º PK intersección  
                ' The vertex two back is read only when at least two vertices exist; for the
                ' second vertex pka1, kvant1 and pkfi1 stay 0 and are not used, since the curve
                ' block below also needs totmedio > 4.
                If totmedio > 4 Then
                    FileGet(numfichmedio, regmedioalza, totmedio - 1)
                    pka1 = regmedioalza.apk
                    kvant1 = regmedioalza.akv
                    pkfi1 = regmedioalza.apkfintram
                End If

                ' The last stored vertex becomes the previous vertex of the new point; every
                ' FileGet overwrites regmedioalza, so its fields are copied out first.
                FileGet(numfichmedio, regmedioalza, totmedio)
                pkant = regmedioalza.apk
                cotaant = regmedioalza.acota
                kvant = regmedioalza.akv
                longi1 = regmedioalza.alongi
                penen1 = regmedioalza.apenentra
                pensal1 = regmedioalza.apensale
                apkini = regmedioalza.apkinitram
                apkfin = regmedioalza.apkfintram

                If Me.oppkentra.Checked = True Then ' han metido el pk
                    ' Str puts a leading space before positive numbers, which Val skips, so the
                    ' length box can be read back without trimming.
                    Me.TextLongi.Text = Str(Val(Me.TextPk.Text) - pkant)
                Else
                    Me.TextPk.Text = Str(pkant + Val(Me.TextLongi.Text))
                End If

                ' Grade in percent between the previous vertex and the new point. A rise from 100
                ' to 102 over 200 gives 1. If the new PK equals the previous PK, Double division
                ' leaves the grade undefined, so the point is not added.
                If Val(Me.TextPk.Text) - pkant = 0 Then Exit Sub
                pensal1 = 100 * (Val(Me.Textcota.Text) - cotaant) / (Val(Me.TextPk.Text) - pkant)

                'en f(lch) se ha invertido la dif. para (alg) en el alzado real
                If pensal1 - penen1 > 0 Then
                    kvant = Math.Abs(kvant) 'ha subido la pendiente: valor positivo
                Else
                    kvant = -Math.Abs(kvant) 'ha bajado la pendiente: valor negativo
                End If

                'Cargamos las variables que han cambiado con el nuevo punto
                FileGet(numfichmedio, regmedioalza, totmedio)
                regmedioalza.akv = kvant
                regmedioalza.apensale = pensal1
                regmedioalza.apkfintram = Val(TextPk.Text)
                FilePut(numfichmedio, regmedioalza, totmedio)


                ' No curve is computed for the second vertex (it is the first one and has no entry
                ' grade) or when kv is 0.
                If totmedio > 4 And kvant <> 0 Then
                    longi1 = kvant * ((pensal1 - penen1) / 100)
                    apkini = pkant - longi1 / 2
                    apkfin = pkant + longi1 / 2

                    ' When the vertex two back has no curve, its section end is moved to where
                    ' this curve starts.
                    If kvant1 = 0 Then
                        pkfi1 = apkini
                        FileGet(numfichmedio, regmedioalza, totmedio - 1)
                        regmedioalza.apkfintram = pkfi1
                        FilePut(numfichmedio, regmedioalza, totmedio - 1)
                    End If

                    ' This curve starts before the section of the vertex two back has ended, so
                    ' two entries are added to matsolapa: that vertex's PK marked 2 and the
                    ' previous vertex's PK marked 1; contamat is raised before each write, so the
                    ' first entry goes to row 1.
                    If apkini < pkfi1 Then
                        ' añade solape
                        contamat = contamat + 1
                        matsolapa(contamat, 1) = pka1
                        matsolapa(contamat, 2) = 2
                        contamat = contamat + 1
                        matsolapa(contamat, 1) = pkant
                        matsolapa(contamat, 2) = 1
                    End If

                    ' The curve ends past the new vertex, so the previous vertex's PK is added to
                    ' matsolapa marked 2.
                    If apkfin > Val(TextPk.Text) Then
                        contamat = contamat + 1
                        matsolapa(contamat, 1) = pkant
                        matsolapa(contamat, 2) = 2
                    End If

                    FileGet(numfichmedio, regmedioalza, totmedio)
                    regmedioalza.alongi = longi1
                    regmedioalza.apkinitram = apkini 'Acuerdos inicial y final
                    regmedioalza.apkfintram = apkfin
                    FilePut(numfichmedio, regmedioalza, totmedio)

                    ' Only when totregistro equals 1 is the section end of the vertex two back set
                    ' to this curve's start.
                    If totregistro = 1 Then
                        FileGet(numfichmedio, regmedioalza, totmedio - 1)
                        regmedioalza.apkfintram = apkini
                        FilePut(numfichmedio, regmedioalza, totmedio - 1)
                    End If

                End If

                ' insertamos el nuevo registro
                FileGet(numfichmedio, regmedioalza, totmedio)
                pkant = regmedioalza.apk
                cotaant = regmedioalza.acota
                apkfin = regmedioalza.apkfintram
                penentra = 100 * (Val(Me.Textcota.Text) - cotaant) / (Val(Me.TextPk.Text) - pkant)

                regmedioalza.apk = Val(TextPk.Text)
                regmedioalza.acota = Val(Me.Textcota.Text)
                ' The typed kv is stored unsigned; it gets its sign only when a following vertex
                ' fixes this vertex's grade change.
                regmedioalza.akv = Val(Me.Textkv.Text)
                regmedioalza.alongi = 0
                regmedioalza.apenentra = penentra
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = apkfin
                regmedioalza.apkfintram = Val(TextPk.Text)

                totmedio = totmedio + 1
                FilePut(numfichmedio, regmedioalza, totmedio)

                ' ponemos los textos vacios
                Me.TextPk.Text = ""
                Me.TextLongi.Text = ""
                Me.Textcota.Text = ""
                Me.Textkv.Text = ""

                rellenar_grid()
                ' Saving, export, DXF, edit and delete are enabled from the second vertex on,
                ' since this branch never runs for the first.
                GuardarToolStripMenuItem.Enabled = True
                GuardarComoToolStripMenuItem.Enabled = True
                ExportarToolStripMenuItem.Enabled = True
                ToolDXF.Enabled = True
                ToolEditar.Enabled = True
                ToolBorrar.Enabled = True
                If Me.oppkentra.Checked = True Then
                    TextPk.Focus()
                Else
                    TextLongi.Focus()
                End If

                ' The drawing is marked as not calculated and the plot limits are recomputed
                ' before redrawing with the new vertex.
                calculadografalza = False  'borramos el dibujo
                recalcula_MaxMin_limitado(5)  ' ajusta los parametros de la ventana de representacion
                zoom = 8 'como está ahora dibujado pasamos al opuesto, el zoom 7 es efecto pantalla
                dibuja_alzado()


                ' Redo entries beyond posicionAR are dropped, so a new action after an undo
                ' removes the undone actions.
                While ARlist.Count > posicionAR + 1
                    Call ARlist.RemoveAt(ARlist.Count - 1)
                End While

                ' The appended record is read back so the undo entry holds exactly what was
                ' written.
                FileGet(numfichmedio, regmedioalza, totmedio)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                kv = regmedioalza.akv
                longi = regmedioalza.alongi
                penentra = regmedioalza.apenentra
                pensale = regmedioalza.apensale
                pkini = regmedioalza.apkinitram
                pkfin = regmedioalza.apkfintram

                ' The record number lets undo find the vertex later, and the action text marks it
                ' as an insertion.
                elementoAR.alARregistro = totmedio
                elementoAR.alARaccion = "añadir"

                'Punto intermedio
                elementoAR.alARpk = pk
                elementoAR.alARcota = cota
                elementoAR.alARkv = kv

                elementoAR.alARlongi = longi
                elementoAR.alARpenentra = penentra
                elementoAR.alARpensale = pensale
                elementoAR.alARpkinitram = pkini
                elementoAR.alARpkfintram = pkfin

                ARlist.Add(elementoAR)
                ' posicionAR points at the newest entry; undo becomes available and redo is
                ' disabled because nothing lies beyond it.
                posicionAR = ARlist.Count - 1
                ToolDeshacer.Enabled = True
                ToolRehacer.Enabled = False
            End If
            ' FIN DE LA INTRODUCCION DE DATOS *************************

        Else ' MODO EDICION ****************************************************************

            ' Grid rows count from 0 and vertices from record 4, so row 0 maps to record 4; regi1
            ' below holds the same number.
            registroselecEdit1 = registroselecEdit + 4
            FileGet(numfichmedio, regmedioalza, registroselecEdit1)
            ' guardar en "c" el valor original antes de edición
            pkc = regmedioalza.apk
            cotac = regmedioalza.acota
            kvc = regmedioalza.akv
            longic = regmedioalza.alongi
            pendc = regmedioalza.apenentra
            psalec = regmedioalza.apensale
            pkinic = regmedioalza.apkinitram
            pkfinc = regmedioalza.apkfintram

            cambios = True ' hay cambios por guardar

            regi1 = registroselecEdit + 4


            ' The first vertex has no previous PK, so pkant stays 0 and a length typed for record
            ' 4 becomes its PK as it stands.
            If regi1 > 4 Then
                FileGet(numfichmedio, regmedioalza, regi1 - 1)
                pkant = regmedioalza.apk
            End If

            ' From here regmedioalza holds the selected record, and the option branches below
            ' change only some fields, so the others keep their stored values when written back.
            FileGet(numfichmedio, regmedioalza, regi1)
            pk = regmedioalza.apk
            cota = regmedioalza.acota
            kv = regmedioalza.akv
            longi = regmedioalza.alongi
            penentra = regmedioalza.apenentra
            pensale = regmedioalza.apensale
            pkini = regmedioalza.apkinitram
            pkfin = regmedioalza.apkfintram

            rutpunto(Me.TextPk.Text)
            rutpunto(Me.Textcota.Text)
            rutpunto(Me.Textkv.Text)
            rutpunto(Me.Textlongitud.Text)
            rutpunto(Me.Textpsale.Text)

            ' A PK equal to the previous vertex's leaves the grade undefined, so the edit is not made.
            If regi1 > 4 And ((Me.oppkentra.Checked And Val(Me.TextPk.Text) = pkant) Or (Not Me.oppkentra.Checked And Val(Me.TextLongi.Text) = 0)) Then Exit Sub

            ' comprobacion de los cambios
            If Me.opkv.Checked = True Then
                If Me.oppkentra.Checked = True Then
                    regmedioalza.apk = Val(Me.TextPk.Text)
                Else
                    regmedioalza.apk = pkant + Val(Me.TextLongi.Text)
                End If
                regmedioalza.acota = Val(Me.Textcota.Text)
                regmedioalza.akv = Val(Me.Textkv.Text)
                FilePut(numfichmedio, regmedioalza, regi1)
            End If

            If Me.oplongitud.Checked = True Then
                ' The new kv is the length divided by the stored grade change: length 150 with
                ' entry -1 and exit 2 gives 150 / 0.03 = 5000.
                kvnuevo = Val(Me.Textlongitud.Text) / ((pensale - penentra) / 100)
                If Me.oppkentra.Checked = True Then
                    regmedioalza.apk = Val(Me.TextPk.Text)
                Else
                    regmedioalza.apk = pkant + Val(Me.TextLongi.Text)
                End If

                regmedioalza.acota = Val(Me.Textcota.Text)
                regmedioalza.akv = kvnuevo
                regmedioalza.alongi = Val(Me.Textlongitud.Text)
                FilePut(numfichmedio, regmedioalza, regi1)
            End If

            ' Setting a new exit grade moves the next vertex vertically so the tangent leaving
            ' this vertex keeps that grade.
            If oppsale.Checked = True Then
                ' Length is kv times the change from the stored entry grade to the typed exit
                ' grade: kv 5000, entry -1, exit 2 gives 150.
                longinueva = kv * ((Val(Me.Textpsale.Text) - penentra) / 100)

                ' para evitar que en las curvas sea negativa
                If longinueva < 0 Then longinueva = -longinueva

                If Me.oppkentra.Checked = True Then
                    regmedioalza.apk = Val(Me.TextPk.Text)
                Else
                    regmedioalza.apk = pkant + Val(Me.TextLongi.Text)
                End If

                ' Elevation and kv come from the stored record, so in this mode the typed
                ' elevation is not used.
                regmedioalza.acota = cota
                regmedioalza.akv = kv
                regmedioalza.alongi = longinueva
                regmedioalza.apensale = Val(Me.Textpsale.Text)
                FilePut(numfichmedio, regmedioalza, regi1)

                FileGet(numfichmedio, regmedioalza, regi1 + 1)
                pk1 = regmedioalza.apk
                cota1 = regmedioalza.acota
                kvneg1 = regmedioalza.akv
                lneg1 = regmedioalza.alongi
                penenneg1 = regmedioalza.apenentra
                pensaneg1 = regmedioalza.apensale
                pk1ini = regmedioalza.apkinitram
                pk1fin = regmedioalza.apkfintram

                ' The next vertex's new elevation lies on the line leaving this vertex at the new
                ' grade: elevation 100 at PK 1000, next PK 1200 and grade 2 give 104.
                penenpar1 = cota + (pk1 - pk) * Val(Me.Textpsale.Text) / 100
                ' When a vertex follows the next one, its entry grade is recomputed against the
                ' moved elevation: elevation 106 at PK 1400 after 104 at 1200 gives 1, which is
                ' also the next vertex's exit grade; otherwise that exit grade becomes 0.
                If regi1 + 1 < totmedio Then
                    FileGet(numfichmedio, regmedioalza, regi1 + 2)

                    pka2 = regmedioalza.apk
                    cota2 = regmedioalza.acota
                    pendiente2 = (cota2 - penenpar1) / (pka2 - pk1) * 100
                    regmedioalza.apenentra = pendiente2
                    FilePut(numfichmedio, regmedioalza, regi1 + 2)

                Else
                    pendiente2 = 0
                End If

                ' The next vertex's curve length uses its kv and its new grade change, made
                ' positive: kv 4000 with grades 2 to 1 gives 40.
                lneg = kvneg1 * ((pendiente2 - Val(Me.Textpsale.Text)) / 100)
                If lneg < 0 Then lneg = -lneg
                FileGet(numfichmedio, regmedioalza, regi1 + 1)
                regmedioalza.acota = penenpar1
                regmedioalza.alongi = lneg
                regmedioalza.apenentra = Val(Me.Textpsale.Text)
                regmedioalza.apensale = pendiente2
                FilePut(numfichmedio, regmedioalza, regi1 + 1)
            End If


            ' With a single vertex there are no grades or curve, so its section collapses to its
            ' own PK.
            If regi1 = 4 And totmedio = 4 Then

                FileGet(numfichmedio, regmedioalza, regi1)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                kv = regmedioalza.akv
                longi = regmedioalza.alongi
                penentra = regmedioalza.apenentra
                pensale = regmedioalza.apensale
                pkini = regmedioalza.apkinitram
                pkfin = regmedioalza.apkfintram

                regmedioalza.alongi = 0
                regmedioalza.apenentra = 0
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = pk
                regmedioalza.apkfintram = pk
                FilePut(numfichmedio, regmedioalza, regi1)
            End If

            ' Editing the first vertex changes only the grade toward record 5 and therefore record
            ' 5's curve.
            If regi1 = 4 And totmedio > 4 Then
                ' es decir, estamos modificando el 1er punto

                FileGet(numfichmedio, regmedioalza, 4)
                pk = regmedioalza.apk
                cota = regmedioalza.acota

                FileGet(numfichmedio, regmedioalza, 5)
                pk1 = regmedioalza.apk
                cota1 = regmedioalza.acota
                kvneg1 = regmedioalza.akv
                penenneg1 = regmedioalza.apenentra
                pensaneg1 = regmedioalza.apensale
                pk1ini = regmedioalza.apkinitram
                pk1fin = regmedioalza.apkfintram

                ' Outgoing grade of the first vertex in percent: elevations 100 and 104 at PKs
                ' 1000 and 1200 give 2.
                pensale = 100 * ((cota1 - cota) / (pk1 - pk))

                ' With no curve on record 5, the first section ends at record 5's PK and record
                ' 5's section starts at the first vertex's PK.
                If kvneg1 = 0 Then
                    pk1ini = pk
                    pk1fin = pk1fin
                    pkfin = pk1
                End If
                If kvneg1 <> 0 Then
                    ' Record 5's curve is centred on its PK: kv 4000 with grades 2 to 1 gives 40,
                    ' so it runs from pk1-20 to pk1+20 and the first section ends at pk1-20.
                    lneg1 = kvneg1 * ((pensaneg1 - pensale) / 100)
                    If lneg1 < 0 Then lneg1 = -lneg1
                    pk1ini = pk1 - lneg1 / 2
                    pk1fin = pk1 + lneg1 / 2
                    pkfin = pk1ini
                End If
                FileGet(numfichmedio, regmedioalza, 4)
                regmedioalza.apensale = pensale
                regmedioalza.apkinitram = pk
                regmedioalza.apkfintram = pkfin
                FilePut(numfichmedio, regmedioalza, 4)

                FileGet(numfichmedio, regmedioalza, 5)
                regmedioalza.apenentra = pensale
                regmedioalza.apkinitram = pk1ini
                regmedioalza.apkfintram = pk1fin
                regmedioalza.alongi = lneg1
                FilePut(numfichmedio, regmedioalza, 5)
            End If

            ' Editing the last vertex changes its entry grade and with it the curve on the vertex
            ' before it.
            If regi1 = totmedio And totmedio > 4 Then
                ' estamos modificando el último punto

                FileGet(numfichmedio, regmedioalza, totmedio - 1)
                pkant = regmedioalza.apk
                cotaant = regmedioalza.acota
                kvant = regmedioalza.akv
                longi1 = regmedioalza.alongi
                penen1 = regmedioalza.apenentra
                pensal1 = regmedioalza.apensale
                apkini = regmedioalza.apkinitram
                apkfin = regmedioalza.apkfintram

                FileGet(numfichmedio, regmedioalza, totmedio)
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                kv = regmedioalza.akv
                longi = regmedioalza.alongi
                penentra = regmedioalza.apenentra
                pensale = regmedioalza.apensale
                pkini = regmedioalza.apkinitram
                pkfin = regmedioalza.apkfintram

                ' Entry grade of the last vertex, which is also the outgoing grade of the one
                ' before: elevations 100 and 103 at PKs 1000 and 1300 give 1.
                penentra = 100 * ((cota - cotaant) / (pk - pkant))
                pensal1 = penentra

                ' If the previous vertex has no curve, its section ends at the last PK and the
                ' last section collapses to that PK.
                If kvant = 0 Then
                    apkini = apkini
                    apkfin = pk
                    pkini = pk
                    pkfin = pk
                End If

                ' Otherwise the previous curve is recomputed with the new outgoing grade, centred
                ' on its PK, and the last section runs from that curve's end to the last PK.
                If kvant <> 0 Then
                    longi1 = kvant * ((pensal1 - penen1) / 100)
                    If longi1 < 0 Then longi1 = -longi1

                    apkini = pkant - longi1 / 2
                    apkfin = pkant + longi1 / 2
                    pkini = apkfin
                    pkfin = pk
                End If

                FileGet(numfichmedio, regmedioalza, totmedio - 1)
                regmedioalza.apensale = pensal1
                regmedioalza.apkinitram = apkini
                regmedioalza.apkfintram = apkfin
                regmedioalza.alongi = longi1
                FilePut(numfichmedio, regmedioalza, totmedio - 1)


                FileGet(numfichmedio, regmedioalza, totmedio)
                regmedioalza.apenentra = penentra
                regmedioalza.apkinitram = pkini
                regmedioalza.apkfintram = pkfin

                FilePut(numfichmedio, regmedioalza, totmedio)

            End If

            'En el caso de editar un punto intermedio
            If regi1 > 4 And regi1 < totmedio Then

                FileGet(numfichmedio, regmedioalza, regi1 - 1)   'referido al pk anterior
                pkant = regmedioalza.apk
                cotaant = regmedioalza.acota
                kvant = regmedioalza.akv
                longi1 = regmedioalza.alongi
                penen1 = regmedioalza.apenentra
                pensal1 = regmedioalza.apensale
                apkini = regmedioalza.apkinitram
                apkfin = regmedioalza.apkfintram

                FileGet(numfichmedio, regmedioalza, regi1 + 1)   'referido al pk siguiente
                pk1 = regmedioalza.apk
                cota1 = regmedioalza.acota
                kvneg1 = regmedioalza.akv
                lneg1 = regmedioalza.alongi
                penenneg1 = regmedioalza.apenentra
                pensaneg1 = regmedioalza.apensale
                pk1ini = regmedioalza.apkinitram
                pk1fin = regmedioalza.apkfintram

                ' pka2 and the other pos values are loaded only when a vertex follows the next
                ' one; the after-next block below runs only under the same test.
                If regi1 + 2 <= totmedio Then
                    ' hay un vertice posterior al siguiente
                    FileGet(numfichmedio, regmedioalza, regi1 + 2)
                    pka2 = regmedioalza.apk
                    cota2 = regmedioalza.acota
                    kvpos = regmedioalza.akv
                    longipos = regmedioalza.alongi
                    penentrapos = regmedioalza.apenentra
                    pensalepos = regmedioalza.apensale
                    pkinitrampos = regmedioalza.apkinitram
                    pkfintrampos = regmedioalza.apkfintram
                End If


                'Calculo de pendiente tramo anterior y tramo actual
                FileGet(numfichmedio, regmedioalza, regi1)   'referido al pk actual
                pk = regmedioalza.apk
                cota = regmedioalza.acota
                kv = regmedioalza.akv
                longi = regmedioalza.alongi
                penentra = regmedioalza.apenentra
                pensale = regmedioalza.apensale
                pkini = regmedioalza.apkinitram
                pkfin = regmedioalza.apkfintram

                ' Both grades come from the stored (already edited) elevations: 100 at 1000, 98 at
                ' 1100 and 101 at 1300 give entry -2 and exit 1.5.
                penentra = 100 * ((cota - cotaant) / (pk - pkant))      'calculo penentra
                pensale = 100 * ((cota1 - cota) / (pk1 - pk))          'calculo pensale
                ' The previous vertex's exit grade and the next vertex's entry grade are kept
                ' equal to the current vertex's two grades.
                pensal1 = penentra
                penenneg1 = pensale

                'en f(lch) se ha de invertir la dif. para (alg) en el alzado real
                If pensale - penentra > 0 Then
                    kv = Math.Abs(kv)
                Else
                    kv = -Math.Abs(kv)
                End If

                'Calculo de longitudes para los acuerdos (introduccion de radio)
                If kv = 0 Then
                    pkini = pk
                    pkfin = pk1
                    longi = 0
                End If

                ' With the grades -2 and 1.5 from above and kv 4000 the length is 140, so the
                ' curve runs from pk-70 to pk+70.
                If kv <> 0 Then
                    longi = kv * ((pensale - penentra) / 100)
                    If longi < 0 Then longi = -longi

                    pkini = pk - longi / 2
                    pkfin = pk + longi / 2
                End If

                ' When the previous vertex has no curve, its section starts at its PK and ends at
                ' the current PK or where the current curve begins.
                If kvant = 0 Then
                    apkini = pkant
                    If kv = 0 Then apkfin = pk
                    If kv <> 0 Then apkfin = pkini
                End If

                ' The previous curve is recomputed with its new exit grade, centred on its PK; if
                ' the current vertex has no curve, its section starts where that curve ends.
                If kvant <> 0 Then
                    longi1 = kvant * ((pensal1 - penen1) / 100)
                    If longi1 < 0 Then longi1 = -longi1

                    apkini = pkant - longi1 / 2
                    apkfin = pkant + longi1 / 2
                    If kv = 0 Then pkini = apkfin
                End If

                ' introduccion de pkini y pkfin
                FileGet(numfichmedio, regmedioalza, regi1 - 1) 'referido aqui al pk anterior
                regmedioalza.alongi = longi1
                regmedioalza.apensale = pensal1
                regmedioalza.apkinitram = apkini
                regmedioalza.apkfintram = apkfin
                FilePut(numfichmedio, regmedioalza, regi1 - 1)

                ' Record regi1-2 exists as a vertex only when regi1 > 5; if it has no curve, its
                ' section end follows the previous curve's new start.
                If regi1 > 5 Then
                    FileGet(numfichmedio, regmedioalza, regi1 - 2)
                    kvant1 = regmedioalza.akv
                    If kvant1 = 0 Then
                        regmedioalza.apkfintram = apkini
                        FilePut(numfichmedio, regmedioalza, regi1 - 2)
                    End If
                End If

                ' When the next vertex has no curve, a curve on the current vertex decides where
                ' the next section starts.
                If kvneg1 = 0 Then
                    If kv = 0 Then pkfin = pk1
                    If kv <> 0 Then pk1ini = pkfin
                End If

                ' The next curve uses its new entry grade (the current exit grade) and its stored
                ' exit grade; without a current curve, the current section ends where it begins.
                If kvneg1 <> 0 Then
                    lneg1 = kvneg1 * ((pensaneg1 - penenneg1) / 100)
                    If lneg1 < 0 Then lneg1 = -lneg1

                    pk1ini = pk1 - lneg1 / 2
                    pk1fin = pk1 + lneg1 / 2
                    If kv = 0 Then pkfin = pk1ini
                End If

                FileGet(numfichmedio, regmedioalza, regi1 + 1)   'referido al pk siguiente
                regmedioalza.alongi = lneg1
                regmedioalza.apenentra = penenneg1
                regmedioalza.apkinitram = pk1ini
                regmedioalza.apkfintram = pk1fin
                FilePut(numfichmedio, regmedioalza, regi1 + 1)

                ' The vertex after the next keeps its stored grades; only its curve bounds are
                ' recomputed, and with no curve on either of the two, the next section is
                ' stretched to pka2.
                If regi1 + 2 <= totmedio Then
                    If kvpos = 0 Then
                        If kvneg1 = 0 Then
                            pk1fin = pka2
                            FileGet(numfichmedio, regmedioalza, regi1 + 1)
                            regmedioalza.apkfintram = pk1fin
                            FilePut(numfichmedio, regmedioalza, regi1 + 1)
                        End If
                        If kvneg1 <> 0 Then pkinitrampos = pk1fin
                    End If

                    ' With a curve on the after-next vertex, the next section ends at that curve's
                    ' start when the next vertex has no curve.
                    If kvpos <> 0 Then
                        longipos = kvpos * ((pensalepos - penentrapos) / 100)
                        If longipos < 0 Then longipos = -longipos

                        pkinitrampos = pka2 - longipos / 2
                        pkfintrampos = pka2 + longipos / 2
                        If kvneg1 = 0 Then
                            pk1fin = pkinitrampos
                            FileGet(numfichmedio, regmedioalza, regi1 + 1)
                            regmedioalza.apkfintram = pk1fin
                            FilePut(numfichmedio, regmedioalza, regi1 + 1)
                        End If
                    End If

                    FileGet(numfichmedio, regmedioalza, regi1 + 2)
                    regmedioalza.alongi = longipos
                    regmedioalza.apenentra = penentrapos
                    regmedioalza.apkinitram = pkinitrampos
                    regmedioalza.apkfintram = pkfintrampos
                    FilePut(numfichmedio, regmedioalza, regi1 + 2)
                End If

                ' The current record is written last so that neighbour updates above do not
                ' overwrite its new kv, grades and bounds.
                FileGet(numfichmedio, regmedioalza, regi1)   'referido al pk actual
                regmedioalza.akv = kv
                regmedioalza.alongi = longi
                regmedioalza.apenentra = penentra
                regmedioalza.apensale = pensale
                regmedioalza.apkinitram = pkini
                regmedioalza.apkfintram = pkfin
                FilePut(numfichmedio, regmedioalza, regi1)

            End If

            ' The grid is filled again after analiza_trazado_alzado, so its final contents match
            ' the file as that call leaves it.
            rellenar_grid()
            analiza_trazado_alzado()
            rellenar_grid()

            ' ponemos los textos vacios
            Me.TextPk.Text = ""
            Me.TextLongi.Text = ""
            Me.Textcota.Text = ""
            Me.Textkv.Text = ""
            Me.Textlongitud.Text = ""
            Me.Textpsale.Text = ""

            ' restablece los rangos de color y habilitar los botones para la siguiente entrada
            ' Pone negros los textos despues de insertar los datos
            Me.TextPk.ForeColor = Color.Black
            Me.Textcota.ForeColor = Color.Black
            Me.Textkv.ForeColor = Color.Black
            Me.Textlongitud.ForeColor = Color.Black
            Me.Textpsale.ForeColor = Color.Black
            Me.Textcota.Enabled = True
            Me.Textkv.Enabled = True
            Me.Textlongitud.Enabled = False
            Me.Textpsale.Enabled = False
            Call color_casillas()
            modoeditar = False
            Me.insertar.Text = frase1
            Me.Grupo2.Text = frase2
            Me.cancelar.Enabled = False
            Me.cancelar.BackgroundImage = My.Resources.boto_3
            Me.cancelar.ForeColor = Color.White
            Me.Datagrid1.Enabled = True
            Me.grupo4.Enabled = True
            Me.grupo5.Enabled = False
            Me.TextPk.Focus()
            registroselecEdit = 0
            directodobleclick = False

            calculadografalza = False  'borramos el dibujo
            zoom = 7
            dibuja_alzado()

            ' guardamos los valores anteriores y posteriores a los cambios en la lista
            FileGet(numfichmedio, regmedioalza, registroselecEdit1)
            pk1 = regmedioalza.apk
            cota1 = regmedioalza.acota
            kvneg1 = regmedioalza.akv
            lneg1 = regmedioalza.alongi
            penenneg1 = regmedioalza.apenentra
            pensaneg1 = regmedioalza.apensale
            pk1ini = regmedioalza.apkinitram
            pk1fin = regmedioalza.apkfintram
            elementoAR.alARregistro = registroselecEdit1
            elementoAR.alARaccion = "modificar"

            'valores originales
            elementoAR.alARpk = pkc
            elementoAR.alARcota = cotac
            elementoAR.alARkv = kvc
            elementoAR.alARlongi = longic
            elementoAR.alARpenentra = pendc
            elementoAR.alARpensale = psalec
            elementoAR.alARpkinitram = pkinic
            elementoAR.alARpkfintram = pkfinc

            ' nuevos valores
            elementoAR.alARpkpos = pk1
            elementoAR.alARcotapos = cota1
            elementoAR.alARkvpos = kvneg1
            elementoAR.alARlongipos = lneg1
            elementoAR.alARpenentrapos = penenneg1
            elementoAR.alARpensalepos = pensaneg1
            elementoAR.alARpkinitrampos = pk1ini
            elementoAR.alARpkfintrampos = pk1fin
            ' As with inserts, redo entries beyond posicionAR are dropped before the new entry is
            ' added, and redo is disabled.
            While ARlist.Count > posicionAR + 1
                Call ARlist.RemoveAt(ARlist.Count - 1)
            End While
            ARlist.Add(elementoAR)
            posicionAR = ARlist.Count - 1
            ToolDeshacer.Enabled = True
            ToolRehacer.Enabled = False
        End If

    End Sub
End Class
