' Stand-in for the Infralution.Licensing.Forms licensing library, which no package registry serves.
' It holds only the members that ZenteZa calls. It cannot make or authenticate a key, so every key
' is refused; there is no generator and no setting that lets a key pass.

''' <summary>A licence that a provider accepted; ProductInfo is the product's own data.</summary>
Public Class AuthenticatedLicense
    Public ProductInfo As String = ""
End Class

''' <summary>
''' Checks keys and reads the key saved for the product in LicenseFile.
''' </summary>
Public Class AuthenticatedLicenseProvider
    Public ReadOnly LicenseFile As String

    Public Sub New(ByVal licenseFile As String)
        Me.LicenseFile = licenseFile
    End Sub

    ''' <summary>The licence held by the saved key, or Nothing when none is saved or it is refused.</summary>
    Public Function GetLicense(ByVal showErrors As Boolean) As AuthenticatedLicense
        If Not IO.File.Exists(LicenseFile) Then Return Nothing
        Dim license As AuthenticatedLicense = ValidateLicenseKey(IO.File.ReadAllText(LicenseFile).Trim())
        If license Is Nothing AndAlso showErrors Then MessageBox.Show("The saved license key is not valid.", "Licensing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return license
    End Function

    ''' <summary>The licence a key holds, or Nothing when the key is refused: here every key is.</summary>
    Public Function ValidateLicenseKey(ByVal key As String) As AuthenticatedLicense
        Return Nothing
    End Function
End Class

''' <summary>Keeps the date the product was first used and says when it cannot be trusted.</summary>
Public Class EvaluationMonitor
    Public Property Invalid As Boolean
        Get
            Return _invalid
        End Get
        Protected Set(ByVal value As Boolean)
            _invalid = value
        End Set
    End Property
    Private _invalid As Boolean
    Protected FirstUse As Date = Date.Now

    Public ReadOnly Property DaysInUse As Integer
        Get
            Return (Date.Now - FirstUse).Days + 1
        End Get
    End Property
End Class

''' <summary>
''' Keeps the first use in HKEY_CURRENT_USER under a key named by a hash of the password; Invalid
''' when the clock now stands before it or the stored value cannot be read.
''' </summary>
Public Class RegistryEvaluationMonitor
    Inherits EvaluationMonitor

    Public Sub New(ByVal password As String)
        Dim hash As Byte() = Security.Cryptography.SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(password))
        Dim key As String = "HKEY_CURRENT_USER\Software\EvaluationMonitor\" & BitConverter.ToString(hash, 0, 8).Replace("-", "")
        Dim stored As Object = Microsoft.Win32.Registry.GetValue(key, "FirstUse", Nothing)
        If stored Is Nothing Then
            Microsoft.Win32.Registry.SetValue(key, "FirstUse", FirstUse.ToString("o"))
        ElseIf Not Date.TryParseExact(CStr(stored), "o", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, FirstUse) OrElse FirstUse > Date.Now Then
            Invalid = True
        End If
    End Sub
End Class

Public Enum EvaluationDialogResult
    Evaluate
    [Exit]
    Register
End Enum

''' <summary>Shows the product and the trial days used, and offers Evaluate, Exit and Register.</summary>
Public Class EvaluationDialog
    Inherits Form
    Public Shadows ProductName As String
    Private _result As EvaluationDialogResult = EvaluationDialogResult.Exit

    Public Overloads Function ShowDialog(ByVal monitor As EvaluationMonitor) As EvaluationDialogResult
        Text = ProductName & " Evaluation"
        Width = 420
        Height = 160
        Dim message As String = ProductName & " is not licensed. You have used it for " & monitor.DaysInUse & " day(s) of evaluation."
        If monitor.Invalid Then message = "The evaluation of " & ProductName & " cannot be continued. Please make sure the computer clock is not set back."
        Controls.Add(New Label With {.Text = message, .Left = 10, .Top = 10, .Width = 390, .Height = 50})
        AddButton("Evaluate", EvaluationDialogResult.Evaluate, 10).Enabled = Not monitor.Invalid
        AddButton("Register", EvaluationDialogResult.Register, 160)
        AddButton("Exit", EvaluationDialogResult.Exit, 310)
        MyBase.ShowDialog()
        Return _result
    End Function

    Private Function AddButton(ByVal caption As String, ByVal result As EvaluationDialogResult, ByVal left As Integer) As Button
        Dim button As New Button With {.Text = caption, .Left = left, .Top = 80}
        AddHandler button.Click, Sub()
                                     _result = result
                                     Close()
                                 End Sub
        Controls.Add(button)
        Return button
    End Function
End Class

''' <summary>
''' A window where a key is typed and checked by the provider. Returns the licence passed in when
''' no key is accepted or the window is cancelled.
''' </summary>
Public Class AuthenticatedLicenseInstallForm
    Inherits Form
    Private ReadOnly _keyBox As New TextBox With {.Left = 10, .Top = 35, .Width = 390}

    Public Overloads Function ShowDialog(ByVal provider As AuthenticatedLicenseProvider, ByVal license As AuthenticatedLicense) As AuthenticatedLicense
        Text = "Install License"
        Width = 420
        Height = 140
        Controls.Add(New Label With {.Text = "Enter your license key:", .Left = 10, .Top = 10, .Width = 390})
        Controls.Add(_keyBox)
        Dim install As New Button With {.Text = "Install", .Left = 230, .Top = 65}
        Dim cancel As New Button With {.Text = "Cancel", .Left = 320, .Top = 65}
        AddHandler install.Click, Sub()
                                      Dim accepted As AuthenticatedLicense = provider.ValidateLicenseKey(_keyBox.Text)
                                      If accepted Is Nothing Then
                                          MessageBox.Show("The license key is not valid.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                      Else
                                          license = accepted
                                          Close()
                                      End If
                                  End Sub
        AddHandler cancel.Click, Sub() Close()
        Controls.Add(install)
        Controls.Add(cancel)
        MyBase.ShowDialog()
        Return license
    End Function
End Class
