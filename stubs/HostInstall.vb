' Stand-in for the host program's installer and its saved settings; the host itself is not rebuilt.
' It leaves in HKCU what an installed and used host leaves: the install marker that Form1_Load
' checks, and a few settings values under the InitData key that BtnReset_Click deletes.
Public Module HostInstall
    Public Const MarkerKey As String = "Software\Microsoft\Windows NT\CurrentVersion\Vs501"
    Public Const SettingsKey As String = "Software\SolreZo\VoiceRep3\InitData"

    Sub Main()
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(MarkerKey)
            Key.SetValue("system", "sg37emq6bzr8d")
        End Using
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(SettingsKey)
            Key.SetValue("WindowLeft", 120)
            Key.SetValue("LastFolder", "/tmp")
        End Using
    End Sub
End Module
