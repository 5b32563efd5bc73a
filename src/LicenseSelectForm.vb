' Opened by My.Application.InstallLicense: the user chooses a local key or a floating licence from
' a licence server at an address and port, and the form closes once that licence is installed.
Public Class LicenseSelectForm

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim installed As Boolean
        If RadioButtonLocal.Checked Then
            installed = My.Application.InstallLocalLicense()
        Else
            installed = My.Application.InstallFloatingLicense(TextBoxAddress.Text, CInt(NumericUpDownPort.Value))
        End If
        If installed Then Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
