Imports Microsoft.Win32

''' <summary>
''' Reads the installed WebView2 runtime's version ("pv") from the registry keys of the machine-wide
''' and the per-user installs. "0" means no runtime was found there.
''' </summary>
Module RegistrySettings

    Private Const RuntimeKey As String = "Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}"

    Private Function ReadVersion(key As String) As String
        Dim version As String = CStr(Registry.GetValue(key, "pv", Nothing))
        If version = "" Or version = "0.0.0.0" Then Return "0"
        Return version
    End Function

    Public Function Checkfor64bitWebview2Machine() As String
        Return ReadVersion("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\" & RuntimeKey)
    End Function

    Public Function Checkfor64bitWebview2User() As String
        Return ReadVersion("HKEY_CURRENT_USER\Software\" & RuntimeKey)
    End Function

    Public Function Checkfor32bitWebview2Machine() As String
        Return ReadVersion("HKEY_LOCAL_MACHINE\SOFTWARE\" & RuntimeKey)
    End Function

    Public Function Checkfor32bitWebview2User() As String
        Return ReadVersion("HKEY_CURRENT_USER\Software\" & RuntimeKey)
    End Function

End Module
