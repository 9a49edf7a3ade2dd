' A plain data holder describing one available update; frmUpdateAvailable reads its Version and
' Notes.
Option Explicit On
Option Strict On

Namespace Prj_Inventor_Tools
Public Class UpdateInfo
    Public Property Version As String
    Public Property FileName As String
    Public Property DownloadUrl As String
    Public Property Sha256 As String
    Public Property Notes As String
End Class
End Namespace
