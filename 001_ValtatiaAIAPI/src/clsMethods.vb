Imports System.Environment
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class clsMethods

    Public Shared Function IsWebView2Installed() As Boolean

        Dim bIsInstalled As Boolean
        ' Only the per-user lookup uses this path; the machine lookup reads the WOW6432Node path
        ' instead.
        Const Key As String = "SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}"
        Dim strVerison As String

        ' Doubled braces are literal in an interpolated string, so the key holds the same GUID as
        ' Key.
        Using ClientStateKey As RegistryKey = Registry.LocalMachine.OpenSubKey($"SOFTWARE\WOW6432Node\Microsoft\EdgeUpdate\Clients\{{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}}")
            If ClientStateKey IsNot Nothing Then
                ' A missing "pv" value yields Nothing, which IsNullOrEmpty treats as empty.
                strVerison = ClientStateKey.GetValue("pv")
                If Not String.IsNullOrEmpty(strVerison) Then
                    ' A placeholder version, or an empty value, is not final here. The per-user
                    ' key is still checked.
                    If strVerison = "0.0.0.0" Then
                        ' Jumping out of the Using block still disposes the machine key.
                        GoTo TryAnotherRegKeyCurrentUser
                    Else
                        bIsInstalled = True
                        Return bIsInstalled
                    End If
                End If
            End If
        End Using

TryAnotherRegKeyCurrentUser:
        Using ClientStateKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
            If ClientStateKey IsNot Nothing Then
                strVerison = ClientStateKey.GetValue("pv")
                ' Once the per-user key exists, its value alone decides the result; with neither
                ' key present, the method falls through to False.
                If String.IsNullOrEmpty(strVerison) OrElse strVerison = "0.0.0.0" Then
                    bIsInstalled = False
                    Return bIsInstalled
                Else
                    bIsInstalled = True
                    Return bIsInstalled
                End If
            End If
        End Using

        bIsInstalled = False
        Return bIsInstalled

    End Function

    Public Shared Sub ShowWebView2Download(Optional owner As IWin32Window = Nothing)

        ' ShowDialog does not dispose the form, so Using disposes it after the dialog closes.
        Using DownloadPopup As New frmWebView2DownloadRequired
            DownloadPopup.ShowDialog(owner)
        End Using

    End Sub

End Class
