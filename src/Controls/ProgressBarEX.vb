Namespace Controls
''' <summary>
''' Progress bar that carries a web address and a list row index, tying it to one list entry.
''' </summary>
Public Class ProgressBarEX : Inherits ProgressBar
    Private U As String
    Private C As Integer
    Public Property URL() As String
        Get
            Return U
        End Get
        Set(ByVal Value As String)
            U = Value
        End Set
    End Property
    Public Property Row() As Integer
        Get
            Return C
        End Get
        Set(ByVal Value As Integer)
            C = Value
        End Set
    End Property
End Class
End Namespace
