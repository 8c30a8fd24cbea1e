' Models one status entry, an id and a name, kept in the database through the cls_status group of
' queries_oem. Query 1 loads a status by id, 2 inserts, 3 updates, 4 deletes and 5 returns all
' statuses. Nothing is read or written when the holder reports a closed connection. Save decides
' between insert and update by testing Id against -1, and it stores the key an insert returns.
' ToString gives the name for display.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsStatus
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
        ' -1 means the status has no row yet.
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
        ' Closed connection: only Id is assigned and Nazwa stays Nothing.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status", 1, ErrorHandler)
                .AddParameter("p_id_status", mvarId)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' An empty string replaces NULL; when several rows match, the last one read is
                    ' kept.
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
            ' Id -1 runs the insert with the name only; any other Id runs the update with key and
            ' name.
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status", 2, ErrorHandler)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' Takes the new key from column id, so repeated Saves update instead of
                        ' inserting duplicates.
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status", 3, ErrorHandler)
                    .AddParameter("p_id_status", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' Closes the reader whichever branch produced it.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status", 4, ErrorHandler)
                ' Delete uses the key alone and leaves the object's fields untouched.
                .AddParameter("p_id_status", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns all statuses from query 5 as a DataTable. It returns Nothing when the connection is
    ''' closed or there are no rows.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status", 5, ErrorHandler)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                PobierzWszystkieOpcje = New DataTable
                ' The reader's columns and rows are copied into the table before the close below.
                PobierzWszystkieOpcje.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Display text is the name, empty for a fresh object.
        ToString = mvarNazwa
    End Function
End Class
