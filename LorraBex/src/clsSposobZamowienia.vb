' Holds one order-method option, an id and a name, persisted through queries 1 to 5 of the
' cls_sposob_zamowienia group in queries_oem: load, insert, update, delete and list. Each method
' returns without touching the database if the holder reports a closed connection. Save uses Id -1
' to decide between insert and update, and it adopts the key the insert returns. The shared
' PobierzWszystkieOpcje lists all options, and ToString shows the name.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsSposobZamowienia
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
        ' Unsaved marker, so the first Save inserts.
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
        ' If the connection is closed, only Id is set and Nazwa remains Nothing.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_zamowienia", 1, ErrorHandler)
                .AddParameter("p_id_sposob_zamowienia", mvarId)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' A NULL name is read as an empty string; with more than one row the last one
                    ' wins.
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
            ' Id -1 sends only the name to the insert query; otherwise the key and name go to the
            ' update.
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sposob_zamowienia", 2, ErrorHandler)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' Stores the key the insert returns in column id; if no row comes back, Id
                        ' stays -1.
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sposob_zamowienia", 3, ErrorHandler)
                    .AddParameter("p_id_sposob_zamowienia", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' A single close covers both branches.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_zamowienia", 4, ErrorHandler)
                ' Removes the row by key only; the object keeps its Id and name.
                .AddParameter("p_id_sposob_zamowienia", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists every option through query 5. It returns Nothing, not an empty table, when the
    ''' connection is closed or the query yields no rows.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_zamowienia", 5, ErrorHandler)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                PobierzWszystkieOpcje = New DataTable
                ' Fills the table from the open reader before it is closed.
                PobierzWszystkieOpcje.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Returns the name, for example "" for an object made with the parameterless constructor.
        ToString = mvarNazwa
    End Function
End Class
