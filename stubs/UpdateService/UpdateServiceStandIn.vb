' STAND-IN for the vendor's update web service, which is not reached from here. A small local
' SOAP service with only CheckVersion(productName, currentVersion): it answers the download path
' (relative to the vendor's site, as the program builds the link) when currentVersion is older
' than the newest version it was started with, and an empty answer otherwise.
'   UpdateServiceStandIn.exe NEWEST-VERSION [PORT] [DOWNLOAD-PATH]
Imports System.Net
Imports System.Xml

Module UpdateServiceStandIn

    Private Const SoapNamespace As String = "https://www.TormeRix.com"

    Sub Main(ByVal args() As String)
        Dim newest As New Version(args(0))
        Dim port As String = If(args.Length > 1, args(1), "8731")
        Dim download As String = If(args.Length > 2, args(2), "Downloads/FileBarricader2007.msi")
        Dim listener As New HttpListener

        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Update service stand-in on port " & port & ", newest version " & newest.ToString)

        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Dim request As New XmlDocument
            request.Load(context.Request.InputStream)

            Dim names As New XmlNamespaceManager(request.NameTable)
            names.AddNamespace("t", SoapNamespace)
            Dim current As XmlNode = request.SelectSingleNode("//t:CheckVersion/t:currentVersion", names)
            Dim answer As String = ""
            If current IsNot Nothing AndAlso New Version(current.InnerText) < newest Then answer = download
            Console.WriteLine("CheckVersion(" & current.InnerText & ") -> '" & answer & "'")

            Dim body As Byte() = Text.Encoding.UTF8.GetBytes( _
                "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & _
                "<CheckVersionResponse xmlns=""" & SoapNamespace & """><CheckVersionResult>" & System.Security.SecurityElement.Escape(answer) & "</CheckVersionResult></CheckVersionResponse></soap:Body></soap:Envelope>")
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        End While
    End Sub

End Module
