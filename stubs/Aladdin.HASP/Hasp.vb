' Stand-in for the HASP licence key library Aladdin.HASP (the USB protection key and its runtime).
' The key cannot be had here: this stand-in always answers that no key is present (HaspNotFound),
' so the program's licence check finds no key. Nothing switches it to a key. Only the members the
' program calls (Modul_LL.vb, formampliar_licencia.vb) are here.
Namespace Aladdin.HASP

    Public Enum HaspStatus
        StatusOk = 0
        HaspNotFound
    End Enum

    Public Enum HaspFeature
        [Default] = 0
    End Enum

    Public Enum HaspFileId
        ReadWrite = &HFFF4
    End Enum

    Public Class Hasp
        ''' <summary>Format of the session information that GetSessionInfo is asked for.</summary>
        Public Shared ReadOnly SessionInfo As String = "<haspformat format=""sessioninfo""/>"

        Public Sub New(ByVal feature As HaspFeature)
        End Sub

        Public Function Login(ByVal vendorCode As String, ByVal scope As String) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function IsLoggedIn() As Boolean
            Return False
        End Function

        Public Shared Function GetInfo(ByVal scope As String, ByVal format As String, ByVal vendorCode As String, ByRef info As String) As HaspStatus
            info = Nothing
            Return HaspStatus.HaspNotFound
        End Function

        Public Function GetSessionInfo(ByVal format As String, ByRef info As String) As HaspStatus
            info = Nothing
            Return HaspStatus.HaspNotFound
        End Function

        Public Function GetFile(ByVal fileId As HaspFileId) As HaspFile
            Return New HaspFile()
        End Function

        Public Function Encrypt(ByVal data As Byte()) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Decrypt(ByVal data As Byte()) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function
    End Class

    ''' <summary>A data file in the key's memory; with no key every access fails.</summary>
    Public Class HaspFile
        Public Property FilePos As Integer

        Public Function IsLoggedIn() As Boolean
            Return False
        End Function

        Public Function FileSize(ByRef size As Integer) As HaspStatus
            size = 0
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function

        Public Function Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer) As HaspStatus
            Return HaspStatus.HaspNotFound
        End Function
    End Class

End Namespace
