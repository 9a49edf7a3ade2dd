''' <summary>
''' Two string properties, both defaulting to empty rather than Nothing.
''' </summary>
Public Class licenseDto
    Public Property application_id As String = String.Empty
    Public Property licenseKey As String = String.Empty
End Class
