' Stand-in for the Windows Script Host's WScript.Shell, which this machine lacks (there is no
' COM): CreateObject("WScript.Shell") finds this class by its ProgId. It makes the startup
' shortcut CLMcfg asks for, written as a freedesktop desktop entry that starts the target
' under Mono, since a Windows .lnk means nothing here; the target's backslashes become slashes.
Imports System.Runtime.InteropServices

Namespace Global.WScript

    <ProgId("WScript.Shell")>
    Public Class WshShell
        Public Function CreateShortcut(pathLink As String) As WshShortcut
            Return New WshShortcut With {.FullName = pathLink}
        End Function
    End Class

    Public Class WshShortcut
        Public Property FullName As String
        Public Property Description As String
        Public Property TargetPath As String

        Public Sub Save()
            IO.File.WriteAllText(FullName, "[Desktop Entry]" & vbLf & "Type=Application" & vbLf &
                "Name=" & IO.Path.GetFileNameWithoutExtension(TargetPath) & vbLf & "Comment=" & Description & vbLf &
                "Exec=mono """ & TargetPath.Replace("\", "/") & """" & vbLf)
        End Sub
    End Class
End Namespace
