' Reads and removes keys through the cls_tmp_wydruku_schematu query group, with query 1 to look up
' a key by schema id and query 2 to delete by key. Both are shared functions that skip the work
' when the connection is closed. They have no Try block, so failures reach the caller without
' being logged here.
Imports BasicClasses

Public Class clsTrWydrukSchematu

#Region "Members"
    Private mvarKlucz As String = String.Empty
#End Region

#Region "Properties"
    Public Property Klucz() As String
        Get
            Klucz = mvarKlucz
        End Get
        Set(ByVal value As String)
            mvarKlucz = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only stores the key; ToString returns it unchanged.
    ''' </summary>
    Public Sub New(ByVal Klucz As String)
        mvarKlucz = Klucz
    End Sub

    ''' <summary>
    ''' Returns the first column of the last row from query 1, converted with CStr. It returns
    ''' String.Empty when the connection is closed or nothing matches.
    ''' </summary>
    Public Shared Function PobierzKlucz(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal IdSchematu As Integer) As String
        Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

        Dim lvarKlucz As String = String.Empty

        If lvarDbHolder.IsOpen() Then
            Dim lvarSqlRunner As clsSqlRunner

            lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_tmp_wydruku_schematu", 1, ErrorHandler)

            With lvarSqlRunner
                .AddParameter("p_id_schematu_produkcji", CStr(IdSchematu))
                lvarOdbcReader = .ExecuteQuery
            End With

            If lvarOdbcReader.HasRows Then
                'while
                While lvarOdbcReader.Read
                    lvarKlucz = CStr(lvarOdbcReader.Item(0))
                End While

            End If
            lvarOdbcReader.Close()
        End If
        Return lvarKlucz
    End Function

    Public Overrides Function ToString() As String
        Return mvarKlucz
    End Function

    ''' <summary>
    ''' Runs query 2 with the given key and always returns String.Empty, whether or not anything was
    ''' deleted.
    ''' </summary>
    Public Shared Function UsunKlucz(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal Klucz As String) As String
        Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() Then
            Dim lvarSqlRunner As clsSqlRunner

            lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_tmp_wydruku_schematu", 2, ErrorHandler)

            With lvarSqlRunner
                .AddParameter("p_klucz", Klucz)
                lvarOdbcReader = .ExecuteQuery
            End With
            lvarOdbcReader.Close()
        End If
        Return String.Empty
    End Function
#End Region
End Class
