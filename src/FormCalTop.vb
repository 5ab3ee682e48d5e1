Imports System.Windows.Forms
Imports System.Drawing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The single As String covers every name in the list, so each one is a String that stays
    ''' Nothing until assigned.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase7, frase8, frase20, frase21, frase35, frase36, frase37, frase38, frase39, fraseA1, fraseA2, fraseA3, fraseA4, fraseA5, fraseA6, fraseA7, fraseA8, fraseA9, fraseA10 As String
    ''' <summary>
    ''' All four are Double and start at 0, so a read before any computation gives 0 rather than an
    ''' error.
    ''' </summary>
    Dim difcota, distaredu, distageo, angulcen As Double
    ''' <summary>
    ''' Starts False until code sets it.
    ''' </summary>
    Dim operativo As Boolean
    Dim AAboton, AAcarpeta As String
    ''' <summary>
    ''' Shared, so these values are one set for every open FormCalTop and for any code outside the
    ''' form. Opening a second instance overwrites what the first one stored. All seven are String,
    ''' because the As clause covers the whole list.
    ''' </summary>
    Public Shared strCoordEstX, strCoordEstY, strCoordEstZ, strCoordPrisX, strCoordPrisY, strCoordPrisZ, strAzimut As String
    ''' <summary>
    ''' All four are Integer and start at 0 until set. A read before assignment gives 0, which looks
    ''' the same as a chosen value of 0.
    ''' </summary>
    Dim confirmar, formulari, casFormulaBarrel, elipsoide As Integer
    Dim modoentradadatos As Integer

    Dim tipoproyectadas As String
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
    ''' Starts as Nothing until a value is assigned.
    ''' </summary>
    Dim metodo As String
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
    Dim facElipALocal As Double
    Dim facElipAGlobal As Double
    Dim facElipBLocal As Double
    Dim facElipBGlobal As Double

    Dim LongitudPositiva As String
    Dim LatitudPositiva As String

    Dim CalOndulacionFets As Boolean    ' cálculos de cota procedente de ondulación GPS en punto destino a partir de geoide y modelo del terreno

    ' para la función de cálculo de coordenadas globales a partir de datos locales en cualquier punto
    Dim NN As Double
    Dim Zortogeneral As Double
    Dim LonPant As Double   ' centesimas de segundo
    Dim LonP1ant As Double  ' centesimas de segundo
    Dim LatPant As Double   ' centesimas de segundo
    Dim LatP1ant As Double   ' centesimas de segundo
    Dim NN11ant As Double
    Dim NN21ant As Double
    Dim NN12ant As Double
    Dim NN22ant As Double
    Dim DireccionConversion As String

    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Dim recalcular_proyec_proyecUTM As Boolean
    Dim recalcular_ProProUTM As Boolean

    Dim Nlocal As Double    ' No interviene en las conversiones pero aparece en metadatos del argumento string de la llamada a función exporaColumnasResumentraArray

    'Kt: Constante de teodolit
    'Kp Constante lineal del prisma
    'H1 ó h1: altura del instrument

    Dim opH2p, opZ2p As Boolean
    Dim Z2p As Double
    Dim ZZ2p As Double

    Dim TextPais As String
    Dim TextDatum As String
    Dim TextProyeccion As String

    Dim LatradEstacion As Double
    Dim LatradPrisma As Double

    ''' <summary>
    ''' All four are Double and start at 0.
    ''' </summary>
    Dim Xesta, Yesta, hesta, Zesta As Double

    Dim Krefrac As Double

    Dim nomfichACU As String
    Dim tipofich As String
    Dim ultimadireccionCDCI As String

    Dim Punto_ACU As Modul_variables.ACU_Pto_CDCI

    ''' <summary>
    ''' Each name in the list is a String, Nothing until assigned.
    ''' </summary>
    Dim unidadAngulos, unidadDistancia, unidadPresion, unidadTemperatura, ordenEjes As String
    ''' <summary>
    ''' All three are Double and read 0 until assigned.
    ''' </summary>
    Dim presionactual, temperaturaactual, Konstanteactual As Double
    Dim Estacionactual As String
    ''' <summary>
    ''' All three are Double and read 0 until assigned.
    ''' </summary>
    Dim Iactual, Mprismaactual, Kprismaactual As Double

    Dim referenciaOmision As String

    Dim cuentaresumen As Integer

    ''' <summary>
    ''' All three are Double and start at 0 until assigned.
    ''' </summary>
    Dim TolDist, TolHz, TolV As Double


    ' verificación de que el acu o similar pasado a csv estándar SICA 3D se ha cargado correctamente en datagrid2

    ' argumentos para exportación a CDCI, MOPSO y SASIG

    ''' <summary>
    ''' All three are Integer and start at 0. A loop bounded by one of them runs zero times before
    ''' it is set.
    ''' </summary>
    Dim totmattablaori As Integer
    Dim totmediocalgeo As Integer
    Dim numpaisori As Integer
    Dim nuevopais As Boolean
    Dim ElipsoPais, TextElipso As String
    Dim numceldasselec As Integer
    ''' <summary>
    ''' Point is a structure, so this starts at (0, 0) rather than Nothing. An unset location reads
    ''' as the top-left corner.
    ''' </summary>
    Dim PointLocation As Drawing.Point

    ' arreglo del error de escalabilidad
    ' hace referencia a la terminación de la palabra Proyección según idioma. Ejemplo en castellano es "ción"
    Dim terminacion As String
End Class
