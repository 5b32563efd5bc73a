' Licensing window for one product. Init puts the form in standalone mode and sets Is_Licensed
' from a licence module chosen by a substring of the software name. Software_Name and
' Software_Version_Code must be set before the registry-backed properties are read, because they
' form the registry key name. Activate opens either a server-setup dialog or a standalone
' activation dialog, which reports the licence result back. Other handlers build a mailto request,
' list machine identifiers, widen the form for advanced details and compare the installed version
' with a web service.
Imports System.Math
Imports System.Diagnostics
Imports Infralution.Licensing.Forms


Public Class MainForm


    ''' <summary>
    ''' Handle passed on to ActivateForm; Init sets it to zero on entry and again if the licence
    ''' check throws.
    ''' </summary>
    Public rh As IntPtr

    Private status As Integer

    Private aContinue As Boolean
    ''' <summary>
    ''' Starts True so that CheckLic runs application startup on its first call; CheckLic clears it
    ''' straight after.
    ''' </summary>
    Private FirstRun As Boolean = True
    ''' <summary>
    ''' Set by CheckLic when the application reports evaluation mode; once True, CheckLic returns
    ''' True without checking the licence.
    ''' </summary>
    Private EvalMode As Boolean = False
    Public Eval_Key As String

    Public Software_Version_Code As String
    Public Software_Product_Code As String
    Public Software_Name As String
    Public Is_Licensed As Boolean
    ''' <summary>The form whose Init is running, whose CheckLic the product's licence module runs.</summary>
    Friend Shared Checking As MainForm

    ''' <summary>
    ''' This is evaluated at construction, while Software_Name and Software_Version_Code are still
    ''' Nothing, so the product part of the key is empty; the LIC_FILE_LOCATION setter rebuilds it
    ''' after those fields are set.
    ''' </summary>
    Public _LIC_FILE_LOCATION As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & Software_Name & " " & Software_Version_Code & "\", "InstallPath", String.Empty) & "\License\sacss.lic"

    Private netConnected As Boolean = False
    Private CheckConn As New CheckInternetConnection

    ''' <summary>
    ''' Reads InstallPath under the primary key for "&lt;name&gt; &lt;version&gt;", for example
    ''' "...\ARD 2010\", and appends \license\sacss.lic. If that is empty it tries the fallback key
    ''' and clears isDORMELIA so the setter also uses the fallback. A missing key gives Nothing,
    ''' which VB's = "" also treats as empty. Each read queries the registry again and ignores
    ''' _LIC_FILE_LOCATION.
    ''' </summary>
    Public Property LIC_FILE_LOCATION() As String
        Get
            Dim Value As String
            Value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & Software_Name & " " & Software_Version_Code & "\", "InstallPath", String.Empty)
            If Value = "" Then
                Value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\syroto\" & Software_Name & " " & Software_Version_Code & "\", "InstallPath", String.Empty)
                isDORMELIA = False
            End If
            Return Value & "\license\sacss.lic"
        End Get
        Set(ByVal Value As String)
            ' The assigned value is ignored; the cached path is rebuilt from whichever key
            ' isDORMELIA selects.
            If isDORMELIA = True Then
                _LIC_FILE_LOCATION = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & Software_Name & " " & Software_Version_Code & "\", "InstallPath", String.Empty) & "\License\sacss.lic"
            Else
                _LIC_FILE_LOCATION = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\syroto\" & Software_Name & " " & Software_Version_Code & "\", "InstallPath", String.Empty) & "\License\sacss.lic"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns VersionNumber, using the same primary-then-fallback lookup; assigning to this
    ''' property does nothing.
    ''' </summary>
    Public Property GetVersionNumber() As String
        Get
            Dim Value As String


            Value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DORMELIA\" & Software_Name & " " & Software_Version_Code & "\", "VersionNumber", String.Empty)
            If Value = "" Then
                Value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\syroto\" & Software_Name & " " & Software_Version_Code & "\", "VersionNumber", String.Empty)
                isDORMELIA = False
            End If
            Return Value
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        License_Check_Result()
        CheckVersion(Software_Name, Software_Version_Code)
    End Sub

    ''' <summary>
    ''' Hides the form instead of closing it, so the instance stays available to its caller.
    ''' </summary>
    Private Sub Button_Continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Continue.Click
        Me.Hide()
    End Sub

    Private Sub Button_Evaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Evaluate.Click
        Dim EvaluateForm As New EvaluateForm
        EvaluateForm.Software_Name = Software_Name
        EvaluateForm.Software_Version_Code = Software_Version_Code
        EvaluateForm.Software_Product_Code = Software_Product_Code
        EvaluateForm.LIC_FILE_LOCATION = LIC_FILE_LOCATION
        EvaluateForm.ShowDialog()
        If EvalDataCollected Then Is_Licensed = CheckLic()
        License_Check_Result()
    End Sub

    Private Sub Button_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Activate.Click
        ' The comparison ignores case. Init sets NETWORKNAME to "standalone", so only some other
        ' value leads to the server dialog.
        If UCase(NETWORKNAME) <> "STANDALONE" Then
            ' Network path: the server dialog gets only the product name and version, and
            ' Is_Licensed is left unchanged here.
            Dim Set_Server As New Set_Server
            Set_Server.Software_Name = Software_Name
            Set_Server.Software_Version_Code = Software_Version_Code
            Set_Server.ShowDialog()
            Set_Server.Close()
            Me.Hide()
        Else
            ' Standalone path: this form hides before the modal activation dialog opens, and the
            ' dialog's islicensed result is added to Is_Licensed once it closes; a refused key
            ' leaves a licence or evaluation already held.
            Dim ActivateForm As New ActivateForm
            ActivateForm.Owner = Me
            ActivateForm.LIC_FILE_LOCATION = LIC_FILE_LOCATION
            ActivateForm.rh = rh
            ActivateForm.Software_Name = Software_Name
            ActivateForm.Software_Version_Code = Software_Version_Code
            ActivateForm.Software_Product_Code = Software_Product_Code
            Me.Hide()
            ActivateForm.ShowDialog()
            Enabled = True ' Mono enables again the forms that a dialog disabled when it closes, not when it hides
            Is_Licensed = Is_Licensed Or ActivateForm.islicensed
        End If
    End Sub

    Private Sub Button_Buy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Buy.Click
        Process.Start(BROWSER_EXE, BUY_SOFTWARE_URL)
    End Sub

    Public Function CheckLicenceIsObtained(ByVal licHandle As IntPtr) As Boolean
        Return CheckLic()
    End Function

    ''' <summary>
    ''' Runs application startup on the first call only, then returns True if a licence is
    ''' installed. Otherwise, evaluation mode from either the application flag or EvalMode also
    ''' returns True. If neither holds, startup runs again so a newly installed licence can be seen,
    ''' and LicenseInstalled decides the result.
    ''' </summary>
    Friend Function CheckLic() As Boolean
        ' First run?
        Dim Temp As Boolean
        If FirstRun Then
            My.Application.MyApplication_Startup(Nothing, Nothing)
            FirstRun = False
        End If
        Temp = My.Application.LicenseInstalled
        If Temp = True Then
            Return Temp
        Else
            ' Is this the first run AFTER running in EvalMode
            If FirstRun Then
                FirstRun = False
                ' If we are in evalmode exit
                If My.Application._evalMode Then
                    EvalMode = True
                    Return True
                Else
                    Return My.Application.LicenseInstalled
                End If
            Else
                ' Exit if in eval mode
                If My.Application._evalMode Or EvalMode Then
                    Return True
                Else
                    'Startup the application first time around so a license can be checked etc
                    My.Application.MyApplication_Startup(Nothing, Nothing)
                    Return My.Application.LicenseInstalled
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The licence state depends only on softwareName. A name containing "ARD" selects the first
    ''' module and "Str" the second, tested in that order; Contains is case-sensitive, and a name
    ''' matching neither leaves Is_Licensed unchanged. Any exception shows its message, zeroes rh
    ''' and sets Is_Licensed to False.
    ''' </summary>
    Public Sub Init(ByVal aStartup As Integer, ByVal softwareName As String, ByVal softwareProductCode As String, ByVal softwareVersionCode As String, ByVal evalKey As String)
        NETWORKNAME = "standalone"
        rh = 0
        Checking = Me
        Try
            If softwareName.Contains("ARD") Then
                Is_Licensed = OldARDPatch.ARDLIC.Module1.CheckLic()
            ElseIf softwareName.Contains("Str") Then
                Is_Licensed = OldStrPatch.StrLIC.Module1.CheckLic()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            rh = 0
            Is_Licensed = False
        End Try
    End Sub

    ''' <summary>
    ''' The two settings loaders are called before UPDATECHECK and CURRENTVERSIONNUMBER are read.
    ''' The installed number and the service's reply are then compared as integers. For example,
    ''' installed "3" and service "4" prompt the user, and answering No calls Set_UpdateAlerts. Any
    ''' exception, such as a non-numeric reply or no connection, is ignored.
    ''' </summary>
    Private Sub CheckVersion(ByVal softwareName As String, ByVal softwareVersionCode As String)
        Try

            Call Get_UpdateAlerts(softwareName, softwareVersionCode)
            Call Get_CurrentVersion(softwareName, softwareVersionCode)

            If UPDATECHECK = True Then

                Dim versionService As New org.dyndns.mitano.Service1
                Dim latestVersion As String = versionService.CheckVersion(softwareName, softwareVersionCode, "")
                Dim InstalledVersion As Integer = Convert.ToInt32(CURRENTVERSIONNUMBER)
                Dim NewVersionNo As Integer = Convert.ToInt32(latestVersion)
                If NewVersionNo > InstalledVersion Then
                    Dim ans As Windows.Forms.DialogResult = MessageBox.Show("There is a newer version of " & softwareName & " " & softwareVersionCode & " available from the subscription portal. Would you like to be kept up to date with product releases?", "New Version", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    If ans = Windows.Forms.DialogResult.Yes Then
                    ElseIf ans = Windows.Forms.DialogResult.No Then
                        Set_UpdateAlerts(softwareName, softwareVersionCode)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Renews a floating licence as the renew timer does; netConnected tells whether a leased licence
    ''' is still held from the server.
    ''' </summary>
    Public Function CheckHeartBeat(ByVal licHangle As System.IntPtr, ByRef netConnected As Boolean) As Boolean
        My.Application._floatingLicenseTimer_Tick(Me, EventArgs.Empty)
        netConnected = My.Application._floatingLicense IsNot Nothing
        Return My.Application.LicenseInstalled Or My.Application._evalMode
    End Function

    Private Sub Eval_Message_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Eval_Message.Click

    End Sub

    ''' <summary>
    ''' The button's caption records the current state, and the form switches between widths 960 and
    ''' 487.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Button2.Text = "Advanced >>" Then
            Me.Width = 960
            Button2.Text = "Advanced <<"
        Else
            Button2.Text = "Advanced >>"
            Me.Width = 487
        End If


    End Sub

    Public Sub License_Check_Result()
        lbl_Status.Text = If(Is_Licensed, If(My.Application._evalMode, "Software licensed (evaluation)", "Software licensed"), "Software not licensed")
        img_Success2.Visible = Is_Licensed
        img_Fail2.Visible = Not Is_Licensed
    End Sub

    ''' <summary>
    ''' Returns True, and sets netConnected, only when a network interface is available and the ping
    ''' is answered. No network, a failed ping or an exception all return the default False, and
    ''' netConnected is never reset here.
    ''' </summary>
    Public Function PingServer(ByVal strServer As String) As Boolean

        Dim retVal As Boolean = False

        Try
            If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                If My.Computer.Network.Ping(strServer) = True Then
                    ' try to ping a site
                    netConnected = True
                    retVal = True
                    Return retVal
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If

        Catch ex As Exception

        End Try

        Return retVal

    End Function

    Public Function ReturnLicense(ByVal lic As System.IntPtr) As Boolean
        Dim held As Boolean = My.Application._floatingLicense IsNot Nothing
        My.Application.ReleaseFloatingLicense()
        Return held AndAlso My.Application._floatingLicense Is Nothing
    End Function

    ''' <summary>
    ''' Builds a text report with one line for each WMI physical medium that has a non-null
    ''' SerialNumber. It then adds one line for each network interface that is Up, as "description:
    ''' MAC", where the MAC is printed as hex digits without separators.
    ''' </summary>
    Public Function GetHostIDs() As String
        Dim HostIDs As String

        HostIDs = "Your Disk Serial Numbers are: "

        Dim searcher As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
        For Each mo As System.Management.ManagementObject In searcher.Get()
            If mo("SerialNumber") Is Nothing Then
            Else
                HostIDs = HostIDs & vbCrLf & mo("SerialNumber").ToString()
            End If
        Next

        HostIDs = HostIDs & vbCrLf & "Your MAC address are: "
        Dim nics As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For i As Integer = 0 To nics.Length - 1

            If nics(i).OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then

                HostIDs = HostIDs & vbCrLf & nics(i).Description & ": " & nics(i).GetPhysicalAddress().ToString()
            End If
        Next
        Return HostIDs
    End Function

    ''' <summary>
    ''' Adds a mailto: prefix unless one is already present (checked without regard to case). It
    ''' then appends the subject after "?" and the body after "?" or "&amp;", depending on whether a
    ''' subject was given. For example, "a@b", "Hi", "Text" gives
    ''' "mailto:a@b?subject=Hi&amp;body=Text". Nothing is URL-encoded. Returns False only if
    ''' Process.Start throws.
    ''' </summary>
    Public Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean
        'mailto:EmailAddress [{?|&}subject=Subject] [[{?|&} {cc|bcc}=EmailAddress]...] [[{?|&}body=Body]...]


        Dim boolOK As Boolean = True
        Dim strTemp As String = EmailAddress

        'check for mailto
        If LCase(Strings.Left(strTemp, 7)) <> "mailto:" Then strTemp = "mailto:" & strTemp
        If Subject <> "" Then strTemp = strTemp & "?subject=" & Subject
        If Body <> "" Then
            strTemp = strTemp & IIf(Subject = "", "?", "&")
            strTemp = strTemp & "body=" & Body
        End If

        Try
            Process.Start(strTemp)
        Catch
            'unable to load email client or open URL
            boolOK = False
        End Try

        Return boolOK
    End Function

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' %0A is already an encoded line break, because OpenEmail passes the body through without
        ' encoding it.
        Dim EmailText As String = "Hi, I would like to request that you provide me with my license keys for " & Software_Name & " " & Software_Version_Code & _
        "%0AMy company name is: "
        OpenEmail("subscriptions@vendor.example", "Request license Keys", EmailText)
    End Sub

    Private Sub LinkLabelChange_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelChange.LinkClicked
        My.Application.InstallLicense()
        Is_Licensed = Is_Licensed Or My.Application.LicenseInstalled
        License_Check_Result()
    End Sub
End Class
