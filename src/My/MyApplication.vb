' Decides at startup whether the application runs under a local key, under a floating license
' leased from a remoting license server, or in evaluation mode, and keeps a leased license alive
' until shutdown. Startup calls LoadLicense repeatedly; it reads the UseFloatingLicense flag from
' ConfigSettings.xml under the app data path and hands off to LoadLocalLicense or
' LoadFloatingLicense. When neither succeeds, the evaluation dialog offers evaluate, exit or
' register. The install functions write that flag and the server address and port, so later loads
' follow the choice made there. A leased license is renewed by a Windows Forms timer and released
' on shutdown.
Imports System.Windows.Forms

Namespace My

    Partial Class MyApplication
        ''' <summary>
        ''' Shared with the install dialog in InstallLocalLicense, which validates keys against this
        ''' provider.
        ''' </summary>
        Private _localLicenseProvider As New ZenteZa.ARD.LocalLicenseProvider
        Private _localLicense As Infralution.Licensing.Forms.AuthenticatedLicense
        Friend _floatingLicense As ARDLicenseManagerService.FloatingLicense
        Private _floatingLicenseTimer As Timer
        ''' <summary>
        ''' Set only by MyApplication_Startup: True when the user chose to evaluate, False while a
        ''' real license is being sought.
        ''' </summary>
        Public _evalMode As Boolean = False
        ''' <summary>
        ''' Filled by GetFloatingLicense from the server's reply, then read by LoadFloatingLicense
        ''' for its version range check, so the two must run in that order.
        ''' </summary>
        Private _productVersion As String = ""

        ''' <summary>
        ''' Leases a license from the given server. Only on success does it start renewal and save
        ''' the address and port with UseFloatingLicense set to True, so later startups go straight
        ''' to LoadFloatingLicense. Returns False when the user cancelled the retry prompt.
        ''' </summary>
        Public Function InstallFloatingLicense(ByVal serverAddress As String, ByVal serverPort As Integer) As Boolean
            _floatingLicense = GetFloatingLicense(serverAddress, serverPort)
            If Not _floatingLicense Is Nothing Then
                StartFloatingLicenseTimer()
                XMLHelper.Write_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/UseFloatingLicense", "value", CStr(True))
                XMLHelper.Write_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/LicenseServerAddress", "value", serverAddress)
                XMLHelper.Write_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/LicenseServerPort", "value", CStr(serverPort))
            End If
            Return Not _floatingLicense Is Nothing
        End Function

        Public Function InstallLocalLicense() As Boolean
            Dim installForm As New Infralution.Licensing.Forms.AuthenticatedLicenseInstallForm()
            ' The dialog is handed the current license and its result replaces the field, so the
            ' field becomes Nothing when no key ends up installed.
            _localLicense = installForm.ShowDialog(_localLicenseProvider, _localLicense)
            If Not _localLicense Is Nothing Then
                ' Marks the local key as the one to load on later startups; the saved server
                ' settings stay in the file but are not read while this flag is False.
                XMLHelper.Write_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/UseFloatingLicense", "value", CStr(False))
            End If
            Return Not _localLicense Is Nothing
        End Function
        ''' <summary>
        ''' Whatever license the selection form installs is picked up by the next LoadLicense pass
        ''' in MyApplication_Startup.
        ''' </summary>
        Public Sub InstallLicense()
            Dim licenseSelect = New LicenseSelectForm
            licenseSelect.ShowDialog()
            licenseSelect.Close()
        End Sub
        Public ReadOnly Property LicenseInstalled As Boolean
            Get
                Return (_localLicense IsNot Nothing) OrElse (_floatingLicense IsNot Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Handles the application start up
        ''' </summary>
        Public Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs)
            ' Each pass rereads the config, so after Register installs a license the next test can
            ' succeed and end the loop; otherwise the loop ends only through Evaluate or Exit.
            Do While Not LoadLicense()
                ' The registry monitor, keyed by the evaluation password, tracks the trial period
                ' that the dialog shows.
                Dim monitor As Infralution.Licensing.Forms.EvaluationMonitor = New Infralution.Licensing.Forms.RegistryEvaluationMonitor(ZenteZa.ARD.LocalLicenseProvider._evalPassword)
                Dim eval As Infralution.Licensing.Forms.EvaluationDialog = New Infralution.Licensing.Forms.EvaluationDialog()
                eval.ProductName = ZenteZa.ARD.LocalLicenseProvider._programName
                _evalMode = False
                Dim result As Infralution.Licensing.Forms.EvaluationDialogResult = eval.ShowDialog(monitor)
                Select Case result
                    Case Infralution.Licensing.Forms.EvaluationDialogResult.Evaluate
                        _evalMode = True
                        Exit Do
                    Case Infralution.Licensing.Forms.EvaluationDialogResult.Exit
                        ' Leaves the handler with no license loaded and _evalMode False.
                        Exit Sub
                    Case Infralution.Licensing.Forms.EvaluationDialogResult.Register
                        InstallLicense()
                End Select
            Loop
        End Sub

        '''<summary>
        ''' Handles the application exit
        '''</summary>
        Public Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs)
            ' Gives the seat back to the server so another computer can lease it.
            ReleaseFloatingLicense()
        End Sub

        '''<summary>
        ''' Returns the floating license
        '''</summary>
        Public Function GetFloatingLicense(ByVal serverAddress As String, ByVal serverPort As Integer) As ARDLicenseManagerService.FloatingLicense

            ' Keep trying until we get a valid license, or the user cancels retries.
            Dim floatingLicense As ARDLicenseManagerService.FloatingLicense = Nothing
            Dim serverUrl As String = ""
            ' Loops until a license arrives or the user picks Cancel, in which case Nothing is
            ' returned.
            While floatingLicense Is Nothing
                Dim errorMessage As String = Nothing
                Try
                    Try
                        serverUrl = String.Format("tcp://{0}:{1}/LicenseServer", serverAddress, serverPort)
                        ' Call the server and get a floating license
                        Dim server As ARDLicenseManagerService.LicenseServer = TryCast(Activator.GetObject(GetType(ARDLicenseManagerService.LicenseServer), serverUrl), ARDLicenseManagerService.LicenseServer)
                        floatingLicense = server.GetLicense(Environment.MachineName)
                        _productVersion = server.GetProductVersion(Environment.MachineName)
                        ' Success on the host name returns at once, skipping the IPv4 fallback
                        ' below.
                        Return floatingLicense
                    Catch ex As Exception

                    End Try
                    ' This is a bit of a HACK to force the .Net remoting system to ipv4 TCP.  Version 2 seemed to have faults in the shipping
                    ' .Net system when using it with the ipv6 setup that seems to be the default comms protocol for the future
                    Dim ipAddress As String = ""
                    ' The fallback resolves the name and takes the first IPv4 (InterNetwork)
                    ' entry, passing over IPv6 ones. For a host that resolves to one IPv6 and one
                    ' IPv4 address, the URL is rebuilt with the IPv4 literal.
                    Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(serverAddress)
                    Dim ipAddresses As System.Net.IPAddress() = hostEntry.AddressList
                    For i = 0 To ipAddresses.Length - 1
                        If (ipAddresses(i).AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork) Then
                            ipAddress = ipAddresses(i).ToString()
                            Exit For
                        End If
                    Next
                    serverUrl = String.Format("tcp://{0}:{1}/LicenseServer", ipAddress, serverPort)

                    Dim server2 As ARDLicenseManagerService.LicenseServer = TryCast(Activator.GetObject(GetType(ARDLicenseManagerService.LicenseServer), serverUrl), ARDLicenseManagerService.LicenseServer)
                    floatingLicense = server2.GetLicense(Environment.MachineName)
                    _productVersion = server2.GetProductVersion(Environment.MachineName)
                Catch ex As ARDLicenseManagerService.LicenseLimitException
                    errorMessage = String.Format("The maximum allowed number ({0}) of floating licenses are currently already in use on other computers.  Close the application on another computer and click Retry to try to obtain a license again.", ex.Limit)
                Catch ex As Exception
                    errorMessage = String.Format("An error occurred while verifying your license: Error: {0} License Server: {1} Check that the License Server is running and click Retry to reconnect to the License Server. {2}", ex.Message, serverAddress, serverUrl)
                End Try
                If Not errorMessage Is Nothing Then
                    Dim result As DialogResult = MessageBox.Show(errorMessage, "Licensing Error", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error)
                    ' Retry returns to the top of the loop and tries the host name again before
                    ' any fallback.
                    If result = System.Windows.Forms.DialogResult.Cancel Then Exit While
                End If
            End While
            Return floatingLicense
        End Function

        '''<summary>
        ''' Loads local license
        '''</summary>
        Public Function LoadLocalLicense() As Boolean
            ' An already loaded key is kept and reported without being checked again.
            If _localLicense Is Nothing Then
                Dim _localLicenseProvider As New ZenteZa.ARD.LocalLicenseProvider()
                _localLicense = _localLicenseProvider.GetLicense(True)
                ' ProductInfo is read as fields separated by '|': a floating seat count, the
                ' program year version, and an optional expiry date in dd-MM-yyyy. When the first
                ' field is not numeric, none of the checks below run and the key is accepted.
                Dim bits As String() = _localLicense.ProductInfo.Split("|"c)
                If bits.Length > 0 Then
                    If IsNumeric(bits(0)) Then
                        Dim numberOfFloatingLicences As Integer = Convert.ToInt32(bits(0))
                        ' A key carrying a nonzero seat count belongs on the license server, so it
                        ' is refused here and the user is told to use the License Service.
                        If numberOfFloatingLicences > 0 Then
                            MessageBox.Show("This license key is a floating license and must be installed using the License Service", "Licensing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            _localLicense = Nothing
                            Return False
                        End If
                        ' Check that the licence is for this version of the program
                        Dim programVersion As Integer = Convert.ToInt32(bits(1))
                        ' The version must equal the program's year version exactly; local keys
                        ' get no range of accepted versions as floating licenses do.
                        If Not programVersion = ZenteZa.ARD.LocalLicenseProvider._programsYearVersion Then
                            MessageBox.Show("You licence file appears to be for a different version of the product. You need: " & ZenteZa.ARD.LocalLicenseProvider._programName & " " & CStr(ZenteZa.ARD.LocalLicenseProvider._programsYearVersion) & ". You have " & ZenteZa.ARD.LocalLicenseProvider._programName & " " & programVersion.ToString() & " installed.")
                            _localLicense = Nothing
                            Return False
                        ElseIf bits(2) <> "" Then
                            Dim monitor As Infralution.Licensing.Forms.EvaluationMonitor = New Infralution.Licensing.Forms.RegistryEvaluationMonitor(ZenteZa.ARD.LocalLicenseProvider._evalPassword)
                            ' Invalid from the registry monitor is treated as a set-back clock, so
                            ' the trial key is refused before its date is compared.
                            If monitor.Invalid Then
                                MessageBox.Show("There appears to be an error starting your trial. Please make sure the computer clock is not set back and try again.")
                                _localLicense = Nothing
                                Return False
                            End If

                            Dim provider As System.IFormatProvider = System.Globalization.CultureInfo.InvariantCulture()
                            Dim format As String = "dd-MM-yyyy"
                            ' Parsed with the invariant culture so the fixed pattern works
                            ' whatever the regional settings; the result is midnight at the start
                            ' of the named day.
                            Dim d As Date = DateTime.ParseExact(bits(2), format, provider)
                            ' Now is later than that midnight for the whole of the named day, so
                            ' the key already counts as expired on its expiry date, not only after
                            ' it.
                            If DateTime.Compare(DateTime.Now, d) > 0 Then
                                MessageBox.Show("This license key has expired", "Licensing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                _localLicense = Nothing
                            End If
                        End If
                    End If
                End If
            End If
            Return Not _localLicense Is Nothing
        End Function

        '''<summary>
        ''' Loads floating license
        '''</summary>
        Public Function LoadFloatingLicense() As Boolean
            ' Runs only when no lease is held and a server address has been saved; otherwise the
            ' current state is returned unchanged. The port string is converted with CInt, and a
            ' value it cannot convert throws out to LoadLicense.
            If _floatingLicense Is Nothing AndAlso Not String.IsNullOrEmpty(XMLHelper.Read_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/LicenseServerAddress", "value")) Then
                _floatingLicense = GetFloatingLicense(XMLHelper.Read_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/LicenseServerAddress", "value"), CInt(XMLHelper.Read_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/LicenseServerPort", "value")))
                If Not _floatingLicense Is Nothing Then
                    Dim intLicenceVersion As Integer = 0
                    'Check that the version of the license file is for the same version of the program
                    Try
                        If Not _productVersion = "" Then
                            intLicenceVersion = Convert.ToInt32(_productVersion)
                            ' diff is the server's product version minus the program's year
                            ' version and must be 0 to 3. If the program year is 10 and the server
                            ' reports 12, diff is 2 and renewal starts. A report of 9 gives -1, a
                            ' license older than the program; 14 gives 4, a program more than
                            ' three versions behind.
                            Dim diff As Integer = intLicenceVersion - ZenteZa.ARD.LocalLicenseProvider._programsYearVersion
                            If (diff > -1) And (diff < 4) Then
                                StartFloatingLicenseTimer()
                            Else
                                If (diff < 0) Then
                                    MessageBox.Show("The program your are running is newer than the licence you have installed for it on your server. Please update your licence server with a new licence file.")
                                    _floatingLicense = Nothing
                                Else
                                    MessageBox.Show("The program your are running is more than 4 versions older than the license installed on your server. You can only run the current version plus the previous 3 versions.")
                                    _floatingLicense = Nothing
                                End If
                                Return False
                            End If
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        intLicenceVersion = 0
                        _floatingLicense = Nothing
                        Return False
                    End Try
                End If
            End If
            Return Not _floatingLicense Is Nothing
        End Function

        ''' <summary>
        ''' If reading or converting the flag throws, the function falls off its end and returns
        ''' False, so startup treats it as no license.
        ''' </summary>
        Private Function LoadLicense() As Boolean
            Try
                If CBool(XMLHelper.Read_XML_Value(ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml", "/userSettings/FloatingLicenseApp/UseFloatingLicense", "value")) Then
                    Return LoadFloatingLicense()
                Else
                    Return LoadLocalLicense()
                End If
            Catch ex As Exception

            End Try
        End Function

        '''<summary>
        ''' Releases the floating license
        '''</summary>
        Public Sub ReleaseFloatingLicense()
            If _floatingLicense IsNot Nothing Then
                Try
                    ' The field is cleared only when Release succeeds; a failed release is ignored
                    ' so shutdown continues.
                    _floatingLicense.Release()
                    _floatingLicense = Nothing
                Catch
                End Try
            End If
        End Sub

        '''<summary>
        ''' Starts timer that periodically calls the renew method of the
        ''' floating license to keep it alive
        '''</summary>
        Public Sub StartFloatingLicenseTimer()
            Try
                ' Later calls, such as the one LoadFloatingLicense makes after a reconnect, leave
                ' an existing timer as it is rather than adding a second one.
                If _floatingLicenseTimer Is Nothing Then
                    _floatingLicenseTimer = New Timer()
                    ' 30000 milliseconds, so Renew is called every 30 seconds. A Windows Forms
                    ' timer ticks on the UI thread, so the handler can show message boxes
                    ' directly.
                    _floatingLicenseTimer.Interval = 30000
                    AddHandler _floatingLicenseTimer.Tick, AddressOf _floatingLicenseTimer_Tick
                    _floatingLicenseTimer.Start()
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Sub _floatingLicenseTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
            If _floatingLicense IsNot Nothing Then
                Try
                    ' A failed renewal drops the lease and tries to lease again from the saved
                    ' server, which may show the Retry/Cancel prompt; if that yields no license,
                    ' the application exits.
                    _floatingLicense.Renew()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    ' Clearing the field first makes LoadFloatingLicense attempt a new lease
                    ' instead of returning early with the old one.
                    _floatingLicense = Nothing
                    If Not LoadFloatingLicense() Then System.Windows.Forms.Application.Exit()
                End Try
            End If
        End Sub

        Public Function GetLocation() As String
            ' Location is the full path of the loaded assembly file; FileInfo strips the file name
            ' to give its folder.
            Dim codebase As String = System.Reflection.Assembly.GetExecutingAssembly.Location

            Dim fileinfo As New System.IO.FileInfo(codebase)

            Return fileinfo.DirectoryName
        End Function

    End Class

End Namespace
