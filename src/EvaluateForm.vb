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

    ''' <summary>Starts evaluation mode unless the trial cannot be trusted, and reports it.</summary>
    Private Sub ActivateEval()
        If New Infralution.Licensing.Forms.RegistryEvaluationMonitor(ZenteZa.ARD.LocalLicenseProvider._evalPassword).Invalid Then
            MessageBox.Show("There appears to be an error starting your trial. Please make sure the computer clock is not set back and try again.")
            Return
        End If
        My.Application._evalMode = True
        Dim EvaluateResult As New EvaluateResult
        EvaluateResult.Software_Name = Software_Name
        EvaluateResult.Software_Version_Code = Software_Version_Code
        EvaluateResult.Software_Product_Code = Software_Product_Code
        EvaluateResult.LIC_FILE_LOCATION = LIC_FILE_LOCATION
        EvaluateResult.ShowDialog()
    End Sub

    ''' <summary>Stores the five fields in the product's registry key, then starts the evaluation.</summary>
    Private Sub SaveEvalData()
        Dim key As String = ProductKey(Software_Name, Software_Version_Code)
        My.Computer.Registry.SetValue(key, "EvalName", TextBoxName.Text)
        My.Computer.Registry.SetValue(key, "EvalCompany", TextBoxCompany.Text)
        My.Computer.Registry.SetValue(key, "EvalEmail", TextBoxEmail.Text)
        My.Computer.Registry.SetValue(key, "EvalPhone", TextBoxPhone.Text)
        My.Computer.Registry.SetValue(key, "EvalCountry", TextBoxCountry.Text)
        ActivateEval()
    End Sub
End Class
