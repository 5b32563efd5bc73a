' Collects a prospect's name, company, email, phone and country, and on submit calls SaveEvalData
' only when every field is non-empty and the email passes a simple check. Every path through the
' submit handler, including an exception, sets LICENSE_INFORMATION.EvalDataCollected. The form
' closes only when that flag is True, so a rejected entry keeps the dialog open for correction.
Public Class EvaluateForm
    Public Software_Name As String
    Public Software_Version_Code As String
    Public Software_Product_Code As String
    Public LIC_FILE_LOCATION As String

    Private Sub EvaluateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub ButtonSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSubmit.Click
        ' Check all required fealds are filled out
        Try
            ' And evaluates all five tests without short-circuiting, and a field holding only
            ' spaces counts as filled. The email test checks only that "@" and "." are present,
            ' not their order: "x@y" fails, while ".x@" passes.
            If Me.TextBoxName.Text <> "" And _
               Me.TextBoxCompany.Text <> "" And _
               Me.TextBoxCountry.Text <> "" And _
               Me.TextBoxEmail.Text <> "" And _
               Me.TextBoxPhone.Text <> "" Then
                ' Check validation of email address
                If Me.TextBoxEmail.Text.Contains("@") = True And _
                    Me.TextBoxEmail.Text.Contains(".") Then
                    ' The flag is set only after SaveEvalData returns, so an exception thrown
                    ' there goes to the Catch and leaves the flag False.
                    SaveEvalData()
                    LICENSE_INFORMATION.EvalDataCollected = True
                Else
                    MsgBox("Please enter a valid email address.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Fields Missing")
                    LICENSE_INFORMATION.EvalDataCollected = False
                End If
            Else
                MsgBox("All data fields are requried. Please re-enter and try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Fields Missing")
                LICENSE_INFORMATION.EvalDataCollected = False
            End If
        Catch ex As Exception
            MsgBox("An Error has occured please contact LanroRio for an Evaluation licence licensing@lanrorio.com.au.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "An Error has occured")
            LICENSE_INFORMATION.EvalDataCollected = False
        End Try

        If LICENSE_INFORMATION.EvalDataCollected = True Then Me.Close()
    End Sub

    Private Sub ActivateEval()

    End Sub

    Private Sub SaveEvalData()

    End Sub
End Class
