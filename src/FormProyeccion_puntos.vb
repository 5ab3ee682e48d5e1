' Windows Forms form, split into a designer-generated partial class, that holds the form's dispose
' logic, its constructor and a large set of instance fields shared by the form's other partial
' code. Strings and counters keep file paths and filters, lists of planta, punto and alza records,
' coordinate-system parameters and text forms of record values before they are written. Each field
' starts empty, zero or as a new object whenever a form is created.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit dispose, and only when the designer
            ' created a container; a form with no components leaves it Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Called last, so the base Form frees its handle and child controls after the
            ' container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'variables-cadenas
    Dim nompuntostot As String
    Dim nompuntsolo As String
    Dim nomalzatot As String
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
    'variables
    Dim alist As New ArrayList
    ''' <summary>
    ''' One record instance of each type is created with the form; the paired ArrayList, here alist,
    ''' holds the records of that type.
    ''' </summary>
    Dim elemento As New regismatplanta_proyec
    Dim alistpun As New ArrayList
    Dim elementopun As New regismatPunto_proyec

    Dim alistalza As New ArrayList
    Dim elementoalza As New regismatalza


    Dim filtroplan As String
    Dim filtroalza As String
    Dim separador As String
    ''' <summary>
    ''' Together with totejealza, these counts start at zero and are kept apart from the ArrayList
    ''' sizes, so code that reads them relies on them being set.
    ''' </summary>
    Dim totpuntos As Integer 'total de puntos de proyección
    Dim totejealza As Integer 'total de puntos del eje
    Dim caminopuntos As String
    Dim caminoeje As String

    'variables para la lectura del archivo de configuracion
    Dim lonregconfig As Integer
    Dim numfichconfig As Integer
    Dim regconfig As New regisconfig

    Dim pi = Math.PI
    'variables para paso de lpb a geograficas
    Dim campoIN(5) As String
    Dim separaIN As String
    'variables
    Dim nomfichgentot As String


    Dim descartarlineas As Integer
    Dim posicio As Integer
    Dim lineatxt As String
    'variables de tipo String para representar los valores de las variables antes de grabar
    'variables del archivo de planta
    Dim pkstr As String
    Dim xstr As String
    Dim ystr As String
    Dim azimutstr As String
    Dim radistr As String
    Dim parametrestr As String
    Dim longitudstr As String
    Dim pkendstr As String
    Dim azimutsalidastr As String
    Dim xendstr As String
    Dim yendstr As String
    Dim radioiniciostr As String
    Dim xcenstr As String
    Dim ycenstr As String
    Dim cotastr As String
    Dim pendentstr As String
    Dim cotaendstr As String
    Dim pendentfinalstr As String
    Dim kvstr As String
    Dim fechastr As String
    Dim cotavtx As String
    Dim pkv As String

    Dim flechastr As String
    Dim pkend As String
    Dim cotaend As String
    Dim zstr As String
    Dim zendstr As String
    Dim tipocloto As String
    Dim direccionstr As String
    'variable marker en formatos txt y lpb
    Dim tipoproyectadas As String
    'variables de los sistemas de coordenadas
    Dim PaisSelec As String
    Dim DatumSelec As String
    Dim ProyecSelec As String
    ''' <summary>
    ''' dX1 through S1 and the suffix-2 group below have the same seven names, so they hold two
    ''' parallel parameter sets that are kept separate.
    ''' </summary>
    Dim dX1 As Double
    Dim dY1 As Double
    Dim dZ1 As Double
    Dim rX1 As Double
    Dim rY1 As Double
    Dim rZ1 As Double
    Dim S1 As Double
    ' definiendo para formato geograficas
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
    ''' <summary>
    ''' Kept as strings rather than Booleans, so code that reads them compares text values.
    ''' </summary>
    Dim LongitudPositiva As String
    Dim LatitudPositiva As String
    Dim metodo As String
    Dim facElipALocal As Double
    Dim facElipAGlobal As Double
    Dim facElipBLocal As Double
    Dim facElipBGlobal As Double
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAgraficplan As String

    ''' <summary>
    ''' Field initializers such as the New ArrayList and record objects run before this body, then
    ''' InitializeComponent builds the designer controls; the controls exist only after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
