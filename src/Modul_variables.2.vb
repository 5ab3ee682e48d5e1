Imports hasp_net_windows
Imports System.Text
Imports System.Drawing.Drawing2D

''' <summary>
''' Members of a Module are shared by the whole program and reachable without qualification. Any
''' form can read or change them, so each holds whatever the last writer left.
''' </summary>
Partial Module Modul_variables

    'VARIABLES PARA LA PROTECCION
    Public vendorCode As String = "YOUR_HASP_VENDOR_CODE"
    Public scope As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><haspscope/>"
    ''' <summary>
    ''' This asks, for each key, for its id and type and the id of every feature on it, under a
    ''' hasp_info root element.
    ''' </summary>
    Public formatLL As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?><haspformat root=""hasp_info"">" _
          & "    <hasp>" _
            & "        <attribute name=""id"" />" _
            & "        <attribute name=""type"" />" _
            & "        <feature>" _
             & "            <attribute name=""id"" />" _
            & "        </feature>" _
    & "    </hasp>" _
    & "</haspformat>"


    Public formatover As Integer = 1

    Public finalizar As Boolean
    Public xbueno, ybueno, azbueno As Boolean
    ''' <summary>
    ''' The As clause covers every name in the list, so all of these are Strings. They are Nothing
    ''' until assigned.
    ''' </summary>
    Public nompla, vcadena1, vcadena2, vcadena3, vcadena4, vcadena5, vcadena6, direccionbase, palabra, texto1, solonom, solopath, camino, nomantmenu, trazoant, trazopos, respuesta, valtipo, valtipopos, idioma As String
    Public vcadena00, vcadena11, vcadena22, vcadena33, vcadena44, vcadena55, vcadena66, vcadena77, vcadena88, vcadena99, vcadena1010, vcadena1111 As String
    Public vcadena111, vcadena222, vcadena333, vcadena444, vcadena555, vcadena666, vcadena777, vcadena888 As String
    Public ventero1, ventero2, ventero3 As Integer
    ''' <summary>
    ''' All of these are Doubles and start at 0. pi is included: it holds 0 until some code assigns
    ''' it.
    ''' </summary>
    Public pi, xp, yp, azm, dista, longitraz, pktraz, pkpostraz, aztraz, azpostraz, xtraz, ytraz, xpostraz, ypostraz, radiotraz, paramtraz, xsal, ysal, azsal, radioanttraz, radiopostraz, parampostraz, paramanttraz As Double
    ''' <summary>
    ''' All of these are Integers and start at 0.
    ''' </summary>
    Public posi, lineaeje, sumat1, sino, destroza, repetircal, contaalza, contaplan, contasecc, tiporep, totmedioanalisis, zoom, complementx, complementy As Integer
    Public alinin1, alinin2, alinin3, alinin4, xac, yac, z, pkc, azo, pkff, pko, pkbuscado, q, t, an, d, ll, n, m, ass As Double
    Public xo, yo, pki As Double
    ''' <summary>
    ''' This has 7 slots, indices 0 to 6.
    ''' </summary>
    Public campocal(6) As Double
    ''' <summary>
    ''' Each array has 401 slots, indices 0 to 400. An index of 401 or more throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public pk(400), pkf(400), x(400), y(400), az(400), r(400), acl(400), l(400) As Double
    ''' <summary>
    ''' These have 401 slots, matching the arrays above, and each entry is Nothing until assigned.
    ''' </summary>
    Public tp(400), tipalin(400) As String
    ''' <summary>
    ''' Each has 41 slots, indices 0 to 40.
    ''' </summary>
    Public matnomalza(40), matnomplan(40), matnomsecc(40) As String
    ''' <summary>
    ''' The form is created once, when the module is first used. Every caller that refers to
    ''' convereje works on this same instance.
    ''' </summary>
    Public convereje As New formconvereje
    ''' <summary>
    ''' This is one shared instance as well, used by every caller of repregraf.
    ''' </summary>
    Public repregraf As New formrepregraf
    ''' <summary>
    ''' This has 2001 slots, indices 0 to 2000.
    ''' </summary>
    Public listadistnega(2000) As Double
    ''' <summary>
    ''' This has two slots, indices 0 and 1.
    ''' </summary>
    Public matcadena(1) As String
    ''' <summary>
    ''' This has 16 slots, indices 0 to 15.
    ''' </summary>
    Public tipodatosal(15) As String
    ''' <summary>
    ''' Each matrix is 2 by 4, with indices 0 to 1 and 0 to 3. With ReDim Preserve only the last
    ''' bound can change; changing the first raises an error.
    ''' </summary>
    Public matORI(1, 3), matDESTI(1, 3), matORIini(1, 3), matDESTIini(1, 3) As Double
    ''' <summary>
    ''' This is 2 by 8, and the same ReDim Preserve rule applies to it.
    ''' </summary>
    Public matloccalresi(1, 7) As Double 'matriz de las cotas y distancias acumuladas desde el origem hasta el destino mediante convereje
    Public matORIss(1), matDESTIss(1), matORIssini(1), matDESTIssini(1) As String
    Public matUtiles(1) As Boolean 'para saber si queremos o no el tipo de datos escogido en el convereje
    Public valregistro, valpkini, valxori, valyori, valazori, valxcal, valycal, valazcal As Double

    Public matstring(1) As String  'esta matriz almacena cadenas que hay que buscar dentro de un archivo texto para definir variables que no compiten con las escritas en al declaración del programa

    Public valxini, valyini, valazini, vallonini, valradioini, valparamini As Double
    Public valpkpos, valxpos, valypos, valazpos, vallonpos, valradiopos, valparampos As Double
    Public valpk1, valcota1, vallongi1, valkv1, valpendientra1, valpendisal1, valpkinitram1, valpkfintram1 As Double
    Public valpk2, valcota2, vallongi2, valkv2, valpendientra2, valpendisal2, valpkinitram2, valpkfintram2 As Double
    Public nom1, nom2, valx1, valx2, valy1, valy2, valz1, valz2, codic1, codic2 As String
    Public termin, nomseccion2tot, nomalzado2tot, nomplanta2tot, modelofin, nomjobtot, nomjobtot4, direccionplantillas, ssrespuesta, nompuntostot, modelopun, modelocarto, nomcartotot As String

    ''' <summary>
    ''' This is declared 2 by 39, and under ReDim Preserve only the 39-column bound can change.
    ''' </summary>
    Public mattabla(1, 38) As String
    Public colorfons As Color = Color.SteelBlue
    Public totmattabla As Integer
    Public totmattablaelipsoides As Integer
    Public posi2, pintatipolinea, accion As Integer
    Public respuestamsg As Integer

    '------------ archivo Carg_X_pfic7 -----------------
    'Definición del tipo de estructura (PtoPerfil) a utilizar para leer el archivo_pfic "Nombre.pfi"
    'Se deben copiar las mismas líneas al archivo de declaraciones del módulo de lectura

    Structure PtoPerfil
        ''' <summary>
        ''' Only this field is a Double. The Single fields below keep about 7 significant digits.
        ''' Above 65 536 a Single steps by 1/128, so a distance of 100 000.004 is stored as 100
        ''' 000.0 or 100 000.0078.
        ''' </summary>
        Dim PkDiseño As Double              ' abscisa del Punto * *
        Dim DistEjeHz As Single          ' Distancia acumulada en el eje del PC *
        Dim ElevacionDiseño As Single    ' Cota del Punto
        Dim PkIncremento As Single       ' PK de incremento en las subrasantes *
        Dim DisEjeIncremento As Single   ' Distancia acumalda eje HZ de incremento *
        Dim ElevacionIncremento As Single ' Elevacion de incremento de subrasantes *
        Dim DistEje As Single             ' distancia acumulada tomando el incremento de distancias
        Dim Cota As Single                ' Cota tomando el efecto del incremento de subrasantes en el despl. Vertical
        Dim Codigo As String              ' Código del punto
    End Structure

    ''' <summary>
    ''' A Graphics object draws only onto the surface it was made for. Assigning a new Bitmap to bmp
    ''' does not redirect g.
    ''' </summary>
    Public g, g2, gmom, gmom2 As Graphics
    Public bmp, bmp2 As Bitmap
    Public dist1trans, dist2trans, cota1trans, cota2trans, xextremo1, xextremo2, yextremo1, yextremo2, radio, xxxx2, yyyy2 As Double

    'VARIABLES PARA EL DIBUJO DE LINEAS DE ELEMENTOS
    Public pintacolor As System.Drawing.Color

    'VARIABLES PARA OBTENER LAS COORDENADAS DE LAS ESQUINAS DEL TRAMADO
    Public cxx1, cyy1, cxx2, cyy2, cxx3, cyy3, cxx4, cyy4 As Double
    Public coordenadax, coordenaday, cxxmin, cxxmax, cyymin, cyymax As Double

    'Para comprobar el texto de la pro creado
    Public texto_pro, tipoinistr, tipofinstr As String
    Public doblesalida As Boolean
    Public coorXant, coorYant As Double

    'BOOLEANAS PARA EL DIBUJO DE LOS ELEMENTOS EN LA CORRESPONDIENTE FUNCIÓN
    Public llamarepregrafsec, llamaconvereje, llamaconverpunt, activagrids, activagridp, autogridp, autogrids, llamarepregrafplan As Boolean
    Public llamarepregrafalza, llamarepregrafpunt, llamarepregrafcarto, dibupkp, dibupkp2, dibupkp3, activagrida, autogrida As Boolean
    Public calculadografpla, recortecoordenadas, calculadografalza, calculadografpunt As Boolean

    ''' <summary>
    ''' All of these are Singles, about 7 significant digits.
    ''' </summary>
    Public gridxyp, numfijolineasp, gridxys, numfijolineass, gridxa, gridya, numfijolineasxa, numfijolineasya As Single
    Public angini, angfin, anggiro, angconvert As Single
    Public cadenatext, fuentep, fuentep2, fuentep3 As String
    Public tamtextop, tamtextop2, tamtextop3, iterando As Integer

    'VARIABLES GLOBALES PARA LOS CONVIERTEDXF
    Public distamaestras, distanormales, totmedioplandxf, totmedioalzadxf, totmediopundxf As Integer
    Public pmom, pmomCarto As System.Drawing.Pen

    'VARIABLES PARA MOSTRAR VERSIONES
    Public tipomenu, tipomenuA As Integer
    Public versionmenu, fechamenu, NDmenu, FDmenu As String
    Public colorfase0, colorfase1, colorfase2 As System.Drawing.Color

    'VARIABLE PARA PODER ROTAR PUNTOS EN EL GIRO DE LA VISTA PREVIA DE CARTOGRAFÍA
    Public aplicaorigen As Boolean ' para tener una variable que controle cuándo se pide el punto de origen y cuándo no
    Public angcir, xcir, ycir, xcen, ycen As Double

    'VARIABLES PARA PODER GENERAR LAS TABLAS DE COORDENADAS EN EL DXF DE SECCIONES O ALZADOS CON REPREGRAF
    Public plantacheck, alzadocheck, seccioncheck As Boolean

    'VARIABLE PARA PODER ALMACENAR EL NOMBRE DE EJE CUANDO ACEPTAMOS CAMBIOS
    Public nomEjeUnictot As String

    '--------------------------------- REGISTROS -----------------------------------------

    Structure regisplantaAvRe  'eso define el tipo de variable del nuevo registro
        ''' <summary>
        ''' Each record holds 14 Doubles, two 4-byte Integers and the 20 characters of plARaccion.
        ''' Changing an Integer to Short or Long moves every later field, and files already written
        ''' no longer line up.
        ''' </summary>
        Dim plARregistro As Integer
        ''' <summary>
        ''' VBFixedString sets the width this field takes in a record. When written, shorter text is
        ''' padded with spaces and longer text is cut to 20 characters. Values read back therefore
        ''' carry trailing spaces and need Trim before comparing.
        ''' </summary>
        <VBFixedString(20)> Dim plARaccion As String
        Dim plARpk As Double
        Dim plARxx As Double
        Dim plARyy As Double
        Dim plARradio As Double
        Dim plARparam As Double
        Dim plARaz As Double
        Dim plARlongi As Double
        Dim plARtipo As Integer
        Dim plARpkpos As Double
        Dim plARxxpos As Double
        Dim plARyypos As Double
        Dim plARradiopos As Double
        Dim plARparampos As Double
        Dim plARazpos As Double
        Dim plARlongipos As Double
        Dim plARtipopos As Integer
    End Structure

    ''' <summary>
    ''' Each record holds 16 Doubles, one 4-byte Integer and the 20 characters of alARaccion. Field
    ''' order and types fix where each value sits in the file.
    ''' </summary>
    Structure regisalzadoAvRe  'eso define el tipo de variable del nuevo registro
        Dim alARregistro As Integer
        <VBFixedString(20)> Dim alARaccion As String
        Dim alARpk As Double
        Dim alARcota As Double
        Dim alARkv As Double
        Dim alARlongi As Double
        Dim alARpenentra As Double
        Dim alARpensale As Double
        Dim alARpkinitram As Double
        Dim alARpkfintram As Double
        Dim alARpkpos As Double
        Dim alARcotapos As Double
        Dim alARkvpos As Double
        Dim alARlongipos As Double
        Dim alARpenentrapos As Double
        Dim alARpensalepos As Double
        Dim alARpkinitrampos As Double
        Dim alARpkfintrampos As Double
    End Structure

    ''' <summary>
    ''' Every field is fixed-width text, 945 characters per record. Values such as cgFacEscala are
    ''' held as text and have to be parsed after reading. Widening any field changes that total and
    ''' misaligns files already written.
    ''' </summary>
    Structure regisCalGeo
        <VBFixedString(41)> Dim cgPais As String
        <VBFixedString(25)> Dim cgLocalizacion As String
        <VBFixedString(25)> Dim cgProyeccion As String
        ''' <summary>
        ''' This has the same 30-character width as ecgElipsoide, so a name moved between the two
        ''' records is not cut.
        ''' </summary>
        <VBFixedString(30)> Dim cgElipsoide As String
        <VBFixedString(35)> Dim cgZona As String
        <VBFixedString(25)> Dim cgLatCentral As String

        <VBFixedString(25)> Dim cgHemisferio As String
        <VBFixedString(25)> Dim cgLonCentral As String
        <VBFixedString(25)> Dim cgLongitud As String
        <VBFixedString(25)> Dim cgFalsoNorte As String
        <VBFixedString(25)> Dim cgFalsoEste As String
        <VBFixedString(25)> Dim cgFacEscala As String
        <VBFixedString(25)> Dim cgLatPositiva As String
        <VBFixedString(25)> Dim cgLonPositiva As String
        <VBFixedString(25)> Dim cgDirecAcimut As String
        <VBFixedString(25)> Dim cgParalelo1 As String
        <VBFixedString(25)> Dim cgParalelo2 As String
        <VBFixedString(35)> Dim cgDDatum As String
        <VBFixedString(25)> Dim cgMetodo As String
        <VBFixedString(25)> Dim cgXdeWGS84 As String
        <VBFixedString(25)> Dim cgYdeWGS84 As String
        <VBFixedString(25)> Dim cgZdeWGS84 As String
        <VBFixedString(25)> Dim cgRotXdeWGS84 As String
        <VBFixedString(25)> Dim cgRotYdeWGS84 As String
        <VBFixedString(25)> Dim cgRotZdeWGS84 As String
        <VBFixedString(25)> Dim cgSdeWGS84 As String
        <VBFixedString(25)> Dim cgXaWGS84 As String
        <VBFixedString(25)> Dim cgYaWGS84 As String
        <VBFixedString(25)> Dim cgZaWGS84 As String
        <VBFixedString(25)> Dim cgRotXaWGS84 As String
        <VBFixedString(25)> Dim cgRotYaWGS84 As String
        <VBFixedString(25)> Dim cgRotZaWGS84 As String
        <VBFixedString(25)> Dim cgSaWGS84 As String
        <VBFixedString(25)> Dim cgGeoide1 As String
        <VBFixedString(25)> Dim cgGeoide2 As String
        <VBFixedString(25)> Dim cgGeoide3 As String
        <VBFixedString(2)> Dim cgUTM As String
        <VBFixedString(2)> Dim cgHUSO As String
    End Structure

    ''' <summary>
    ''' Each record is 70 characters: 30 for the name and 20 each for ecgA and ecgB, which are held
    ''' as text.
    ''' </summary>
    Structure regisElipsoide
        <VBFixedString(30)> Dim ecgElipsoide As String
        <VBFixedString(20)> Dim ecgA As String
        <VBFixedString(20)> Dim ecgB As String
    End Structure

    Structure regisconfig
        Dim ccheck1 As Boolean
        Dim ci1, ci2, ci3, ci4, ci5, ci6, ci7 As Integer
        <VBFixedString(100)> Dim cs1, cs2 As String
        <VBFixedString(250)> Dim cs3 As String
        Dim cd1, cd2, cd3, cd4 As Double
        Dim ccol1, ccol2 As System.Drawing.Color
    End Structure

    Structure regisfondo
        Dim factivado As Boolean
        <VBFixedString(20)> Dim ftipo As String 'para diferenciar entre punto y recta
        Dim fx1 As Double
        Dim fy1 As Double
        Dim fz1 As Double
        Dim fx2 As Double
        Dim fy2 As Double
        Dim fz2 As Double
        Dim fxcorte As Double
        Dim fycorte As Double
        Dim fgrosor As Double
        Dim frotacion As Double
        ''' <summary>
        ''' Text and layer names over 30 characters are cut when the record is written.
        ''' </summary>
        <VBFixedString(30)> Dim ftexto As String
        Dim fnumcolor As Integer
        <VBFixedString(30)> Dim fcapa As String
        <VBFixedString(20)> Dim ftipoori As String 'para diferenciar si es plano o cota 0
    End Structure

    Structure regisfondoalza
        Dim secx1 As Double
        Dim secy1 As Double
        Dim secz1 As Double
        Dim secx2 As Double
        Dim secy2 As Double
        Dim secz2 As Double
    End Structure

    Structure regiscomparaitera
        Dim compk As Double
        Dim comtipo As Integer
        Dim comNpuntos As Integer
        Dim comitera0 As Double
        Dim comitera1 As Double
        Dim comitera2 As Double
        Dim comitera3 As Double
        Dim comitera4 As Double
        Dim comitera5 As Double
        Dim comitera6 As Double
        Dim comitera7 As Double
        Dim comitera8 As Double
        Dim comitera9 As Double
        Dim comEC0 As Double
        Dim comEC1 As Double
        Dim comEC2 As Double
        Dim comEC3 As Double
        Dim comEC4 As Double
        Dim comEC5 As Double
        Dim comEC6 As Double
        Dim comEC7 As Double
        Dim comEC8 As Double
        Dim comEC9 As Double
    End Structure

    Structure regissecmentado 'estructura que recoge los puntos de las secciones secmentadas
        Dim secpk, secx1, secy1, secz1, secx2, secy2, secz2 As Double
        Dim sectipo, secnumelement As Integer
    End Structure

    ''' <summary>
    ''' Written with FilePut, each record is 7 Doubles of 8 bytes plus one 4-byte Integer, 60 bytes
    ''' in all. Reading with a different record length takes every record after the first from the
    ''' wrong offset.
    ''' </summary>
    Structure regisplanta  'eso define el tipo de variable del nuevo registro
        Dim plpk As Double
        Dim plxx As Double
        Dim plyy As Double
        Dim plradio As Double
        Dim plparam As Double
        Dim plaz As Double
        Dim pllongi As Double
        Dim pltipo As Integer
    End Structure

    Structure ACU_Estacion
        Dim BaseEst As String
        Dim AlturaInst As Single
        Dim FactorEscala As Single
        Dim Referencia As String
        Dim Acimutteclado As Single
        Dim HZAngCD As Single
        Dim HZAngCI As Single
        Dim Altmira As Single
        Dim KPrisma As Single
        Dim OffsetPrisma As Single
        Dim NObs As Integer
    End Structure

    Structure ACU_Pto
        Dim TipoObservacion As String
        Dim BasePto As String
        Dim Referencia As String
        Dim DG As Double
        Dim AngV As Single
        Dim AngHZ As Single
        Dim Codigo As String
        Dim ErrorDist As Single
        Dim ErrorV As Single
        Dim ErrorHZ As Single
        Dim NObs As Integer
        Dim ObsIni As Boolean
        Dim AltMira As Single
        Dim PTotal As Integer
        Dim DR As Double 'distaancia reducida
    End Structure

    Structure ACU_Pto_CDCI
        Dim Estacion As String
        Dim Npunto As String
        Dim Codigo As String

        Dim i As Double
        Dim m As Double
        Dim cara As Integer
        Dim AHraw As Double
        Dim AVraw As Double
        Dim DIraw As Double
        Dim kprisma As Double
        Dim Temperatura As Double
        Dim presion As Double
        Dim ppm As Double
        Dim CorDist As Double
        Dim DI As Double
        Dim Konstante As Double
        Dim CorRef As Double
        Dim CorCurv As Double

        Dim AV As Double
        Dim DesviacionH As Double
        Dim DesviacionV As Double
        Dim DesviacionD As Double
        Dim fueraToleraH As Boolean
        Dim fueraToleraV As Boolean
        Dim fueraToleraD As Boolean


        'valores geodeticos mas para utilizar con la doble estacion
        Dim DRhorizonte As Double
        Dim DRnivelmar As Double
        Dim DRcuerdaarco As Double
        Dim DRdistelipsoidal As Double

        Dim ElipsoFacEscala As Double
    End Structure


    Structure PtoCodigo
        Dim PCodigo As String
        Dim PCapa As String
        Dim PNombre As String
        Dim PIndi As String
    End Structure

    Structure regismediomediana
        <VBFixedString(20)> Dim Mnom As String
        <VBFixedString(20)> Dim Mtipo As String
        <VBFixedString(10)> Dim Mprofundidad As String
        <VBFixedString(10)> Dim Mdisteje As String
        <VBFixedString(10)> Dim Minclina As String
        <VBFixedString(10)> Dim Mposicun As String
    End Structure

    Structure regismediocuneta
        Dim CHH As Single
        Dim CVV As Single
    End Structure

    Structure regismediotalud
        Dim THH As Single
        Dim TVV As Single
    End Structure

    Structure regismedioperal
        Dim pepk As Double
        Dim pepeiz As Double
        Dim pepede As Double
    End Structure

    Structure regismedioalza
        Dim apk As Double
        Dim acota As Double
        Dim akv As Double
        Dim alongi As Double
        Dim apenentra As Double
        Dim apensale As Double
        Dim apkinitram As Double
        Dim apkfintram As Double
        Dim acotainitram As Double
        Dim acotafintram As Double
        ''' <summary>
        ''' Each column holds 12 characters of text. Anything longer is cut when written.
        ''' </summary>
        <VBFixedString(12)> Dim columna1 As String
        <VBFixedString(12)> Dim columna2 As String
        <VBFixedString(12)> Dim columna3 As String
        <VBFixedString(12)> Dim columna4 As String
        <VBFixedString(12)> Dim columna5 As String
        <VBFixedString(12)> Dim columna6 As String
        <VBFixedString(12)> Dim columna7 As String
    End Structure

    Structure regismediosecc
        Dim sepk As Double
        Dim secota As Double
        Dim senumpun As Double
        Dim sedista As Double
        <VBFixedString(20)> Dim secodig As String
        Dim setalud As Single
    End Structure

    Structure regismediosecctunel
        Dim setupk As Double
        Dim setucota As Double
        Dim setunumpun As Double
        Dim setudista As Double
        <VBFixedString(20)> Dim setuplantilla As String
        <VBFixedString(10)> Dim setutipo As String
        Dim setuangulo As Single
        Dim setupendiente As Single
        Dim seturadio As Double
        <VBFixedString(2)> Dim setucomplement As String 'para saber en qué lado está el complemento
        <VBFixedString(250)> Dim setucapas As String 'para definir las capas que tienen una misma palabra
        Dim setucam2 As Integer 'para guardar dato si se ha cambiado cota2
    End Structure

    Structure regismediopuntos
        ''' <summary>
        ''' When written to a record file, point names longer than 15 characters and codes longer
        ''' than 20 are cut.
        ''' </summary>
        <VBFixedString(15)> Dim nnpunto As String
        Dim ncoorx As Double
        Dim ncoory As Double
        Dim ncoorz As Double
        <VBFixedString(20)> Dim ncodic As String
    End Structure

    Structure regismediocodigo
        <VBFixedString(8)> Dim tcodigo As String
        <VBFixedString(25)> Dim tcapa As String
        <VBFixedString(3)> Dim ttiplinea As String
        <VBFixedString(3)> Dim tcolor As String
        <VBFixedString(10)> Dim tbloc As String
    End Structure

    ''' <summary>
    ''' Each record is 8 Doubles and one Integer, 68 bytes. Here the Integer is not the last field,
    ''' so a change to its type also moves pdesconocido.
    ''' </summary>
    Structure regismedioplanta
        Dim ppk As Double
        Dim pxx As Double
        Dim pyy As Double
        Dim pradio As Double
        Dim pparam As Double
        Dim paz As Double
        Dim plongi As Double
        Dim ptipo As Integer
        Dim pdesconocido As Double
    End Structure

    Structure regismedioregre
        Dim rpk As Double
        Dim rxx As Double
        Dim ryy As Double
        Dim rac As Double
        Dim rac2 As Double
        Dim rdifa As Double
        Dim rdifa1 As Double
        Dim rdifa2 As Double
        Dim rdifa3 As Double
        Dim rdifa4 As Double
        Dim rradio As Double
        Dim rdifrad As Double
        Dim rsuarad1 As Double
        Dim rsuarad2 As Double
        Dim rsuarad3 As Double
        Dim rsuarad4 As Double
        Dim rlongi As Double
        Dim rparam As Double
        Dim rradi As Double
        <VBFixedString(2)> Dim rnivel As String
        <VBFixedString(6)> Dim rtipo As String
        Dim rlongi1 As Double
        Dim rparam1 As Double
        Dim rradi1 As Double
        <VBFixedString(2)> Dim rnivel1 As String
        <VBFixedString(6)> Dim rtipo1 As String
    End Structure

    Structure regismedioregreori
        Dim punN As Integer 'TOTAL NUMERO DE PUNTOS DE REGRESION
        Dim punpk As Double
        Dim punX As Double
        Dim punY As Double
        Dim punxcorte As Double
        Dim punYcorte As Double
        Dim punDistaP As Double
        Dim punErrorC As Double
        Dim punVarianza As Double
        Dim punDesviacion As Double
        Dim punradio As Double
        Dim punparam As Double
        Dim punAZcorte As Double
        <VBFixedString(6)> Dim puntipo As String
        ''' <summary>
        ''' Five characters are enough for the codes named here. Values read back are space-padded,
        ''' so compare them after Trim.
        ''' </summary>
        <VBFixedString(5)> Dim puntipotramo As String 'PUEDE SER ALINEAMIENTO=AJ 'GIRO A LA IZQUIERDA=izq 'GIRO A LA DERECHA=der
    End Structure

    Structure regismatplanta
        Dim pmanali As Integer 'NUMERO DE ALINEAMIENTO
        Dim pmpk As Double
        Dim pmxx As Double
        Dim pmyy As Double
        Dim pmradio As Double
        Dim pmparam As Double
        Dim pmaz As Double
        Dim pmlongi As Double
        Dim pmtipo As Integer 'recta=0, clotoide de entrada=1, clotoide de salida=2, curva circular=3
        Dim pmxxV As Double 'coordenada/s del punto de V
        Dim pmyyV As Double 'coordenada/s del punto de V
        Dim pmXo As Double
        Dim pmTT As Double 'tangente de la curva
        Dim pmTT1 As Double 'tangente de la clotoide
        Dim pmTT2 As Double 'tangente de la clotoide
        Dim pmTaucen As Double
        Dim pmXcentro As Double
        Dim pmYcentro As Double
        ''' <summary>
        ''' The type text is limited to 12 characters in the record.
        ''' </summary>
        <VBFixedString(12)> Dim pmsstipo As String ' tipo de sstram
        Dim pmradio3vari As Integer 'CONTABILIZARNOS NOS DICE CUANDO HAY 3 PARÁMETROS (EN RADIOS S-C-S)
        Dim pminicio As Integer
        Dim pmfinal As Integer
        Dim pmlongiori As Double
        Dim pmradioori As Double
        Dim pmparamori As Double
        Dim pminiclox As Double
        Dim pminicloy As Double
        Dim pminicloaz As Double
        Dim pmiterable As Boolean
    End Structure

    Structure regismatplanta_proyec
        Dim protipo As Integer
        Dim propk As Double
        Dim proX As Double
        Dim proY As Double
        Dim proZ As Double
        Dim proAz As Double
        Dim prolongitud As Double
        Dim proradio As Double
        Dim proparam As Double
        Dim proX2 As Double 'para coger en círculos la X del centro
        Dim proY2 As Double 'para coger en círculos la Y del centro
        Dim proxcentro As Double
        Dim proycentro As Double
        Dim proM As Double 'coordenada M
        Dim proN As Double 'coordenada N
        Dim proAzperpen1 As Double
        Dim proAzperpen2 As Double
    End Structure

    Structure regismatPunto_proyec
        Dim punproX As Double
        Dim punproY As Double
        Dim punproZ As Double
        Dim punprodista As Double
        Dim punpropk As Double
        Dim punproXpro As Double
        Dim punproYpro As Double
        Dim punproZpro As Double
        Dim punproNtraz As Integer
        Dim punproAcimut As Double
        Dim punproRadio As Double
        Dim punproParam As Double
        Dim punproTipo As Integer
        Dim punproPKinitramplan As Double
        Dim punproPKfintramplan As Double
        ''' <summary>
        ''' This holds 10 characters, fewer than the 15 of nnpunto. A longer point name copied here
        ''' is shortened when written.
        ''' </summary>
        <VBFixedString(10)> Dim punproNP As String
        <VBFixedString(20)> Dim punprocodigo As String
    End Structure

    Structure regismatXY
        Dim mpunN As Integer 'TOTAL NUMERO DE PUNTOS DE REGRESION
        Dim mpunpk As Double
        Dim mpunX As Double
        Dim mpunY As Double
        Dim mpunxcorte As Double
        Dim mpunYcorte As Double
        Dim mpunDistaP As Double
        Dim mpunErrorC As Double
        Dim mpunVarianza As Double
        Dim mpunDesviacion As Double
        Dim mpunradio As Double
        Dim mpunparam As Double
        Dim mpunAZcorte As Double
        <VBFixedString(6)> Dim mpuntipo As String
        ''' <summary>
        ''' Values read back are padded with spaces to 5 characters.
        ''' </summary>
        <VBFixedString(5)> Dim mpuntipotramo As String 'PUEDE SER alineamiento'=M 'GIRO A LA IZQUIERDA'=izq 'GIRO A LA DERECHA'=der
    End Structure

    Structure regismatNXYZC
        Dim mpunN As Integer 'TOTAL NUMERO DE PUNTOS DE REGRESION
        Dim mpunpk As Double
        Dim mpunX As Double
        Dim mpunY As Double
        Dim mpunZ As Double
        Dim mpunAz As Double
        Dim mpunx1pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpuny1pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpunz1pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpunx2pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpuny2pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpunz2pen As Double 'apara tener un segundo punto sobre la pendiente de la tangente
        Dim mpunXdespla As Double
        Dim mpunYdespla As Double
        Dim mpunZdespla As Double
        Dim mpunlocalizacion As Integer 'si está a la derecha o a la izquierda de la 
        <VBFixedString(20)> Dim mpuncodigo As String
        <VBFixedString(3)> Dim mpuntipo As String
        Dim mpunlongitud As Double
        Dim mpunradio As Double
        Dim mpunparam As Double
    End Structure

    Structure regismatalza
        Dim mapk As Double
        Dim macota As Double
        Dim makv As Double
        Dim malongi As Double
        Dim mapenentra As Double
        Dim mapensale As Double
        Dim mapkinitram As Double
        Dim mapkfintram As Double
    End Structure

    Structure regismatregre
        Dim mrpk As Double
        Dim mrxx As Double
        Dim mryy As Double
        Dim mrac As Double
        Dim mrac2 As Double
        Dim mrdifa As Double
        Dim mrdifa1 As Double
        Dim mrdifa2 As Double
        Dim mrdifa3 As Double
        Dim mrdifa4 As Double
        Dim mrradio As Double
        Dim mrdifrad As Double
        Dim mrsuarad1 As Double
        Dim mrsuarad2 As Double
        Dim mrsuarad3 As Double
        Dim mrsuarad4 As Double
        Dim mrlongi As Double
        Dim mrparam As Double
        Dim mrradi As Double
        Dim mracimut As Double
        Dim mrregisoriant As Integer
        <VBFixedString(2)> Dim mrnivel As String
        <VBFixedString(6)> Dim mrtipo As String
        Dim mrlongi1 As Double
        Dim mrparam1 As Double
        Dim mrradi1 As Double
        <VBFixedString(2)> Dim mrnivel1 As String
        <VBFixedString(6)> Dim mrtipo1 As String
    End Structure

    ''' <summary>
    ''' This is declared 2 by 4, and under ReDim Preserve only the second bound can change.
    ''' </summary>
    Public mattablaelipsoides(1, 3) As String
    Public totmattablaelipsoidesori As Integer
End Module
