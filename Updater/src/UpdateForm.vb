''' <summary>
''' Declares the updateForm class with an empty body and no members.
''' </summary>
Public Class updateForm

End Class
