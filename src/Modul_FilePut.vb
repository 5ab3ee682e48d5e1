''' <summary>
''' Stand-in for one member of the Visual Basic runtime, FilePut, as Mono's runtime fails it: an
''' empty fixed-length string field (VBFixedString) of a record is written as NUL characters
''' instead of spaces, and Trim keeps them, so an empty folder of dataconvert.cfg read back as a
''' path of NULs. The program's calls find this FilePut before the runtime's; it writes those
''' fields as spaces, as the runtime the program was written for does, and hands the record on.
''' </summary>
Module Modul_FilePut

    Public Sub FilePut(ByVal FileNumber As Integer, ByVal Value As ValueType, Optional ByVal RecordNumber As Long = -1)
        For Each campo As System.Reflection.FieldInfo In Value.GetType().GetFields()
            If campo.FieldType Is GetType(String) AndAlso campo.IsDefined(GetType(VBFixedStringAttribute), False) _
               AndAlso String.IsNullOrEmpty(CStr(campo.GetValue(Value))) Then campo.SetValue(Value, " ")
        Next
        Microsoft.VisualBasic.FileSystem.FilePut(FileNumber, Value, RecordNumber)
    End Sub

End Module
