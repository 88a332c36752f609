''' <summary>
''' Exposes a node's underlying data as an untyped object for callers to cast.
''' </summary>
Public Interface IGrooveObject
    ReadOnly Property GetNodeData() As Object

End Interface
