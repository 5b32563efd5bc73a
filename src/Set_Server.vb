' Shows and edits a stored server name for one product version: Load calls Get_Network and copies
' NETWORKNAME into the text box, and Set Server passes the edited text to Write_Server_Name before
' closing.
Public Class Set_Server
    ''' <summary>
    ''' Set both fields before showing the form, because Load reads them when the form first
    ''' appears.
    ''' </summary>
    Public Software_Name As String
    Public Software_Version_Code As String

    Private Sub Button_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Activate.Click
        Me.Hide()
        Call LICENSE_INFORMATION.Write_Server_Name(TextBox1.Text, Me.Software_Name, Me.Software_Version_Code)
        Me.Close()
    End Sub

    Private Sub Set_Server_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LICENSE_INFORMATION.Get_Network(Me.Software_Name, Me.Software_Version_Code)
        TextBox1.Text = LICENSE_INFORMATION.NETWORKNAME
    End Sub

    Private Sub Button_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Back.Click
        Me.Close()
    End Sub
End Class
