' Globals that the licensing windows share. The server name, update alerts, evaluation data and
' installed version of a product live in its registry key
' HKEY_LOCAL_MACHINE\Software\DORMELIA\<name> <version>, as MainForm's other values do.
Public Module LICENSE_INFORMATION
    Public EvalDataCollected As Boolean = False
    ''' <summary>"standalone", or the name of the server the product licenses from.</summary>
    Public NETWORKNAME As String = "standalone"
    Public isDORMELIA As Boolean = True
    Public BROWSER_EXE As String = My.Settings.BROWSER_EXE
    Public Const BUY_SOFTWARE_URL As String = "http://www.vendor.example/purchase"
    Public UPDATECHECK As Boolean = True
    Public CURRENTVERSIONNUMBER As String = ""

    Public Function ProductKey(ByVal softwareName As String, ByVal softwareVersionCode As String) As String
        Return "HKEY_LOCAL_MACHINE\Software\DORMELIA\" & softwareName & " " & softwareVersionCode & "\"
    End Function

    Public Sub Get_Network(ByVal softwareName As String, ByVal softwareVersionCode As String)
        NETWORKNAME = If(My.Computer.Registry.GetValue(ProductKey(softwareName, softwareVersionCode), "ServerName", Nothing), "standalone")
    End Sub

    Public Sub Write_Server_Name(ByVal serverName As String, ByVal softwareName As String, ByVal softwareVersionCode As String)
        My.Computer.Registry.SetValue(ProductKey(softwareName, softwareVersionCode), "ServerName", serverName)
    End Sub

    ''' <summary>Update alerts are on until Set_UpdateAlerts turns them off.</summary>
    Public Sub Get_UpdateAlerts(ByVal softwareName As String, ByVal softwareVersionCode As String)
        UPDATECHECK = CBool(If(My.Computer.Registry.GetValue(ProductKey(softwareName, softwareVersionCode), "UpdateAlerts", Nothing), True))
    End Sub

    Public Sub Set_UpdateAlerts(ByVal softwareName As String, ByVal softwareVersionCode As String)
        My.Computer.Registry.SetValue(ProductKey(softwareName, softwareVersionCode), "UpdateAlerts", CStr(False))
    End Sub

    ''' <summary>The installed VersionNumber, from the DORMELIA key or else the syroto one, as MainForm reads it.</summary>
    Public Sub Get_CurrentVersion(ByVal softwareName As String, ByVal softwareVersionCode As String)
        CURRENTVERSIONNUMBER = If(My.Computer.Registry.GetValue(ProductKey(softwareName, softwareVersionCode), "VersionNumber", Nothing), My.Computer.Registry.GetValue(ProductKey(softwareName, softwareVersionCode).Replace("\DORMELIA\", "\syroto\"), "VersionNumber", ""))
    End Sub
End Module

Public Class CheckInternetConnection
End Class
