''' <summary>
''' Same shape as clsNumerOferty: it holds one number string, and the shared PobierzNumerZlecenia
''' runs SELECT * FROM oem.pobierz_numer_zlecenia() directly and returns the value without storing
''' it.
''' </summary>
Public Class clsNumerZlecenia
  Private mvarNumer As String

  Public Property NumerZlecenia As String
    Get
      NumerZlecenia = mvarNumer
    End Get
    Set(value As String)
      mvarNumer = value
    End Set
  End Property

  Public Sub New()
    mvarNumer = ""
  End Sub

  Public Sub New(Numer As String)
    mvarNumer = Numer
  End Sub

  Public Shared Function PobierzNumerZlecenia(lvarDbHolder As BasicClasses.clsDataBase, _
                                            ByRef ErrorHandler As BasicClasses.clsErrorHandler) As String
    Dim objSqlRunner As BasicClasses.clsSqlRunner
    Dim objReader As Odbc.OdbcDataReader

    Dim Numer As String = ""

    objReader = Nothing

    If lvarDbHolder.IsOpen Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "SELECT * FROM oem.pobierz_numer_zlecenia()", ErrorHandler)

      With objSqlRunner
        objReader = .ExecuteQuery()
      End With

      If objReader.HasRows Then
        While objReader.Read()
          ' Item(0) of the last row read is kept; an empty string is returned if the database is
          ' closed or the query yields nothing.
          Numer = objReader.Item(0)
        End While
      End If
      objReader.Close()
    End If

    Return Numer
  End Function

  Public Overrides Function ToString() As String
    Return mvarNumer
  End Function
End Class
