''' <summary>
''' Holds program-wide state as public module fields, together with the helpers that fill or read
''' it. ProcessXmlResponse copies named values from a server reply into these fields. Callers
''' therefore read results such as credits, error codes and flags from the fields after the call,
''' not from a return value. The proxy fields feed IsWebAccessible, blShowTips and blTipResult drive
''' ShowTip, and blDebugMode decides whether Log writes. The other members are standalone helpers
''' for Excel processes, registry proxy settings, firewall setup, diagnostic text and the digit
''' encoding that Log applies to each line.
''' </summary>
Module globals
#Region "Variables Needed By BulkCheck.vb"
    ''' <summary>
    ''' Filled by ProcessXmlResponse from the tpscredits, mpscredits, tpsbalance and mpsbalance
    ''' members; a Long.Parse failure on any of them ends that parsing loop early.
    ''' </summary>
    Public TpsCredits As Long
    Public MpsCredits As Long
    Public TpsBalance As Long
    Public MpsBalance As Long
    ''' <summary>
    ''' Display strings are copied verbatim from the reply, unlike the numeric balances above, so
    ''' they can hold any text the server sends.
    ''' </summary>
    Public TpsBalanceDisplay As String
    Public MpsBalanceDisplay As String
#End Region

    Public Frm As FrmTPSCheck
    Public fLogin As FrmLogin

#Region "PROXY SERVER"
#Region "PROXY SETTINGS ARE READ INITIALLY FROM HERE"
    ''' <summary>
    ''' When sProxy is non-empty, IsWebAccessible builds a WebProxy from sProxy and sProxyPort
    ''' joined by a colon. It adds credentials only when sProxyUser is non-empty.
    ''' </summary>
    Public sFlashSrc As String
    Public sImageSrc As String
    Public sImageLink As String
    Public sProxy As String
    Public sProxyPort As String
    Public sProxyUser As String
    Public sProxyPassword As String
#End Region
#End Region

    ''' <summary>
    ''' While this is False, ShowTip shows nothing and returns False.
    ''' </summary>
    Public blShowTips As Boolean
    Public oApp As Object

    ''' <summary>
    ''' Set from numeric server values; any non-zero number converts to True and zero to False.
    ''' </summary>
    Public TPSDisabled As Boolean
    Public MPSDisabled As Boolean
    Public DeceasedDisabled As Boolean
    Public GoneawayDisabled As Boolean
    Public DedupeDisabled As Boolean
    Public dteDedupeExpiry As Date

#Region "Global Variables Needed For The Standard Desktop Checker"
    ''' <summary>
    ''' Both the faultstring/faultcode pair and the errordescription/errorcode pair write these two
    ''' fields, so whichever appears later in the reply wins.
    ''' </summary>
    Public ErrorDescription As String
    Public ErrorCode As Long
    ''' <summary>
    ''' True only when the reply's success member is exactly "1"; any other text, including "true",
    ''' gives False.
    ''' </summary>
    Public blSuccess As Boolean

    Public MPSRegistered As String
    Public Firstnames As String
    Public TPSPhone As String
    Public TPSPhoneFlag As String
#End Region

    Public sVersion As String
    Public sLocation As String
    ''' <summary>
    ''' Set with CBool, so the login member may be True/False text or a number, where non-zero means
    ''' True. Any other text throws and stops the parsing loop.
    ''' </summary>
    Public LoginStatus As Boolean
    Public sAppName As String = "LanriTix"

    Public blFreeTrialEligible As Boolean = False
    Public blUsingMacAddress As Boolean = False
    Public sMacPassword As String = "YOUR_MAC_PASSWORD"
    Public sBuildVersion As String = "6.1"

    ''' <summary>
    ''' When False, IsWebAccessible probes over plain http instead of https.
    ''' </summary>
    Public blUseSSL As Boolean = True
    ''' <summary>
    ''' Log writes only when this is True, unless the caller forces it. LogError never forces, so
    ''' its output depends entirely on this flag.
    ''' </summary>
    Public blDebugMode As Boolean = False
    Public blDefaultProxy As Boolean = True

    Public oWebProxy As System.Net.IWebProxy = Nothing
    Public sXMLUrl As String = "www.lookupservice.example/desktoptpsrpcv61.php"
    Public sSSLType As String = "TLS"

#Region "Global Tips Functionality"
    ''' <summary>
    ''' ShowTip resets this to True before each dialog and returns it after the dialog closes, so a
    ''' dialog that leaves it untouched yields True.
    ''' </summary>
    Public blTipResult As Boolean = True
#End Region
    Public sRev As String = Nothing
    Public blSourceIsDGW As Boolean = False
    Public sSplit As String = ","
    Public sDelimiter As String = ""
    Public iExcelVersion As Integer = 0

    ''' <summary>
    ''' These defaults are replaced whenever a reply carries tpscreditsurl or mpscreditsurl members.
    ''' </summary>
    Public sTpsCreditsUrl As String = "https://www.lookupservice.example"
    Public sMpsCreditsUrl As String = "https://www.lookupservice.example"

    ''' <summary>
    ''' Walks every member element, reads its name child case-insensitively and stores its value
    ''' child's text in the matching global; unknown names are ignored. There is no declared return
    ''' type and no return value is set, so it returns Nothing and callers read the globals instead.
    ''' A member missing its name or value child, or a number that will not parse, throws and ends
    ''' the loop. Fields set before that point keep their new values, and the error is logged even
    ''' outside debug mode.
    ''' </summary>
    Public Function ProcessXmlResponse(ByVal xmlResponse As System.Xml.XmlDocument)
        If Not IsNothing(xmlResponse) Then
            Dim members As System.Xml.XmlNodeList
            Dim Member As System.Xml.XmlNode
            members = xmlResponse.GetElementsByTagName("member")
            Try
                For Each Member In members
                    Select Case LCase(Member.Item("name").InnerText)
                        Case "faultcode"
                            ErrorCode = Long.Parse(Member.Item("value").InnerText)
                        Case "faultstring"
                            ErrorDescription = Member.Item("value").InnerText
                        Case "tpscredits"
                            TpsCredits = Long.Parse(Member.Item("value").InnerText)
                        Case "mpscredits"
                            MpsCredits = Long.Parse(Member.Item("value").InnerText)
                        Case "tpsbalance"
                            TpsBalance = Long.Parse(Member.Item("value").InnerText)
                        Case "mpsbalance"
                            MpsBalance = Long.Parse(Member.Item("value").InnerText)
                        Case "tpsbalancedisplay"
                            TpsBalanceDisplay = Member.Item("value").InnerText
                        Case "mpsbalancedisplay"
                            MpsBalanceDisplay = Member.Item("value").InnerText
                        Case "success"
                            If Member.Item("value").InnerText = "1" Then blSuccess = True Else blSuccess = False
                        Case "errordescription"
                            ErrorDescription = Member.Item("value").InnerText
                        Case "errorcode"
                            ErrorCode = Long.Parse(Member.Item("value").InnerText)
                        Case "login"
                            LoginStatus = CBool(Member.Item("value").InnerText)
                        Case "tpsdisabled"
                            ' Long.Parse yields a number that converts implicitly to Boolean: "2"
                            ' gives True and "0" gives False. Non-numeric text throws.
                            TPSDisabled = Long.Parse(Member.Item("value").InnerText)
                        Case "mpsdisabled"
                            MPSDisabled = Long.Parse(Member.Item("value").InnerText)
                        Case "deceaseddisabled"
                            DeceasedDisabled = Long.Parse(Member.Item("value").InnerText)
                        Case "goneawaydisabled"
                            GoneawayDisabled = Long.Parse(Member.Item("value").InnerText)
                        Case "tpsregistered"
                            TPSPhone = Member.Item("value").InnerText
                        Case "tpsregisteredflag"
                            TPSPhoneFlag = Member.Item("value").InnerText
                        Case "mpsregistered"
                            ' Only mpsregistered and firstnames tolerate a missing value child; in
                            ' that case the field keeps its previous value.
                            If Not IsNothing(Member.Item("value")) Then
                                MPSRegistered = Member.Item("value").InnerText & ""
                            End If
                        Case "firstnames"
                            If Not IsNothing(Member.Item("value")) Then
                                Firstnames = Member.Item("value").InnerText
                            End If
                        Case "mpscreditsurl"
                            sMpsCreditsUrl = Member.Item("value").InnerText
                        Case "tpscreditsurl"
                            sTpsCreditsUrl = Member.Item("value").InnerText
                        Case "version"
                            sVersion = Member.Item("value").InnerText
                        Case "location"
                            sLocation = Member.Item("value").InnerText
                    End Select
                Next
            Catch ex As Exception
                Log("READING XMLRESPONSE: " & vbCrLf & ex.ToString, True)
            End Try
            Member = Nothing
            members = Nothing
            xmlResponse = Nothing
        Else
            ' A Nothing document is treated as a timed-out request: the user is warned and no
            ' global is touched.
            MsgBox("The connection has timed-out." & vbCrLf & "Please check that your internet connection is working properly and your bandwidth is not fully used by another process.", MsgBoxStyle.Exclamation)
        End If
    End Function

#Region "Miscellaneous Functions"
    ''' <summary>
    ''' Plain numeric helpers; on equal inputs either branch gives the same value.
    ''' </summary>
    Public Function Max(ByVal d1 As Double, ByVal d2 As Double) As Double
        If d1 > d2 Then
            Max = d1
        Else
            Max = d2
        End If
    End Function
    Public Function Min(ByVal d1 As Double, ByVal d2 As Double) As Double
        If d1 > d2 Then
            Min = d2
        Else
            Min = d1
        End If
    End Function
#End Region
#Region "Tips Functionality"
    ''' <summary>
    ''' Builds a fresh tip dialog per call, attaches one link over LinkLength characters starting at
    ''' LinkStart, and shows it modally. blContinue swaps the single OK button for Continue and
    ''' Cancel. Returns blTipResult as it stands after the dialog closes, or False without showing
    ''' anything when tips are off. Height and Width are narrowed with CInt, so values beyond
    ''' Integer range throw.
    ''' </summary>
    Public Function ShowTip(ByVal Message As String, Optional ByVal blContinue As Boolean = False, Optional ByVal Caption As String = "Tips", Optional ByVal Link As String = "", Optional ByVal LinkStart As Long = 0, Optional ByVal LinkLength As Long = 0, Optional ByVal Height As Long = 200, Optional ByVal Width As Long = 300) As Boolean
        If blShowTips Then
            With New frmTip
                .txtTip.Text = Message
                .txtTip.Links.Add(LinkStart, LinkLength, Link)
                .Link = Link

                .Text = Caption
                .btnCancel.Visible = blContinue
                .btnContinue.Visible = blContinue
                .btnOk.Visible = Not (blContinue)
                blTipResult = True

                ' Setting TopMost, pumping messages, then clearing TopMost brings the dialog in
                ' front of other windows once without pinning it above them while it is open.
                .TopMost = True

                .Width = CInt(Width)
                .Height = CInt(Height)
                System.Windows.Forms.Application.DoEvents()
                .TopMost = False

                .ShowDialog()
                ' Needed because a form shown with ShowDialog is only hidden, not disposed, when
                ' it closes.
                .Dispose()
                Return blTipResult
            End With
        End If
    End Function
#End Region

    ''' <summary>
    ''' Turns a 1-based column number into spreadsheet letters. Index 0 of the list is empty, so 1
    ''' maps to A and 0 maps to an empty string. Above 26, the first letter is Int((n-1)/26) and the
    ''' second is what remains. For 28: Int(27/26)=1 gives A, and 28-26=2 gives B, so AB. For 52:
    ''' Int(51/26)=1 gives A, and 52-26=26 gives Z, so AZ. The lookups cover up to ZZ, column 702.
    ''' </summary>
    Public Function NumberToLetter(ByVal ColumnNo As Integer) As String
        Dim sl() As String
        Dim sStr As String = ""

        sl = Split(",A,B,C,D,E,F,G,H,I,J,K,L,M,N,O,P,Q,R,S,T,U,V,W,X,Y,Z", ",")

        Dim icol As Double = CDbl(ColumnNo)
        If icol > 26 Then
            Dim iX As Double = Int((icol - 1) / 26)
            sStr = sl(CInt(iX))
            icol = icol - (iX * 26)
            sStr = sStr & sl(CInt(icol))
        Else
            sStr = sl(CInt(icol))
        End If
        Return sStr
    End Function

    ''' <summary>
    ''' Ends each process named EXCEL, in any letter case, whose main window title is empty, meaning
    ''' an instance with no visible window. Any exception, such as access being denied on Kill, is
    ''' swallowed and stops the remaining checks.
    ''' </summary>
    Public Sub KillRogueExcel()
        Try
            Dim procArray() As Process = Process.GetProcesses
            Dim proc As Process
            For indx As Integer = 0 To procArray.GetUpperBound(0)
                If procArray(indx).ProcessName.ToUpper = "EXCEL" Then
                    proc = procArray(indx)
                    'if an instance of excel is running as a visible window, it will have a main window title
                    '(if a window title of an instance of windows excel has no length, exit it)
                    If proc.MainWindowTitle.Length = 0 Then
                        proc.Kill()
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns one line per running process: its name, plus its executable path where it can be
    ''' read. The result starts as Nothing, so it stays Nothing if listing the processes fails
    ''' before the first line.
    ''' </summary>
    Public Function GetProcessList() As String
        Dim sStr As String = Nothing
        Try
            Dim procArray() As Process = Process.GetProcesses
            For indx As Integer = 0 To procArray.GetUpperBound(0)
                ' MainModule throws for processes this one cannot open; those are listed by name.
                Try
                    sStr = sStr & procArray(indx).ProcessName.ToString & " - " & procArray(indx).MainModule.FileName & vbCrLf
                Catch ex As Exception
                    sStr = sStr & procArray(indx).ProcessName.ToString & vbCrLf
                End Try
            Next
        Catch ex As Exception
        End Try
        Return sStr
    End Function

    ''' <summary>
    ''' Attaches to a running Excel through COM with GetObject. If none is running, that call
    ''' throws, the catch swallows it and the kill pass below is skipped. Both workbook loops have
    ''' empty bodies and only enumerate. The process list is taken before the COM attach, so an
    ''' Excel started after that point is not considered.
    ''' </summary>
    Public Sub FindOpenExcelDocuments()
        Dim myExcelInstance As Object
        Dim myExcelBook As Object
        Dim procArray() As Process = Process.GetProcesses
        Dim proc As Process
        Try
            myExcelInstance = GetObject(, "Excel.Application")
            For Each myExcelBook In myExcelInstance.Workbooks
            Next
            myExcelInstance = GetObject(, "Excel.Application")
            For Each myExcelBook In myExcelInstance.Workbooks
            Next

            ' Same rule as KillRogueExcel: only EXCEL processes without a window title are ended.
            For indx As Long = 0 To procArray.GetUpperBound(0)
                If procArray(indx).ProcessName.ToUpper = "EXCEL" Then
                    proc = procArray(indx)
                    'if an instance of excel is running as a visible window, it will have a main window title
                    '(if a window title of an instance of windows excel has no length, exit it)
                    If proc.MainWindowTitle.Length = 0 Then
                        proc.Kill()
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#Region "DEBUG LOGGING"
    ''' <summary>
    ''' Appends one line to debug.dat beside the executable: date, time, ## and the message, all
    ''' passed through Encrypt so the file holds digit strings rather than text. The file is opened
    ''' and closed on each call. Any failure, such as an unwritable folder, is swallowed, so logging
    ''' never throws to the caller.
    ''' </summary>
    Public Sub Log(ByVal sValue As String, Optional ByVal blForceLog As Boolean = False)
        Dim oStream As System.IO.StreamWriter
        Try
            If blDebugMode OrElse blForceLog Then
                oStream = New System.IO.StreamWriter(Application.StartupPath & "\debug.dat", True)
                oStream.WriteLine(Encrypt(Now.ToShortDateString & " " & Now.ToShortTimeString & "##" & sValue))
                oStream.Close()
                oStream = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the file contents as stored, still in Encrypt's digit form and not decoded here. An
    ''' empty file yields "Empty log", and a missing or unreadable one yields "Could not read debug
    ''' log".
    ''' </summary>
    Public Function ReadLog() As String
        Dim oStream As System.IO.StreamReader
        Dim sStr As String = Nothing
        Try
            oStream = New System.IO.StreamReader(Application.StartupPath & "\debug.dat")
            sStr = oStream.ReadToEnd
            oStream.Close()
            If Len(sStr) = 0 Then
                sStr = "Empty log"
            End If
        Catch ex As Exception
            sStr = "Could not read debug log"
        End Try
        Return sStr
    End Function
#End Region

    ''' <summary>
    ''' Sends a GET to the service root and reports True only for a 200 response within 20 seconds.
    ''' A non-empty sProxy forces an explicit proxy that bypasses local addresses; otherwise the
    ''' request keeps the default proxy. Error statuses make GetResponse throw a WebException, which
    ''' gives False and is logged only in debug mode.
    ''' </summary>
    Public Function IsWebAccessible() As Boolean
        Dim MyHttpWebRequest As System.Net.HttpWebRequest
        Dim myWebResponse As System.Net.HttpWebResponse
        Dim sHTTPS As String = "https://www.lookupservice.example"
        Dim blOk As Boolean = False
        Try
            If blUseSSL = False Then
                sHTTPS = "http://www.lookupservice.example"
            End If
            MyHttpWebRequest = System.Net.HttpWebRequest.Create(sHTTPS)
            ' Len returns a number that VB treats as True when non-zero, so this tests for a
            ' non-empty string; Nothing has length 0.
            If Len(sProxy) Then
                Dim wp As New System.Net.WebProxy(sProxy & ":" & sProxyPort, True)
                If Len(sProxyUser) Then
                    Dim nc As New System.Net.NetworkCredential(sProxyUser, sProxyPassword)
                    wp.Credentials = nc
                End If
                MyHttpWebRequest.Proxy = wp
            End If

            MyHttpWebRequest.Timeout = 20000
            myWebResponse = CType(MyHttpWebRequest.GetResponse(), System.Net.HttpWebResponse)
            If myWebResponse.StatusCode = Net.HttpStatusCode.OK Then
                blOk = True
            End If
        Catch webex As System.Net.WebException
            Log("ISWEBACCESSIBLE webexception: " & webex.ToString)
            blOk = False
        Catch ex As Exception
            Log("ISWEBACCESSIBLE exception: " & ex.ToString)
            blOk = False
        Finally
            ' Closing the response gives its connection back to the pool.
            If Not IsNothing(myWebResponse) Then myWebResponse.Close()
            MyHttpWebRequest = Nothing
        End Try
        Return blOk
    End Function

#Region "READ FROM REGISTRY"
    ''' <summary>
    ''' Opens the key read-only under the named hive and returns the value as text. There is no
    ''' Catch, so callers must trap errors. An unknown hive name or a missing key leaves oReg as
    ''' Nothing, and GetValue then throws. A missing value returns Nothing, whose ToString throws.
    ''' The Finally still closes any key that was opened.
    ''' </summary>
    Public Function ReadRegistry(sSection As String, sRegPath As String, sValue As String) As String
        Dim oReg As Microsoft.Win32.RegistryKey
        Dim sValuePath As String = sRegPath
        Select Case sSection
            Case "HKEY_CURRENT_USER"
                oReg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sValuePath, False)
            Case "HKEY_CLASSES_ROOT"
                oReg = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sValuePath, False)
            Case "HKEY_LOCAL_MACHINE"
                oReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sValuePath, False)
            Case "HKEY_USERS"
                oReg = Microsoft.Win32.Registry.Users.OpenSubKey(sValuePath, False)
            Case "HKEY_CURRENT_CONFIG"
                oReg = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(sValuePath, False)
        End Select
        Try
            ReadRegistry = oReg.GetValue(sValue).ToString
        Finally
            If Not IsNothing(oReg) Then oReg.Close()
        End Try
    End Function

    ''' <summary>
    ''' If the first read throws, the whole result stays Nothing. If only the second read throws,
    ''' the first line and its line break are returned.
    ''' </summary>
    Public Function ProxySettings() As String
        Dim sRtn As String = Nothing
        Try
            sRtn = "Proxy Enable: " & ReadRegistry("HKEY_CURRENT_USER", "Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyEnable")
            sRtn = sRtn & vbCrLf
            sRtn = sRtn & "Proxy Server: " & ReadRegistry("HKEY_CURRENT_USER", "Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyServer")
        Catch ex As Exception
        End Try
        Return sRtn
    End Function

    Public Function ProxyServer() As String
        Dim sRtn As String = Nothing
        Try
            sRtn = ReadRegistry("HKEY_CURRENT_USER", "Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyServer")
        Catch ex As Exception
        End Try
        Return sRtn
    End Function

    ''' <summary>
    ''' A registry DWORD comes back as "0" or "1" text. Anything else, including a failed read that
    ''' leaves Nothing, counts as disabled.
    ''' </summary>
    Public Function ProxyEnabled() As Boolean
        Dim sRtn As String = Nothing
        Try
            sRtn = ReadRegistry("HKEY_CURRENT_USER", "Software\Microsoft\Windows\CurrentVersion\Internet Settings", "ProxyEnable")
        Catch ex As Exception
        End Try
        Select Case sRtn
            Case "0"
                Return False
            Case "1"
                Return True
            Case Else
                Return False
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Sends the firewall report to the debug log, so nothing is kept unless debug mode is on.
    ''' </summary>
    Public Sub DumpFirewallInfo()
        Log(FirewallInfo())
    End Sub
    ''' <summary>
    ''' Builds a text report: whether Windows Firewall is on for the current profile, then one block
    ''' per firewall product registered in the WMI SecurityCenter namespace. Any failure, such as
    ''' that namespace being absent, discards everything gathered so far and returns Nothing.
    ''' </summary>
    Public Function FirewallInfo() As String
        Dim sStr As String = Nothing
        Try
            Dim objFirewall As Object
            objFirewall = CreateObject("HNetCfg.FwMgr")
            sStr = "Windows Firewall Enabled: " & objFirewall.LocalPolicy.CurrentProfile.FirewallEnabled.ToString & vbCrLf
            objFirewall = Nothing
            sStr = sStr & "--------------------" & vbCrLf
            sStr = sStr & "Checking for other installed firewalls..." & vbCrLf

            Dim oWmi As Object
            Dim colSecurity As Object
            Dim result As Object

            oWmi = CreateObject("WbemScripting.SWbemLocator").ConnectServer(".", "root\SecurityCenter")
            ' 3 is the WMI impersonate level, which lets the query run under the caller's
            ' identity.
            oWmi.Security_.ImpersonationLevel = 3
            colSecurity = oWmi.ExecQuery("SELECT * FROM FirewallProduct")

            For Each result In colSecurity
                sStr &= "Company:       " & vbTab & result.CompanyName & vbCrLf
                sStr &= "Firewall Name: " & vbTab & result.DisplayName & vbCrLf
                sStr = sStr & "Enabled:       " & vbTab & Format(result.Enabled.ToString) & vbCrLf
                sStr &= "Version:       " & vbTab & result.versionNumber & vbCrLf
                sStr = sStr & vbCrLf
            Next result

            result = Nothing
            colSecurity = Nothing
            oWmi = Nothing
        Catch ex As Exception
            sStr = Nothing
        End Try
        Return sStr
    End Function

#Region "ENCRYPT/DECRYPT STRINGS"
    ''' <summary>
    ''' Replaces each character with three digits: its code plus 1000, with the digits after the
    ''' first written in reverse. For "A", 65+1000=1065, and reading from the last digit back to the
    ''' second gives 560. Codes of 1000 or more give a first digit other than 1, which is dropped
    ''' the same way. An empty input returns Nothing.
    ''' </summary>
    Public Function Encrypt(ByVal sValue As String) As String
        Dim i As Integer
        Dim TStr As String = Nothing
        Dim sStr As String = Nothing
        Dim sVal As String = Nothing
        Dim blOut As Boolean = True
        Encrypt = Nothing
        '-- if no string then return nothing
        If sValue.Length = 0 Then Exit Function
        For i = 1 To sValue.Length
            TStr = Mid(sValue, i, 1)

            sVal = (AscW(TStr) + 1000).ToString
            TStr = Nothing
            For x As Integer = sVal.Length To 2 Step -1
                TStr = TStr & Mid(sVal, x, 1)
            Next x
            blOut = Not blOut
            sStr = sStr & TStr
        Next i
        Return sStr
    End Function

    ''' <summary>
    ''' Undoes the three-digit groups: each group is reversed and parsed, so 560 becomes 065, which
    ''' is 65, which is "A". Inputs shorter than three characters, or not a multiple of three long,
    ''' return Nothing. So does any group that is not a number, because CInt throws and the catch
    ''' returns Nothing.
    ''' </summary>
    Public Function Decrypt(ByVal sValue As String) As String
        Dim sStr As String = Nothing
        Dim i, y As Integer
        Dim sTStr As String
        Dim sSTemp As String
        Try
            If sValue.Length < 3 Then
                Decrypt = Nothing
                Exit Function
            End If
            ' Mod yields a non-zero remainder, which VB treats as True.
            If sValue.Length Mod 3 Then
                Decrypt = Nothing
                Exit Function
            End If
            For i = 1 To sValue.Length - 2 Step 3
                sTStr = Mid(sValue, i, 3)
                sSTemp = Nothing
                For y = 3 To 1 Step -1
                    sSTemp = sSTemp & Mid(sTStr, y, 1)
                Next y
                sStr = sStr & ChrW(CInt(sSTemp))
            Next i
            Return sStr
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Logs the number and description of a set VB error object, and by default then clears it so
    ''' later checks of Err do not see it again. A zero Err.Number means no error, and nothing is
    ''' logged.
    ''' </summary>
    Public Sub LogError(ByVal sMessage As String, ByRef Err As ErrObject, Optional ByVal ClearError As Boolean = True)
        If Err.Number Then
            Log(sMessage & vbCrLf & "Error " & Err.Number & ": " & Err.Description)
        End If
        If ClearError Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Registers the executable as an allowed program in Windows Firewall through the firewall COM
    ''' objects. If that throws for any reason, it falls back to writing the firewall's
    ''' authorized-applications list in the registry. Scope 0 and IpVersion 2 are the COM constants
    ''' for all networks and any IP version.
    ''' </summary>
    Public Sub AddToFirewallExceptions()
        Dim bSuccess As Boolean = False
        Try
            Dim objPolicy As Object
            Dim objApp As Object
            objPolicy = CreateObject("HNetCfg.FwMgr").LocalPolicy.CurrentProfile
            objApp = CreateObject("HNetCfg.FwAuthorizedApplication")
            objApp.ProcessImageFileName = Application.StartupPath & "\desktopchecker.exe" 'CURRENT FOLDER OF THE APP
            objApp.Name = "Desktop Checker"
            objApp.Scope = 0
            objApp.IpVersion = 2
            objApp.Enabled = True
            objPolicy.AuthorizedApplications.Add(objApp)
            bSuccess = True
        Catch exp As Exception
            bSuccess = False
        End Try
        If Not bSuccess Then
            Try
                Dim oKey As Microsoft.Win32.RegistryKey
                Dim vNames() As String
                Dim l As Long

                Dim blExceptionAdded As Boolean = False
                Dim blNewValueRequired As Boolean = True

                Log("Retrieve registry key for Windows Firewall exceptions")
                ' The key is opened writable, which needs rights to HKEY_LOCAL_MACHINE. A failure
                ' lands in the catch below, which logs even outside debug mode and shows the user
                ' a message.
                oKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("System\\ControlSet001\\Services\\SharedAccess\\Parameters\\FirewallPolicy\\DomainProfile\\AuthorizedApplications\\List", True)
                vNames = oKey.GetValueNames
                Log("Search for the Desktop Checker entry in  Windows Firewall exceptions")
                ' The value name is the executable path, and its data is the path followed by
                ' :*:Enabled: and a label. An exact match needs no change, a differing match is
                ' deleted and rewritten, and no match means the value is written fresh.
                For l = 0 To UBound(vNames)
                    If vNames(l) = Application.StartupPath & "\desktopchecker.exe" Then
                        blExceptionAdded = True
                        If oKey.GetValue(vNames(l)) = Application.StartupPath & "\desktopchecker.exe:*:Enabled:Desktopchecker" Then
                            '//Exception exists - no change needed
                            blNewValueRequired = False
                        Else
                            '//Exception exists but needs changing
                            blNewValueRequired = True
                        End If
                    End If
                Next
                If blNewValueRequired Then
                    If blExceptionAdded Then
                        Log("Delete Desktop Checker entry in Windows Firewall exceptions")
                        oKey.DeleteValue(Application.StartupPath & "\desktopchecker.exe")
                    End If
                End If
                ' This message is logged even when nothing needs replacing.
                Log("Replace Desktop Checker entry in Windows Firewall exceptions")
                If blNewValueRequired Then _
                    oKey.SetValue(Application.StartupPath & "\desktopchecker.exe", Application.StartupPath & "\desktopchecker.exe:*:Enabled:Desktopchecker")
                Log("Windows Firewall exceptions done")
                oKey.Close()
                oKey = Nothing
            Catch exp As Exception
                Log("ADD EXCEPTION - ERROR" & vbCrLf & exp.ToString)
                MsgBox("An error occured while trying to add Desktop Checker as an exception")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs a route trace to the service host through a hidden command shell and returns the
    ''' console output. The exit command makes the shell end after tracert, so ReadToEnd, which
    ''' waits for the output stream to close, returns once the trace finishes. The Kill only handles
    ''' a shell still running after that. Returns Nothing if anything fails before the output is
    ''' read.
    ''' </summary>
    Public Function Trace() As String
        Dim sStr As String = Nothing
        Dim prcs As System.Diagnostics.Process
        Try
            prcs = New System.Diagnostics.Process
            prcs.StartInfo.FileName = "cmd.exe"
            prcs.StartInfo.UseShellExecute = False
            prcs.StartInfo.CreateNoWindow = True
            prcs.StartInfo.RedirectStandardInput = True
            prcs.StartInfo.RedirectStandardOutput = True
            prcs.StartInfo.RedirectStandardError = True
            ' Start process
            prcs.Start()
            ' Set up output and input streams
            ' Send some commands
            Dim oStandardInput As System.IO.StreamWriter = prcs.StandardInput
            Dim oStandardOutput As System.IO.StreamReader = prcs.StandardOutput
            Dim oStandardError As System.IO.StreamReader = prcs.StandardError
            ' AutoFlush using WriteLine():
            oStandardInput.AutoFlush = True
            oStandardInput.Write("tracert www.lookupservice.example" & System.Environment.NewLine)
            oStandardInput.Write("exit" & System.Environment.NewLine)
            sStr = oStandardOutput.ReadToEnd
            If Not prcs.HasExited Then
                prcs.Kill()
            End If
            oStandardInput.Close()
            oStandardOutput.Close()
            oStandardError.Close()
            prcs.Close()
        Catch exp As Exception
        End Try
        Return sStr
    End Function

    ''' <summary>
    ''' Returns the physical address of whichever interface the system lists first, as hexadecimal
    ''' digits without separators; this can be empty for an interface that has none. No interfaces,
    ''' or any other error, gives Nothing.
    ''' </summary>
    Public Function getMacAddress() As String
        Dim sMac As String
        Try
            sMac = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress().ToString
        Catch ex As Exception
            sMac = Nothing
        End Try
        Return sMac
    End Function
End Module
