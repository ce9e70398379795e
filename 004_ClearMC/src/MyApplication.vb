Imports System.IO


''' <summary>
''' Exposes three data folders, one per user, one local per user and one shared by all users, each
''' built by appending two fixed subfolder names to the matching special folder. Every property read
''' goes through GetFileSystemPath, which creates the folder when it is missing, so callers always
''' receive a path that exists.
''' </summary>
Public Class MyApplication

    Public Shared ReadOnly Property UserAppDataPath() As String
        Get
            Return MyApplication.GetFileSystemPath(Environment.SpecialFolder.ApplicationData)
        End Get
    End Property
    Public Shared ReadOnly Property CommonAppDataPath() As String
        Get
            Return MyApplication.GetFileSystemPath(Environment.SpecialFolder.CommonApplicationData)
        End Get
    End Property
    Public Shared ReadOnly Property LocalUserAppDataPath() As String
        Get
            Return MyApplication.GetFileSystemPath(Environment.SpecialFolder.LocalApplicationData)
        End Get
    End Property

    Private Shared Function GetFileSystemPath( _
        ByVal folder As Environment.SpecialFolder) As String
        Dim path As String

        path = String.Format("{0}\{1}\{2}", Environment.GetFolderPath(folder), "Jaltaria_Project", _
                        "Clear_MailChecker")

        ' CreateDirectory also creates the missing parent subfolder, so both levels appear on
        ' first access.
        If Directory.Exists(path) = False Then
            Directory.CreateDirectory(path)
        End If

        Return path
    End Function
End Class
