Imports System.Data.Odbc

''' <summary>
''' An open ODBC connection to one database. A connection that cannot be opened is reported to
''' the error handler and thrown to the caller.
''' </summary>
Public Class clsDataBase

    Private mvarConnection As OdbcConnection

    Public Sub New(ByVal DriverName As String, ByVal Server As String, ByVal Port As String,
                   ByVal UserName As String, ByVal Password As String, ByVal DataBaseName As String,
                   ByVal SSLMode As String, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarBuilder As New OdbcConnectionStringBuilder()
        lvarBuilder.Driver = DriverName
        lvarBuilder("Server") = Server
        lvarBuilder("Port") = Port
        lvarBuilder("Database") = DataBaseName
        lvarBuilder("Uid") = UserName
        lvarBuilder("Pwd") = Password
        lvarBuilder("SSLmode") = SSLMode
        lvarBuilder("BoolsAsChar") = "0"

        mvarConnection = New OdbcConnection(lvarBuilder.ConnectionString)
        Try
            mvarConnection.Open()
        Catch ex As OdbcException
            ErrorHandler.AddError(New clsError(ex.Message, clsApplicationConst.conErrorTypeError, ex))
            Throw
        End Try
    End Sub

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return mvarConnection.State = ConnectionState.Open
        End Get
    End Property

    Friend ReadOnly Property Connection() As OdbcConnection
        Get
            Return mvarConnection
        End Get
    End Property

    Public Sub Close()
        mvarConnection.Close()
    End Sub

End Class
