' Appends time-stamped entries to a text log. WriteToLogFile opens the file for appending and
' passes the writer to Log, which formats one entry. GetPathForLogFile builds a license path from
' the product's registry install path.
Imports System
Imports System.IO

Public Class DORMELIAErrorReporting

    Public Shared Sub WriteToLogFile(ByVal message As String, ByVal SOFTWARE_NAME As String, ByVal SOFTWARE_VERSION_CODE As String)

        Dim path As String
        Dim DORMELIARoot As String = ""

        ' The relative name resolves against the process's current directory, and AppendText
        ' creates the file when it is missing.
        path = "DORMELIALicLog.txt"
        Try

            'Write to logfile  here
            ' Create a new file and write to it, close afterwards.
            Using w As StreamWriter = File.AppendText(path)
                Log(message, w)
                ' Close the stream
                w.Close()
            End Using

        Catch ex As Exception
            ' DORMELIARoot is still empty here, so the message shows only the relative file name.
            MsgBox("There was an error message reading the Registry to initialise the log file. Please restart your software or reinstall your software from a full build " & DORMELIARoot & path & " " & ex.Message)
        End Try

    End Sub

    Public Shared Sub Log(ByVal logMessage As String, ByVal w As TextWriter)

        ' Add a new entry in a notepad
        w.Write(vbCrLf & "Log Entry : ")
        ' Long time and date use the current culture, so entry text differs by locale.
        w.WriteLine("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString())
        w.WriteLine("  :")
        w.WriteLine("  :{0}", logMessage)
        ' Update the underlying file.

        w.WriteLine("-------------------------------")
        ' Flushing writes the entry to disk even if the caller keeps the writer open.
        w.Flush()

    End Sub

    Private Shared Function GetPathForLogFile(ByVal SOFTWARE_NAME As String, ByVal SOFTWARE_VERSION_CODE As String) As String

        Dim LOG_FILE_PATH As String = ""

        If SOFTWARE_NAME <> "Stringer" Then
            ' A missing key or value yields an empty result, so the path becomes "\License\",
            ' which is relative to the current drive root.
            Dim REG_VALUE As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & SOFTWARE_NAME & " " & SOFTWARE_VERSION_CODE & "\", "InstallPath", String.Empty)

            ' With InstallPath "C:\App" this gives "C:\App\License\", a folder with a trailing
            ' backslash.
            LOG_FILE_PATH = REG_VALUE & "\License\"
        Else
            Dim REG_VALUE As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & SOFTWARE_NAME & " " & SOFTWARE_VERSION_CODE & "\", "InstallPath", String.Empty)
            ' Only for "Stringer" the result names a file, "C:\App\License\Servername.txt".
            LOG_FILE_PATH = REG_VALUE & "\License\Servername.txt"
        End If
        If LOG_FILE_PATH <> "" Then
            Return LOG_FILE_PATH
        Else
            Return "C:\"
        End If

    End Function

End Class
