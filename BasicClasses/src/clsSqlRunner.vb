Imports System.Data.Odbc

''' <summary>
''' Runs one SQL text on an open clsDataBase: either a stored query, the text in column "query" of
''' row Id = QueryNumber of table SchemaName.TableName, or a text given as it is. Parameters are
''' bound to the text's ? markers in the order AddParameter is called.
''' </summary>
Public Class clsSqlRunner

    Private mvarCommand As OdbcCommand

    Public Sub New(ByVal DbHolder As clsDataBase, ByVal SchemaName As String, ByVal TableName As String,
                   ByVal QueryNumber As Integer, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarText As Object
        Using lvarLookup As New OdbcCommand("SELECT query FROM " & QuoteName(SchemaName) & "." & QuoteName(TableName) & " WHERE id = ?", DbHolder.Connection)
            lvarLookup.Parameters.AddWithValue("p_id", QueryNumber)
            lvarText = lvarLookup.ExecuteScalar()
        End Using

        If lvarText Is Nothing OrElse IsDBNull(lvarText) Then
            Dim lvarError As New clsError("Brak zapytania " & SchemaName & "." & TableName & " nr " & QueryNumber & ".",
                                          clsApplicationConst.conErrorTypeError, New InvalidOperationException())
            ErrorHandler.AddError(lvarError)
            Throw lvarError
        End If

        mvarCommand = New OdbcCommand(CStr(lvarText), DbHolder.Connection)
    End Sub

    Public Sub New(ByVal DbHolder As clsDataBase, ByVal SqlText As String, ByRef ErrorHandler As clsErrorHandler)
        mvarCommand = New OdbcCommand(SqlText, DbHolder.Connection)
    End Sub

    Public Sub AddParameter(ByVal Name As String, ByVal Value As Object)
        mvarCommand.Parameters.AddWithValue(Name, If(Value, DBNull.Value))
    End Sub

    Public Function ExecuteQuery() As OdbcDataReader
        Return mvarCommand.ExecuteReader()
    End Function

    Private Shared Function QuoteName(ByVal Name As String) As String
        Return """" & Name.Replace("""", """""") & """"
    End Function

End Class
