' Extends BackgroundWorker so each worker carries a URL, a save path and a row number along with
' it. The three properties only store and return these values and start no work themselves.
Namespace Controls
Public Class BackgroundWorkerEX : Inherits ComponentModel.BackgroundWorker
    Private _URL As String
    Private _SavePath As String
    Private _Row As Integer
    Public Property SavePath As String
        Get
            Return _SavePath
        End Get
        Set(ByVal Value As String)
            _SavePath = Value
        End Set
    End Property
    Public Property URL() As String
        Get
            Return _URL
        End Get
        Set(ByVal Value As String)
            _URL = Value
        End Set
    End Property
    ''' <summary>
    ''' Row stays 0 until it is set.
    ''' </summary>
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
