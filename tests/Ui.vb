Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs each test body on one STA thread with its message loop, as the program runs every form on
' its one UI thread, and acts as the user: clicks, leaves boxes and answers the dialogs a job opens.
Public Module Ui
    Private ReadOnly uiThread As Control = StartUiThread()

    Private Function StartUiThread() As Control
        Dim ready As New ManualResetEvent(False)
        Dim marshal As Control = Nothing
        Dim t As New Thread(Sub()
                                marshal = New Control()
                                marshal.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
        Return marshal
    End Function

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        uiThread.Invoke(New Action(Sub()
                                       Try
                                           body()
                                       Catch ex As Exception
                                           failure = ex
                                       Finally
                                           For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                               f.Dispose()
                                           Next
                                       End Try
                                   End Sub))
        If failure IsNot Nothing Then Throw New Exception("UI thread failed: " & failure.Message, failure)
    End Sub

    ' A fresh user starting the program anew: the program's module variables as its start leaves
    ' them, and no saved preferences.
    Public Sub ResetSettings()
        For Each m In GetType(FrmLogin).Assembly.GetTypes().Where(Function(t) t.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False))
            For Each f In m.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(x) Not x.IsLiteral AndAlso Not x.IsInitOnly)
                f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
            Next
            If m.TypeInitializer IsNot Nothing Then m.TypeInitializer.Invoke(Nothing, Nothing)
        Next
        Try
            DeleteSetting("DesktopChecker")
        Catch ex As Exception
        End Try
    End Sub

    ' Raises a control's own event method, as Windows does for a user's action (Click, DoubleClick,
    ' Validated when the user leaves a box).
    Public Sub Raise(ByVal target As Object, ByVal eventMethod As String, Optional ByVal args As EventArgs = Nothing)
        Dim m = target.GetType().GetMethod(eventMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        m.Invoke(target, New Object() {If(args, EventArgs.Empty)})
    End Sub

    ' Clicks a tab of the main window, as a user switching service.
    Public Sub SelectTab(ByVal main As FrmTPSCheck, ByVal tab As TabPage)
        main.TabControlEX1.SelectedTab = tab
        Raise(main.TabControlEX1, "OnClick")
    End Sub

    ' The values of one grid column, the new row left out.
    Public Function Column(ByVal main As FrmTPSCheck, ByVal col As Object) As String()
        Return main.dataGridView.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(col).Value)).ToArray()
    End Function
End Module

' Answers, as a user would, each dialog that opens while it is in use. Message boxes: their text
' is recorded and the button that reply returns is pressed ("Yes" or "OK" when reply says Nothing).
' Input boxes: the text reply returns is typed and OK pressed (Nothing presses Cancel). Any other
' dialog is handed to reply and then closed, unless reply says "keep" (and closes it itself).
Public Class Answers
    Implements IDisposable

    Public ReadOnly Said As New List(Of String)
    ' The path a file dialog is answered with, when reply gives none.
    Public FilePath As String
    Private ReadOnly reply As Func(Of Form, String, String)
    Private ReadOnly handled As New HashSet(Of Form)
    Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New(Optional ByVal reply As Func(Of Form, String, String) = Nothing)
        Me.reply = If(reply, Function(f, t) Nothing)
        timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles timer.Tick
        handled.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Visible AndAlso f.Modal AndAlso Not handled.Contains(f) Then
                handled.Add(f)
                Answer(f)
            End If
        Next
    End Sub

    Private Sub Answer(ByVal f As Form)
        Dim buttons = f.Controls.OfType(Of Button)().ToList()
        Dim textField = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If textField IsNot Nothing Then
            Dim text = CStr(textField.GetValue(f))
            Said.Add(text)
            Dim pressed = If(reply(f, text), If(buttons.Any(Function(b) b.Text = "Yes"), "Yes", "OK"))
            Press(f, If(buttons.FirstOrDefault(Function(b) b.Text = pressed), buttons.First()))
        ElseIf f.Controls.OfType(Of TextBox)().Count = 1 AndAlso buttons.Any(Function(b) b.Text = "Cancel") AndAlso f.Controls.OfType(Of Label)().Any() Then
            Dim prompt = f.Controls.OfType(Of Label)().First().Text
            Said.Add(prompt)
            Dim typed = reply(f, prompt)
            If typed Is Nothing Then
                Press(f, buttons.First(Function(b) b.Text = "Cancel"))
            Else
                f.Controls.OfType(Of TextBox)().First().Text = typed
                Press(f, buttons.First(Function(b) b.Text = "OK"))
            End If
        ElseIf buttons.Any(Function(b) b.Text = "Open" OrElse b.Text = "Save") Then
            ' A file dialog: the reply is the file's path, after "N|" to pick the Nth file type.
            Said.Add(f.Text)
            Dim chosen = If(reply(f, f.Text), FilePath).Split("|"c)
            Dim combos = f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
            If chosen.Length > 1 Then combos.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = CInt(chosen(0)) - 1
            combos.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = chosen.Last()
            Press(f, buttons.First(Function(b) b.Text = "Open" OrElse b.Text = "Save"))
        Else
            Said.Add(f.Text)
            If reply(f, f.Text) = "keep" Then Return
            Dim ok = buttons.FirstOrDefault(Function(b) b.Text = "OK")
            If ok IsNot Nothing AndAlso f.Visible Then
                Press(f, ok)
            ElseIf f.Visible Then
                f.Close()
            End If
        End If
    End Sub

    ' A reply that acts on the dialog once this tick is over, then closes it.
    Public Shared Function Later(ByVal f As Form, ByVal act As Action) As String
        f.BeginInvoke(New Action(Sub()
                                     act()
                                     f.Close()
                                 End Sub))
        Return "keep"
    End Function

    ' Pressed once this tick is over, so that a dialog the press opens is answered in turn.
    Private Sub Press(ByVal f As Form, ByVal b As Button)
        f.BeginInvoke(New Action(AddressOf b.PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
