Imports System.Math

Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    Private Sub insertar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertar.Click
        On Error GoTo errores
        Dim anguret As Double
        Dim RADIO_TRAZO_ANTERIOR As Double
        Dim RADIO_TRAZO_POSTERIOR As Double
        Dim PK_ANTERIOR As Double
        Dim PK_POSTERIOR As Double
        Dim X_ANTERIOR As Double
        Dim X_POSTERIOR As Double
        Dim Y_ANTERIOR As Double
        Dim Y_POSTERIOR As Double
        Dim AZIMUT_ANTERIOR As Double
        Dim AZIMUT_POSTERIOR As Double
        Dim PARAM_ANTERIOR As Double
        Dim PARAM_POSTERIOR As Double
        Dim TIPO_TRAZO_POSTERIOR As Integer
        Dim LONGITUDADO As Double
        Dim pparam As Double
        Dim pold As Double
        Dim pnew As Double
        Dim dpnewant As Double
        Dim dpnewpos As Double
        Dim diferneg As Double
        Dim u As String
        Dim anterior As String = ""
        Dim primero As String = ""
        Dim pklocal As Double
        Dim xlocal As Double
        Dim ylocal As Double
        Dim longi As Double
        Dim xant As Double
        Dim yant As Double
        Dim azant As Double
        Dim radioant As Double
        Dim radioprevio As Double
        Dim radiosiguiente As Double
        Dim radioactual As Double
        Dim paramactual As Double
        Dim longiactual As Double
        Dim xpos As Double
        Dim ypos As Double
        Dim longipos As Double
        Dim parampos As Double
        Dim radiopospos As Double
        Dim indicereg As Integer
        Dim indicemod As Integer
        Dim int1 As Integer
        Dim int2 As Integer
        Dim int3 As Integer

        rutpunto(Textpk.Text)
        rutpunto(Textx.Text)
        rutpunto(Texty.Text)
        rutpunto(Textacimut.Text)
        rutpunto(Textlon.Text)
        rutpunto(Textrad.Text)
        rutpunto(Textclot.Text)

        If Not modoeditar Then
            'si estamos en modo insertar realizamos estas instrucciones
            If Me.oprecta.Checked = True And Trim(Me.Textlon.Text) = "" Then Exit Sub
            If Me.opcircu.Checked = True And (Trim(Me.Textlon.Text) = "" Or Trim(Me.Textrad.Text) = "") Then Exit Sub
            If Me.opcloto.Checked = True And (Trim(Me.Textrad.Text) = "" Or Trim(Me.Textclot.Text) = "") Then Exit Sub
            cambios = True
            'sino hay ningun registro en el trazado
            If totregistro = -1 Then
                regmedioplan.ptipo = 5
                regmedioplan.ppk = Val(Textpk.Text)
                regmedioplan.pxx = Val(Textx.Text)
                regmedioplan.pyy = Val(Texty.Text)
                regmedioplan.paz = Val(Textacimut.Text)
                regmedioplan.plongi = 0
                regmedioplan.pradio = 0
                regmedioplan.pparam = 0
                totmedio = totmedio + 1
                FilePut(numfichmedio, regmedioplan, totmedio) 'añadimos el primer punto
                'guardamos las coordenadas del primer punto de la recta, porque seran los prevalentes para trazar todo el grafico
                xpos = Val(Textx.Text)
                ypos = Val(Texty.Text)
                'LOS PONEMOS en blanco
                Me.Textpk.Text = ""
                Me.Textx.Text = ""
                Me.Texty.Text = ""
                Me.Textacimut.Text = ""
                rellenar_grid() 'rellenamos el grid con lo anterior
                Me.oppkini.Enabled = False
                Me.oprecta.Enabled = True
                Me.opcircu.Enabled = True
                Me.opcloto.Enabled = False
                Me.oprecta.Checked = True
                'iniciamos máximos y minimos de la planta para que la primera vez que se dibuje este bien
                xminplan = xpos - 400
                yminplan = ypos - 400
                xmaxplan = xpos + 400
                ymaxplan = ypos + 400
                xmin = xminplan
                ymin = yminplan
                xmax = xmaxplan
                ymax = ymaxplan
                zoom = 0
                dibuja_planta()
                rutpasa_fich_array_parametros()
                rut_calcula_parametros()
                Exit Sub
            End If


            ''''''''''''''''''''''''''''''''''''' desde aqui elementos distintos del pk incial ''''''''''''''''''''''''''''''''''''''''''''''''
            If totregistro > 1 Then
                ' The element two rows back is read only when at least two rows exist before the
                ' trailing point. Otherwise anterior stays "" and the two-arc case below cannot
                ' match.
                anterior = Datagrid1.Item(0, totregistro - 2).Value
                radioant = Datagrid1.Item(6, totregistro - 2).Value

            End If
            ' When totregistro is 0, only the starting point exists, and primero stays "".
            If totregistro > 0 Then
                primero = Datagrid1.Item(0, totregistro - 1).Value
                PK_ANTERIOR = Datagrid1.Item(1, totregistro - 1).Value
                X_ANTERIOR = Datagrid1.Item(2, totregistro - 1).Value
                Y_ANTERIOR = Datagrid1.Item(3, totregistro - 1).Value
                AZIMUT_ANTERIOR = Datagrid1.Item(4, totregistro - 1).Value
                LONGITUDADO = Datagrid1.Item(5, totregistro - 1).Value
                RADIO_TRAZO_ANTERIOR = Datagrid1.Item(6, totregistro - 1).Value
                PARAM_ANTERIOR = Datagrid1.Item(7, totregistro - 1).Value
            End If
            'coordenadas del que vamos a insertar
            pklocal = Datagrid1.Item(1, totregistro).Value
            xlocal = Datagrid1.Item(2, totregistro).Value
            ylocal = Datagrid1.Item(3, totregistro).Value
            anguret = Datagrid1.Item(4, totregistro).Value
            longi = Datagrid1.Item(5, totregistro).Value
            radiopospos = Datagrid1.Item(6, totregistro).Value
            parampos = Datagrid1.Item(7, totregistro).Value
            If Me.oprecta.Checked = True Then
                'componemos el trazado 
                pktraz = pklocal
                xtraz = xlocal
                ytraz = ylocal
                aztraz = anguret
                If oplon.Checked = True Then 'si entramos en longitud
                    longitraz = Val(Textlon.Text)
                End If
                ' The box then holds the exit station, and the length is the exit station minus
                ' the entry station. For example, 1350 - 1200 gives 150.
                If oppksal.Checked = True Then 'si entramos en pk salida
                    longitraz = Val(Textlon.Text) - pklocal
                End If

                analiza_recta()
                'congelamos las coordenadas de salida
                xant = xsal
                yant = ysal
                azant = azsal
                'pasamos a fichero medioplan linea anterior que correspondia a un elemento recta
                FileGet(numfichmedio, regmedioplan, totmedio)
                'cerramos recta anterior
                regmedioplan.ptipo = 1
                regmedioplan.plongi = longitraz
                FilePut(numfichmedio, regmedioplan, totmedio)
                ' After this increment, totmedio points at the slot for the new trailing point.
                totmedio = totmedio + 1
                'componemos pk anterior, x anterior, y anterior, anguret anterior sin incluir parametros porque aun tiene recta y tampoco deflexi porque es recta
                regmedioplan.ptipo = 5
                ' The exit station is the entry station plus the length. For example, 1200 + 150
                ' gives 1350.
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = xant
                regmedioplan.pyy = yant
                regmedioplan.paz = azant
                regmedioplan.plongi = 0
                regmedioplan.pradio = 0
                regmedioplan.pparam = 0
                'saco y cargo la linea del fichero medioplan que es de tipo recta que sera la siguiente al que se va a insertar
                FilePut(numfichmedio, regmedioplan, totmedio)
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''' esto solo se aplica a circulos y arcos de clotoide''''''''''''''''''''''''''''''''''''
            'si estamos en circulo pero va enganchado a una longitud antes hay que encajar los radios del arco anterior y los del circulo.
            If opcircu.Checked = True Then
                'si el pk anterior es de clase una clotoide y luego un circulo en pk conocido que dice que es un arco hay que comprobar que pueden ser dos arcos seguidos y
                'si la longitud supera a la anterior longitud de clotoide se recalculan ambas
                If anterior = "Arco" And primero = "Clotoide" Then
                    'si los radios son del mismo sentido hay dos arcos seguidos 
                    If radioant < 0 And Val(Textrad.Text) < 0 Or radioant > 0 And Val(Textrad.Text) > 0 Then
                        ' This is the length of a spiral joining two same-sense arcs: |A²/R1 -
                        ' A²/R2|. With A = 100, R1 = 200 and R2 = 400 it is 50 - 25 = 25. Only the
                        ' absolute values are used, so the direction sign drops out.
                        pold = PARAM_ANTERIOR ^ 2 / radioant
                        If pold < 0 Then pold = -pold
                        pnew = PARAM_ANTERIOR ^ 2 / Val(Textrad.Text)
                        If pnew < 0 Then pnew = -pnew
                        diferneg = pold - pnew
                        If diferneg < 0 Then diferneg = -diferneg

                        trazoant = "arco"
                        trazopos = "arco"
                        radioanttraz = radioant
                        radiopostraz = Val(Textrad.Text)
                        pktraz = PK_ANTERIOR
                        xtraz = X_ANTERIOR
                        ytraz = Y_ANTERIOR
                        aztraz = AZIMUT_ANTERIOR
                        longitraz = diferneg
                        paramtraz = PARAM_ANTERIOR
                        'he cargado la funcion analiza circulo con el radio mas pequeño siempre
                        If Math.Abs(radioant) < Math.Abs(Val(Textrad.Text)) Then radiotraz = radioant Else radiotraz = Val(Textrad.Text)
                        analiza_clotoide()
                        'congelamos las coordenadas de salida
                        xant = xsal
                        yant = ysal
                        azant = azsal

                        'pasamos a fichero medioplan linea anterior que correspondia a un elemento clotoide sin incluir los parametros de salida
                        FileGet(numfichmedio, regmedioplan, totmedio - 1)
                        ' ya tenemos el punto de salida de la clotoide, le incluimos la longi que le hemos dado
                        regmedioplan.plongi = longitraz
                        regmedioplan.pradio = radiotraz

                        FilePut(numfichmedio, regmedioplan, totmedio - 1)

                        'antes de cargar el fichero medioplan en el que se almacena los parametros de la linea que se va a insertar hay que hacer positivo el parametro en el caso de
                        'que este en negativo para incluirlo en el grupo de ficheros medioplan que va a volar
                        If paramtraz < 0 Then paramtraz = -paramtraz
                        'saco y cargo la linea del fichero medioplan que es de tipo clotoide y tendre que ajustar el parametro en este caso con el circulo siguiente si estuviera en minuta
                        FileGet(numfichmedio, regmedioplan, totmedio)
                        regmedioplan.ppk = PK_ANTERIOR + longitraz
                        regmedioplan.pxx = xant
                        regmedioplan.pyy = yant
                        regmedioplan.paz = azant
                        'completamos la linea con datos
                        regmedioplan.plongi = 0
                        regmedioplan.pradio = 0
                        regmedioplan.pparam = 0
                        FilePut(numfichmedio, regmedioplan, totmedio)

                        'sin incremento totreg pues ya hemos metido este reg del circulo.
                        rellenar_grid()
                        'recargamos las coordenadas del ultimo pk que intentamos introducir
                        pklocal = Datagrid1.Item(1, totregistro).Value
                        xlocal = Datagrid1.Item(2, totregistro).Value
                        ylocal = Datagrid1.Item(3, totregistro).Value
                        anguret = Datagrid1.Item(4, totregistro).Value
                        longi = Datagrid1.Item(5, totregistro).Value
                        radiopospos = Datagrid1.Item(6, totregistro).Value
                        parampos = Datagrid1.Item(7, totregistro).Value

                    End If
                End If
                'componemos el trazado con los datos de la linea que se va a introducir y por lo tanto hay que hacerle circulo con la longitud y esos radios
                pktraz = pklocal
                xtraz = xlocal
                ytraz = ylocal
                aztraz = anguret
                radiotraz = Val(Textrad.Text)
                If oplon.Checked = True Then 'si entramos en longitud
                    longitraz = Val(Textlon.Text)
                End If
                If oppksal.Checked = True Then 'si entramos en pk salida
                    ' This is the same exit-station rule as for a straight: 1350 - 1200 gives 150.
                    longitraz = Val(Textlon.Text) - pklocal
                End If
                analiza_circulo()
                'congelamos las coordenadas de salida
                xant = xsal
                yant = ysal
                azant = azsal
                'pasamos a fichero medioplan linea anterior que correspondia a la primera linea de circulo hay que modificar los pk de salida de la primera linea de circulo

                FileGet(numfichmedio, regmedioplan, totmedio) 'cargo la linea circulo

                regmedioplan.ptipo = 2
                ' ya tenemos el punto de salida del circulo, le incluimos la longi que le hemos dado
                regmedioplan.plongi = longitraz
                regmedioplan.pradio = radiotraz
                FilePut(numfichmedio, regmedioplan, totmedio)

                totmedio = totmedio + 1 'incremento el total del medio para incluir la siguiente linea del circulo que ya no incluye los parametros porque es recta

                'componemos pk anterior, x anterior, y anterior, anguret anterior sin incluir parametros porque aun tiene recta y tampoco deflexi porque es recta
                regmedioplan.ptipo = 5
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = xant
                regmedioplan.pyy = yant
                regmedioplan.paz = azant
                'completamos la linea con datos
                regmedioplan.plongi = 0
                regmedioplan.pradio = 0
                regmedioplan.pparam = 0

                'saco y cargo la linea del fichero medioplan que corresponde al elemento recta
                FilePut(numfichmedio, regmedioplan, totmedio)
            End If
            ''''''''''''aqui analiza clotoides''''''''''''''''''''''''''''
            If opcloto.Checked = True Then
                pktraz = pklocal
                xtraz = xlocal
                ytraz = ylocal
                aztraz = anguret
                longitraz = Val(Textlon.Text)
                radiotraz = Val(Textrad.Text)
                paramtraz = Val(Textclot.Text)

                'si el anterior es una recta
                If primero = "Recta" Then
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If


                'si el anterior es un arco y los radios son del mismo sentido
                If primero = "Arco" And (RADIO_TRAZO_ANTERIOR < 0 And Val(Textrad.Text) < 0 Or RADIO_TRAZO_ANTERIOR > 0 And Val(Textrad.Text) > 0) Then
                    trazoant = "arco"
                    trazopos = "recta"
                    radioanttraz = RADIO_TRAZO_ANTERIOR
                    paramanttraz = 0
                    radiopostraz = 0
                    parampostraz = 0
                End If

                'si el anterior es un arco y los radios son de distinto sentido
                If primero = "Arco" And (RADIO_TRAZO_ANTERIOR < 0 And Val(Textrad.Text) > 0 Or RADIO_TRAZO_ANTERIOR > 0 And Val(Textrad.Text) < 0) Then
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = Val(Textrad.Text)
                    parampostraz = 0

                End If
                If anterior = "Arco" And primero = "Clotoide" Then
                    trazoant = "recta"
                    trazopos = "arco"
                    radioanttraz = 0
                    paramanttraz = 0
                    radiopostraz = radiotraz
                    parampostraz = 0

                End If
                ' A clothoid's length is always derived as A² / R, so no length needs to be typed
                ' for it. For example, A = 120 and R = -300 gives 48 after the sign is dropped. A
                ' zero radius makes this division fail and sends control to errores.
                longitraz = Math.Pow(paramtraz, 2) / radiotraz
                If longitraz < 0 Then longitraz = -longitraz

                analiza_clotoide()
                'congelamos las coordenadas de salida
                xant = xsal
                yant = ysal
                azant = azsal
                'si en la entrada del parametro este estaba en negativo hay que sacarlo en positivo ahora antes de salvarlo
                If paramtraz < 0 Then paramtraz = -paramtraz
                'pasamos a fichero medioplan linea anterior que correspondia a un elemento clotoide sin incluir los parametros de salida
                FileGet(numfichmedio, regmedioplan, totmedio)
                'cerramos clotoide anterior
                regmedioplan.ptipo = 3
                regmedioplan.plongi = longitraz
                regmedioplan.pradio = radiotraz
                regmedioplan.pparam = paramtraz
                FilePut(numfichmedio, regmedioplan, totmedio)

                totmedio = totmedio + 1

                'componemos pk anterior, x anterior, y anterior, anguret anterior sin incluir parametros porque aun tiene recta y tampoco deflexi porque es recta
                regmedioplan.ptipo = 5
                regmedioplan.ppk = pktraz + longitraz
                regmedioplan.pxx = xant
                regmedioplan.pyy = yant
                regmedioplan.paz = azant
                regmedioplan.plongi = 0
                regmedioplan.pradio = 0
                regmedioplan.pparam = 0
                FilePut(numfichmedio, regmedioplan, totmedio)

            End If

            Me.Textlon.Text = ""
            Me.Textrad.Text = ""
            Me.Textclot.Text = ""

            'cargamos el grid con los nuevos elementos y vemos si salimos con full de alguna de las optiones en caso de que estemos en insertar y sea el primer elemento
            rellenar_grid()
            If totregistro >= 0 Then
                oppkini.Enabled = False
                oprecta.Enabled = True
                opcircu.Enabled = True
                opcloto.Enabled = True
            End If

            aconseja_elemento_posterior() 'pues acabamos de meter el radiopos en anterior igual que el trazado anterior, buscamos uno para el trazado posterior
            'pintamos el elemento primero recalculado con el reciencalculado1
            calculadografpla = False
            recalcula_MaxMin_limitado(5)
            zoom = 8 '8 para que no seleccione un nuevo elemento
            dibuja_planta()
            rutpasa_fich_array_parametros()
            rut_calcula_parametros()


            'meto el elemento en el gestor de acciones rehacer deshacer
            'quitamos los elementos posteriores al posicionAR
234:        Do While ARlist.Count > posicionAR + 1
                ARlist.RemoveAt(ARlist.Count - 1)
            Loop
            ' totmedio already points at the new trailing point here. The element just closed is
            ' therefore record totmedio - 1, and its stored values are what the undo entry keeps.
            FileGet(numfichmedio, regmedioplan, totmedio - 1)
            pklocal = regmedioplan.ppk
            xlocal = regmedioplan.pxx
            ylocal = regmedioplan.pyy
            anguret = regmedioplan.paz
            longi = regmedioplan.plongi
            radiopospos = regmedioplan.pradio
            parampos = regmedioplan.pparam
            int1 = regmedioplan.ptipo
            'cargamos las variables de la lista del gestor AR
            elementoAR.plARregistro = totmedio - 1
            elementoAR.plARaccion = "añadir"
            elementoAR.plARpk = pklocal
            elementoAR.plARxx = xlocal
            elementoAR.plARyy = ylocal
            elementoAR.plARaz = anguret
            elementoAR.plARlongi = longi
            elementoAR.plARradio = radiopospos
            elementoAR.plARparam = parampos
            elementoAR.plARtipo = int1

            ARlist.Add(elementoAR)
            posicionAR = ARlist.Count - 1
            ToolDeshacer.Enabled = True
            ToolRehacer.Enabled = False

        Else
            'cargamos el registro a modificar
            indicereg = registroselecEdit + 4
            FileGet(numfichmedio, regmedioplan, indicereg)
            'el registro anterior con el que vamos a trabajar
            PK_ANTERIOR = regmedioplan.ppk
            X_ANTERIOR = regmedioplan.pxx
            Y_ANTERIOR = regmedioplan.pyy
            AZIMUT_ANTERIOR = regmedioplan.paz
            LONGITUDADO = regmedioplan.plongi
            RADIO_TRAZO_ANTERIOR = regmedioplan.pradio
            PARAM_ANTERIOR = regmedioplan.pparam
            'tipo de trazo
            primero = regmedioplan.ptipo

            cambios = True
            'si el registro existe lo recuperamos y ponemos en elementos de escritura
            If registroselecEdit = 0 Then 'pk inicial
                FileGet(numfichmedio, regmedioplan, 4) 'esto es para saber que tipo de registro es el que estamos modificando

                rutpunto(Textpk.Text)
                rutpunto(Textx.Text)
                rutpunto(Texty.Text)
                rutpunto(Textacimut.Text)
                rutpunto(Textlon.Text)
                rutpunto(Textrad.Text)
                rutpunto(Textclot.Text)
                regmedioplan.ppk = Val(Textpk.Text)
                regmedioplan.pxx = Val(Textx.Text)
                regmedioplan.pyy = Val(Texty.Text)
                regmedioplan.paz = Val(Textacimut.Text)
                regmedioplan.pradio = Val(Textrad.Text)
                regmedioplan.pparam = Val(Textclot.Text)

                If oplon.Checked = True Then 'si entramos en longitud
                    regmedioplan.plongi = Val(Textlon.Text)
                End If
                If oppksal.Checked = True Then 'si entramos en pk salida
                    ' The exit station minus the entry station gives the length. For example, 1350
                    ' - 1200 gives 150.
                    regmedioplan.plongi = Val(Textlon.Text) - Val(Textpk.Text)
                End If
                FilePut(numfichmedio, regmedioplan, 4)
            Else 'analisis del resto de elemntos posibles y no el primero
                'hay que saber el tipo de linea que estamos modificando pues no ctuaremos igual si estamos modificando una recta, un circulo o una clotoide

                indicemod = registroselecEdit + 4
                FileGet(numfichmedio, regmedioplan, indicemod)
                int1 = regmedioplan.ptipo
                'datos anteriores al que se va a modificar para comprobar si son recta - clotoide +++ clotoide - circul
                radioactual = regmedioplan.pradio 'el radio actual antes de modificarlo
                paramactual = regmedioplan.pparam 'el parametro actual antes de modificarlo
                longiactual = regmedioplan.plongi 'la longitud actual antes de modificarla
                'si se hace la operacion de cambiar el parametro o el radio en estudio hay que verificar si falla con integridad del adyacente si este es clotoide, es posible que sea radio el que se ha alterado y el que hay que cambiar ha sido el parametro
                If int1 = 3 Then 'la modificacioon que se intenta es de un parametro
                    u = Textclot.Text
                    rutpunto(u)
                    'no voy a recalcular el parametro del radio anterior y el lo dejo igual sino del posterior si parametro no esta en minuta
                    If Round(radioactual, 4) <> Round(Val(Textrad.Text), 4) Or Round(paramactual, 4) <> Round(Val(u), 4) Then
                        ' si me estan modificando parametro o radio
                        FileGet(numfichmedio, regmedioplan, indicemod - 1)
                        int2 = regmedioplan.ptipo 'tipo del anterior
                        radioprevio = regmedioplan.pradio 'el radio anterior
                        FileGet(numfichmedio, regmedioplan, indicemod + 1) 'el posterior
                        int3 = regmedioplan.ptipo
                        radiosiguiente = regmedioplan.pradio
                        ' si los elementos son recta circulo o circulo recta hay que actualizar el parametro de la clotoide
                        If (int2 = 1 And int3 = 2) Or (int2 = 2 And int3 = 1) Or int3 = 5 Then
                            'parametro al cuadrado sobre radio
                            pparam = (Math.Pow(Val(Textclot.Text), 2)) / Val(Textrad.Text)
                        End If

                        If int2 = 2 And int3 = 2 Then 'los dos elemento adyacentes son circulos
                            'los radios son del mismo sentido
                            If (radioprevio > 0 And radiosiguiente > 0) Or (radioprevio < 0 And radiosiguiente < 0) Then
                                ' son dos arcos seguidos


                                dpnewant = Math.Pow(Val(Textclot.Text), 2) / Math.Abs(radioprevio)
                                dpnewpos = Math.Pow(Val(Textclot.Text), 2) / Math.Abs(radiosiguiente)
                                pparam = Math.Abs(dpnewant - dpnewpos)
                            End If
                            ' For arcs turning opposite ways, the length is A² over the edited
                            ' radius.
                            If (radioprevio > 0 And radiosiguiente < 0) Or (radioprevio < 0 And radiosiguiente > 0) Then
                                'son 2 arcos que se unen en transicion
                                pparam = (Math.Pow(Val(Textclot.Text), 2)) / Val(Textrad.Text)
                            End If
                        End If
                    Else
                        pparam = longiactual 'pues no se ha tocado el radio ni el parametro y pongo la longitud actual
                    End If
                    ' The sign of the radius only marks the turn direction. The stored length is
                    ' kept positive.
                    If pparam < 0 Then pparam = -pparam
                End If
                ' The record is read again because the neighbour reads at 487 and 490 overwrote
                ' regmedioplan. Without this, the edit would be written over a copy of the
                ' following element.
                FileGet(numfichmedio, regmedioplan, indicemod)

                rutpunto(Textpk.Text)
                rutpunto(Textlon.Text)
                rutpunto(Textrad.Text)
                rutpunto(Textclot.Text)
                'recalculamos la longitud en caso de que tengamos que entrar en pk final
                If oplon.Checked = True Then 'si entramos en longitud
                    regmedioplan.plongi = Val(Textlon.Text)
                End If
                If oppksal.Checked = True Then 'si entramos en pk salida
                    regmedioplan.plongi = Val(Textlon.Text) - Val(Textpk.Text)
                End If

                ''hemos recalculado la linea primera

                If int1 = 1 And oplon.Checked = True Then
                    regmedioplan.plongi = Val(Textlon.Text)
                End If
                If int1 = 1 And oppksal.Checked = True Then
                    regmedioplan.plongi = Val(Textlon.Text) - Val(Textpk.Text)
                End If

                'si estamos modificando un circulo
                If int1 = 2 And oplon.Checked = True Then
                    regmedioplan.plongi = Val(Textlon.Text)
                    regmedioplan.pradio = Val(Textrad.Text)
                End If
                If int1 = 2 And oppksal.Checked = True Then
                    regmedioplan.plongi = Val(Textlon.Text) - Val(Textpk.Text)
                    regmedioplan.pradio = Val(Textrad.Text)
                End If
                'si estamos modificando una clotoide
                If int1 = 3 Then
                    regmedioplan.pradio = Val(Textrad.Text)
                    regmedioplan.pparam = Val(Textclot.Text)
                    regmedioplan.plongi = pparam
                End If
                FilePut(numfichmedio, regmedioplan, indicemod)
            End If


            ' This has to run before the grid is refilled and before the record is read back at
            ' 610. Otherwise the following elements and the saved "after" state would still start
            ' where the old element ended.
            recalcular_trazado() 'esto se hace porque al modificar una linea hay que modificar todas las posteriores por el principio de igualdad de coordenadas de salida de una linea con la entrada de la siguiente
            rellenar_grid() 'pues ya hemos modificado un reg del medio

            modoeditar = False 'desactivamos modoeditar si he cambiado algo
            oppkini.Enabled = False
            oprecta.Enabled = True
            opcircu.Enabled = True
            opcloto.Enabled = True
            Me.oplon.Enabled = True
            Me.oppksal.Enabled = True
            Me.Textpk.Enabled = False
            Me.Textx.Enabled = False
            Me.Texty.Enabled = False
            Me.Textacimut.Enabled = False
            Me.Textlon.Enabled = False
            Me.Textrad.Enabled = False
            Me.Textclot.Enabled = False
            Me.Textpk.Text = ""
            Me.Textx.Text = ""
            Me.Texty.Text = ""
            Me.Textacimut.Text = ""
            Me.Textlon.Text = ""
            Me.Textrad.Text = ""
            Me.Textclot.Text = ""
            Me.insertar.Text = frase1
            Me.Grupo2.Text = frase2
            Me.cancelar.Enabled = False
            Me.cancelar.BackgroundImage = My.Resources.boto_3
            Me.cancelar.ForeColor = Color.White

            Me.Textpk.ForeColor = Color.Black
            Me.Textx.ForeColor = Color.Black
            Me.Texty.ForeColor = Color.Black
            Me.Textacimut.ForeColor = Color.Black
            Me.Textlon.ForeColor = Color.Black
            Me.Textrad.ForeColor = Color.Black
            Me.Textclot.ForeColor = Color.Black
            recalcula_MaxMin() ' tras modificar un registro habremos modificado los datos como longitud o rectangulo cuadrado circunscrito al trazado por lo tanto pasado esto
            ' Row 0 also means the starting point, so the next edit needs a fresh selection to set
            ' it.
            registroselecEdit = 0 'NO HEMOS SELECCIONADO NADA
            directodobleclick = False
            calculadografpla = False
            accion = 0 'pues no queremos acción
            zoom = 0
            dibuja_planta() 'dibujamos el trazado y cargamos el form entrada situando los valores del registro seleccionado en los elementos de entrada de datos
            ventaplan.Cursor = Cursors.Cross
            aconseja_elemento_posterior()
            rutpasa_fich_array_parametros()
            rut_calcula_parametros()

            ' This re-reads the same record after all recalculation. The undo entry then carries
            ' both the values before the edit (read at 432) and the values after it, so either
            ' state can be restored.
            FileGet(numfichmedio, regmedioplan, indicereg)

            PK_POSTERIOR = regmedioplan.ppk
            X_POSTERIOR = regmedioplan.pxx
            Y_POSTERIOR = regmedioplan.pyy
            AZIMUT_POSTERIOR = regmedioplan.paz
            longipos = regmedioplan.plongi
            RADIO_TRAZO_POSTERIOR = regmedioplan.pradio
            PARAM_POSTERIOR = regmedioplan.pparam
            TIPO_TRAZO_POSTERIOR = regmedioplan.ptipo

            'meto el elemento en el gestor de acciones rehacer deshacer
            elementoAR.plARregistro = indicereg
            elementoAR.plARaccion = "modificar"
            elementoAR.plARpk = PK_ANTERIOR
            elementoAR.plARxx = X_ANTERIOR
            elementoAR.plARyy = Y_ANTERIOR
            elementoAR.plARaz = AZIMUT_ANTERIOR
            elementoAR.plARlongi = LONGITUDADO
            elementoAR.plARradio = RADIO_TRAZO_ANTERIOR
            elementoAR.plARparam = PARAM_ANTERIOR
            elementoAR.plARtipo = primero
            elementoAR.plARpkpos = PK_POSTERIOR
            elementoAR.plARxxpos = X_POSTERIOR
            elementoAR.plARyypos = Y_POSTERIOR
            elementoAR.plARazpos = AZIMUT_POSTERIOR
            elementoAR.plARlongipos = longipos
            elementoAR.plARradiopos = RADIO_TRAZO_POSTERIOR
            elementoAR.plARparampos = PARAM_POSTERIOR
            elementoAR.plARtipopos = TIPO_TRAZO_POSTERIOR

            'quitamos los elementos posteriores al posicionAR
            Do While ARlist.Count > posicionAR + 1
                ARlist.RemoveAt(ARlist.Count - 1)
            Loop
            ARlist.Add(elementoAR)
            posicionAR = ARlist.Count - 1
            ToolDeshacer.Enabled = True
            ToolRehacer.Enabled = False

        End If
        recienguardado = False
        'si hay mas de un elemento ya hay trazado guardable
        If totmedio > 4 Then
            GuardarToolStripMenuItem.Enabled = True
            GuardarComoToolStripMenuItem.Enabled = True
            ExportarToolStripMenuItem.Enabled = True
            ToolEditar.Enabled = True
            ToolBorrar.Enabled = True
            ExportarDXFtoolMenu.Enabled = True
        End If
        If totmedio > 3 And fondoplantacargado = True Then
            ToolCartoLongi.Enabled = True
        End If
        Exit Sub
' Any run-time error above, such as a bad grid cell or a file error, jumps here. Records written
' before the failing line stay in the file as written.
errores:
8000:   MsgBox(Err.Description)

    End Sub

End Class
