' Declares a Windows Forms form: its control fields and the instance fields that hold its working
' state. The controls are Friend WithEvents fields, so event handlers can bind through them. The
' other fields are class-level Dim fields, which makes them private instance fields that every
' method of one form instance reads and writes together, while each open form has its own copy.
' Nothing here runs code, so each field keeps its language default (Nothing, 0 or False) until it
' is assigned. Partial lets the class be split across more than one declaration.
Imports Microsoft.VisualBasic.FileIO
Imports Data_Convert.FuncionesModulo
Imports Rebuscando_Datos
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Handles clauses bind through a WithEvents field. Assigning a different control to it moves
    ''' those handlers to the new instance, and setting it to Nothing detaches them. Friend makes
    ''' every control reachable from any code in the same assembly, not only from this form.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Two TabPage fields hold the two tabs of TabControl1. The point-by-point controls and the
    ''' file-conversion controls appear further down as separate groups of fields.
    ''' </summary>
    Friend WithEvents Page1 As System.Windows.Forms.TabPage
    Friend WithEvents Page2 As System.Windows.Forms.TabPage
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' ComboGeoide, ComboDatum, ComboProyec and ComboPais form one selector set. They are matched
    ''' by ComboGeoideArchi, ComboDatumArchi, ComboProyecArchi and ComboPaisArchi further down, so a
    ''' change to one set usually has a counterpart in the other.
    ''' </summary>
    Friend WithEvents ComboGeoide As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDatum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Friend WithEvents ComboProyec As System.Windows.Forms.ComboBox
    Friend WithEvents ComboPais As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Combo1 and Combo2 pair with combo1Archi and combo2Archi below, following the same
    ''' plain-versus-Archi naming used for the other selectors.
    ''' </summary>
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckDatum As System.Windows.Forms.CheckBox
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents EditProyec As System.Windows.Forms.Button
    Friend WithEvents EditPais As System.Windows.Forms.Button
    Friend WithEvents ComboElipso1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' The second side's X, Y and Z TextBoxes are suffixed 2. They mirror the suffix-1 set in
    ''' grupGeocentricas1 and the string fields SSXecef2, SSYecef2 and SSZecef2.
    ''' </summary>
    Friend WithEvents grupGeocentricas2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextZecef2 As System.Windows.Forms.TextBox
    Friend WithEvents TextYecef2 As System.Windows.Forms.TextBox
    Friend WithEvents TextXecef2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' The suffix-1 geocentric boxes correspond by name to the Double fields VVXecef1, VVYecef1 and
    ''' VVZecef1 and to the strings SSXecef1, SSYecef1 and SSZecef1.
    ''' </summary>
    Friend WithEvents grupGeocentricas1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextZecef1 As System.Windows.Forms.TextBox
    Friend WithEvents TextYecef1 As System.Windows.Forms.TextBox
    Friend WithEvents TextXecef1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents calcula_Iz_De As System.Windows.Forms.Button
    Friend WithEvents calcula_De_Iz As System.Windows.Forms.Button
    Friend WithEvents grupGeodesicas1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelMM1g As System.Windows.Forms.Label
    Friend WithEvents TextHelip1 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' Combogrados1 and combogrados2 are declared alongside the String fields combogrados1ant and
    ''' combogrados2ant, one per side.
    ''' </summary>
    Friend WithEvents Combogrados1 As System.Windows.Forms.ComboBox
    Friend WithEvents grupGeodesicas2 As System.Windows.Forms.GroupBox
    Friend WithEvents lb26 As System.Windows.Forms.Label
    Friend WithEvents lb25 As System.Windows.Forms.Label
    Friend WithEvents lb24 As System.Windows.Forms.Label
    ''' <summary>
    ''' Latitude on side 2 is split into three TextBoxes (degrees, minutes, seconds) plus comboLat2.
    ''' Longitude follows the same layout with comboLon2.
    ''' </summary>
    Friend WithEvents comboLat2 As System.Windows.Forms.ComboBox
    Friend WithEvents textSeglat2 As System.Windows.Forms.TextBox
    Friend WithEvents textminlat2 As System.Windows.Forms.TextBox
    Friend WithEvents textgradolat2 As System.Windows.Forms.TextBox
    Friend WithEvents lb23 As System.Windows.Forms.Label
    Friend WithEvents lb22 As System.Windows.Forms.Label
    Friend WithEvents lb21 As System.Windows.Forms.Label
    Friend WithEvents comboLon2 As System.Windows.Forms.ComboBox
    Friend WithEvents textseglon2 As System.Windows.Forms.TextBox
    Friend WithEvents textminlon2 As System.Windows.Forms.TextBox
    Friend WithEvents Textgradolon2 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents combogrados2 As System.Windows.Forms.ComboBox
    Friend WithEvents textHelip2 As System.Windows.Forms.TextBox
    Friend WithEvents lb16 As System.Windows.Forms.Label
    Friend WithEvents lb15 As System.Windows.Forms.Label
    Friend WithEvents lb14 As System.Windows.Forms.Label
    ''' <summary>
    ''' The side-1 latitude and longitude entry copies the side-2 layout field for field. Any change
    ''' to one side's controls needs the same change on the other side to keep both in step.
    ''' </summary>
    Friend WithEvents comboLat1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextSeglat1 As System.Windows.Forms.TextBox
    Friend WithEvents textminlat1 As System.Windows.Forms.TextBox
    Friend WithEvents textgradolat1 As System.Windows.Forms.TextBox
    Friend WithEvents lb13 As System.Windows.Forms.Label
    Friend WithEvents lb12 As System.Windows.Forms.Label
    Friend WithEvents lb11 As System.Windows.Forms.Label
    Friend WithEvents comboLon1 As System.Windows.Forms.ComboBox
    Friend WithEvents textseglon1 As System.Windows.Forms.TextBox
    Friend WithEvents textminlon1 As System.Windows.Forms.TextBox
    Friend WithEvents textgradolon1 As System.Windows.Forms.TextBox
    Friend WithEvents grupofijo2 As System.Windows.Forms.GroupBox
    Friend WithEvents grupofijo1 As System.Windows.Forms.GroupBox
    Friend WithEvents grupProyectadas1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' The side-1 projected point has textX1p, textY1p and textZ1p. The string fields SSX1p, SSY1p
    ''' and SSZ1p match them by name, and VVX1p, VVY1p and VVZ1p are their Double counterparts.
    ''' </summary>
    Friend WithEvents textZ1p As System.Windows.Forms.TextBox
    Friend WithEvents textY1p As System.Windows.Forms.TextBox
    Friend WithEvents textX1p As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents grupProyectadas2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents textZ2p As System.Windows.Forms.TextBox
    Friend WithEvents textY2p As System.Windows.Forms.TextBox
    Friend WithEvents textX2p As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents LabelHemi1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hemi1 and Huso1 are ComboBoxes. Their string-field counterparts are SSHemisferio and
    ''' SSHuso1, and the Husoforzado and ValHusoforzado pair further down also concerns the huso.
    ''' </summary>
    Friend WithEvents Hemi1 As System.Windows.Forms.ComboBox
    Friend WithEvents Huso1 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHuso1 As System.Windows.Forms.Label
    ''' <summary>
    ''' TextKK1 is followed by a three-part TextWWgrad, TextWWmin and TextWWseg group on each side.
    ''' That group is split like the degree/minute/second latitude boxes and mirrored by SSKK1,
    ''' SSWWgrad1, SSWWmin1 and SSWWseg1.
    ''' </summary>
    Friend WithEvents TextKK1 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWseg2 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWmin2 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWgrad2 As System.Windows.Forms.TextBox
    Friend WithEvents TextKK2 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWseg1 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWmin1 As System.Windows.Forms.TextBox
    Friend WithEvents TextWWgrad1 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents letrauso As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents textZelip1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelMM2g As System.Windows.Forms.Label
    Friend WithEvents textZelip2 As System.Windows.Forms.TextBox
    Friend WithEvents textNN2g As System.Windows.Forms.TextBox
    Friend WithEvents LabelN2g As System.Windows.Forms.Label
    Friend WithEvents LabelM2g As System.Windows.Forms.Label
    ''' <summary>
    ''' Each opZ/opH pair is a RadioButton pair. With AutoCheck at its default of True, checking one
    ''' clears any other RadioButton in the same parent container, so at most one of a pair sharing
    ''' a container is checked at a time.
    ''' </summary>
    Friend WithEvents opZ2g As System.Windows.Forms.RadioButton
    Friend WithEvents opH2g As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Every grupGeodesicas and grupProyectadas group has its own opZ/opH pair, NN text box and M/N
    ''' labels, four copies in all (suffixes 1g, 2g, 1p and 2p).
    ''' </summary>
    Friend WithEvents textNN1g As System.Windows.Forms.TextBox
    Friend WithEvents LabelN1g As System.Windows.Forms.Label
    Friend WithEvents LabelM1g As System.Windows.Forms.Label
    Friend WithEvents opZ1g As System.Windows.Forms.RadioButton
    Friend WithEvents opH1g As System.Windows.Forms.RadioButton
    Friend WithEvents textNN1p As System.Windows.Forms.TextBox
    Friend WithEvents LabelN1p As System.Windows.Forms.Label
    Friend WithEvents LabelM1p As System.Windows.Forms.Label
    Friend WithEvents LabelMM1p As System.Windows.Forms.Label
    Friend WithEvents opZ1p As System.Windows.Forms.RadioButton
    Friend WithEvents opH1p As System.Windows.Forms.RadioButton
    Friend WithEvents textZZ1p As System.Windows.Forms.TextBox
    Friend WithEvents textNN2p As System.Windows.Forms.TextBox
    Friend WithEvents LabelN2p As System.Windows.Forms.Label
    Friend WithEvents LabelM2p As System.Windows.Forms.Label
    Friend WithEvents LabelMM2p As System.Windows.Forms.Label
    Friend WithEvents textZZ2p As System.Windows.Forms.TextBox
    Friend WithEvents opZ2p As System.Windows.Forms.RadioButton
    Friend WithEvents opH2p As System.Windows.Forms.RadioButton
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents LabelZ2p As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents LabelZ1p As System.Windows.Forms.Label
    Friend WithEvents LabelZ2g As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LabelZ1g As System.Windows.Forms.Label
    ''' <summary>
    ''' The file-conversion controls start here: input and output file labels and buttons, a mode
    ''' selector with its text box, and ellipsoid selectors. They use the Archi suffix to avoid
    ''' clashing with the point-by-point controls above.
    ''' </summary>
    Friend WithEvents grupconvertir As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents nomfichentra As System.Windows.Forms.Label
    Friend WithEvents eligeentra As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboGeoideArchi As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDatumArchi As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents checkDatumArchi As System.Windows.Forms.CheckBox
    Friend WithEvents ComboDatumArchi As System.Windows.Forms.ComboBox
    Friend WithEvents ComboProyecArchi As System.Windows.Forms.ComboBox
    Friend WithEvents ComboPaisArchi As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' dialogoentra opens a file and dialogosal saves one. ShowDialog on either returns
    ''' DialogResult.OK only when the user confirms, and FileName is meaningful only after that.
    ''' </summary>
    Friend WithEvents dialogoentra As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogosal As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents combo2Archi As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents nomfichsale As System.Windows.Forms.Label
    Friend WithEvents eligesal As System.Windows.Forms.Button
    Friend WithEvents combo1Archi As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents comboModoArchi As System.Windows.Forms.ComboBox
    Friend WithEvents labelmodo As System.Windows.Forms.Label
    Friend WithEvents textModosal As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboElipso1Archi As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    ''' <summary>
    ''' ProgressBar.Value must stay between Minimum and Maximum. Setting a value outside that range
    ''' throws ArgumentOutOfRangeException, so any per-line update must be clamped to the bar's
    ''' range.
    ''' </summary>
    Friend WithEvents Progres As System.Windows.Forms.ProgressBar
    Friend WithEvents Checkcabecera As System.Windows.Forms.CheckBox
    Friend WithEvents FFgenerar As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip shows on right-click only for controls whose ContextMenuStrip property
    ''' refers to it. The three items below are its add, copy and delete entries for countries.
    ''' </summary>
    Friend WithEvents ContextMenuPais As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuPais_añadir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuPais_copiar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuPais_eliminar As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A second and third OpenFileDialog sit beside dialogoentra. They line up with the
    ''' nomentratotOri/nomentratotDesti and separaINOri/separaINDesti field pairs declared further
    ''' down.
    ''' </summary>
    Friend WithEvents dialogoOri_7 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dialogoDesti_7 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Combodeci As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Check7Param and the Calcular_7param button relate to the facElipALocal7param and
    ''' facElipBLocal7param fields declared below.
    ''' </summary>
    Friend WithEvents Check7Param As System.Windows.Forms.CheckBox
    Friend WithEvents Calcular_7param As System.Windows.Forms.Button
    Friend WithEvents ComboElipso2Archi As System.Windows.Forms.ComboBox
    Friend WithEvents ComboElipso2 As System.Windows.Forms.ComboBox
    Friend WithEvents EditProyecArchi As System.Windows.Forms.Button
    Friend WithEvents EditPaisArchi As System.Windows.Forms.Button


    ''' <summary>
    ''' Every field from here to the end is declared with Dim at class level, which in a class means
    ''' Private instance scope.
    ''' </summary>
    Dim ElipsoPais As String
    ''' <summary>
    ''' cambiocombo1, cambiocombo2 and finalizar are Booleans that start False. Any code testing
    ''' them before assigning them sees False.
    ''' </summary>
    Dim cambiocombo2 As Boolean
    Dim finalizar As Boolean
    Dim cambiocombo1 As Boolean
    ''' <summary>
    ''' In a VB.NET declaration list, the single As Double applies to both names, so facElipA and
    ''' facElipB are both Double and both start at 0. The same holds for each paired declaration
    ''' below.
    ''' </summary>
    Dim facElipA, facElipB As Double
    Dim facElipAGlobal, facElipBGlobal As Double 'para el geoide le asigno el elipsoide global
    Dim facElipALocal, facElipBLocal As Double 'si es 7 parametros el local lo asignaremos al global para calcular el geoidal de converion
    Dim facElipALocal7param, facElipBLocal7param As Double 'los 7 parametros siempre son el elipsoide global, asi que asignamos eso a los locales (usados para leer y escribir)

    ''' <summary>
    ''' Both names are String and start as Nothing. String.Compare and the = operator treat Nothing
    ''' and an empty string alike, but calling an instance method such as .Length on Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Dim combogrados1ant, combogrados2ant As String
    ''' <summary>
    ''' The seven Doubles from longradant through cotaelipant form one set: longitude and latitude
    ''' each split into degrees, minutes and seconds, plus one elevation value.
    ''' </summary>
    Dim longradant As Double 'estas variables sirven para los calculos de cuando tenemos las coordenadas geodesicas
    Dim lonminant As Double
    Dim lonsegant As Double
    Dim latgradant As Double
    Dim latminant As Double
    Dim latsegant As Double
    Dim cotaelipant As Double


    ''' <summary>
    ''' latorienta and lonorienta are both String, by the same list rule as the Double pairs above.
    ''' </summary>
    Dim latorienta, lonorienta As String

    ''' <summary>
    ''' frase0 through frase51 are fifty-two separate String fields rather than an array. Code
    ''' cannot loop over them by index, and each starts as Nothing. The &amp; operator treats
    ''' Nothing as an empty string, so concatenating an unassigned one adds no text and raises no
    ''' error.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String
    Dim frase15 As String
    Dim frase16 As String
    Dim frase17 As String
    Dim frase18 As String
    Dim frase19 As String
    Dim frase20 As String
    Dim frase21 As String
    Dim frase22 As String
    Dim frase23 As String
    Dim frase24 As String
    Dim frase25 As String
    Dim frase26 As String
    Dim frase27 As String
    Dim frase28 As String
    Dim frase29 As String
    Dim frase30 As String
    Dim frase31 As String
    Dim frase32 As String
    Dim frase33 As String
    Dim frase34 As String
    Dim frase35 As String
    Dim frase36 As String
    Dim frase37 As String
    Dim frase38 As String
    Dim frase39 As String
    Dim frase40 As String
    Dim frase41 As String
    Dim frase42 As String
    Dim frase43 As String
    Dim frase44 As String
    Dim frase45 As String
    Dim frase46 As String
    Dim frase47 As String
    Dim frase48 As String
    Dim frase49 As String
    Dim frase50 As String
    Dim frase51 As String

    ''' <summary>
    ''' palabra1 through palabra4 are four independent String fields, each Nothing until assigned.
    ''' </summary>
    Dim palabra1 As String
    Dim palabra2 As String
    Dim palabra3 As String
    Dim palabra4 As String

    Dim ambito As String
    ''' <summary>
    ''' valpalabra is a Double declared next to ambito and the palabra strings.
    ''' </summary>
    Dim valpalabra As Double

    Dim ValHusoforzado As Integer 'valor para ver si me forza el huso para geodesicas a proyectadas
    Dim Husoforzado As Boolean 'para usar el valor ValHusoforzado
    ''' <summary>
    ''' usocen is an Integer starting at 0.
    ''' </summary>
    Dim usocen As Integer
    Dim geoideant As String 'para ver si se cambia geoide en cada iteracion

    'para acelerar que solo calculen la ondulacion la primera vez
    Dim Zortogeneral As Double 'para acelerar la obtencion de la ondulacion en el conversor para proyectadas UTM datums cercanos
    ''' <summary>
    ''' DireccionConversion is a String and stays Nothing until assigned.
    ''' </summary>
    Dim DireccionConversion As String
    Dim CalOndulacionFets As Boolean 'para guardar si hemos encontrado el fichero de ondulaciones y evitar mostrar error en cada linea



    ''' <summary>
    ''' recalcular_ProProUTM is a different field from recalcular_proyec_proyecUTM, declared further
    ''' down. Setting one does not affect the other, so code must use the exact name it means.
    ''' </summary>
    Dim recalcular_ProProUTM As Boolean 'si estamos trabjando con fichero y alguna linea se ha pasado de darnos error de no hay datum intermedio    
    ''' <summary>
    ''' finalizar_calculos and finalizar are separate Booleans. Clearing or setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Dim finalizar_calculos As Boolean
    Dim comprobando As Boolean
    Dim nuevopais As Boolean 'para ver si estoy añadiendo o modificando en la base de datos

    ''' <summary>
    ''' totmediocalgeo, totmattablaori and gradolon are Integers. They hold values from
    ''' -2,147,483,648 to 2,147,483,647 and start at 0.
    ''' </summary>
    Dim totmediocalgeo As Integer
    Dim totmattablaori As Integer
    Dim gradolon As Integer
    Dim ssaccion As String
    Dim nomentratot As String
    Dim nomsaletot As String


    ''' <summary>
    ''' separador and separadorOut are one pair of separator strings. separaIN, separaOUT,
    ''' separaINOri and separaINDesti further down are a second set, so input and output separators
    ''' exist under two naming schemes.
    ''' </summary>
    Dim separador As String 'para leer ficheros conversión
    Dim separadorOut As String 'para leer ficheros conversión
    ''' <summary>
    ''' npunto is an Integer starting at 0, declared next to numpaisori.
    ''' </summary>
    Dim npunto As Integer
    Dim numpaisori As Integer 'para ver el pais en ficheros a ficheros
    Dim zzz As Double 'elipsoidal
    'Sirve para quitar el mensaje de error en el conversor cuando no encontramoos una ondulacion (sobre todo cuando se trabaja con ficheros)
    Dim longitud As Double
    ''' <summary>
    ''' latitud is declared with longitud just above it, and both are Doubles starting at 0.
    ''' </summary>
    Dim latitud As Double

    ''' <summary>
    ''' separaINOri and separaINDesti, unlike separaIN, give the origin and destination files of a
    ''' file-to-file run separate separators.
    ''' </summary>
    Dim separaIN As String
    Dim separaOUT As String
    Dim separaINOri As String
    Dim separaINDesti As String 'para ficheros a ficheros que tienen origen y destino distintos

    ''' <summary>
    ''' formgradoINOri and formgradoINDesti follow the same Ori/Desti split as the separators,
    ''' beside the single formgradoIN.
    ''' </summary>
    Dim formgradosal As String 'para ver que formato geodesicas llevamos al salir
    Dim formgradoIN As String 'para ver que formato geodesicas llevamos al entrar
    Dim formgradoINOri As String
    Dim formgradoINDesti As String


    ''' <summary>
    ''' The VV fields are the Double form of side-1 values. VVX1p, VVY1p and VVZ1p mirror the
    ''' projected boxes, VVXecef1 to VVZecef1 the geocentric boxes, and VVgradolon1, VVgradolat1 and
    ''' VVHelip1 the geodetic ones.
    ''' </summary>
    Dim VVX1p As Double
    Dim VVY1p As Double
    Dim VVZ1p As Double

    Dim VVXecef1 As Double
    Dim VVYecef1 As Double
    Dim VVZecef1 As Double

    Dim VVgradolon1 As Double
    Dim VVgradolat1 As Double
    Dim VVHelip1 As Double


    ''' <summary>
    ''' Each SS field below matches a control by name with its prefix dropped (for example SSX1p and
    ''' textX1p, SSNN2p and textNN2p). They give every displayed value a String field that can be
    ''' held apart from the control itself.
    ''' </summary>
    Dim SSX1p As String
    Dim SSY1p As String
    Dim SSZ1p As String
    Dim SSZZ1p As String
    Dim SSKK1 As String
    Dim SSWWgrad1 As String
    Dim SSWWmin1 As String
    Dim SSWWseg1 As String
    Dim SSNN1p As String

    Dim SSX2p As String
    Dim SSY2p As String
    Dim SSZ2p As String
    Dim SSZZ2p As String
    Dim SSKK2 As String
    Dim SSWWgrad2 As String
    Dim SSWWmin2 As String
    Dim SSWWseg2 As String
    Dim SSNN2p As String


    ''' <summary>
    ''' Both sides' geocentric strings are declared together, while the projected and geodetic
    ''' string fields above and below are grouped per side.
    ''' </summary>
    Dim SSXecef1 As String
    Dim SSYecef1 As String
    Dim SSZecef1 As String
    Dim SSXecef2 As String
    Dim SSYecef2 As String
    Dim SSZecef2 As String

    Dim ssgradolon1 As String
    Dim ssgradolat1 As String
    Dim SSHelip1 As String
    Dim SSZelip1 As String
    Dim SSNN1g As String

    Dim ssgradolon2 As String
    Dim ssgradolat2 As String
    Dim SSHelip2 As String
    Dim SSZelip2 As String
    Dim SSNN2g As String

    ''' <summary>
    ''' The minute and second strings for side 1 sit apart from ssgradolon1 and ssgradolat1. A full
    ''' side-1 angle is spread across those fields plus SSminlon1, SSseglon1, SSminlat1 and
    ''' SSseglat1.
    ''' </summary>
    Dim SSminlon1 As String
    Dim SSseglon1 As String
    Dim SSminlat1 As String
    Dim SSseglat1 As String

    ''' <summary>
    ''' The side-2 minute and second strings mirror the side-1 set just above.
    ''' </summary>
    Dim SSminlon2 As String
    Dim SSseglon2 As String
    Dim SSminlat2 As String
    Dim SSseglat2 As String

    Dim SSHuso1 As String
    Dim SSHemisferio As String

    ''' <summary>
    ''' LatitudPositiva and LongitudPositiva are Strings. The four Doubles after them come in
    ''' Lon/Lat pairs of P and P1 values.
    ''' </summary>
    Dim LatitudPositiva As String
    Dim LongitudPositiva As String
    Dim LonPant As Double
    Dim LonP1ant As Double
    Dim LatPant As Double
    Dim LatP1ant As Double

    ''' <summary>
    ''' NN11ant, NN21ant, NN12ant and NN22ant are four Doubles indexed by two digits each, all
    ''' starting at 0.
    ''' </summary>
    Dim NN11ant As Double
    Dim NN21ant As Double
    Dim NN12ant As Double
    Dim NN22ant As Double

    Dim Nlocal As Double 'cuarto parametro de trans helmert en proyecciones

    ''' <summary>
    ''' Z2p and ZZ2p are Doubles. textZ2p and textZZ2p are TextBoxes, and SSZ2p and SSZZ2p are their
    ''' String counterparts, so each name has three separate representations.
    ''' </summary>
    Dim Z2p As Double
    Dim ZZ2p As Double

    Dim recalcular_proyec_proyecUTM As Boolean 'para no forzar y que me detecte el datum intermedio
    ''' <summary>
    ''' comprodesorden and checkDatumArchiant are Booleans starting False. checkDatumArchiant is
    ''' named after the checkDatumArchi CheckBox.
    ''' </summary>
    Dim comprodesorden As Boolean
    Dim checkDatumArchiant As Boolean

    ''' <summary>
    ''' These two strings pair with the dialogoOri_7 and dialogoDesti_7 dialogs through their
    ''' Ori/Desti names.
    ''' </summary>
    Dim nomentratotOri As String
    Dim nomentratotDesti As String

    ''' <summary>
    ''' positotOriini is an Integer, and y3 and y4 are Doubles. All three start at 0.
    ''' </summary>
    Dim positotOriini As Integer
    Dim y3 As Double
    Dim y4 As Double

    ''' <summary>
    ''' AAboton, AAcarpeta, AAedit, AAderecha and AAizquierda are five Strings that start as Nothing
    ''' until assigned.
    ''' </summary>
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAedit As String
    Dim AAderecha As String
    Dim AAizquierda As String

End Class
