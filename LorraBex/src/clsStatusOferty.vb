' Represents one offer status, an id and a name, stored through queries 1 to 5 of the
' cls_status_oferty group in queries_oem. Those queries load one status, insert, update, delete
' and list all statuses. Every database method does nothing when the holder reports a closed
' connection. An object with Id -1 is inserted by Save and then takes the returned key, so later
' Saves update the same row. The shared PobierzWszystkieOpcje returns all statuses, and ToString
' returns the name.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsStatusOferty
    Private mvarId As Integer
    Private mvarNazwa As String

    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property Nazwa() As String
        Get
            Nazwa = mvarNazwa
        End Get
        Set(ByVal value As String)
            mvarNazwa = value
        End Set
    End Property

    Public Sub New()
        ' -1 marks an unsaved status; the name starts empty.
        mvarId = -1
        mvarNazwa = ""
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, _
                   ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        ' With a closed connection only Id is filled in; Nazwa stays Nothing.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_oferty", 1, ErrorHandler)
                .AddParameter("p_id_status_oferty", mvarId)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' NULL is read as ""; if several rows come back, the last one overwrites the
                    ' earlier ones.
                    mvarNazwa = IIf(IsDBNull(lvarReader.Item("nazwa")), "", lvarReader.Item("nazwa"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, _
                        ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then
            ' -1 sends the name to the insert query; any other Id sends key and name to the update
            ' query.
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status_oferty", 2, ErrorHandler)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' Keeps the key returned in column id; without a returned row Id stays -1
                        ' and the next Save inserts again.
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status_oferty", 3, ErrorHandler)
                    .AddParameter("p_id_status_oferty", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' Closes the reader of the query that ran.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_oferty", 4, ErrorHandler)
                ' The row is removed by key; the object itself is not reset.
                .AddParameter("p_id_status_oferty", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists all offer statuses through query 5, which takes no parameters. The result is Nothing
    ''' if the connection is closed or no rows are returned.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_oferty", 5, ErrorHandler)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                PobierzWszystkieOpcje = New DataTable
                ' Copies the result set into the new table while the reader is still open.
                PobierzWszystkieOpcje.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
    End Function

    Public Overrides Function ToString() As String
        ' The name alone is shown, for example "" after the parameterless constructor.
        ToString = mvarNazwa
    End Function
End Class
