' Each test runs the built tool under Mono as a user would: the registry set up beforehand,
' its windows found and clicked with xdotool, the registry checked afterwards.
Public Class ResetToolTests
    Implements IDisposable

    ''' <summary>
    ''' Click and Find compare window titles exactly, so this must equal the reset button's text
    ''' character for character.
    ''' </summary>
    Const ResetButton As String = "設定の初期化"
    Private App As Process

    Public Sub New()
        ' Running Dispose here removes both keys before each test, so leftovers from an earlier
        ' run cannot affect it; App is still Nothing, and the False argument makes a missing key
        ' no error.
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If App IsNot Nothing AndAlso Not App.HasExited Then App.Kill()
        Registry.CurrentUser.DeleteSubKeyTree(HostInstall.MarkerKey, False)
        Registry.CurrentUser.DeleteSubKeyTree(HostInstall.SettingsKey, False)
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub StartEndsWithoutTheInstallMarker(OtherValue As Boolean)
        ' With False the marker key is absent; with True it exists but its system value differs,
        ' and either way the tool must end within 10 s of OK.
        If OtherValue Then
            HostInstall.Main()
            Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(HostInstall.MarkerKey, True)
                Key.SetValue("system", "other")
            End Using
        End If
        Start()
        Click("OK")
        Assert.True(App.WaitForExit(10000))
    End Sub

    <Fact>
    Public Sub ResetDeletesTheSettingsAndEnds()
        HostInstall.Main()
        Start()
        Click(ResetButton)
        Click("OK")
        Assert.True(App.WaitForExit(10000))
        Assert.False(Exists(HostInstall.SettingsKey))
        ' Only InitData itself is removed; its parent, Software\SolreZo\VoiceRep3, must still
        ' exist.
        Assert.True(Exists(HostInstall.SettingsKey.Substring(0, HostInstall.SettingsKey.LastIndexOf("\"c))))
    End Sub

    <Fact>
    Public Sub ResetWhenAlreadyDoneKeepsTheWindowOpen()
        HostInstall.Main()
        ' Leaves the marker in place but no settings, so the reset has nothing to delete.
        Registry.CurrentUser.DeleteSubKeyTree(HostInstall.SettingsKey)
        Start()
        Click(ResetButton)
        Click("OK")
        ' The process is expected to still be running 3 s after OK, with the reset button shown
        ' again.
        Assert.False(App.WaitForExit(3000))
        Assert.NotNull(Find(ResetButton))
    End Sub

    <Fact>
    Public Sub ResetFailsWhenTheSettingsHaveASubkey()
        HostInstall.Main()
        ' A child key under InitData; afterwards the tool ends but InitData must remain.
        Registry.CurrentUser.CreateSubKey(HostInstall.SettingsKey & "\Sub").Close()
        Start()
        Click(ResetButton)
        Click("OK")
        Assert.True(App.WaitForExit(10000))
        Assert.True(Exists(HostInstall.SettingsKey))
    End Sub

    Private Sub Start()
        ' Where the build put it; xunit may run the tests from a shadow copy without its config.
        App = Process.Start("mono", """" & New Uri(GetType(VoiceRep3Init.Form1).Assembly.CodeBase).LocalPath & """")
    End Sub

    Private Shared Function Exists(Name As String) As Boolean
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(Name)
            Return Key IsNot Nothing
        End Using
    End Function

    ' Waits up to 20 s for the visible window titled Name (a button's title is its text), then clicks it.
    Private Shared Sub Click(Name As String)
        Dim Id As String = Nothing
        Dim Watch = Stopwatch.StartNew()
        ' Polls every 250 ms until found or 20 s pass.
        Do While Id Is Nothing AndAlso Watch.ElapsedMilliseconds < 20000
            Threading.Thread.Sleep(250)
            Id = Find(Name)
        Loop
        Assert.True(Id IsNot Nothing, Name & " did not show")
        ' Moves the pointer 5 px inside the window and left-clicks there.
        Xdotool("mousemove --window " & Id & " 5 5 click 1")
    End Sub

    Private Shared Function Find(Name As String) As String
        ' The regex "." matches every visible window with a non-empty name; ids come one per line,
        ' and the first whose full title equals Name wins.
        For Each Id In Xdotool("search --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If Xdotool("getwindowname " & Id) = Name Then Return Id
        Next
        Return Nothing
    End Function

    Private Shared Function Xdotool(Args As String) As String
        Dim Info As New ProcessStartInfo("xdotool", Args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using Run = Process.Start(Info)
            ' Output is read to the end before waiting, so a full pipe cannot stall xdotool.
            Dim Output = Run.StandardOutput.ReadToEnd()
            Run.WaitForExit()
            Return Output.Trim()
        End Using
    End Function
End Class
