''' <summary>
''' Pairs a display name with a tag string for list entries. ToString returns the name, so list
''' controls that show items through ToString display ssName.
''' </summary>
Public Class ssListBoxItem
    Private mstrName As String
    Private mstrTag As String

    Public Property ssName() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property ssTag() As String
        Get
            Return mstrTag
        End Get
        Set(ByVal value As String)
            mstrTag = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return mstrName
    End Function
End Class
