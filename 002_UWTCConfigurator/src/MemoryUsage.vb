''' <summary>
''' Holds used and free counts as an immutable value pair. Total is not stored but computed as their
''' sum on each read, so it always matches both parts.
''' </summary>
Structure MemoryUsage
    Private _used As Integer
    Private _free As Integer

    'Constructors
    Friend Sub New(ByVal used As Integer, ByVal free As Integer)
        _used = used
        _free = free
    End Sub

    'Read-Only Properties
    Friend ReadOnly Property Free() As Integer
        Get
            Return _free
        End Get
    End Property
    Friend ReadOnly Property Total() As Integer
        Get
            Return _used + _free
        End Get
    End Property
    Friend ReadOnly Property Used() As Integer
        Get
            Return _used
        End Get
    End Property
End Structure
