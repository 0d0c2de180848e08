''' <summary>
''' Exception subclass whose sole constructor takes no arguments, so callers pass no message.
''' </summary>
Class CustomException
    Inherits Exception

    Public Sub New()
    End Sub
End Class
