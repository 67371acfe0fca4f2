''' <summary>
''' Holds two read-only flags set once by the constructor: DirectX hardware instead of GDI, and GDI+
''' drawing instead of the API provider.
''' </summary>
Public Class ViewSettings
    Private bUseDirectX_ As Boolean
    Private bUseGDIPlus_ As Boolean

    Public Sub New(ByVal bUseDirectX As Boolean, ByVal bUseGDIPlus As Boolean)
        bUseDirectX_ = bUseDirectX
        bUseGDIPlus_ = bUseGDIPlus
    End Sub

    Public ReadOnly Property UseGdiPlus() As Boolean
        Get
            Return bUseGDIPlus_
        End Get
    End Property

    Public ReadOnly Property UseDirectX() As Boolean
        Get
            Return bUseDirectX_
        End Get
    End Property

End Class
