''' <summary>
''' One entry of the capability list box: the capability's name, shown as the entry's text, and
''' its TWAIN id.
''' </summary>
Public Class CCapItem

    Private ReadOnly name_ As String
    Private ReadOnly id_ As Integer

    Public Sub New(ByVal name As String, ByVal id As Integer)
        name_ = name
        id_ = id
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return name_
        End Get
    End Property

    Public ReadOnly Property Id() As Integer
        Get
            Return id_
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return name_
    End Function

End Class
