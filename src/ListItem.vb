''' <summary>
''' Pairs a display string with an integer ID. A list control that shows the object displays only
''' the string, through ToString, while the ID travels with it. The empty constructor starts from an
''' empty string and zero.
''' </summary>
Public Class ListItem

    '   member variables
    Private mValue As String
    Private mID As Integer

    '   constructors

    Public Sub New(ByVal strValue As String, ByVal intID As Integer)
        mValue = strValue
        mID = intID
    End Sub

    Public Sub New()
        mValue = ""
        mID = 0
    End Sub

    '   properties


    Public Property ID() As Integer
        Get
            Return mID
        End Get
        Set(ByVal Value As Integer)
            mID = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return mValue
        End Get
        Set(ByVal Value As String)
            mValue = Value
        End Set
    End Property

    '   functions
    Public Overrides Function ToString() As String
        Return mValue
    End Function

End Class
