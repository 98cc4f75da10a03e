' Stand-in for the remote lookup service that the client logs in to and screens numbers and
' addresses against (XML-RPC over HTTPS, see src/Data.vb and globals.ProcessXmlResponse).
' It listens on 127.0.0.1 as an HTTP proxy: to CONNECT it answers 200 and then serves TLS on that
' connection with its own certificate, reads one POST and answers with Connection: close.
' Usage: lookupservice PORT CERT.pfx ACCOUNTS TPS MPS [VERSION LOCATION]  (PORT 0 picks a free one,
' printed on the first line). ACCOUNTS: user;password;active 1/0;TPS credits;MPS credits;
' TPS disabled 0/1;MPS disabled 0/1. TPS: number;flag (1 TPS, 2 CTPS, 3 both).
' MPS: surname or company;address;postcode;first name (may be empty). Credits are spent as checks
' are made and kept for the run.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml

Module Program
    Class Account
        Public Password As String
        Public Active As Boolean
        Public TpsCredits As Long
        Public MpsCredits As Long
        Public TpsDisabled As String
        Public MpsDisabled As String
    End Class

    ReadOnly Accounts As New Dictionary(Of String, Account)
    ReadOnly TpsRegister As New Dictionary(Of String, Integer)
    ReadOnly MpsRegister As New List(Of String())
    ReadOnly Gate As New Object
    Dim ServedVersion As String
    Dim ServedLocation As String
    Dim Certificate As X509Certificate2

    Sub Main(args As String())
        Certificate = X509CertificateLoader.LoadPkcs12FromFile(args(1), "")
        For Each r In Rows(args(2))
            Accounts(r(0)) = New Account With {.Password = r(1), .Active = r(2) = "1", .TpsCredits = CLng(r(3)),
                .MpsCredits = CLng(r(4)), .TpsDisabled = r(5), .MpsDisabled = r(6)}
        Next
        For Each r In Rows(args(3))
            TpsRegister(CleanNumber(r(0))) = CInt(r(1))
        Next
        For Each r In Rows(args(4))
            MpsRegister.Add({r(0), r(1), r(2), If(r.Length > 3, r(3), "")})
        Next
        If args.Length > 6 Then
            ServedVersion = args(5)
            ServedLocation = args(6)
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on " & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Do
            Dim client = listener.AcceptTcpClient()
            Threading.Tasks.Task.Run(Sub() Serve(client))
        Loop
    End Sub

    Function Rows(path As String) As List(Of String())
        Return File.ReadAllLines(path).Where(Function(l) l.Trim() <> "").Select(Function(l) l.Split(";"c)).ToList()
    End Function

    Sub Serve(client As TcpClient)
        Try
            Using client
                Dim stream As Stream = client.GetStream()
                Dim head = ReadHead(stream)
                ' Whatever host the CONNECT line names, this process answers the tunnel itself and
                ' never reaches that host, unlike a real proxy.
                If head.StartsWith("CONNECT ") Then
                    Send(stream, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    Dim tls As New SslStream(stream)
                    tls.AuthenticateAsServer(Certificate)
                    stream = tls
                    head = ReadHead(stream)
                End If
                Dim length = 0
                ' The body is sized by Content-Length alone, so a chunked request body is left
                ' unread and reaches Dispatch as empty text, unlike an HTTP/1.1 server, which has
                ' to accept chunked bodies.
                For Each line In head.Split({vbCrLf}, StringSplitOptions.None)
                    If line.ToLower().StartsWith("content-length:") Then length = CInt(line.Substring(15).Trim())
                    If line.ToLower().StartsWith("expect: 100-continue") Then Send(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                Next
                Dim body(length - 1) As Byte
                Dim got = 0
                While got < length
                    Dim n = stream.Read(body, got, length - got)
                    If n = 0 Then Exit While
                    got += n
                End While
                Dim answer = If(head.StartsWith("POST"), Dispatch(Encoding.UTF8.GetString(body, 0, got)), "")
                Dim bytes = Encoding.UTF8.GetBytes(answer)
                Send(stream, "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml" & vbCrLf & "Content-Length: " & bytes.Length &
                     vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    Function ReadHead(stream As Stream) As String
        Dim sb As New StringBuilder
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Exit Do
            sb.Append(ChrW(b))
        Loop Until sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf
        Return sb.ToString()
    End Function

    Sub Send(stream As Stream, text As String)
        Dim bytes = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    ' Reads the call: its method name and parameters, each Base64 of UTF-8 text.
    Function Dispatch(xml As String) As String
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Dim method = doc.SelectSingleNode("//methodName").InnerText
        ' Only parameters tagged as string are picked up: an XML-RPC value with no type tag, which
        ' the standard reads as a string, or a value of another type is skipped, so later
        ' parameters move down in p.
        Dim p = doc.SelectNodes("//param/value/string").Cast(Of XmlNode)().
            Select(Function(n) Encoding.UTF8.GetString(Convert.FromBase64String(n.InnerText))).ToList()
        SyncLock Gate
            Return Reply(Answer(method, p))
        End SyncLock
    End Function

    Function Answer(method As String, p As List(Of String)) As List(Of KeyValuePair(Of String, String))
        Dim r As New List(Of KeyValuePair(Of String, String))
        Dim add = Sub(name As String, value As Object) r.Add(New KeyValuePair(Of String, String)(name, CStr(value)))
        Dim errorCode = "0", errorText = ""
        If method = "dc_version" Then
            add("success", If(ServedVersion Is Nothing, "0", "1"))
            add("version", ServedVersion)
            add("location", ServedLocation)
        Else
            Dim acc As Account = Nothing
            Dim known = p.Count >= 2 AndAlso Accounts.TryGetValue(p(0), acc) AndAlso acc.Password = p(1)
            Select Case method
                Case "Login"
                    If known AndAlso Not acc.Active Then
                        errorCode = "-1"
                        errorText = "This account is inactive. Please contact us to activate it."
                    End If
                    add("login", If(known AndAlso acc.Active, "1", "0"))
                Case "tpscheck", "tpsonlycheck", "ctpsonlycheck", "TPSCheckBatch", "TPSOnlyCheckBatch", "CTPSOnlyCheckBatch"
                    Dim asked = If(method.ToLower().StartsWith("tpsonly"), 1, If(method.ToLower().StartsWith("ctps"), 2, 3))
                    Dim numbers = If(p.Count > 2, p(2), "").Split(","c).Where(Function(n) n <> "").ToList()
                    Dim hits As New List(Of String), flags As New List(Of String)
                    Dim cost = numbers.Count * If(asked = 3, 2, 1)
                    If Not known Then
                        errorText = "Invalid login details"
                    ElseIf acc.TpsCredits < cost Then
                        errorText = "No enough credit available"
                    Else
                        acc.TpsCredits -= cost
                        For Each n In numbers
                            Dim flag = 0
                            TpsRegister.TryGetValue(CleanNumber(n), flag)
                            If (flag And asked) <> 0 Then
                                hits.Add(n)
                                flags.Add(CStr(flag And asked))
                            End If
                        Next
                    End If
                    If method.EndsWith("Batch") Then
                        add("tpsregistered", String.Join(",", hits))
                    Else
                        add("tpsregistered", If(errorText <> "", "", If(hits.Count > 0, "YES", "NO")))
                    End If
                    add("tpsregisteredflag", String.Join(",", flags))
                Case "MPSCheckBatch"
                    Dim keys = p(2).Split(","c).Where(Function(k) k <> "").ToList()
                    Dim initials = p.Count > 5 AndAlso p(5) <> ""
                    Dim found As New List(Of String)
                    If Not known Then
                        errorText = "Invalid login details"
                    ElseIf acc.MpsCredits < keys.Count Then
                        errorText = "No enough credit available"
                    Else
                        acc.MpsCredits -= keys.Count
                        For Each k In keys
                            For Each e In MpsRegister
                                If (If(p(3) = "Yes", Clean(e(0)), "") & Clean(e(1)) & Clean(e(2))) = k.ToUpper() Then
                                    Dim first = Clean(e(3))
                                    If initials Then first = Left(first, 1)
                                    found.Add(k & If(first = "", "", "_" & first))
                                End If
                            Next
                        Next
                    End If
                    add("mpsregistered", String.Join(",", found))
                    add("firstnames", "")
                Case "CheckCredits"
                    If Not known Then errorText = "Invalid login details"
                Case Else
                    errorCode = "1"
                    errorText = "Unknown method " & method
            End Select
            If Not known Then acc = New Account With {.TpsDisabled = "0", .MpsDisabled = "0"}
            add("tpscredits", acc.TpsCredits)
            add("mpscredits", acc.MpsCredits)
            add("tpsbalance", 0)
            add("mpsbalance", 0)
            add("tpsbalancedisplay", acc.TpsCredits & " credits")
            add("mpsbalancedisplay", acc.MpsCredits & " credits")
            add("tpsdisabled", acc.TpsDisabled)
            add("mpsdisabled", acc.MpsDisabled)
        End If
        add("errorcode", errorCode)
        add("errordescription", errorText)
        Return r
    End Function

    Function Reply(members As List(Of KeyValuePair(Of String, String))) As String
        Dim sb As New StringBuilder("<?xml version=""1.0""?><methodResponse><params><param><value><struct>")
        For Each m In members
            sb.Append("<member><name>" & m.Key & "</name><value><string>" & Escape(m.Value) & "</string></value></member>")
        Next
        Return sb.Append("</struct></value></param></params></methodResponse>").ToString()
    End Function

    Function Escape(text As String) As String
        Return Global.System.Security.SecurityElement.Escape(If(text, ""))
    End Function

    ' The key part the client makes of a text (FrmTPSCheck.Cleantext): no spaces nor <>;,&'",
    ' at most 10 characters, upper case.
    Function Clean(text As String) As String
        Dim s = New String(text.Where(Function(c) Not "<>;,&'"" ".Contains(c)).ToArray())
        Return Left(s, 10).ToUpper()
    End Function

    ' Numbers match whatever their form: digits only, a leading 44 or 0 dropped.
    Function CleanNumber(text As String) As String
        Dim s = New String(text.Where(Function(c) Char.IsDigit(c)).ToArray())
        If s.StartsWith("44") Then s = s.Substring(2)
        If s.StartsWith("0") Then s = s.Substring(1)
        Return s
    End Function
End Module
