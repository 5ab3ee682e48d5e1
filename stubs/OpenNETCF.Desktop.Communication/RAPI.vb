' Stand-in for OpenNETCF.Desktop.Communication (RAPI, the desktop link to a Windows CE field data
' collector through ActiveSync). No device can be had here: the "device" is a folder on this machine
' named by the environment variable DATACONVERT_DEVICE_DIR. Unset (or naming no folder) means no
' device is present; set, the device paths ("\Docs\a.txt") are paths inside that folder and files
' really go to and come from it. Only the members the program calls (FormTransfer.vb, Formprueba2.vb)
' are here.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPIException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class FileInformation
        Public Property FileName As String
        Public Property FileAttributes As FileAttributes
    End Class

    Public Class FileList
        Inherits List(Of FileInformation)
    End Class

    Public Class RAPI
        Public Const VariableDispositivo As String = "DATACONVERT_DEVICE_DIR"

        ''' <summary>The device's root folder, or Nothing when no device is present.</summary>
        Private Shared Function RaizDispositivo() As String
            Dim raiz As String = Environment.GetEnvironmentVariable(VariableDispositivo)
            If String.IsNullOrEmpty(raiz) OrElse Not Directory.Exists(raiz) Then Return Nothing
            Return raiz
        End Function

        ''' <summary>Maps a device path such as "\Docs\a.txt" to the file inside the device folder.</summary>
        Private Shared Function RutaLocal(ByVal rutaDispositivo As String) As String
            Dim raiz As String = RaizDispositivo()
            If raiz Is Nothing Then Throw New RAPIException("No device is connected.")
            Dim partes As String() = rutaDispositivo.Split(New Char() {"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
            Return Path.Combine(raiz, String.Join(Path.DirectorySeparatorChar.ToString(), partes))
        End Function

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return RaizDispositivo() IsNot Nothing
            End Get
        End Property

        Public Sub Connect()
        End Sub

        ''' <summary>Waiting for the device fails at once when none is present.</summary>
        Public Sub Connect(ByVal waitForInit As Boolean, ByVal timeoutSeconds As Integer)
            If waitForInit AndAlso Not DevicePresent Then Throw New RAPIException("No device was found within " & timeoutSeconds & " seconds.")
        End Sub

        Public Sub Disconnect()
        End Sub

        ''' <summary>Entries matching the pattern's last part in its folder, or Nothing when there is no such folder.</summary>
        Public Function EnumFiles(ByVal fileName As String) As FileList
            Dim posicion As Integer = Math.Max(fileName.LastIndexOf("\"c), fileName.LastIndexOf("/"c))
            Dim carpeta As String = RutaLocal(fileName.Substring(0, posicion + 1))
            If Not Directory.Exists(carpeta) Then Return Nothing
            Dim lista As New FileList
            For Each entrada As String In Directory.GetFileSystemEntries(carpeta, fileName.Substring(posicion + 1))
                lista.Add(New FileInformation With {.FileName = Path.GetFileName(entrada), .FileAttributes = File.GetAttributes(entrada)})
            Next
            Return lista
        End Function

        ''' <summary>True for a file or a folder.</summary>
        Public Function DeviceFileExists(ByVal remoteFileName As String) As Boolean
            Dim local As String = RutaLocal(remoteFileName)
            Return File.Exists(local) OrElse Directory.Exists(local)
        End Function

        Public Sub CopyFileToDevice(ByVal localFileName As String, ByVal remoteFileName As String)
            CopyFileToDevice(localFileName, remoteFileName, False)
        End Sub

        Public Sub CopyFileToDevice(ByVal localFileName As String, ByVal remoteFileName As String, ByVal overwrite As Boolean)
            Copiar(localFileName, RutaLocal(remoteFileName), overwrite)
        End Sub

        Public Sub CopyFileFromDevice(ByVal localFileName As String, ByVal remoteFileName As String, ByVal overwrite As Boolean)
            Copiar(RutaLocal(remoteFileName), localFileName, overwrite)
        End Sub

        Private Shared Sub Copiar(ByVal origen As String, ByVal destino As String, ByVal overwrite As Boolean)
            Try
                File.Copy(origen, destino, overwrite)
            Catch ex As IOException
                Throw New RAPIException(ex.Message)
            Catch ex As UnauthorizedAccessException
                Throw New RAPIException(ex.Message)
            End Try
        End Sub

        Public Sub CreateDeviceDirectory(ByVal pathName As String)
            Directory.CreateDirectory(RutaLocal(pathName))
        End Sub

        Public Sub RemoveDeviceDirectory(ByVal pathName As String, ByVal recurse As Boolean)
            Try
                Directory.Delete(RutaLocal(pathName), recurse)
            Catch ex As IOException
                Throw New RAPIException(ex.Message)
            End Try
        End Sub

        Public Sub DeleteDeviceFile(ByVal fileName As String)
            Dim local As String = RutaLocal(fileName)
            If Not File.Exists(local) Then Throw New RAPIException("The device file " & fileName & " does not exist.")
            File.Delete(local)
        End Sub
    End Class

End Namespace
