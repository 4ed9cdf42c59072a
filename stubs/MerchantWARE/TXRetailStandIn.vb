' Stand-in for the MerchantWARE TXRetail card web service (the outside payment service is not rebuilt).
' A plain HttpListener that reads the SOAP 1.1 request ZENTEVEL's MerchantWARE.TXRetail proxy sends
' (document/literal, wrapped) and writes a well-formed SOAP answer <OpResponse><OpResult>...</OpResult>
' in the service namespace, so the program's own request and answer handling runs.
' It approves nothing on its own: every sale is answered DECLINED unless the caller has asked for
' approvals first (ApproveNext, called in-process by a test). No card data is kept.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

Namespace MerchantWAREStandIn

    Public Class TXRetailStandIn

        Public Const DefaultPort As Integer = 8642
        Public Const ServicePath As String = "MerchantWARE/ws/RetailTransaction/TXRetail.asmx"
        Public Const ServiceNamespace As String = "http://merchantwarehouse.com/MerchantWARE/Client/TransactionRetail"
        Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

        Private ReadOnly mPort As Integer
        Private mListener As HttpListener
        Private mThread As Thread
        Private mApprovals As Integer
        Private mLastRef As Integer = 1000
        Private ReadOnly mLock As New Object
        Private ReadOnly mCalls As New List(Of String)

        Public Sub New(Optional ByVal port As Integer = DefaultPort)
            mPort = port
        End Sub

        Public ReadOnly Property BaseUrl() As String
            Get
                Return "http://127.0.0.1:" & mPort.ToString() & "/"
            End Get
        End Property

        Public ReadOnly Property ServiceUrl() As String
            Get
                Return BaseUrl & ServicePath
            End Get
        End Property

        ''' <summary>Names of the SOAP operations answered so far, in order.</summary>
        Public ReadOnly Property Calls() As String()
            Get
                SyncLock mLock
                    Return mCalls.ToArray()
                End SyncLock
            End Get
        End Property

        ''' <summary>The next Count sales (or refunds, forces...) are answered APPROVED; all others DECLINED.</summary>
        Public Sub ApproveNext(Optional ByVal Count As Integer = 1)
            SyncLock mLock
                mApprovals += Count
            End SyncLock
        End Sub

        Public Sub Start()
            mListener = New HttpListener
            mListener.Prefixes.Add(BaseUrl)
            mListener.Start()
            mThread = New Thread(AddressOf Listen)
            mThread.IsBackground = True
            mThread.Start()
        End Sub

        Public Sub [Stop]()
            If mListener Is Nothing Then Exit Sub
            Try
                mListener.Stop()
                mListener.Close()
            Catch
            End Try
            mListener = Nothing
        End Sub

        Private Sub Listen()
            Dim lsn As HttpListener = mListener
            Do While lsn IsNot Nothing AndAlso lsn.IsListening
                Dim ctx As HttpListenerContext
                Try
                    ctx = lsn.GetContext()
                Catch
                    Exit Do
                End Try
                Try
                    Answer(ctx)
                Catch ex As Exception
                    Try
                        ctx.Response.StatusCode = 500
                        ctx.Response.Close()
                    Catch
                    End Try
                End Try
            Loop
        End Sub

        Private Sub Answer(ByVal ctx As HttpListenerContext)
            Dim path As String = ctx.Request.Url.AbsolutePath.TrimStart("/"c)

            ' Only a POST to the service path is answered. A GET for ?WSDL also gets a 404 here,
            ' while an ASP.NET .asmx service sends its WSDL for that request.
            If Not path.Equals(ServicePath, StringComparison.OrdinalIgnoreCase) OrElse ctx.Request.HttpMethod <> "POST" Then
                Send(ctx, 404, "text/plain", "not found")
                Exit Sub
            End If

            Dim body As String
            Using rd As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                body = rd.ReadToEnd()
            End Using

            ' The operation is the first element of soap:Body; its children are the named arguments.
            Dim doc As New XmlDocument
            Dim opNode As XmlElement = Nothing
            Try
                doc.LoadXml(body)
                Dim ns As New XmlNamespaceManager(doc.NameTable)
                ns.AddNamespace("soap", SoapNamespace)
                Dim bodyNode As XmlNode = doc.SelectSingleNode("/soap:Envelope/soap:Body", ns)
                If bodyNode IsNot Nothing Then
                    For Each n As XmlNode In bodyNode.ChildNodes
                        If n.NodeType = XmlNodeType.Element Then opNode = CType(n, XmlElement) : Exit For
                    Next
                End If
            Catch ex As XmlException
                opNode = Nothing
            End Try
            If opNode Is Nothing OrElse opNode.NamespaceURI <> ServiceNamespace Then
                Send(ctx, 500, "text/xml; charset=utf-8", Fault("soap:Client", "Request is not a TXRetail SOAP call."))
                Exit Sub
            End If

            Dim args As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each n As XmlNode In opNode.ChildNodes
                If n.NodeType = XmlNodeType.Element Then args(n.LocalName) = n.InnerText
            Next

            ' The operation is taken from the name of the first body element, and the SOAPAction
            ' header is never read. By default, an ASP.NET .asmx service picks the method from
            ' SOAPAction.
            Dim op As String = opNode.LocalName
            SyncLock mLock
                mCalls.Add(op)
            End SyncLock
            Send(ctx, 200, "text/xml; charset=utf-8", Result(op, args))
        End Sub

        Private Function Arg(ByVal args As Dictionary(Of String, String), ByVal name As String) As String
            If args.ContainsKey(name) Then Return args(name)
            Return ""
        End Function

        ''' <summary>
        ''' Builds the answer in the shape of RetailTransactionStatusInfo (batch calls: RetailBatchStatusInfo).
        ''' A call with missing credentials or amount is declined with the reason, like any other decline.
        ''' </summary>
        Private Function Result(ByVal op As String, ByVal args As Dictionary(Of String, String)) As String
            Dim approved As Boolean = False
            Dim reason As String = ""
            Dim refId As String
            Dim amount As String = Arg(args, "strAmount")

            ' Any non-empty name, site ID and key pass this check. They are not compared with an
            ' account, as the real service's credentials are.
            If Arg(args, "strName") = "" OrElse Arg(args, "strSiteId") = "" OrElse Arg(args, "strKey") = "" Then
                reason = "INVALID CREDENTIALS"
            ElseIf args.ContainsKey("strAmount") AndAlso Not IsNumeric(amount) Then
                reason = "INVALID AMOUNT"
            End If

            SyncLock mLock
                mLastRef += 1
                refId = mLastRef.ToString()
                If reason = "" AndAlso mApprovals > 0 Then
                    mApprovals -= 1
                    approved = True
                End If
            End SyncLock
            If Not approved AndAlso reason = "" Then reason = "DECLINED BY STAND-IN"

            Dim status As String
            If approved Then
                status = "APPROVED"
            Else
                status = "DECLINED;" & reason
            End If

            Dim pan As String = Arg(args, "strPAN")
            Dim masked As String = ""
            If pan.Length >= 4 Then masked = New String("*"c, pan.Length - 4) & pan.Substring(pan.Length - 4)

            Dim sb As New StringBuilder
            Dim st As New XmlWriterSettings
            st.Encoding = New UTF8Encoding(False)
            Using w As XmlWriter = XmlWriter.Create(sb, st)
                w.WriteStartDocument()
                w.WriteStartElement("soap", "Envelope", SoapNamespace)
                w.WriteAttributeString("xmlns", "xsi", Nothing, "http://www.w3.org/2001/XMLSchema-instance")
                w.WriteAttributeString("xmlns", "xsd", Nothing, "http://www.w3.org/2001/XMLSchema")
                w.WriteStartElement("Body", SoapNamespace)
                w.WriteStartElement(op & "Response", ServiceNamespace)
                w.WriteStartElement(op & "Result", ServiceNamespace)
                w.WriteElementString("ReferenceID", ServiceNamespace, refId)
                ' A batch answer always reports TXCount 0 and BatchAmount 0.00, however many sales
                ' this object approved. The real service reports the count and total of the batch
                ' it closed.
                If op = "IssueBatch" Then
                    w.WriteElementString("TXDate", ServiceNamespace, Now.ToString("M/d/yyyy h:mm:ss tt", Globalization.CultureInfo.InvariantCulture))
                    w.WriteElementString("BatchStatus", ServiceNamespace, status)
                    w.WriteElementString("AuthCode", ServiceNamespace, "")
                    w.WriteElementString("TXCount", ServiceNamespace, "0")
                    w.WriteElementString("BatchAmount", ServiceNamespace, "0.00")
                Else
                    w.WriteElementString("OrderNumber", ServiceNamespace, Arg(args, "strOrderNumber"))
                    w.WriteElementString("TXDate", ServiceNamespace, Now.ToString("M/d/yyyy h:mm:ss tt", Globalization.CultureInfo.InvariantCulture))
                    w.WriteElementString("ApprovalStatus", ServiceNamespace, status)
                    If approved Then
                        w.WriteElementString("AuthCode", ServiceNamespace, "SI" & refId)
                    Else
                        w.WriteElementString("AuthCode", ServiceNamespace, "")
                    End If
                    w.WriteElementString("CardHolder", ServiceNamespace, Arg(args, "strCardHolder"))
                    w.WriteElementString("Amount", ServiceNamespace, amount)
                    ' Type, CardType and POSEntryType are fixed, and AVSResponse and CVResponse
                    ' are always empty, whatever the request holds. The real service fills these
                    ' from the card and from the checks it ran.
                    w.WriteElementString("Type", ServiceNamespace, "1")
                    w.WriteElementString("CardNumber", ServiceNamespace, masked)
                    w.WriteElementString("CardType", ServiceNamespace, "0")
                    w.WriteElementString("AVSResponse", ServiceNamespace, "")
                    w.WriteElementString("CVResponse", ServiceNamespace, "")
                    w.WriteElementString("POSEntryType", ServiceNamespace, "1")
                End If
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
            Return sb.ToString()
        End Function

        Private Function Fault(ByVal code As String, ByVal text As String) As String
            Dim sb As New StringBuilder
            Using w As XmlWriter = XmlWriter.Create(sb)
                w.WriteStartElement("soap", "Envelope", SoapNamespace)
                w.WriteStartElement("Body", SoapNamespace)
                w.WriteStartElement("Fault", SoapNamespace)
                w.WriteElementString("faultcode", "", code)
                w.WriteElementString("faultstring", "", text)
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
            Return sb.ToString()
        End Function

        Private Sub Send(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal text As String)
            ' The XML declaration says utf-16 when written to a StringBuilder; the bytes go out as utf-8.
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(text.Replace("encoding=""utf-16""", "encoding=""utf-8"""))
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        End Sub

    End Class

End Namespace
