' Extends LinkLabel with a stored URL and row number; both properties are plain field accessors
' that leave the link's display unchanged.
Namespace Controls
Public Class LinkLabelEX : Inherits LinkLabel
    Private _URL As String
    Private _Row As Integer
    Public Property URL() As String
        Get
            Return _URL
        End Get
        Set(ByVal Value As String)
            _URL = Value
        End Set
    End Property
    Public Property Row() As Integer
        Get
            Return _Row
        End Get
        Set(ByVal Value As Integer)
            _Row = Value
        End Set
    End Property
End Class
End Namespace
