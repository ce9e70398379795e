''' <summary>
''' The desktop the tests run on (xvfb-run's display): a system tray from Debian's trayer for
''' the programs' tray icons, and xdotool for the mouse and the keys.
''' </summary>
Public Class Desktop
    Implements IDisposable

    Private Tray As Process

    ''' <summary>Starts a tray at the screen's top right; one that does not show is started again.</summary>
    Public Sub New()
        Assert.True(Programs.WaitFor(Function()
                                         If Tray IsNot Nothing AndAlso Not Tray.HasExited Then Tray.Kill()
                                         Tray = Process.Start(New ProcessStartInfo("trayer", "--edge top --align right --widthtype pixel --width 120 --height 24 --transparent false") With {.UseShellExecute = False})
                                         Return Programs.WaitFor(Function() ShownWindow("panel") IsNot Nothing, 10)
                                     End Function))
    End Sub

    Public Shared Function XDoTool(arguments As String) As String
        Dim info As New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using tool As Process = Process.Start(info)
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    ''' <summary>Clicks the tray icon of the one program in the tray (1 left, 2 middle, 3 right).</summary>
    Public Sub ClickTrayIcon(button As Integer, Optional clicks As Integer = 1)
        Dim width As Integer = CInt(XDoTool("getdisplaygeometry").Split(" "c)(0))
        XDoTool("mousemove " & (width - 12) & " 12 click --repeat " & clicks & " " & button)
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' The shown window with the title (a top-level one when asked), or Nothing. Titles are
    ''' compared here: xdotool's own search does not match the Japanese ones that Mono sets.
    ''' </summary>
    Public Shared Function ShownWindow(title As String, Optional topLevel As Boolean = False) As String
        Return ShownWindows(topLevel).FirstOrDefault(Function(window) XDoTool("getwindowname " & window) = title)
    End Function

    ''' <summary>The shown windows (only the top-level ones when asked).</summary>
    Private Shared Function ShownWindows(Optional topLevel As Boolean = False) As String()
        Return XDoTool("search --onlyvisible " & If(topLevel, "--maxdepth 1 ", "") & "--name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Waits for a shown window with the title; Nothing when none came.</summary>
    Public Shared Function WaitForWindow(title As String, Optional topLevel As Boolean = False) As String
        Dim window As String = Nothing
        Programs.WaitFor(Function()
                             window = ShownWindow(title, topLevel)
                             Return window IsNot Nothing
                         End Function)
        Return window
    End Function

    ''' <summary>
    ''' Waits for a shown top-level window with the title (a button or label may bear it too), types
    ''' the keys to it and waits for that window to go; they are typed again while it stays, as a
    ''' window that has just shown can miss them.
    ''' </summary>
    Public Shared Function KeysTo(title As String, keys As String) As Boolean
        Dim window As String = WaitForWindow(title, topLevel:=True)
        If window Is Nothing Then Return False
        Return Programs.WaitFor(Function()
                                    XDoTool("windowfocus " & window)
                                    XDoTool("key --window " & window & " " & keys)
                                    Return Programs.WaitFor(Function() Not ShownWindows().Contains(window), 5)
                                End Function)
    End Function

    ''' <summary>Where xdotool places the window on the screen, as x and y.</summary>
    Public Shared Function Position(window As String) As Integer()
        Return XDoTool("getwindowgeometry " & window).Split({"Position: "}, StringSplitOptions.None)(1).Split(" "c)(0).Split(","c).Select(Function(value) CInt(value)).ToArray()
    End Function

    ''' <summary>The desktop's clipboard text, read as a program reads it.</summary>
    Public Shared Function ClipboardText() As String
        Dim text As String = ""
        Dim reader As New Threading.Thread(Sub() text = Global.System.Windows.Forms.Clipboard.GetText())
        reader.SetApartmentState(Threading.ApartmentState.STA)
        reader.Start()
        reader.Join()
        Return text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Tray.HasExited Then Tray.Kill()
        Tray.WaitForExit(10000)
    End Sub
End Class
