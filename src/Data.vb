' Builds an XML-RPC method call whose string parameters are Base64-encoded, posts it over HTTP or
' HTTPS and returns the parsed XML reply. SendData calls Buildxmlrpc, logs the request body, sends
' it with the shared blUseSSL flag and optional oWebProxy, and then reads and parses the response.
' Any failure along the way is logged and makes the result Nothing.
Imports System.Net
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml

Module Data
    Public Password As String
    Public User As String
    Public NumberCheck As Integer

    ''' <summary>
    ''' Splits sValueList on semicolons into one string param each, so "a;b" yields two params
    ''' holding the Base64 of "a" and of "b". A value therefore cannot itself contain a semicolon.
    ''' </summary>
    Function Buildxmlrpc(ByVal sMethodName As String, ByVal sValueList As String) As String
        Dim sReturn As String
        Dim aValueList As String()

        sReturn = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & "?>" & _
                  "<methodCall><methodName>" & sMethodName & "</methodName>"

        aValueList = Split(sValueList, ";")
        ' The length acts as a Boolean, so an empty list emits no params element at all.
        If Len(sValueList) Then
            sReturn = sReturn & "<params>"
            For Each value In aValueList
                sReturn = sReturn & "<param><value><string>"
                ' Base64 output uses only letters, digits, plus, slash and equals, so values need
                ' no XML escaping and survive the ASCII encoding applied later.
                sReturn = sReturn & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(value))
                sReturn = sReturn & "</string></value></param>"
            Next
            sReturn = sReturn & "</params>"
        End If
        sReturn = sReturn & "</methodCall>"
        Buildxmlrpc = sReturn

    End Function

    Public Function SendData(ByVal sUrl As String, ByVal sMethodName As String, ByVal sValueList As String, Optional ByVal lTimeout As Long = 30000) As System.Xml.XmlDocument
        Dim sPostData As String
        Dim httpWReq As System.Net.HttpWebRequest
        Dim sResponse As String = Nothing
        Dim oXmlDoc As New System.Xml.XmlDocument
        Dim dtStart As DateTime
        Dim dTend As DateTime

        dtStart = Now
        sPostData = Buildxmlrpc(sMethodName, sValueList)
        Log(sPostData)
        ' sUrl must omit the scheme, since the scheme is prefixed here from blUseSSL.
        httpWReq = DirectCast(System.Net.WebRequest.Create(New Uri(IIf(blUseSSL, "https://", "http://") & sUrl)), System.Net.HttpWebRequest)
        ' lTimeout is in milliseconds, so the default 30000 is 30 seconds.
        httpWReq.Timeout = CInt(lTimeout)
        httpWReq.ContentType = "text/xml"
        httpWReq.Method = "POST"
        If Not IsNothing(oWebProxy) Then
            httpWReq.Proxy = oWebProxy
        End If

        Dim hwRes As System.Net.HttpWebResponse
        Try
            Dim postByteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(sPostData)
            httpWReq.ContentLength = postByteArray.Length
            If blUseSSL Then
                ' Prior to .NET Framework 4.7, you should use the ServicePointManager.SecurityProtocol property to explicitly set that the app uses TLS 1.2
                ' .NET Framework 4.7 and greater use the latest system default security settings. But if the developer wants to explicitly set the app
                ' to use the latest TLS version, they can also use the ServicePointManager()
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            End If
            Dim postStream As Stream = httpWReq.GetRequestStream()
            postStream.Write(postByteArray, 0, postByteArray.Length)
            postStream.Close()
            ' Restarting dtStart here makes the span up to dTend measure only the wait for the
            ' response.
            dtStart = Now
            hwRes = DirectCast(httpWReq.GetResponse(), System.Net.HttpWebResponse)
            dTend = Now
        Catch eX As Exception
            Log("Get Response Error" & vbCrLf & eX.ToString, True)
            oXmlDoc = Nothing
        End Try
        ' If the request failed, hwRes is still Nothing, so this block also fails, logs, and
        ' leaves the result Nothing.
        Try
            Dim responseStream As Stream = hwRes.GetResponseStream()
            sResponse = New StreamReader(responseStream).ReadToEnd()
            oXmlDoc.LoadXml(sResponse)
        Catch eX As Exception
            Log("Get Response Stream Error" & vbCrLf & eX.ToString, True)
            oXmlDoc = Nothing
        End Try
        ' Closing is wrapped so that a Nothing hwRes left by a failed request is ignored.
        Try
            hwRes.Close()
        Catch eX As Exception

        End Try
        hwRes = Nothing
        httpWReq = Nothing
        SendData = oXmlDoc

    End Function
End Module
