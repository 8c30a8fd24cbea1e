Public Module Program

    Public Sub Main(ByVal args As String())
    End Sub

End Module
