''' <summary>
''' Holds a shape's numeric ID and type ID as plain settable properties with no validation; both
''' stay zero until assigned.
''' </summary>
Public Class clsShape
    Private _id As Integer
    Private _type_id As Integer

    Public Property ID() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property TypeID() As Integer
        Get
            Return _type_id
        End Get
        Set(ByVal value As Integer)
            _type_id = value
        End Set
    End Property

End Class
