' The product's own licence provider, built on the licensing library's provider: which product and
' year version a key must be for, the evaluation password, and the folder of the product's
' settings (ConfigSettings.xml) and saved key, created when missing.
Namespace ARD
    Public Class LocalLicenseProvider
        Inherits Infralution.Licensing.Forms.AuthenticatedLicenseProvider

        Public Shared _appDataPath As String = IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DORMELIA", "ARD")).FullName
        Public Const _evalPassword As String = "ARD evaluation"
        Public Const _programName As String = "ARD"
        Public Const _programsYearVersion As Integer = 2010

        Public Sub New()
            MyBase.New(_appDataPath & "\License.key")
        End Sub
    End Class
End Namespace
