Partial Module Modul_variables
    ''' <summary>
    ''' Each field here is a single program-wide value: Public members of a Module are shared and
    ''' reachable from any code without qualifying the module name, so a change made by one caller
    ''' is seen by every later reader.
    ''' </summary>
    Public cadpal As String = ""
    Public esdouble As Double = 0
    Public esint As Integer = 0
    Public conta As Integer = 0
    Public puntcomacompleto As String = ""
    Public puntcomadecimal As String = ""
    Public miwait As Integer = 0
    Public estado As Integer = 0
    Public ctrlconver As String = ""
    Public decidecaso As Integer = 0
    Public expresion_long As Integer = 0
    Public separaexpre As String = ""
    Public ntermencur As Integer = 0
    Public ntemp1 As Integer = 0
    Public analizada As String = ""
    Public modelo As String = ""
    Public controlmod As Integer = 0
    Public varprueba As String = ""
    ''' <summary>
    ''' Declared with upper bound 10, so the array holds eleven slots, indices 0 to 10, each Nothing
    ''' until assigned.
    ''' </summary>
    Public vars(10) As Variable
    Public linea_per As Integer = 0
    Public linea_total As String = ""
    Public pathantgen As String = ""
    Public solopath2 As String = ""
    Public solonom2 As String = ""
    Public numfichclavegen As Integer = 0
    ''' <summary>
    ''' Declared as Long, so it holds 64-bit values, unlike the Integer counters around it.
    ''' </summary>
    Public keybin As Long = 0
    Public numfichlog As Integer = 0
    Public clave3 As String = ""
    Public clavebin As String = ""
    Public nomarchilogtot As String = ""
    Public modelo_param As String = ""
    Public controlenter As Integer = 0
    Public buscaparam As String = ""
    Public lineamodelo As String = ""
    Public lineaparam As String = ""
    Public lineaania As String = ""
    Public nomparamtot As String = ""
    Public nomparamgentot As String = ""
    Public charent As String = ""
    Public orden As String = ""
    Public paramvarialt As String = ""
    Public numfichparamlibregen As Integer = 0
    Public numfichparamlibre As Integer = 0
    Public variableA As String = ""
    Public continuo As Integer = 0
    Public continuocarac As Integer = 0
    Public carfijos As Integer = 0
    Public carfijoscar As Integer = 0
    Public probalineamod As String = ""
    Public probalineamodcarac As String = ""
    Public valparaina As String = ""
    Public valestvar As String = ""
    Public paraextrainp As String = ""
    Public espera1 As Integer = 0
    Public nomarchiloganiagentot As String = ""
    Public numfichloganiagen As Integer = 0
    Public nomcarpeta As String = ""
    Public numerolinea As Integer = 0
    Public lineamodeloant As String = ""
    Public controlparam As Integer = 0
    Public nomficheros As String = ""
    Public locali As Integer = 0
    Public numficheros As Integer = 0
    ''' <summary>
    ''' Starts at one billion, which fits under the Integer maximum of 2147483647; adding more than
    ''' 1147483647 to it would overflow.
    ''' </summary>
    Public trazomayor As Integer = 1000000000
    ''' <summary>
    ''' One As clause types both names, so matriz1 and matriz2 are both Integer and start at 0.
    ''' </summary>
    Public matriz1, matriz2 As Integer
    Public leche As String = ""
    Public potencia As Integer = 0
    Public anterutil As String = ""
    Public intervalo As Integer = 0
    Public contarrespuesta As Integer = 0
    Public nComil As Integer = 0

    ''' <summary>
    ''' Both names share the Double type and start at 0.
    ''' </summary>
    Public radiosal, paramsal As Double
    Public primer_clot_ini, ult_clot_fin As Integer
    ''' <summary>
    ''' These arrays have no size here, so each is Nothing until a ReDim sizes it; indexing one or
    ''' reading its Length before that throws a NullReferenceException.
    ''' </summary>
    Public vecpk() As Double
    Public vecparam() As Double
    Public vecradio() As Double
    Public vecazimut() As Double
    Public vecestado() As String
    Public vecx() As Double
    Public vecy() As Double
    ''' <summary>
    ''' Both names share the Double type and start at 0.
    ''' </summary>
    Public pk_lleva, az_lleva As Double
End Module

''' <summary>
''' Element type of vars, which nothing fills or reads.
''' </summary>
Public Class Variable
End Class
