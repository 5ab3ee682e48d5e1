' Stand-in for convertToRinex.exe, the receiver maker's converter from raw receiver files to RINEX,
' which cannot be had here. FormRinex runs it as: convertToRinex @"<folder>\ParamFile.txt". This
' stand-in reads the [ParamFile] section of that file (DatFile, ObsFile, and Version, Observer,
' Agency written by FormparamRinex) and writes the observation file ObsFile, with the RINEX
' extension yyO (two-digit year and "o") when ObsFile has none. It cannot decode the raw data: the
' file holds the RINEX header only (no epochs), with a comment naming the source file.
Imports System.IO

Module convertToRinex

    Function Main(ByVal args As String()) As Integer
        Dim valores As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim enGrupo As Boolean
        Dim paramFile, obsFile As String

        If args.Length = 0 OrElse Not args(0).StartsWith("@") Then
            Console.Error.WriteLine("uso: convertToRinex @ParamFile.txt")
            Return 1
        End If
        paramFile = args(0).Substring(1).Trim(""""c).Replace("\"c, Path.DirectorySeparatorChar)
        For Each linea As String In File.ReadAllLines(paramFile)
            linea = linea.Trim()
            If linea.StartsWith("[") Then
                enGrupo = String.Equals(linea, "[ParamFile]", StringComparison.OrdinalIgnoreCase)
            ElseIf enGrupo And linea.Contains("=") Then
                valores(linea.Substring(0, linea.IndexOf("="c)).Trim()) = linea.Substring(linea.IndexOf("="c) + 1).Trim()
            End If
        Next
        If Not valores.ContainsKey("DatFile") Or Not valores.ContainsKey("ObsFile") Then
            Console.Error.WriteLine("faltan DatFile u ObsFile en " & paramFile)
            Return 1
        End If

        obsFile = valores("ObsFile").Replace("\"c, Path.DirectorySeparatorChar)
        If Path.GetExtension(obsFile) = "" Then obsFile &= "." & DateTime.Now.ToString("yy") & "o"
        Using salida As New StreamWriter(obsFile)
            salida.WriteLine(Cabecera(String.Format("{0,9}", Valor(valores, "Version", "2.11")) & Space(11) & "OBSERVATION DATA    M (MIXED)", "RINEX VERSION / TYPE"))
            salida.WriteLine(Cabecera("convertToRinex".PadRight(20) & "".PadRight(20) & DateTime.Now.ToString("yyyyMMdd HHmmss"), "PGM / RUN BY / DATE"))
            salida.WriteLine(Cabecera("Stand-in: no observations from " & Path.GetFileName(valores("DatFile").Replace("\"c, "/"c)), "COMMENT"))
            salida.WriteLine(Cabecera(Path.GetFileNameWithoutExtension(obsFile), "MARKER NAME"))
            salida.WriteLine(Cabecera(Valor(valores, "Observer", "").PadRight(20) & Valor(valores, "Agency", ""), "OBSERVER / AGENCY"))
            salida.WriteLine(Cabecera("", "END OF HEADER"))
        End Using
        Return 0
    End Function

    Private Function Valor(ByVal valores As Dictionary(Of String, String), ByVal clave As String, ByVal omision As String) As String
        If valores.ContainsKey(clave) AndAlso valores(clave) <> "" Then Return valores(clave)
        Return omision
    End Function

    ' A RINEX header line: 60 columns of data and the label from column 61.
    Private Function Cabecera(ByVal datos As String, ByVal etiqueta As String) As String
        If datos.Length > 60 Then datos = datos.Substring(0, 60)
        Return datos.PadRight(60) & etiqueta
    End Function

End Module
