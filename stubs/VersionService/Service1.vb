' Stand-in for the version web service Service1, a server this machine lacks. It answers SOAP 1.1
' CheckVersion(softwareName, softwareVersionCode, currentVersion) at http://localhost:PORT/Service1.asmx
' with the latest version number that the data file gives for that product and version, one
' "name|version|latest" a line; a product the file lacks gets an empty answer.
' Start: mono VersionService.exe PORT versions.txt
Module Service1
    Sub Main(ByVal args As String())
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://localhost:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Version service stand-in at http://localhost:{0}/Service1.asmx", args(0))
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim request As New Xml.XmlDocument
            request.Load(context.Request.InputStream)
            Dim name As String = request.SelectSingleNode("//*[local-name()='softwareName']").InnerText
            Dim version As String = request.SelectSingleNode("//*[local-name()='softwareVersionCode']").InnerText
            Dim latest As String = ""
            For Each line As String In IO.File.ReadAllLines(args(1))
                Dim fields As String() = line.Split("|"c)
                If fields.Length = 3 AndAlso fields(0) = name AndAlso fields(1) = version Then latest = fields(2)
            Next
            Dim reply As Byte() = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><CheckVersionResponse xmlns=""http://tempuri.org/""><CheckVersionResult>" & Security.SecurityElement.Escape(latest) & "</CheckVersionResult></CheckVersionResponse></soap:Body></soap:Envelope>")
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(reply, 0, reply.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
