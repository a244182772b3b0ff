' Stand-in for the broker's web servers, part of BrokerServer (not the broker's code): on 127.0.0.1 it
' serves the guidance page /ats/ddeip.asp, the SOAP 1.1 web service DDERM at /DDEws/DDERM.asmx
' (dispatched on SOAPAction; Broker computes each reply) and the update files under /update/.
Imports System.Xml
Imports System.Threading

''' <summary>
''' Listens for HTTP on the loopback address at the web port. Start builds the shared BrokerData
''' store and Broker service before the listener opens. A background thread then accepts each
''' request and queues it to the thread pool, so Handle and Soap can run for several requests at
''' once over the same store and service. Handle routes by decoded path and aborts the response on
''' any exception. Soap reads parameters by local name and lets Broker.Invoke produce the result
''' text; that text is escaped into a Result element, wrapped in a Response element unless the
''' operation is bare, or a soap:Fault is sent with status 500.
''' </summary>
Public Module WebServer
    Public Const NS As String = "http://tempuri.org/DDEws/DDERM"
    Private Const SoapNS As String = "http://schemas.xmlsoap.org/soap/envelope/"

    ' The operations the proxy (DDERM.StockOptions.vb) declares with SoapParameterStyle.Bare.
    Private ReadOnly bareOps As New HashSet(Of String)({"OATS_getStockAsset2", "OATS_getMargin", "OATS_CheckHedgedAccount",
        "OATS_getHedgedMargin", "OATS_getHedgedMarginOS", "OATS_getMarginTotal", "OATS_getPremium", "OATS_ReduceOrder",
        "OATS_RecoverAllOrders", "OATS_RequestList", "OATS_QuoteRequest", "OATS_GetAvgPrice3", "OATS_GetAvgPriceFinal",
        "OATS_GetAllBalance2", "OATS_GetMarginFactor", "GetTimeTable", "WriteErrorLog", "GetHistoryByDate", "GetLFHistMkHours"})

    Private listener As HttpListener
    Private store As BrokerData
    Private svc As Broker
    Private port As Integer

    Public Sub Start(ByVal webPort As Integer, ByVal feedPort As Integer, ByVal dataDir As String)
        port = webPort
        store = New BrokerData(dataDir)
        svc = New Broker(store, webPort, feedPort)
        listener = New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & webPort & "/")
        listener.Start()
        Dim t As New Thread(AddressOf Listen)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Listen()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            ThreadPool.QueueUserWorkItem(AddressOf Handle, ctx)
        End While
    End Sub

    Private Sub Handle(ByVal state As Object)
        Dim ctx As HttpListenerContext = CType(state, HttpListenerContext)
        Try
            Dim p As String = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath)
            If p.Equals("/ats/ddeip.asp", StringComparison.OrdinalIgnoreCase) Then
                Reply(ctx, 200, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes(svc.GuidancePage()))
            ElseIf p.StartsWith("/update/", StringComparison.OrdinalIgnoreCase) Then
                Dim file As String = svc.UpdateFile(p.Substring(8))
                If file Is Nothing Then
                    Reply(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("not found"))
                Else
                    Reply(ctx, 200, "application/octet-stream", IO.File.ReadAllBytes(file))
                End If
            ElseIf p.Equals("/DDEws/DDERM.asmx", StringComparison.OrdinalIgnoreCase) AndAlso ctx.Request.HttpMethod = "POST" Then
                Soap(ctx)
            Else
                Reply(ctx, 404, "text/plain", Encoding.UTF8.GetBytes("not found"))
            End If
        Catch ex As Exception
            Console.WriteLine("WebServer: " & ex.Message)
            Try
                ctx.Response.Abort()
            Catch
            End Try
        End Try
    End Sub

    Private Sub Reply(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal body As Byte())
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    ' One SOAP call: the operation is the last part of SOAPAction; its parameters are the child
    ' elements of the wrapper element (Wrapped) or of Body itself (Bare), taken by name.
    Private Sub Soap(ByVal ctx As HttpListenerContext)
        Dim action As String = If(ctx.Request.Headers("SOAPAction"), "").Trim(""""c, " "c)
        Dim op As String = action.Substring(action.LastIndexOf("/"c) + 1)
        Dim bare As Boolean = bareOps.Contains(op)
        Dim doc As New XmlDocument()
        Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            doc.LoadXml(r.ReadToEnd())
        End Using
        Dim body As XmlElement = Nothing
        For Each n As XmlNode In doc.DocumentElement.ChildNodes
            If n.NodeType = XmlNodeType.Element AndAlso n.LocalName = "Body" Then body = CType(n, XmlElement)
        Next
        Dim args As New Dictionary(Of String, String)
        Dim holder As XmlNode = body
        If Not bare AndAlso body IsNot Nothing Then
            holder = Nothing
            For Each n As XmlNode In body.ChildNodes
                If n.NodeType = XmlNodeType.Element Then holder = n : Exit For
            Next
        End If
        If holder IsNot Nothing Then
            For Each n As XmlNode In holder.ChildNodes
                If n.NodeType = XmlNodeType.Element Then args(n.LocalName) = n.InnerText
            Next
        End If

        Dim sb As New StringBuilder()
        sb.Append("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""").Append(SoapNS).Append(""" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body>")
        Dim status As Integer = 200
        Try
            Dim result As String = svc.Invoke(op, args)
            Console.WriteLine("SOAP " & op & " -> " & If(result Is Nothing, "(void)", If(result.Length > 120, result.Substring(0, 120) & "...", result)))
            If result IsNot Nothing Then
                Dim value As String = Security.SecurityElement.Escape(result)
                If bare Then
                    sb.Append("<").Append(op).Append("Result xmlns=""").Append(NS).Append(""">").Append(value).Append("</").Append(op).Append("Result>")
                Else
                    sb.Append("<").Append(op).Append("Response xmlns=""").Append(NS).Append("""><").Append(op).Append("Result>").Append(value).Append("</").Append(op).Append("Result></").Append(op).Append("Response>")
                End If
            End If
        Catch ex As Exception
            Console.WriteLine("SOAP " & op & " fault: " & ex.Message)
            status = 500
            sb.Append("<soap:Fault><faultcode>soap:Server</faultcode><faultstring>").Append(Security.SecurityElement.Escape(ex.Message)).Append("</faultstring></soap:Fault>")
        End Try
        sb.Append("</soap:Body></soap:Envelope>")
        Reply(ctx, status, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(sb.ToString()))
    End Sub
End Module
