''' <summary>
''' Error types and the messages that the record classes hand to their callers.
''' </summary>
Public Class clsApplicationConst

    Public Const conErrorTypeError As String = "Błąd"
    Public Const conCantReadRecord As String = "Nie można odczytać rekordu."
    Public Const conCantSaveRecord As String = "Nie można zapisać rekordu."

End Class
