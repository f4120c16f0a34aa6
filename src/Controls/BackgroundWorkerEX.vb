Namespace Controls
''' <summary>
''' Background worker that carries the web address, list row index and save path for one job, so its
''' handlers need no separate lookup.
''' </summary>
Public Class BackgroundWorkerEX : Inherits ComponentModel.BackgroundWorker
    Private U As String
    Private S As String
    Private C As Integer
    Public Property SavePath As String
        Get
            Return S
        End Get
        Set(ByVal Value As String)
            S = Value
        End Set
    End Property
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
