' The program's jobs, run through its own classes as the program joins them. tests/run starts the
' licence-server stand-in on port 7010 (limit 3) and the version-service stand-in on port 7008.
Public Class JobTests
    Private ReadOnly App As ZenteZa.My.MyApplication = ZenteZa.My.MyProject.Application
    ''' <summary>
    ''' The settings file sits in the folder the local provider creates for its key. Reset deletes
    ''' it before each test, and several tests assert it is still absent after a licence is refused,
    ''' proving a refusal saves no licence type.
    ''' </summary>
    Private ReadOnly ConfigFile As String = ZenteZa.ARD.LocalLicenseProvider._appDataPath & "\ConfigSettings.xml"
    ''' <summary>
    ''' These flags reach private instance members, such as OnCreateMainForm, the MainForm property
    ''' and LinkLabelChange_LinkClicked, so tests can drive them as the program's start and its link
    ''' would.
    ''' </summary>
    Private Const Everything As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    <SetUp>
    Public Sub Reset()
        ' OpenForms is copied with ToList first because disposing a form removes it from that
        ' collection while it is being enumerated.
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            open.Dispose()
        Next
        ' Evaluation mode and a leased floating licence live on the shared application object, so
        ' without this an evaluation started in one test would leave the next test licensed.
        App._evalMode = False
        App._floatingLicense = Nothing
        EvalDataCollected = False
        NETWORKNAME = "standalone"
        ' Deleting a missing file does nothing, and DeleteSubKeyTree with False does not throw for
        ' a missing key, so Reset also works on a clean machine.
        IO.File.Delete(ConfigFile)
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\DORMELIA", False)
    End Sub

    ''' <summary>Creates MainForm as the program's start does, answering the windows of its licence check.</summary>
    Private Function Start(ByVal ParamArray answers As Object()) As MainForm
        ' Steps are queued before the form is created because its licence check runs inside
        ' OnCreateMainForm and blocks on modal windows until the ticker answers them.
        Answer(answers)
        App.GetType().GetMethod("OnCreateMainForm", Everything).Invoke(App, Nothing)
        Return App.GetType().GetProperty("MainForm", Everything).GetValue(App)
    End Function

    ''' <summary>A MainForm for ARD 2010 whose licence check already ran with Exit, shown.</summary>
    Private Function Shown() As MainForm
        ' The licence check shows the evaluation dialog twice when each is answered with Exit, so
        ' both steps are needed or the second would wait ten seconds and be closed as unanswered.
        Dim form As MainForm = Start("ARD Evaluation", Click("Exit"), "ARD Evaluation", Click("Exit"))
        form.Show()
        Return form
    End Function

    <Test>
    Public Sub Start_ChecksTheLicenceThenShowsProductAndStatus()
        Dim form As MainForm = Shown()
        Assert.That(Seen.Count, [Is].EqualTo(2))
        Assert.That(Seen(0), Does.Contain("Register"))
        Assert.That(form.Is_Licensed, [Is].False)
        Assert.That(form.lbl_Product_Name.Text, Does.Contain("Advanced Road Design"))
        Assert.That(form.lbl_Status.Text, [Is].EqualTo("Software not licensed"))
        Assert.That(form.img_Fail2.Visible And Not form.img_Success2.Visible)
    End Sub

    <Test>
    Public Sub Startup_EvaluateRunsAStrProductInEvaluationMode()
        ' Although the product passed is Str, the step matches the evaluation dialog titled with
        ' the other product, as the shared CheckLic path produces.
        Answer("ARD Evaluation", Click("Evaluate"))
        Dim form As New MainForm
        form.Init(0, "Str", "Str", "2010", "")
        Assert.That(Seen.Count, [Is].EqualTo(1))
        Assert.That(form.Is_Licensed And App._evalMode)
    End Sub

    <Test>
    Public Sub Register_LocalKeyIsRefused()
        Dim form As MainForm = Start("ARD Evaluation", Click("Register"), "Select License Type", Click("OK"),
                                     "Install License", Fill("Install", "", "ABCDE-12345"), "not valid", Click("OK"),
                                     "Install License", Click("Cancel"), "Select License Type", Click("Cancel"),
                                     "ARD Evaluation", Click("Exit"), "ARD Evaluation", Click("Exit"))
        Assert.That(Seen.Count, [Is].EqualTo(8), String.Join(vbLf, Seen))
        Assert.That(form.Is_Licensed Or App.LicenseInstalled, [Is].False)
        Assert.That(IO.File.Exists(ConfigFile), [Is].False)
    End Sub

    <Test>
    Public Sub ChangeLicenseType_FloatingLicenceIsRefusedByTheServer()
        Dim form As MainForm = Shown()
        Answer("Select License Type", Fill("OK", "RadioButtonFloating", "", "TextBoxAddress", Environment.MachineName, "NumericUpDownPort", "7010"),
               "maximum allowed number (3)", Click("Retry"), "maximum allowed number (3)", Click("Cancel"),
               "Select License Type", Click("Cancel"))
        ' The handler is invoked with no sender or arguments, as the link click would run it.
        form.GetType().GetMethod("LinkLabelChange_LinkClicked", Everything).Invoke(form, {Nothing, Nothing})
        Assert.That(Seen.Count, [Is].EqualTo(4), String.Join(vbLf, Seen))
        Assert.That(App.LicenseInstalled, [Is].False)
        Assert.That(IO.File.Exists(ConfigFile), [Is].False)
        Assert.That(form.lbl_Status.Text, [Is].EqualTo("Software not licensed"))
    End Sub

    <Test>
    Public Sub FloatingLicence_UnreachableServerShowsTheError()
        Answer("An error occurred while verifying your license", Click("Cancel"))
        Assert.That(App.InstallFloatingLicense("localhost", 7011), [Is].False)
        Assert.That(Seen.Count, [Is].EqualTo(1), String.Join(vbLf, Seen))
    End Sub

    <Test>
    Public Sub Startup_LoadsTheLicenceTypeSavedInTheSettings()
        ' The first write creates the file and every element along the path. The next two add
        ' sibling elements under FloatingLicenseApp.
        XMLHelper.Write_XML_Value(ConfigFile, "/userSettings/FloatingLicenseApp/UseFloatingLicense", "value", CStr(True))
        XMLHelper.Write_XML_Value(ConfigFile, "/userSettings/FloatingLicenseApp/LicenseServerAddress", "value", "localhost")
        XMLHelper.Write_XML_Value(ConfigFile, "/userSettings/FloatingLicenseApp/LicenseServerPort", "value", "7010")
        Answer("maximum allowed number (3)", Click("Cancel"), "ARD Evaluation", Click("Exit"))
        ' With floating licences on, startup asks the server and is refused, then falls back to
        ' the evaluation dialog. That makes two windows, against one once the flag is False.
        App.MyApplication_Startup(Nothing, Nothing)
        Assert.That(Seen.Count, [Is].EqualTo(2), String.Join(vbLf, Seen))

        XMLHelper.Write_XML_Value(ConfigFile, "/userSettings/FloatingLicenseApp/UseFloatingLicense", "value", CStr(False))
        Answer("ARD Evaluation", Click("Exit"))
        App.MyApplication_Startup(Nothing, Nothing)
        Assert.That(Seen.Count, [Is].EqualTo(1), String.Join(vbLf, Seen))
    End Sub

    <Test>
    Public Sub Activate_RefusesTheKeyAndOffersALicenceRequest()
        Dim form As MainForm = Shown()
        Answer("Enter your activation key", Fill("Activate", "TextBox1", "ABCDE-12345"), "INVALID_KEY", Click("Request License"),
               "Your Disk Serial Numbers", Click("OK"), "INVALID_KEY", Click("Back"), "Enter your activation key", Click("Back"))
        form.Button_Activate.PerformClick()
        Assert.That(Seen.Count, [Is].EqualTo(5), String.Join(vbLf, Seen))
        Assert.That(Seen(2), Does.Contain("Your MAC address"))
        Assert.That(form.Is_Licensed, [Is].False)
        Assert.That(form.Visible)

        ' A refused key must not undo an evaluation already started: the status stays "Software
        ' licensed (evaluation)".
        form = Start("ARD Evaluation", Click("Evaluate"))
        form.Show()
        Answer("Enter your activation key", Fill("Activate", "TextBox1", "ABCDE-12345"), "INVALID_KEY", Click("Back"), "Enter your activation key", Click("Back"))
        form.Button_Activate.PerformClick()
        Assert.That(form.Is_Licensed And form.lbl_Status.Text = "Software licensed (evaluation)", String.Join(vbLf, Seen))
    End Sub

    <Test>
    Public Sub Activate_OnANetworkSetsTheServerNameOfThatProductOnly()
        Dim form As MainForm = Shown()
        ' A server name makes Activate show the server window, matched by "alpha", instead of the
        ' key window. Only the first product's key gets the name, so Str still reads the
        ' "standalone" default.
        Write_Server_Name("alpha", "ARD", "2010")
        NETWORKNAME = "alpha"
        Answer("alpha", Fill("Set Server", "TextBox1", "beta"))
        form.Button_Activate.PerformClick()
        Assert.That(Seen.Count, [Is].EqualTo(1), String.Join(vbLf, Seen))
        Get_Network("ARD", "2010")
        Assert.That(NETWORKNAME, [Is].EqualTo("beta"))
        Get_Network("Str", "2010")
        Assert.That(NETWORKNAME, [Is].EqualTo("standalone"))
    End Sub

    <Test>
    Public Sub Evaluate_RequiresEveryFieldAndAnEmailThenStartsTheEvaluation()
        Dim form As MainForm = Shown()
        ' Six windows are expected. Empty fields are rejected, then "ann@co" is rejected as an
        ' email. The final fill changes only the email, keeping the other fields typed before.
        Answer("Request Evaluation", Click("Request Evaluation"), "All data fields are requried", Click("OK"),
               "Request Evaluation", Fill("Request Evaluation", "TextBoxName", "Ann", "TextBoxCompany", "Co", "TextBoxEmail", "ann@co", "TextBoxPhone", "1", "TextBoxCountry", "AU"),
               "valid email", Click("OK"), "Request Evaluation", Fill("Request Evaluation", "TextBoxEmail", "ann@co.example"),
               "Evaluation license created", Click("Close"))
        form.Button_Evaluate.PerformClick()
        Assert.That(Seen.Count, [Is].EqualTo(6), String.Join(vbLf, Seen))
        Assert.That(form.Is_Licensed)
        Assert.That(form.lbl_Status.Text, [Is].EqualTo("Software licensed (evaluation)"))
        Assert.That(Microsoft.Win32.Registry.GetValue(ProductKey("ARD", "2010"), "EvalEmail", ""), [Is].EqualTo("ann@co.example"))
    End Sub

    <Test>
    Public Sub PurchaseInfo_OpensTheShopInTheBrowser()
        ' The buy button's URL reaches this log outside the call. The loop polls up to 50 × 100
        ' ms, five seconds, before asserting.
        Dim log As String = IO.Path.GetTempFileName()
        Environment.SetEnvironmentVariable("BROWSER_LOG", log)
        Shown().Button_Buy.PerformClick()
        For i As Integer = 1 To 50
            If IO.File.ReadAllText(log) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.That(IO.File.ReadAllText(log).Trim(), [Is].EqualTo(BUY_SOFTWARE_URL))
    End Sub

    <Test>
    Public Sub Advanced_WidensAndNarrowsTheWindow()
        Dim form As MainForm = Shown()
        Assert.That(form.ClientRectangle.Contains(form.Button2.Location))
        form.Button2.PerformClick()
        Assert.That(form.Width, [Is].EqualTo(960))
        form.Button2.PerformClick()
        Assert.That(form.Width, [Is].EqualTo(487))
    End Sub

    <Test>
    Public Sub CheckVersion_AsksOnlyWhenTheServiceHasANewerVersion()
        Microsoft.Win32.Registry.SetValue(ProductKey("ARD", "2010"), "VersionNumber", "4")
        Microsoft.Win32.Registry.SetValue(ProductKey("Str", "2010"), "VersionNumber", "7")
        Start("ARD Evaluation", Click("Exit"), "ARD Evaluation", Click("Exit"), "There is a newer version of ARD 2010", Click("No")).Show()
        Assert.That(Seen.Count, [Is].EqualTo(3), String.Join(vbLf, Seen))
        Answer()
        ' Answer() with no steps empties Seen, so any window these forms open would be recorded.
        ' Neither product's version prompts here.
        Call New MainForm With {.Software_Name = "ARD", .Software_Version_Code = "2010"}.Show()
        Call New MainForm With {.Software_Name = "Str", .Software_Version_Code = "2010"}.Show()
        Assert.That(Seen, [Is].Empty)
    End Sub

    <Test>
    Public Sub HostCalls_AnswerFromTheLicenceLogic()
        Dim form As MainForm = Shown()
        ' CheckHeartBeat can change this flag: in evaluation mode the test expects True back with
        ' netConnected set False.
        Dim netConnected As Boolean = True
        Answer("ARD Evaluation", Click("Exit"))
        Assert.That(form.CheckLicenceIsObtained(IntPtr.Zero), [Is].False)
        Assert.That(form.CheckHeartBeat(IntPtr.Zero, netConnected), [Is].False)
        form = Start("ARD Evaluation", Click("Evaluate"))
        Assert.That(form.CheckLicenceIsObtained(IntPtr.Zero))
        Assert.That(form.CheckHeartBeat(IntPtr.Zero, netConnected) And Not netConnected)
        Assert.That(form.ReturnLicense(IntPtr.Zero), [Is].False)
    End Sub

    <Test>
    Public Sub WriteToLogFile_AppendsAnEntry()
        Dim folder As String = Environment.CurrentDirectory
        ' A fresh temporary folder is made current because the log is read by a relative name. Two
        ' calls must leave both entries, in order; "(?s)" lets "." match across lines.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Try
            DORMELIAErrorReporting.WriteToLogFile("first", "ARD", "2010")
            DORMELIAErrorReporting.WriteToLogFile("second", "ARD", "2010")
            Assert.That(IO.File.ReadAllText("DORMELIALicLog.txt"), Does.Match("(?s)Log Entry : .*:first.*Log Entry : .*:second"))
        Finally
            Environment.CurrentDirectory = folder
        End Try
    End Sub
End Class
