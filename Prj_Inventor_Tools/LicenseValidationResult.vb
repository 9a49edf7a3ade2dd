''' <summary>
''' Holds a Boolean outcome together with a message describing it.
''' </summary>
Public Class LicenseValidationResult

    Public Property IsValid As Boolean
    Public Property Message As String
End Class
