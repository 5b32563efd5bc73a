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

    End Sub

    Private Sub ActivateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Public Sub License_Check_Result(ByVal filepath As String)

    End Sub
End Class
