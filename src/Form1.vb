' Resets the saved settings by deleting the InitData registry key under the current user. On load,
' the program quits unless the Vs501 key exists and its "system" value matches. A reset either
' ends the program or ends it after reporting failure.
Imports Microsoft.Win32
Public Class Form1
    ''' <summary>
    ''' Combined into the MsgBox style so the dialog appears above other windows.
    ''' </summary>
    Const MB_TOPMOST = &H40000

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo STOP1
        'レジストリキーの確認
        Dim RKey1 As RegistryKey

        Dim RKeyName1 As String = "Software\Microsoft\Windows NT\CurrentVersion\Vs501"
        RKey1 = Registry.CurrentUser
        RKey1 = RKey1.OpenSubKey(RKeyName1, False)

        If RKey1 Is Nothing Then
            MsgBox("Voice Rep 3がインストールされていないので、実行できません" & vbCrLf & "インストールされているのにこのメッセージが出る場合は、" & vbCrLf & "コントロールパネルのプログラムと機能からVoice Rep 3の[修復]を実行してください", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "Voice Rep 3")
            End
        End If

        '4.0以降であれば値はsg37emq6bzr8d
        Dim RValue1 As String = CType(RKey1.GetValue("system"), String)

        ' Or does not short-circuit, so a missing value also reaches the comparison, where Nothing
        ' is treated as an empty string and fails.
        If RValue1 Is Nothing Or RValue1 <> "sg37emq6bzr8d" Then
            MsgBox("Voice Rep 3がインストールされていないので、実行できません" & vbCrLf & "インストールされているのにこのメッセージが出る場合は、" & vbCrLf & "コントロールパネルのプログラムと機能からVoice Rep 3の[修復]を実行してください", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "Voice Rep 3")
            End
        End If

        Exit Sub
' Any registry error while checking ends the program without a message.
STOP1:
        End
    End Sub

    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles BtnReset.Click
        On Error GoTo STOP1

        '設定情報の入っているレジストリキーを開く
        Dim RKey1 As RegistryKey

        Dim RKeyName1 As String = "Software\SolreZo\VoiceRep3\InitData"
        RKey1 = Registry.CurrentUser
        ' Opening the key writable checks that it exists and can be written before the parent key
        ' is changed.
        RKey1 = RKey1.OpenSubKey(RKeyName1, True)
        If RKey1 Is Nothing Then
            MsgBox("既に初期化されています。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "Voice Rep 3")
            Exit Sub
        End If
        RKey1.Close()

        'VoiceRep3全体のキーを取得
        Dim RKey2 As RegistryKey
        Dim RKeyName2 As String = "Software\SolreZo\VoiceRep3"
        RKey2 = Registry.CurrentUser
        ' DeleteSubKey throws if InitData has its own subkeys, and that error goes to STOP1.
        RKey2 = RKey2.OpenSubKey(RKeyName2, True)

        '設定情報の入っているレジストリキーを削除する
        RKey2.DeleteSubKey("InitData")
        RKey2.Close()
        MsgBox("設定を初期化しました。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "Voice Rep 3")
        End

STOP1:
        ' RKey2 is still Nothing if the failure happened before the parent key was opened.
        If RKey2 IsNot Nothing Then RKey2.Close()
        MsgBox("初期化できませんでした。" & vbCrLf & "管理者権限で実行してください。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "Voice Rep 3")
        End

    End Sub
End Class
