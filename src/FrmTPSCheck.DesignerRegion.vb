Imports lanritix.LibraryClass
Imports System.ComponentModel
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region 'Windows Form Designer generated code 

End Class
