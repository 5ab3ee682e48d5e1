Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes keys of INI files: "[group]" lines, each followed by its "key=value" lines.
''' The language files idiomas\ES.ini and idiomas\GB.ini (read by leeretiqueta) and the RINEX
''' converter's ParamFile.txt (written by FormRinex) are of this kind. The files are UTF-8, group
''' and key names are matched without regard to case, lines starting with ";" are comments, and a
''' value written between double quotes keeps its leading and trailing spaces.
''' </summary>
Public Class cIniArray

    ''' <summary>
    ''' Value of sKeyName in group sSection of sFileName, or sDefault when the file, the group or
    ''' the key is missing.
    ''' </summary>
    Public Function IniGet(ByVal sFileName As String, ByVal sSection As String, ByVal sKeyName As String, Optional ByVal sDefault As String = "") As String
        Dim lineas() As String
        Dim i, posigual As Integer
        Dim engrupo As Boolean
        Dim valor As String

        IniGet = sDefault
        If Not File.Exists(sFileName) Then Exit Function
        lineas = File.ReadAllLines(sFileName, Encoding.UTF8)
        For i = 0 To lineas.Length - 1
            valor = Trim(lineas(i))
            If valor.StartsWith("[") And valor.EndsWith("]") Then
                ' A group may stand twice; only the first one counts.
                If engrupo Then Exit Function
                engrupo = String.Equals(Trim(Mid(valor, 2, Len(valor) - 2)), Trim(sSection), StringComparison.OrdinalIgnoreCase)
            ElseIf engrupo And Not valor.StartsWith(";") Then
                posigual = InStr(valor, "=")
                If posigual > 1 AndAlso String.Equals(Trim(Mid(valor, 1, posigual - 1)), Trim(sKeyName), StringComparison.OrdinalIgnoreCase) Then
                    valor = Trim(Mid(valor, posigual + 1))
                    If Len(valor) >= 2 And valor.StartsWith("""") And valor.EndsWith("""") Then valor = Mid(valor, 2, Len(valor) - 2)
                    Return valor
                End If
            End If
        Next i
    End Function

    ''' <summary>
    ''' Sets sKeyName in group sSection of sFileName to sValue. The key replaces the one that stands
    ''' in the group, or is added at the group's end; a missing group is added at the end of the
    ''' file, and a missing file is created.
    ''' </summary>
    Public Sub IniWrite(ByVal sFileName As String, ByVal sSection As String, ByVal sKeyName As String, ByVal sValue As String)
        Dim lineas As New List(Of String)
        Dim i, posigual, findegrupo As Integer
        Dim linea As String

        If File.Exists(sFileName) Then lineas.AddRange(File.ReadAllLines(sFileName, Encoding.UTF8))
        findegrupo = -1
        For i = 0 To lineas.Count - 1
            linea = Trim(lineas(i))
            If linea.StartsWith("[") And linea.EndsWith("]") Then
                If findegrupo >= 0 Then Exit For
                If String.Equals(Trim(Mid(linea, 2, Len(linea) - 2)), sSection, StringComparison.OrdinalIgnoreCase) Then findegrupo = i + 1
            ElseIf findegrupo >= 0 Then
                posigual = InStr(linea, "=")
                If posigual > 1 AndAlso String.Equals(Trim(Mid(linea, 1, posigual - 1)), sKeyName, StringComparison.OrdinalIgnoreCase) Then
                    lineas(i) = sKeyName & "=" & sValue
                    File.WriteAllLines(sFileName, lineas.ToArray(), New UTF8Encoding(False))
                    Exit Sub
                End If
                ' The new key goes after the group's last non-empty line.
                If linea <> "" Then findegrupo = i + 1
            End If
        Next i
        If findegrupo < 0 Then
            lineas.Add("[" & sSection & "]")
            findegrupo = lineas.Count
        End If
        lineas.Insert(findegrupo, sKeyName & "=" & sValue)
        File.WriteAllLines(sFileName, lineas.ToArray(), New UTF8Encoding(False))
    End Sub

End Class
