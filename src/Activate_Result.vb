' Shows the result of an activation attempt and lets the user return to the owning form, close the
' dialog, or open a pre-filled mail asking support for a licence file. The caller sets the four
' public fields. ButtonRequest_Click joins them with the text from GetHostIDs into a body, and
' OpenEmail turns that body into a mailto: link for the default mail handler. If the handler
' cannot be started, the same body is shown in a message box instead.
Imports System.Management
Imports System.Net.NetworkInformation
Imports System


Public Class Activate_Result

    ''' <summary>
    ''' These values are concatenated into the mail body unchanged, so they must be set before the
    ''' request button is clicked; left empty, they leave gaps in the sentence.
    ''' </summary>
    Public errorcode As String = ""
    Public Software_Name As String = ""
    Public SerialKey As String = ""
    Public Software_Version_Code As String = ""

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()

    End Sub

    Private Sub Button_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Back.Click
        Me.Hide()
        ' Owner must have been set when this form was shown; if it is Nothing, this line throws a
        ' NullReferenceException.
        Me.Owner.Show()
    End Sub

    Private Sub Activate_Result_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub ButtonRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRequest.Click
        ' "%0A" is the URL-encoded line feed, which the mail client turns into a line break in the
        ' body.
        Dim Body As String = "Hi, I was trying to activate " + Software_Name + " " + Software_Version_Code + " with the serial key: " + SerialKey + " and i received the following error code: " + errorcode + "%0A" + GetHostIDs()
        Dim bRet As Boolean = OpenEmail("support@licensing.example", "Request License File", Body)
        If bRet = False Then
            MessageBox.Show("Could not open email client. Please copy the following information and send it to us via a email to support@licensing.example %0A" + Body)

        End If
    End Sub


    ''' <summary>
    ''' Skips media whose SerialNumber is Nothing. Each remaining entry adds a line with its serial
    ''' and WMI relative path, and each adapter that is Up adds its description and physical address
    ''' as hex digits without separators.
    ''' </summary>
    Public Function GetHostIDs() As String
        Dim hostIDs = "Your Disk Serial Numbers are: "
        Dim searcher As Management.ManagementObjectSearcher = _
                    New Management.ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")

        For Each queryObj As Management.ManagementObject In searcher.Get()
            If queryObj("SerialNumber") Is Nothing Then
                Continue For
            End If
            hostIDs += "%0A" + queryObj("SerialNumber").ToString + " " + queryObj.Path.RelativePath.ToString + " "
        Next

        hostIDs += "%0A%0AYour MAC address are: "
        Dim arrNetworkInterfaces As System.Net.NetworkInformation.NetworkInterface()
        arrNetworkInterfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For intCounter = 0 To arrNetworkInterfaces.Length - 1
            ' Adapters that are not Up, such as a disconnected one, are left out, so the list
            ' depends on the current network state.
            If arrNetworkInterfaces(intCounter).OperationalStatus = OperationalStatus.Up Then
                hostIDs += "%0A" + arrNetworkInterfaces(intCounter).Description + ": " + arrNetworkInterfaces(intCounter).GetPhysicalAddress().ToString
            End If
        Next
        Return hostIDs
    End Function


    'Send Email to email address provided 3 parameters.
    'Subject and Body are optional - default = "".
    'Returns True if email client is opened OK - False if not.
    Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean
        Dim Result As Boolean = True
        Dim MailString As String = EmailAddress
        'Some email programs need the mailto: bit
        If LCase(Microsoft.VisualBasic.Left(MailString, 7)) <> "mailto:" Then MailString = "mailto:" & MailString
        ' For example, address "a@b", subject "S" and body "B" give "mailto:a@b?subject=S&body=B";
        ' with no subject, the body follows "?" instead.
        If Subject <> "" Then MailString = MailString & "?subject=" & Subject
        If Body <> "" Then
            MailString = MailString & IIf(Subject = "", "?", "&")
            MailString = MailString & "body=" & Body
        End If
        Try
            ' Any exception from starting the mailto: link, such as having no registered handler,
            ' makes the function return False.
            System.Diagnostics.Process.Start(MailString)
        Catch
            Result = False
        End Try
        OpenEmail = Result
    End Function

End Class
