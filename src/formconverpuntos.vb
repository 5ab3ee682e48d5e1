' Holds the state and controls of a Windows Forms window: integer counters, path and text strings,
' two large two-dimensional arrays, two sets of seven numeric parameters, projection and zone
' values, and the designer controls. The constructor must run InitializeComponent before any
' control field is touched, because the WithEvents fields hold Nothing until it assigns them.
' Dispose releases the components container only when disposing is True and the container exists,
' then always passes the call to the base form.
Imports System.Runtime.InteropServices
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Integer fields start at 0 and String fields start as Nothing until some code assigns them;
    ''' none of these are set by the constructor.
    ''' </summary>
    Dim numfichasc As Integer 'numero de ficheros asc a convertir
    Dim numfichmedio As Integer 'numero de ficheros asc a medio convertir
    Dim numfichdc As Integer 'numero de ficheros dc a convertir
    Dim dimensio As Integer 'dimensiones del fichero
    Dim numfichdxf As Integer 'numero de fichero para el dxf
    Dim numfichdxfbase As Integer 'numero inicia de fichero para el dxf
    Dim totmedio As Integer
    Dim numfichdini As Integer 'numero de ficheros dini a convertir
    Dim numfichcod As Integer
    Dim terminacion As String
    Dim termi As String
    Dim cap As String
    Dim texto As String
    Dim s As String
    Dim xx1e As Double
    Dim yy1e As Double
    Dim zz1e As Double
    Dim xx1 As Double
    Dim yy1 As Double
    Dim zz1 As Double
    ''' <summary>
    ''' escala is a Single, so it keeps about seven significant digits, fewer than the Double fields
    ''' around it; a value copied between them can lose precision.
    ''' </summary>
    Dim escala As Single
    ''' <summary>
    ''' VB array bounds are inclusive, so this is 102001 rows by 2 String columns, indices 0 to
    ''' 102000 and 0 to 1.
    ''' </summary>
    Dim matnomcod(102000, 1) As String
    ''' <summary>
    ''' 102001 rows by 3 Double columns; it has the same row upper bound as matnomcod, so one row
    ''' index fits both arrays.
    ''' </summary>
    Dim matvalxyz(102000, 2) As Double
    Dim xx1p As String
    Dim yy1p As String
    Dim zz1p As String
    Dim incli As Integer
    Dim fich As Integer
    Dim linea As String
    Dim tama As String
    Dim nomasctot As String
    Dim nomgentot As String
    Dim nomcodtot As String
    Dim vertistr As String
    Dim carpetaDXFbloques As String
    Dim caminopun As String
    Dim caminocod As String
    Dim lonregconfig As Integer
    Dim numfichconfig As Integer
    Dim numverti As Integer
    Dim incremento As Integer
    ''' <summary>
    ''' The New clause builds this instance together with the form, before the constructor body
    ''' calls InitializeComponent.
    ''' </summary>
    Dim regconfig As New Modul_variables.regisconfig
    ''' <summary>
    ''' In a VB Dim list one As clause types every name, so factorlinea and factorinsert are both
    ''' Double.
    ''' </summary>
    Dim factorlinea, factorinsert As Double
    ''' <summary>
    ''' The frase fields, frase0 through frase41 plus frase5a, are 43 Strings; each stays Nothing
    ''' until assigned.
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

    ''' <summary>
    ''' Both flags default to False until set.
    ''' </summary>
    Dim opcion2000 As Boolean
    Dim opcion2010 As Boolean

    Dim enacheckcodigos As Boolean


    'DE GEODESIA
    Dim PaisSelec As String
    Dim DatumSelec As String
    Dim tipoproyectadas As String
    ''' <summary>
    ''' The two sets differ only by their suffix 1 or 2, and each has seven Doubles; until they are
    ''' assigned, code that reads them gets zero.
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
    Dim S2 As Double ' transformaciones
    'Dimension 1 Es global [m,g] A[1,2] EPSG 4326
    'Dimension 2 Es local [m,g] B[2,2] EPSG 4030 
    'proy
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

    Dim proyecselec As String

    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAedit As String
    Dim AAver As String
    Dim AAgrafic As String

    ''' <summary>
    ''' The declared upper bound is 5, so campoIN has six elements, 0 to 5.
    ''' </summary>
    Dim campoIN(5) As String
    Dim lineascabezal As Integer
    Dim separador As String
    Dim tipoformatoASC As String

    Dim CalOndulacionFets As Boolean

    'Variables para huso
    Dim usocen As Integer
    Dim Huso11 As Integer
    Dim Hemi11 As String

    'Variables para Zortogeneral
    Dim pi As Double = 3.141592653589793
    Dim Zortogeneral As Double
    ''' <summary>
    ''' Unlike the other String fields, tipoGeoide is initialized, so it never starts as Nothing.
    ''' </summary>
    Dim tipoGeoide As String = ""
    ''' <summary>
    ''' The single As Double clause covers all nine names, and each starts at 0.
    ''' </summary>
    Dim LonPant, LonP1ant, LatPant, LatP1ant, NN11ant, NN21ant, NN12ant, NN22ant, NN As Double

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being WithEvents, these fields let methods use Handles clauses; assigning a new control to a
    ''' field moves those handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents conversion As System.Windows.Forms.Button
    Friend WithEvents salir As System.Windows.Forms.Button
    Friend WithEvents formato As System.Windows.Forms.GroupBox
    Friend WithEvents formatoini As System.Windows.Forms.ComboBox
    Friend WithEvents grupconvertir As System.Windows.Forms.GroupBox
    Friend WithEvents nomasc As System.Windows.Forms.Label
    Friend WithEvents editasc As System.Windows.Forms.Button
    Friend WithEvents eligeasc As System.Windows.Forms.Button
    Friend WithEvents grupconvertir2 As System.Windows.Forms.GroupBox
    Friend WithEvents nomgen As System.Windows.Forms.Label
    Friend WithEvents eligegen As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents formatogen As System.Windows.Forms.ComboBox
    Friend WithEvents dialogoasc As System.Windows.Forms.OpenFileDialog
    Friend WithEvents vergen As System.Windows.Forms.Button
    Friend WithEvents dialogogen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents grupodxf As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents deci3 As System.Windows.Forms.RadioButton
    Friend WithEvents deci2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texttamaño As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents procesopun As System.Windows.Forms.Label
    Friend WithEvents progresopun As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dimen3 As System.Windows.Forms.RadioButton
    Friend WithEvents dimen2 As System.Windows.Forms.RadioButton
    Friend WithEvents textescala As System.Windows.Forms.ComboBox
    Friend WithEvents grupoduplica As System.Windows.Forms.GroupBox
    Friend WithEvents duplicacionpun As System.Windows.Forms.CheckBox
    Friend WithEvents Checkcodigos As System.Windows.Forms.CheckBox
    Friend WithEvents nomcod As System.Windows.Forms.Label
    Friend WithEvents eligetablacod As System.Windows.Forms.Button
    Friend WithEvents dialogocod As System.Windows.Forms.OpenFileDialog
    Friend WithEvents eligecarpetablocs As System.Windows.Forms.Button
    Friend WithEvents dialogocarpetablocs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents carpetablocs As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents checkcalidad As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grupoGoogle As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents colico As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents graficpunt As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    ''' <summary>
    ''' InitializeComponent creates the controls and assigns them to the fields above, so it has to
    ''' come before any other code in the constructor that uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit dispose, when disposing is
        ' True; when the finalizer calls with disposing False, it is left alone and only the base
        ' class runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form call runs in both cases, so the form's own resources are released whatever
        ' the branch above did.
        MyBase.Dispose(disposing)
    End Sub
End Class
