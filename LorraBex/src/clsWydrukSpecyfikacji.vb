' Keeps a single key string and provides two shared database helpers around the named query set
' "cls_tmp_wydruku_specyfikacji" in "queries_oem". PobierzKlucz looks up the key for a pair of ids
' with query 1, and UsunKlucz runs query 2 for a given key. Both helpers check IsOpen first and
' skip the database entirely when the connection is closed.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsWydrukSpecyfikacji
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
    ''' Both ids are sent as parameters, so the key belongs to the pair rather than to either id
    ''' alone. Returns "" when the connection is closed or no row matches. Only the first column is
    ''' read, and with several rows the last one read is kept.
    ''' </summary>
    Public Overloads Shared Function PobierzKlucz(ByVal lvarDbHolder As clsDataBase, _
                                            ByRef ErrorHandler As clsErrorHandler, _
                                            ByVal IdPozycjiZlecenia As Integer, _
                                            ByVal IdPaczkiWysylki As Integer) As String
        Dim lvarDataReader As OdbcDataReader = Nothing
        Dim lvarKlucz As String = String.Empty

        If lvarDbHolder.IsOpen = True Then

            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_tmp_wydruku_specyfikacji", 1, ErrorHandler)
                .AddParameter("p_id_pozycja_zlecenia", IdPozycjiZlecenia)
                .AddParameter("p_id_paczki_wysylki", IdPaczkiWysylki)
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
    ''' Rows returned by query 2 are never read. The return value is always "", whatever the
    ''' database did.
    ''' </summary>
    Public Shared Function UsunKlucz(ByVal lvarDbHolder As clsDataBase, _
                                      ByRef ErrorHandler As clsErrorHandler, _
                                      ByVal Klucz As String) As String
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen = True Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_tmp_wydruku_specyfikacji", 2, ErrorHandler)
                .AddParameter("p_klucz", Klucz)
                lvarDataReader = .ExecuteQuery
            End With
            lvarDataReader.Close()
        End If
        UsunKlucz = String.Empty
    End Function
End Class
