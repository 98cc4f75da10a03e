Imports System.Threading

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    Dim iRowIndexGap As Integer = 0
    Dim blInitialCheck As Boolean = False

    'BELOW VARS ARE FOR SLIDE BUTTONS ANIMATION(NA)
    Dim blSlideDown As Boolean = False
    Dim isMouseDown As Boolean = False

    ''' <summary>
    ''' Captured once when the form is built. A later change to the thread's CurrentCulture does not
    ''' update this field.
    ''' </summary>
    Public CThread As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture


    Dim blSingleCheck As Boolean = False
    Dim lSlideStep As Long = 10
    Dim lInterval As Long = 10

    'BELOW VARS ARE FOR TIP DIALOGUE DISPLAY
    Dim blSurnameTip As Boolean = True
    Dim blFullNameTip As Boolean = True
    Dim blXLFileTip As Boolean = True
    Dim blInitialTip As Boolean = True
    Dim blAddressTip As Boolean = True
    Dim blLowCreditsTip As Boolean = True
    Dim blStopChecking As Boolean = False
    Dim blCheckMapping As Boolean = True

    Public Sub New()

        ' This call is required by Windows Forms designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        Me.Width = 490
        ' Runs in the constructor, so the version is known before the form is shown. It may start
        ' an Excel process when none is running.
        globals.iExcelVersion = getExcelVersion()
    End Sub

    ''' <summary>
    ''' Attaches to a running Excel if there is one, else starts a new instance, and reads its
    ''' Version. Any failure yields 0, so 0 means no usable Excel was reached.
    ''' </summary>
    Private Function getExcelVersion() As String
        Dim excelApp As Object
        Dim iVersion As Integer
        Dim blCreateOrGet As Boolean = False
        Try
            'Get/Open Instance of Excel
            excelApp = GetObject(, "Excel.Application")
            blCreateOrGet = True
        Catch ex As Exception
            'in case no part of MS Office Excel is installed or running
        End Try

        ' excelApp is still Nothing here only when GetObject did not succeed.
        If IsNothing(excelApp) Then
            Try
                excelApp = CreateObject("Excel.Application")
                blCreateOrGet = True
            Catch ex As Exception
                'in case no part of MS Office Excel is installed or running
            End Try
        End If

        ' blCreateOrGet is set only after GetObject or CreateObject returned without throwing, so
        ' excelApp is assigned inside this branch.
        If blCreateOrGet = True Then
            Try
                ' Late-bound COM property read; any error from it or from converting the result to
                ' Integer is reported as version 0.
                iVersion = excelApp.Version
            Catch ex As Exception
                iVersion = 0
            End Try
        Else
            iVersion = 0
        End If

        globals.Log("Excel Version detected = " & iVersion, False)
        Return iVersion
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are disposed only on an explicit Dispose, not on the finaliser path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
