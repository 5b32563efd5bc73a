' Code-behind for the activation key window, with public fields a caller fills in before showing
' it; the Back button makes the owner window visible again.
Imports System.Windows.Forms

Public Class ActivateForm

    Public Software_Name As String
    Public Software_Product_Code As String
    Public Software_Version_Code As String

    Public LIC_FILE_LOCATION As String
    Public islicensed As Boolean = False
    Public rh As IntPtr

    Private Sub Button_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Back.Click
        ' Owner must be set when this form is shown, or this line throws; hiding instead of
        ' closing keeps this instance and its fields for reuse.
        Owner.Visible = True
        Me.Hide()
    End Sub

    Private Sub Button_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Activate.Click
        islicensed = New ZenteZa.ARD.LocalLicenseProvider().ValidateLicenseKey(TextBox1.Text) IsNot Nothing
        License_Check_Result(LIC_FILE_LOCATION)
    End Sub

    Private Sub ActivateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>Tells MainForm, the owner, the result and shows it in Activate_Result.</summary>
    Public Sub License_Check_Result(ByVal filepath As String)
        CType(Owner, MainForm).Is_Licensed = CType(Owner, MainForm).Is_Licensed Or islicensed
        CType(Owner, MainForm).License_Check_Result()
        Dim Activate_Result As New Activate_Result
        Activate_Result.Owner = Me
        Activate_Result.errorcode = If(islicensed, "", "INVALID_KEY")
        Activate_Result.SerialKey = TextBox1.Text
        Activate_Result.Software_Name = Software_Name
        Activate_Result.Software_Version_Code = Software_Version_Code
        Activate_Result.Label1.Text = If(islicensed, "Activation succeeded.", "Activation failed: the key is not valid (" & Activate_Result.errorcode & ").")
        Activate_Result.Label2.Text = "License file: " & filepath
        Activate_Result.ShowDialog()
        Enabled = True ' as in MainForm: Back hides Activate_Result
    End Sub
End Class
