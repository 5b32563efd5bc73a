' Stand-in for WMI's System.Management, a Windows service this machine lacks (under Mono
' ManagementObjectSearcher.Get() throws NotImplementedException). It holds only the members that
' GetHostIDs calls: a "SELECT * FROM Win32_PhysicalMedia" query lists this machine's disks from
' /sys/block, each with the serial number the kernel reports (Nothing where it reports none).
Namespace Global.System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly _query As String

        Public Sub New(ByVal query As String)
            _query = query
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            If Not _query.EndsWith("Win32_PhysicalMedia") OrElse Not IO.Directory.Exists("/sys/block") Then Return found
            For Each disk As String In IO.Directory.GetDirectories("/sys/block")
                If Not IO.Directory.Exists(disk & "/device") Then Continue For
                Dim media As New ManagementObject("Win32_PhysicalMedia.Tag=""/dev/" & IO.Path.GetFileName(disk) & """")
                For Each serialFile As String In {disk & "/serial", disk & "/device/serial"}
                    If IO.File.Exists(serialFile) AndAlso IO.File.ReadAllText(serialFile).Trim() <> "" Then media.Properties("SerialNumber") = IO.File.ReadAllText(serialFile).Trim()
                Next
                found.Add(media)
            Next
            Return found
        End Function
    End Class

    Public Class ManagementObject
        Public ReadOnly Path As ManagementPath
        Friend ReadOnly Properties As New Dictionary(Of String, Object)

        Friend Sub New(ByVal relativePath As String)
            Path = New ManagementPath With {.RelativePath = relativePath}
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return If(Properties.ContainsKey(name), Properties(name), Nothing)
            End Get
        End Property
    End Class

    Public Class ManagementPath
        Public RelativePath As String
    End Class

End Namespace
