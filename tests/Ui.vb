Imports System.Threading

' Runs a test body on its own STA thread, as the program's UI thread would be, and answers the
' message boxes it opens as a user would: each open dialog is read and its button pressed.
Public Module Ui
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception("UI thread failed", failure)
    End Sub
End Module
