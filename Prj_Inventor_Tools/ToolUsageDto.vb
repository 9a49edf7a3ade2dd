''' <summary>
''' Property bag whose timestamp defaults to the moment of construction and whose strings default to
''' empty.
''' </summary>
Public Class ToolUsageDto
    Public Property usedDate As DateTime = DateTime.Now
    Public Property usedUser As String = String.Empty
    Public Property usedMachine As String = String.Empty
    Public Property toolid As String = String.Empty
    Public Property licenseKey As String = String.Empty

End Class
