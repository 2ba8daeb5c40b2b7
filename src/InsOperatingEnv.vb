''' <summary>
''' Process-wide settings object. Its constructor is private, so the single instance is created
''' inside the type, and GetInstance returns that one instance. It holds the save-images-only flag
''' and a resolution that defaults to 96.
''' </summary>
Public Class InsOperatingEnv
    Private _isImgOnly As Boolean = False
    Private _resol As Single = 96.0!
    Private Shared _theInstance As New InsOperatingEnv

    Private Sub New()
        'constractor
    End Sub
    Public Shared Function GetInstance() As InsOperatingEnv
        Return InsOperatingEnv._theInstance
    End Function

    Public Property IsSaveImageOnly As Boolean
        Get
            Return Me._isImgOnly
        End Get
        Set(value As Boolean)
            Me._isImgOnly = value
        End Set
    End Property

    Public Property Resolution As Single
        Get
            Return Me._resol
        End Get
        Set(value As Single)
            Me._resol = value
        End Set
    End Property
End Class
