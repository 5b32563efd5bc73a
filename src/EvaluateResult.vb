' Reports the created trial licence, its storage location and its expiry date through labels set
' in the designer, with Close as its only button.
Public Class EvaluateResult
    Public Software_Name As String
    Public Software_Version_Code As String
    Public Software_Product_Code As String
    Public LIC_FILE_LOCATION As String

    Private Sub EvaluateResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

End Class
