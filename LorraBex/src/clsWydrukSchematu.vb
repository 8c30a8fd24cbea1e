' Keeps a single key string and provides two shared database helpers around the named query set
' "cls_tmp_wydruku_schematu" in "queries_oem". PobierzKlucz looks up the key for an IdSchematu
' with query 1, and UsunKlucz runs query 2 for a given key. Both helpers do nothing when the
' connection is not open.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsWydrukSchematu
    Private mvarKlucz As String

    Public Property Klucz() As String
        Get
            Klucz = mvarKlucz
        End Get
        Set(ByVal value As String)
            mvarKlucz = value
        End Set
    End Property

    ''' <summary>
    ''' Starts with an empty key, so ToString returns "" until Klucz is set.
    ''' </summary>
    Public Sub New()
        mvarKlucz = String.Empty

    End Sub

    Public Sub New(ByVal Klucz As String)
        mvarKlucz = Klucz

    End Sub

    ''' <summary>
    ''' Returns "" when the connection is closed or the query returns no rows. Every row is read and
    ''' only its first column is kept, so if there are several rows the last one wins.
    ''' </summary>
    Public Overloads Shared Function PobierzKlucz(ByVal lvarDbHolder As clsDataBase, _
                                            ByRef ErrorHandler As clsErrorHandler, _
                                            ByVal IdSchematu As Integer) As String
        Dim lvarDataReader As OdbcDataReader = Nothing
        Dim lvarKlucz As String = String.Empty

        If lvarDbHolder.IsOpen = True Then

            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_tmp_wydruku_schematu", 1, ErrorHandler)
                .AddParameter("p_id_schematu_produkcji", IdSchematu)
                lvarDataReader = .ExecuteQuery
            End With

            If lvarDataReader.HasRows Then
                While lvarDataReader.Read
                    lvarKlucz = lvarDataReader(0)
                End While
            End If
            lvarDataReader.Close()

        End If
        Return lvarKlucz
    End Function

    Public Overrides Function ToString() As String
        Return mvarKlucz
    End Function

    ''' <summary>
    ''' Any rows returned by query 2 are ignored. The function always returns "", so callers get no
    ''' result from it.
    ''' </summary>
    Public Shared Function UsunKlucz(ByVal lvarDbHolder As clsDataBase, _
                                      ByRef ErrorHandler As clsErrorHandler, _
                                      ByVal Klucz As String) As String
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen = True Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_tmp_wydruku_schematu", 2, ErrorHandler)
                .AddParameter("p_klucz", Klucz)
                lvarDataReader = .ExecuteQuery
            End With
            lvarDataReader.Close()
        End If
        UsunKlucz = String.Empty
    End Function
End Class
