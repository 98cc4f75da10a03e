Imports System.IO

' Starts the lookup service stand-in (stubs/lookupservice, built by test.sh) with the test's own
' data files, on a free port of this machine, with the certificate that test.sh made in the tests'
' own home.
Public Class Lookup
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly process As Process

    Public Sub New(ByVal accounts As String, Optional ByVal tps As String = "", Optional ByVal mps As String = "",
                   Optional ByVal version As String = Nothing, Optional ByVal location As String = Nothing)
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Dim stub = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", "stubs", "lookupservice"))
        Dim dir = Path.Combine(Path.GetTempPath(), "lookup-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "accounts"), accounts)
        File.WriteAllText(Path.Combine(dir, "tps"), tps)
        File.WriteAllText(Path.Combine(dir, "mps"), mps)
        Dim args = String.Format("""{0}"" 0 ""{1}"" ""{2}"" ""{3}"" ""{4}""", Path.Combine(stub, "bin", "Debug", "net10.0", "lookupservice.dll"),
                                 Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".config", "lookupservice", "cert.pfx"), Path.Combine(dir, "accounts"), Path.Combine(dir, "tps"), Path.Combine(dir, "mps"))
        If version IsNot Nothing Then args &= " " & version & " " & location
        process = Process.Start(New ProcessStartInfo("dotnet", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim line = process.StandardOutput.ReadLine()
        Dim seen = line
        While line IsNot Nothing AndAlso Not line.StartsWith("listening on ")
            line = process.StandardOutput.ReadLine()
            seen &= vbLf & line
        End While
        If line Is Nothing Then Throw New Exception("the lookup stand-in did not start: " & seen & process.StandardError.ReadToEnd())
        Port = CInt(line.Split(" "c).Last())
    End Sub

    ' Logs in from the login window as a user would, through the proxy options pointed at the
    ' stand-in, and returns the main window the program opened (Nothing when it stayed on login).
    Public Function LogIn(ByVal user As String, ByVal password As String, Optional ByVal debug As Boolean = False) As FrmTPSCheck
        globals.Frm = Nothing
        Dim f As New FrmLogin
        f.Show()
        f.txtLogin.Text = user
        f.txtPassword.Text = password
        SetProxy(f)
        f.chkDebug.Checked = debug
        f.btnOK.PerformClick()
        Application.DoEvents()
        Return globals.Frm
    End Function

    Public Sub SetProxy(ByVal f As FrmLogin)
        f.btnOptions.PerformClick()
        If f.chkDefaultProxy.Checked Then Ui.Raise(f.chkDefaultProxy, "OnClick")
        f.txtProxy.Text = "127.0.0.1"
        f.txtProxyPort.Text = CStr(Port)
        Ui.Raise(f.txtProxy, "OnValidated")
        Ui.Raise(f.txtProxyPort, "OnValidated")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            process.Kill()
        Catch ex As Exception
        End Try
    End Sub
End Class
