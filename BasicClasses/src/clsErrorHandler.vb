Imports System.Collections.ObjectModel

''' <summary>
''' Keeps the errors that the program's classes report, in the order they come.
''' </summary>
Public Class clsErrorHandler
    Inherits Collection(Of clsError)

    Public Sub AddError(ByVal lvarError As clsError)
        Add(lvarError)
    End Sub

End Class
