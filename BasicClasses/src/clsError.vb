''' <summary>
''' An error of the program: a message, its type (clsApplicationConst.conErrorType...) and the
''' error it comes from, given as the Err object or as an exception.
''' </summary>
Public Class clsError
    Inherits Exception

    Public Sub New(ByVal Message As String, ByVal ErrorType As String, ByVal Cause As ErrObject)
        MyBase.New(Message, Cause.GetException())
        Data("ErrorType") = ErrorType
    End Sub

    Public Sub New(ByVal Message As String, ByVal ErrorType As String, ByVal Cause As Exception)
        MyBase.New(Message, Cause)
        Data("ErrorType") = ErrorType
    End Sub

End Class
