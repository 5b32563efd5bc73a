' The start of the program: the application framework creates MainForm for the product that
' ZenteZa.ARD.LocalLicenseProvider describes, and Init runs its licence check. Close hides MainForm,
' so closing it here ends the program; Shutdown then releases a floating licence.
Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            AddHandler Me.Shutdown, AddressOf MyApplication_Shutdown
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Dim form As New Global.ZenteZa.MainForm
            form.Software_Name = Global.ZenteZa.ARD.LocalLicenseProvider._programName
            form.Software_Version_Code = CStr(Global.ZenteZa.ARD.LocalLicenseProvider._programsYearVersion)
            form.Software_Product_Code = Global.ZenteZa.ARD.LocalLicenseProvider._programName
            form.Eval_Key = Global.ZenteZa.ARD.LocalLicenseProvider._evalPassword
            form.Init(0, form.Software_Name, form.Software_Product_Code, form.Software_Version_Code, form.Eval_Key)
            AddHandler form.Button_Continue.Click, Sub() form.Close()
            Me.MainForm = form
        End Sub

    End Class

End Namespace
