' Holds the state of a Windows Forms form. Most of it is private fields: strings, numeric counters
' and fixed-size Double and String arrays, plus two ArrayLists and one TextBox reference shared by
' every instance. Every field array is allocated when the form is constructed, before the
' constructor body runs, so each instance pays the full memory cost. The constructor only calls
' the designer's InitializeComponent. Dispose disposes the designer's component container before
' handing off to the base Form.
Imports System.Math
Imports System.Single
Imports OpenNETCF.IO.Serial
Imports System.Runtime.InteropServices
Imports Data_Convert.Modul_variables.regismatplanta
Imports Data_Convert.Modul_variables.regisestaciones
Imports Data_Convert.Modul_variables.regismediosecc


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' String fields start as Nothing, not an empty string. VB's = "" comparison treats the two as
    ''' equal, but calling a String member such as Length on an unassigned one throws.
    ''' </summary>
    Dim aviso, modeloiniant, modelofinant As String
    Dim cambio As String
    Dim numfichasc, numfichasc2 As Integer
    Dim numfichmedio As Integer
    Dim totmedioalza As Integer
    Dim pasadageneral As Integer
    ''' <summary>
    ''' VBFixedString only fixes the length used when the value is written or read with the VB file
    ''' functions (FilePut/FileGet). The string held in memory is not padded or cut to 80
    ''' characters.
    ''' </summary>
    <VBFixedString(80)> Dim direcc As String
    <VBFixedString(80)> Dim lugar As String
    ''' <summary>
    ''' Ten elements (indices 0 to 9), each handled as a 15-character field under the same file-I/O
    ''' rule.
    ''' </summary>
    <VBFixedString(15)> Dim campo(9) As String
    Dim modeloini, terminacion, lineatxt As String
    Dim termi As String 'palabra a buscar en el texto
    Dim radioiniciostr As String
    Dim pretexto As String
    ''' <summary>
    ''' Shared, so one reference is seen by every instance of this form. Nothing here assigns it, so
    ''' it stays Nothing until other code does.
    ''' </summary>
    Public Shared nompla As TextBox
    Dim posicio As Integer
    Dim ystr, xstr, zstr, pkstr As String
    Dim yendstr, xendstr, zendstr, pkendstr As String
    Dim longitudstr, azimutstr, radistr, parametrestr, azimutsalidastr As String
    Dim xcenstr, ycenstr As String
    Dim codicstr, direccionstr As String
    Dim cotastr, cotaendstr, pendentstr, pendentfinalstr, tipo As String
    Dim kvstr, flechastr, cotavtx, pkv As String
    Dim cotaend, pkend As String
    Dim distastr As String
    Dim nombreIstr, nombreDstr, tipoIstr, tipoDstr As String
    Dim tipocloto As String
    Dim pkinitramstr, cotainitramstr As String
    Dim pkfintramstr, cotafintramstr As String
    Dim pendientrastr, pendisalstr As String
    ''' <summary>
    ''' With no As clause, a class-level field is typed Object, so this holds a boxed Double and any
    ''' arithmetic on it is late bound.
    ''' </summary>
    Dim pi = 3.141592653589793
    Dim nomplantatot, nomalzadotot, nomsecciontot, nomperaltetot, nomperalte2tot As String
    Dim filtroplanta, filtroalzado, filtroseccion, filtroperalte As String
    Dim ultimadireccionEJES As String
    ''' <summary>
    ''' VB array bounds are inclusive, so this is 51 rows (0 to 50) by 3 columns (0 to 2), 153
    ''' Doubles; matsecI below has the same shape.
    ''' </summary>
    Dim matsecD(50, 2) As Double
    Dim matsecI(50, 2) As Double
    ''' <summary>
    ''' One string per row index of matsecD, 0 to 50; matsecIcode matches matsecI the same way.
    ''' </summary>
    Dim matsecDcode(50) As String
    Dim matsecIcode(50) As String
    Dim procesadoD, procesadoI As Boolean
    Dim salto598 As Boolean
    Dim cotaseccion, cotaseccionant, pkseccion, pkseccionant, pkbus As Double
    Dim ordenI, ordenD, ordenIant, ordenDant As Integer
    Dim nlistpk As Integer ' variable que guarda el número de pks que hay en la lista de pkss a procesar de planta.
    Dim numfichmediosecc As Integer ' guarda el numero de fichas necesarias procesar medios de las secciones
    Dim numfichmedioalza As Integer
    Dim cuenta As Integer ' Guarda el numero de pks que se han recorrido al buscar los extremos en el archivo a extrapolar
    Dim totpun As Integer 'guarda el numero de pks parciales que se van a desarrollar un tren dado
    ''' <summary>
    ''' 2001 rows by 4 columns. matlistpkstr below has the identical shape, so any row and column
    ''' index valid in one is valid in the other.
    ''' </summary>
    Dim matlistpk(2000, 3) As Double ' desarrollar
    Dim matlistpkstr(2000, 3) As String
    Dim regmediosecc As Modul_variables.regismediosecc
    ''' <summary>
    ''' 3001 rows by 3 columns; matsecstr below has one entry for each of those row indices.
    ''' </summary>
    Dim matsec(3000, 2) As Double
    Dim matsecstr(3000) As String
    ''' <summary>
    ''' Each of these five arrays has three elements, indices 0 to 2.
    ''' </summary>
    Dim matplanta(2) As regismatplanta
    Dim matplantaori(2) As regismatplanta
    Dim matplanta2(2) As regismatplanta
    Dim matplanta3(2) As regismatplanta
    Dim matplanta4(2) As regismatplanta
    ''' <summary>
    ''' Created with the instance before Sub New calls InitializeComponent, so both lists already
    ''' exist while designer code executes.
    ''' </summary>
    Dim alist As New ArrayList
    Dim rlist As New ArrayList

    ''' <summary>
    ''' frase0 to frase163 plus frase5a make 165 separate strings, all Nothing until assigned.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase5a As String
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
    Dim frase52 As String

    Dim frase53 As String
    Dim frase54 As String
    Dim frase55 As String
    Dim frase56 As String
    Dim frase57 As String
    Dim frase58 As String
    Dim frase59 As String
    Dim frase60 As String
    Dim frase61 As String
    Dim frase62 As String
    Dim frase63 As String
    Dim frase64 As String
    Dim frase65 As String
    Dim frase66 As String
    Dim frase67 As String
    Dim frase68 As String
    Dim frase69 As String
    Dim frase70 As String
    Dim frase71 As String
    Dim frase72 As String
    Dim frase73 As String
    Dim frase74 As String
    Dim frase75 As String
    Dim frase76 As String
    Dim frase77 As String
    Dim frase78 As String
    Dim frase79 As String
    Dim frase80 As String
    Dim frase81 As String
    Dim frase82 As String
    Dim frase83 As String
    Dim frase84 As String
    Dim frase85 As String
    Dim frase86 As String
    Dim frase87 As String
    Dim frase88 As String
    Dim frase89 As String
    Dim frase90 As String
    Dim frase91 As String
    Dim frase92 As String

    Dim frase93 As String
    Dim frase94 As String
    Dim frase95 As String
    Dim frase96 As String
    Dim frase97 As String
    Dim frase98 As String
    Dim frase99 As String
    Dim frase100 As String
    Dim frase101 As String
    Dim frase102 As String
    Dim frase103 As String
    Dim frase104 As String
    Dim frase105 As String
    Dim frase106 As String
    Dim frase107 As String
    Dim frase108 As String
    Dim frase109 As String
    Dim frase110 As String
    Dim frase111 As String
    Dim frase112 As String
    Dim frase113 As String
    Dim frase114 As String
    Dim frase115 As String
    Dim frase116 As String
    Dim frase117 As String
    Dim frase118 As String
    Dim frase119 As String
    Dim frase120 As String
    Dim frase121 As String
    Dim frase122 As String

    Dim frase123 As String
    Dim frase124 As String
    Dim frase125 As String
    Dim frase126 As String
    Dim frase127 As String
    Dim frase128 As String
    Dim frase129 As String
    Dim frase130 As String
    Dim frase131 As String
    Dim frase132 As String
    Dim frase133 As String
    Dim frase134 As String
    Dim frase135 As String
    Dim frase136 As String
    Dim frase137 As String
    Dim frase138 As String
    Dim frase139 As String
    Dim frase140 As String
    Dim frase141 As String
    Dim frase142 As String
    Dim frase143 As String
    Dim frase144 As String
    Dim frase145 As String
    Dim frase146 As String
    Dim frase147 As String
    Dim frase148 As String
    Dim frase149 As String
    Dim frase150 As String
    Dim frase151 As String
    Dim frase152 As String
    Dim frase153 As String
    Dim frase154 As String
    Dim frase155 As String
    Dim frase156 As String
    Dim frase157 As String
    Dim frase158 As String
    Dim frase159 As String
    Dim frase160 As String
    Dim frase161 As String
    Dim frase162 As String
    Dim frase163 As String

    ''' <summary>
    ''' 25001 rows by 11 columns is 275,011 Doubles, about 2.2 MB allocated with every instance of
    ''' the form.
    ''' </summary>
    Dim matanal(25000, 10) As Double

    Dim arcoinsertado As Boolean
    Dim imposibleinicializar As Boolean
    Dim mismonombre As Boolean

    Dim tipoproyectadas As String
    Dim PaisSelec As String
    Dim DatumSelec As String
    Dim ProyecSelec As String
    ''' <summary>
    ''' Two parallel groups of seven Doubles, dX1 to S1 and dX2 to S2, with matching name patterns;
    ''' all start at 0.
    ''' </summary>
    Dim dX1 As Double
    Dim dY1 As Double
    Dim dZ1 As Double
    Dim rX1 As Double
    Dim rY1 As Double
    Dim rZ1 As Double
    Dim S1 As Double
    Dim dX2 As Double
    Dim dY2 As Double
    Dim dZ2 As Double
    Dim rX2 As Double
    Dim rY2 As Double
    Dim rZ2 As Double
    Dim S2 As Double
    Dim latcentragrad As Double
    Dim latcentramin As Double
    Dim latcentraseg As Double
    Dim loncentragrad As Double
    Dim loncentramin As Double
    Dim loncentraseg As Double
    Dim falsonorte As Double
    Dim falsoeste As Double
    Dim factorescala As Double
    Dim paralelo1grad As Double
    Dim paralelo1min As Double
    Dim paralelo1seg As Double
    Dim paralelo2grad As Double
    Dim paralelo2min As Double
    Dim paralelo2seg As Double
    Dim LongitudPositiva As String
    Dim LatitudPositiva As String
    Dim metodo As String

    Dim facElipALocal As Double
    Dim facElipAGlobal As Double
    Dim facElipBLocal As Double
    Dim facElipBGlobal As Double
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAedit As String
    Dim AAver As String
    Dim AAgrafic As String
    Dim AAgraficplan As String
    Dim AAgraficalza As String
    Dim AAgraficsec As String
    Dim optimiarc As Integer
    ''' <summary>
    ''' The initializer repeats the Boolean default, so pausar starts False either way.
    ''' </summary>
    Dim pausar As Boolean = False

    Dim optimiclo As Integer

    ''' <summary>
    ''' Field initializers such as alist, rlist and pausar have already run by the time
    ''' InitializeComponent is called here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; during finalization, managed
        ' components must not be touched. components stays Nothing when the designer created none,
        ' hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called in both cases so the base Form still releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
