Public Class frmAbout
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Int32) As Int32

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version " & sBuildVersion
        lblRev.Text = sRev
        lblCopyright.Text = "Copyright © " & Now.Year & " Selrarex Ltd"
        lblMac.Text = getMacAddress()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Try
            ' Any error from starting the browser is swallowed, so the dialog stays open.
            Process.Start("https://www.vendor-site.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Try
            Process.Start("https://www.vendor-site.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Try
            ' The label's own text is used as the mail address, so editing that text changes the
            ' recipient.
            Process.Start("mailto:" & Label4.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblCopyright_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCopyright.DoubleClick

        Dim objs As Object
        Try
            ' With no path, GetObject attaches to an Excel that is already running; if none is
            ' running it throws and objs stays Nothing.
            objs = GetObject(, "Excel.Application")
        Catch ex As Exception

        End Try
        If IsNothing(objs) Then
            Try
                objs = CreateObject("Excel.Application")
                objs.Application.Workbooks.Add()
            Catch ex As Exception
                ' Only a failure to create Excel aborts; if Excel started but adding the workbook
                ' failed, the code carries on.
                If IsNothing(objs) Then
                    MsgBox("Excel could not be started.", MsgBoxStyle.Exclamation, sAppName)
                    Exit Sub
                End If
            End Try

        Else
            ' An existing Excel window gets a fixed window state and is brought to the foreground
            ' through its window handle.
            objs.WindowState = -4137
            SetForegroundWindow(objs.Hwnd)
        End If
        Try
            objs.Visible = True
        Catch ex As Exception

        End Try


        oApp = objs.ActiveSheet
        ' A running Excel may have no open workbook, which leaves ActiveSheet as Nothing, so a
        ' workbook is added first.
        If IsNothing(oApp) Then
            objs.Application.Workbooks.Add()
            oApp = objs.ActiveSheet
        End If
        oApp.visible = True
        oApp.Cells.Item(1, 1).Value = "Telephone"
        ' The leading apostrophe makes Excel store the value as text, which keeps the leading
        ' zero.
        oApp.Cells.Item(2, 1).Value = "'01632960001"

        oApp.Cells.Item(3, 1).Value = "'01632960002"
        oApp.Cells.Item(4, 1).Value = "'01632960003"

        ' Each three-digit group is Int(Rnd(x) * 1000) + 1000, which falls between 1000 and 1999,
        ' and Mid keeps its last three characters to preserve zero padding; for Rnd = 0.042 this
        ' gives 42 + 1000 = 1042 and then "042". A positive argument to Rnd returns the next
        ' random number, but when the second, minute or millisecond is 0, Rnd repeats the previous
        ' value.
        oApp.Cells.Item(5, 1).Value = "'01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)
        oApp.Cells.Item(6, 1).Value = "'01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)
        ' Rows 7 to 10 use the same digit pattern but separate the groups with brackets or spaces.
        oApp.Cells.Item(7, 1).Value = "'(01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & ") " & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)
        oApp.Cells.Item(8, 1).Value = "'01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)
        oApp.Cells.Item(9, 1).Value = "'01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)
        oApp.Cells.Item(10, 1).Value = "'01" & Mid((Int(Rnd(Now.TimeOfDay.Seconds) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Minutes) * 1000) + 1000).ToString, 2, 3) & " " & Mid((Int(Rnd(Now.TimeOfDay.Milliseconds) * 1000) + 1000).ToString, 2, 3)


        ' Setting TopMost on and then off pulls the dialog back in front of Excel without keeping
        ' it pinned above other windows.
        Me.TopMost = True
        Me.TopMost = False
    End Sub

  
    Private Sub lblCopyright_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCopyright.Click

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub lblVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click

    End Sub

    Private Sub lblVersion_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.DoubleClick
        ' ShowDialog blocks until frmDebug is closed.
        Dim f As New frmDebug
        f.ShowDialog()
    End Sub
End Class
