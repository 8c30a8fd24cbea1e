Imports System.Data.Odbc

''' <summary>
''' An open ODBC connection to one database. A connection that cannot be opened is reported to
''' the error handler and thrown to the caller. The session reads dates in the current culture's
''' day/month/year order.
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

        ' The record classes send dates as text in the current culture (CStr), so the session reads
        ' them in the day/month/year order of its short date pattern; the output stays ISO.
        Dim lvarPattern = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Dim lvarOrder = New String("dMy".OrderBy(Function(c) lvarPattern.IndexOf(c)).ToArray()).ToUpperInvariant()
        Using lvarDateStyle As New OdbcCommand("SELECT set_config('DateStyle', ?, false)", mvarConnection)
            lvarDateStyle.Parameters.AddWithValue("p_datestyle", "ISO, " & lvarOrder)
            lvarDateStyle.ExecuteNonQuery()
        End Using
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
