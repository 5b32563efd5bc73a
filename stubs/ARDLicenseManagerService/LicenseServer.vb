' Stand-in for the licence server ARDLicenseManagerService, a program this machine lacks. It holds the
' types that ZenteZa's floating licence uses over .NET Remoting and a server that serves
' LicenseServer at tcp://HOST:PORT/LicenseServer. As a stand-in it always refuses: every GetLicense
' throws LicenseLimitException with the limit given on its command line.
' Start: mono ARDLicenseManagerService.exe PORT LIMIT

''' <summary>Thrown when every floating licence is leased; crosses Remoting with its Limit.</summary>
<Serializable>
Public Class LicenseLimitException
    Inherits Exception
    Public ReadOnly Limit As Integer

    Public Sub New(ByVal limit As Integer)
        MyBase.New(String.Format("All {0} floating licenses are in use.", limit))
        Me.Limit = limit
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        Limit = info.GetInt32("Limit")
    End Sub

    Public Overrides Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(info, context)
        info.AddValue("Limit", Limit)
    End Sub
End Class

''' <summary>A leased seat; the client renews it to keep it and releases it to give it back.</summary>
Public Class FloatingLicense
    Inherits MarshalByRefObject

    Public Sub Renew()
    End Sub

    Public Sub Release()
    End Sub
End Class

Public Class LicenseServer
    Inherits MarshalByRefObject
    Public Shared Limit As Integer

    Public Function GetLicense(ByVal machineName As String) As FloatingLicense
        Throw New LicenseLimitException(Limit)
    End Function

    Public Function GetProductVersion(ByVal machineName As String) As String
        Throw New LicenseLimitException(Limit)
    End Function
End Class

Module Server
    Sub Main(ByVal args As String())
        LicenseServer.Limit = CInt(args(1))
        Channels.ChannelServices.RegisterChannel(New Channels.Tcp.TcpChannel(CInt(args(0))), False)
        RemotingConfiguration.RegisterWellKnownServiceType(GetType(LicenseServer), "LicenseServer", WellKnownObjectMode.Singleton)
        Console.WriteLine("License server stand-in on port {0}, refusing with limit {1}", args(0), args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
