''' <summary>
''' Exposes a read-only URI string and a Groove identity to callers.
''' </summary>
Public Interface IGrooveOpen
    ReadOnly Property URIField() As String
    ReadOnly Property Identity() As GrooveWebServicesV12Helpers.Identity
End Interface
