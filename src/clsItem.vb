''' <summary>
''' Plain data holder for one item placed on a shape. It carries its own shape and item IDs, an
''' integer type, a name and display name, an optional reference to another shape's item, an image
''' file name, integer position and size, a parent shape and item pair, and several editing flags.
''' Every property reads and writes its backing field directly, with no validation, so numbers stay
''' zero and strings Nothing until assigned. IsSharedItem is the only derived value. It returns True
''' whenever ReferenceItemID is non-zero, whatever ReferenceShapeID holds.
''' </summary>
Public Class clsItem
    Private _shape_ID As Integer
    Private _item_ID As Integer
    Private _type As Integer
    Private _name As String
    Private _disp_Name As String
    Private _reference_Shape_ID As Integer
    Private _reference_Item_ID As Integer
    Private _is_reference_item As Boolean
    Private _imageFileName As String

    Private _positionX As Integer
    Private _positionY As Integer
    Private _width As Integer
    Private _height As Integer
    'If reference clicked position(user jump), save parent item. 

    'users click a shape can delete item(arrow only)
    'If shape type custom, User can edit name only.
    Private _parentItemShapeID As Integer
    Private _parentItemID As Integer

    Private _canEditNameOnly As Boolean
    'BPR dictionary button control
    Private _isDictionaryButton As Boolean
    Private _isNotEditable As Boolean
    'can't edit this item's order
    Private _canEditOrder As Boolean

    Public Property ShapeID() As Integer
        Get
            Return _shape_ID
        End Get
        Set(ByVal value As Integer)
            _shape_ID = value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return _item_ID
        End Get
        Set(ByVal value As Integer)
            _item_ID = value
        End Set
    End Property

    Public Property TYPE() As Integer
        Get
            Return _type
        End Get
        Set(ByVal value As Integer)
            _type = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property DispName() As String
        Get
            Return _disp_Name
        End Get
        Set(ByVal value As String)
            _disp_Name = value
        End Set
    End Property


    Public Property ReferenceShapeID() As Integer
        Get
            Return _reference_Shape_ID
        End Get
        Set(ByVal value As Integer)
            _reference_Shape_ID = value
        End Set
    End Property

    Public Property ReferenceItemID() As Integer
        Get
            Return _reference_Item_ID
        End Get
        Set(ByVal value As Integer)
            _reference_Item_ID = value
        End Set
    End Property

    Public Function IsSharedItem() As Boolean
        Dim r As Boolean = False
        If ReferenceItemID <> 0 Then
            r = True
        End If
        Return r
    End Function

    Public Property ImageName() As String
        Get
            Return _imageFileName
        End Get
        Set(ByVal value As String)
            _imageFileName = value
        End Set
    End Property

    Public Property X() As Integer
        Get
            Return _positionX
        End Get
        Set(ByVal value As Integer)
            _positionX = value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return _positionY
        End Get
        Set(ByVal value As Integer)
            _positionY = value
        End Set
    End Property


    Public Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value
        End Set
    End Property


    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property


    Public Property ParentItemShapeID() As Integer
        Get
            Return _parentItemShapeID
        End Get
        Set(ByVal value As Integer)
            _parentItemShapeID = value
        End Set
    End Property


    Public Property ParentItemID() As Integer
        Get
            Return _parentItemID
        End Get
        Set(ByVal value As Integer)
            _parentItemID = value
        End Set
    End Property

    Public Property CanEditNameOnly() As Boolean
        Get
            Return _canEditNameOnly
        End Get
        Set(ByVal value As Boolean)
            _canEditNameOnly = value
        End Set
    End Property

    Public Property IsDictionaryButton() As Boolean
        Get
            Return _isDictionaryButton
        End Get
        Set(ByVal value As Boolean)
            _isDictionaryButton = value
        End Set
    End Property

    Public Property IsNotEditable() As Boolean
        Get
            Return _isNotEditable
        End Get
        Set(ByVal value As Boolean)
            _isNotEditable = value
        End Set
    End Property

    Public Property CanEditOrder() As Boolean
        Get
            Return _canEditOrder
        End Get
        Set(ByVal value As Boolean)
            _canEditOrder = value
        End Set
    End Property

End Class
